' Stand-in for the maker's library dllLihe_cj2: modMsgBox, the "tips" (小贴士) with a don't-show-again choice, written from its callers in StudFiles.
' The program's subclass modMsgBox_1 reads and writes the tips in table WJTSXX of JL.sdf.
Namespace dllLihe_cj2
    Public Class modMsgBox
        ''' <summary>Tip numbers (TSBH in table WJTSXX). Normal is a plain message that cannot be switched off.</summary>
        Public Enum zen_TsBh
            Normal = 0
            OpenWeb_modi = 21
            XJSJKxxk = 22
            ZC_23 = 23
        End Enum

        ''' <summary>Switched-off tips: columns TSBH, TSCHK2 (1 = never again, 0 = not again in this session).</summary>
        Public Shared zo_TsbhTable As DataTable

        Public Shared Function IsShowTsxx(ByVal eTsbh As zen_TsBh) As Boolean
            Return zo_TsbhTable Is Nothing OrElse zo_TsbhTable.Select("TSBH=" & CInt(eTsbh).ToString).Length = 0
        End Function

        ''' <summary>Shows cMessage unless tip eTsbh was switched off; lFlag offers the don't-show-again choices.</summary>
        Public Shared Sub z_ShowMsgBox(ByVal eTsbh As zen_TsBh, ByVal cMessage As String, ByVal lFlag As Boolean)
            If Not IsShowTsxx(eTsbh) Then Return
            Using oForm As New forMsgBox(cMessage, lFlag AndAlso eTsbh <> zen_TsBh.Normal)
                oForm.ShowDialog()
                z_SaveTsSet(eTsbh, oForm.checTsSet1.Checked, oForm.checTsSet2.Checked)
            End Using
        End Sub

        ''' <summary>Records the dialog's choices: lChecked1 = not again in this session, lChecked2 = never again.</summary>
        Protected Shared Sub z_SaveTsSet(ByVal nTsbh As Integer, ByVal lChecked1 As Boolean, ByVal lChecked2 As Boolean)
            If Not (lChecked1 OrElse lChecked2) OrElse nTsbh = zen_TsBh.Normal Then Return
            If zo_TsbhTable Is Nothing Then
                zo_TsbhTable = New DataTable("WJTSXX")
                zo_TsbhTable.Columns.Add("TSBH", GetType(Integer))
                zo_TsbhTable.Columns.Add("TSCHK2", GetType(Integer))
            End If
            Dim oRow As DataRow = zo_TsbhTable.NewRow
            oRow("TSBH") = nTsbh
            oRow("TSCHK2") = If(lChecked2, 1, 0)
            zo_TsbhTable.Rows.Add(oRow)
        End Sub
    End Class
End Namespace
