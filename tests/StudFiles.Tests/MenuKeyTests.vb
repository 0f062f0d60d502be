Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The arrow keys in the library's table menu and its category menu, opened from the main panel's label.
Public Class MenuKeyTests
    Inherits DataSetBase

    ''' <summary>A key pressed while the menu is open, as Mono's message loop hands it to the menu.</summary>
    Private Shared Sub Press(ByVal oMenu As ToolStripDropDown, ByVal eKey As Keys)
        Dim oMsg As Message = Message.Create(oMenu.Handle, &H100, New IntPtr(eKey), IntPtr.Zero)
        oMenu.PreProcessMessage(oMsg)
    End Sub

    <Fact>
    Public Sub RightOnAPlainItemLeavesTheMenuOpen()
        LinkLibraries()
        Dim oLabel As cjLabel_a = StudFiles.My.MyProject.Forms.MainMdiForm.Panel1.Controls("MFormXxkList_1")
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oLabel.Label1, {EventArgs.Empty})
        Dim oXmFl As modXxkCMStripCrea.claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(1)
        ' ↓ ↓ selects 书签 (past 学生档案 ▸ and the separator); → there, and on the category 不分类型 under 学生档案 ▸.
        Press(oXmFl, Keys.Down) : Press(oXmFl, Keys.Down)
        Assert.Equal("书签", oXmFl.Items.Cast(Of ToolStripItem).Single(Function(o) o.Selected).Text.Trim)
        Press(oXmFl, Keys.Right)
        Dim oXmItem As ToolStripMenuItem = oXmFl.Items("XM002")
        oXmItem.Select()
        Press(oXmFl, Keys.Right)                   ' opens 学生档案's categories
        Assert.True(oXmItem.DropDown.Visible)
        oXmItem.DropDownItems("FL").Select()
        Press(oXmItem.DropDown, Keys.Right)
        Assert.True(oXmFl.Visible AndAlso oXmItem.DropDown.Visible)
        oXmFl.Close()
    End Sub
End Class
