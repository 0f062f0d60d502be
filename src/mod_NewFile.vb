Imports dllLihe_cj2.forComm
Imports dllLihe_cj2.claPubuni2

Public Class mod_NewFile

    Public Shared Function z_GetCtrlObj(ByVal oPanel As System.Windows.Forms.Panel, ByVal cCtrlName As String) As Object
        Dim oCtrl As Object
        ' Only the panel's direct child controls are searched, and the first whose Name matches
        ' ignoring case is returned; nested controls are not found.
        For Each oCtrl In oPanel.Controls
            If oCtrl.Name.ToUpper = cCtrlName.ToUpper Then
                Return oCtrl
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function z_GetCtrlValue(ByVal oPanel As System.Windows.Forms.Panel, ByVal cCtrlName As String) As Object

        Dim oCtrlObj As Object = z_GetCtrlObj(oPanel, cCtrlName)
        If oCtrlObj Is Nothing Then
            Return Nothing
        End If

        Try
            ' The five-character prefix picks the control type: WJ1_C is a text combo, WJ1_I is a
            ' numeric combo or numeric button chosen by exact runtime type, and WJ1_T is a date
            ' picker. A name of just WJ1_ makes Substring throw, and that exception, like a failed
            ' cast, ends in Nothing.
            If Not cCtrlName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                Return Nothing
            End If
            Select Case cCtrlName.Substring(0, 5).ToUpper
                Case "WJ1_C"
                    Return DirectCast(oCtrlObj, dllLihe_cj2.cjCombTex_zf).z_GetValue

                Case "WJ1_I"
                    If oCtrlObj.GetType.ToString = GetType(dllLihe_cj2.cjCombNumer_sz).ToString Then
                        Return DirectCast(DirectCast(oCtrlObj, dllLihe_cj2.cjCombNumer_sz), dllLihe_cj2.cjCombNumeric).z_GetValue
                    Else
                        Return DirectCast(oCtrlObj, dllLihe_cj2.cjNumerBut).z_GetValue
                    End If

                Case "WJ1_T"
                    Return DirectCast(DirectCast(oCtrlObj, dllLihe_cj2.cjCombTPick_rq), dllLihe_cj2.cjCombTPicker).z_GetValue
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class
