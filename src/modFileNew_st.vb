''' <summary>
''' Returns True only when the control's Name equals for_NewFile.con_Ctrl2TexBut1 or
''' con_Ctrl2TexBut2; any other control gives False.
''' </summary>
Public Class modFileNew_st

#Region "qadd"
    Public Shared Function z_ClearNext(ByVal oCtrl As System.Windows.Forms.Control) As Boolean
        Dim bRet As Boolean = True
        If oCtrl.Name = for_NewFile.con_Ctrl2TexBut1 OrElse oCtrl.Name = for_NewFile.con_Ctrl2TexBut2 Then
            If oCtrl.Name = for_NewFile.con_Ctrl2TexBut1 Then
            End If
        Else
            bRet = False
        End If

        Return bRet
    End Function
#End Region 'qadd

End Class
