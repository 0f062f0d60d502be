Public Class modFileNew_st

#Region "qadd"
    ''' <summary>
    ''' True for the two box controls and False for any other; nothing is cleared here.
    ''' </summary>
    Public Shared Function z_ClearNext(ByVal oCtrl As System.Windows.Forms.Control) As Boolean
        Dim bRet As Boolean = True
        If oCtrl.Name = "_CtrlNewFile81-82" OrElse oCtrl.Name = "_CtrlNewFile83-84" Then
            If oCtrl.Name = "_CtrlNewFile81-82" Then
            End If
        Else
            bRet = False
        End If

        Return bRet
    End Function
#End Region 'qadd

End Class
