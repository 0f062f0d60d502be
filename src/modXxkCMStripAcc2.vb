' Disables context-menu items when nFlag is 1, and any other nFlag leaves every item unchanged.
' The first routine disables each second-level menu item (and its dropdown) under enabled
' top-level items that have children. The second routine disables top-level items by the length of
' their name after its first two characters.
Imports System.Windows.Forms

Public Class modXxkCMStripAcc2

    '设置右键菜单中第二类菜单的状态   2012年5月23日 星期三
    Public Shared Sub Items_NoEnabl(ByRef oXxkFlCMStrip As modXxkCMStripCrea.claXxkCMStrip, ByVal nFlag As Integer)
        For Each obja As Object In oXxkFlCMStrip.Items
            ' Comparing type name strings matches only exact ToolStripMenuItem instances, so
            ' separators and derived item types are skipped.
            If obja.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim mnuitem As ToolStripMenuItem = obja

                ' Disabled parents, or parents with no dropdown items, are skipped, so their
                ' children keep their current state.
                If mnuitem.Enabled AndAlso mnuitem.DropDown IsNot Nothing AndAlso mnuitem.DropDownItems.Count > 0 Then

                    Dim nCMSProc As modXxkCMStripCrea.claXmFlCMStrip = mnuitem.DropDown
                    For Each objb As Object In nCMSProc.Items
                        If objb.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                            Dim mnuSubItem As ToolStripMenuItem = objb
                            If nFlag = 1 Then
                                mnuSubItem.Enabled = False
                                If mnuSubItem.DropDown IsNot Nothing AndAlso mnuSubItem.DropDownItems.Count > 0 Then
                                    ' The child's own dropdown is disabled as well as the item.
                                    mnuSubItem.DropDown.Enabled = False
                                End If
                            End If

                        End If
                    Next

                End If

            End If
        Next
    End Sub

    '设置右键菜单中部门菜单的状态   2012年5月23日 星期三
    Public Shared Sub Items_NoEnab_fl(ByRef oFlCMStrip As modXxkCMStripCrea.claFlCMStrip, ByVal nFlag As Integer)

        For Each obja As Object In oFlCMStrip.Items

            If obja.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim mnuitem As ToolStripMenuItem = obja
                Dim strcxfl As String = mnuitem.Name.Substring(2)
                If nFlag = 1 Then
                    ' For example, the name "mn123" leaves "123" (3 characters) and stays enabled,
                    ' while "mnA" leaves "A" (1 character) and is disabled.
                    If strcxfl.Length < 2 OrElse strcxfl.Length > 4 Then
                        mnuitem.Enabled = False
                    End If
                End If

            End If

        Next

    End Sub

End Class
