' Extends the library message-box class with access to the WJTSXX table. It loads the message
' numbers flagged TSCHK2=1 and inserts the newly added flagged rows of zo_TsbhTable. It also shows
' a message's text in forMsgBox and then saves the dialog's two check boxes. The dialog is skipped
' when IsShowTsxx rejects the number or no text is stored.
Option Strict Off
Option Explicit On

Imports dllLihe_cj2
Imports dllLihe_cj

Public Class modMsgBox_1
    Inherits dllLihe_cj2.modMsgBox

    Public Shared Function z_NewTsbhTable() As DataTable
        'Find the recent makups in DB.
        '===================================
        Dim strSelectWho As String

        strSelectWho = "Select TSBH, TSCHK2 From WJTSXX Where TSCHK2=1"

        Return claDatumBusi.GetJlTable("WJTSXX", strSelectWho)
    End Function

    Public Shared Sub z_SaveTsbhTable()
        '=======================================================
        '需要判断每个新的RowState是否变化
        Dim strOneStr() As String
        Dim iIndex As Int32
        Dim j As Int32
        Dim oTable As DataTable
        Dim oRow As DataRow
        Dim strRet As String

        If Not zo_TsbhTable Is Nothing Then
            If zo_TsbhTable.Rows.Count <= 0 Then Exit Sub
            strOneStr = Nothing
            iIndex = -1
            For Each oRow In zo_TsbhTable.Rows
                ' Only rows still in the Added state with TSCHK2 set become inserts, each with an
                ' empty TSXX and TSCHK1 and TSCHK2OK set to 0.
                If oRow.RowState = DataRowState.Added AndAlso CBool(oRow.Item("TSCHK2")) = True Then
                    iIndex = iIndex + 1
                    ReDim Preserve strOneStr(0 To iIndex)
                    '              Maybe set the oldValues is better.
                    strOneStr(iIndex) = "Insert into WJTSXX (TSBH, TSXX, TSCHK1, TSCHK2, TSCHK2OK) Values (" & _
                                         oRow.Item("TSBH").ToString & ", '', 0, 1, 0)"
                End If
            Next
            oTable = zo_TsbhTable
            ' When no row qualified, strOneStr stays Nothing and no statement is sent.
            If Not strOneStr Is Nothing Then
                If strOneStr.Length > 0 Then
                    strRet = claDatumBusi.ChangeJlTable(strOneStr)
                End If
            End If
        End If
    End Sub

    Public Shared Sub z_ShowMsgBox(ByVal nTsbh As dllLihe_cj2.modMsgBox.zen_TsBh)
        Dim strTsxx As String
        '-----------------------------------------------------------------------------------------------------
        If Not dllLihe_cj2.modMsgBox.IsShowTsxx(nTsbh) Then Exit Sub
        Dim oformMsgBox As forMsgBox
        strTsxx = z_GetTsxx(nTsbh)
        If strTsxx Is Nothing OrElse strTsxx = "" Then Exit Sub
        oformMsgBox = New forMsgBox(strTsxx, True)

        oformMsgBox.ShowDialog()
        ' The check boxes are read after the modal dialog closes and before it is disposed.
        z_SaveTsSet_1(nTsbh, oformMsgBox.checTsSet1.Checked, oformMsgBox.checTsSet2.Checked)
        oformMsgBox.Dispose()
    End Sub

    Private Shared Sub z_SaveTsSet_1(ByVal nTsbh As Integer, ByVal lChecked1 As Boolean, ByVal lChecked2 As Boolean)
        '-----------------------------------------------------------------------------------------------------
        Dim strTmp As String
        '-----------------------------------------------------------------------------------------------------
        z_SaveTsSet(nTsbh, lChecked1, lChecked2)
        ' Besides the library save, a checked second box also marks this message number with
        ' TSCHK2=1 in WJTSXX.
        If lChecked2 Then
            strTmp = "Update WJTSXX Set TSCHK2=1 Where TSBH=" & nTsbh.ToString
            claDatumBusi.ChangeJlTable(strTmp)
        End If
    End Sub

    Private Shared Function z_GetTsxx(ByVal nTsbh As Integer) As String
        '---------------------------------------------------------------
        Dim strSelect As String
        '---------------------------------------------------------------
        strSelect = "Select TSXX From WJTSXX Where TSBH=" & nTsbh.ToString

        ' The caller treats a Nothing or empty result as no message and skips the dialog.
        Return CStr(claDatumBusi.GetJlScalar(strSelect))
    End Function
End Class
