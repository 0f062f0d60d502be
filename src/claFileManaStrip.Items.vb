Partial Public Class claFileManaStrip
    '数据管理器表格的右键菜单：项目的Name是调用者查找的键
    Private Sub z_Load()
        ' Items appear in the order added here, and each ToolStripSeparator splits the menu into
        ' groups of related commands.
        z_AddItem("SeleAll", "全部选定", AddressOf z_SeleAll)
        z_AddItem("SeleReverse", "反向选定", AddressOf z_SeleReverse)
        Me.Items.Add(New ToolStripSeparator)
        z_AddItem("XSYS", "数据管理器布局", AddressOf z_M2XSYS)
        Me.Items.Add(New ToolStripSeparator)
        z_AddItem("WJSX", "修改数据", AddressOf z_M2WJSX)
        z_AddItem("LJWJ", "附件管理", AddressOf z_M2LJWJ)
        z_AddItem("Delete", "删除数据", AddressOf z_M2Delete)
        z_AddItem("Batch", "字段值批处理", AddressOf z_M2Batch)
        Me.Items.Add(New ToolStripSeparator)
        z_AddItem("FilesOut", "输出文件", AddressOf z_M2FilesOut)
        ' Unlike the other entries, this click runs MainMdiForm's M2BookMark_Click rather than a
        ' handler of this strip.
        z_AddItem("BookMark", "加入书签", AddressOf MainMdiForm.M2BookMark_Click)
        Me.Items.Add(New ToolStripSeparator)
        z_AddItem("EditBz", "编辑备注", AddressOf z_EditBz)
        ' Added with no text and hidden, the item still sits in Items under its name; the returned
        ' item lets Visible be set in the same statement.
        z_AddItem("OpenChildXm", "", AddressOf z_OpenChildXm).Visible = False
        z_AddItem("OpenFj", "打开附件", AddressOf z_OpenFj)
    End Sub
    ''' <summary>
    ''' Uses the ToolStripMenuItem(text, image, onClick, name) constructor with no image, appends
    ''' the item to the end of Items and returns it so the caller can adjust it further.
    ''' </summary>
    Private Function z_AddItem(ByVal cName As String, ByVal cText As String, ByVal oHandler As EventHandler) As ToolStripMenuItem
        Dim oTSMItem As New ToolStripMenuItem(cText, Nothing, oHandler, cName)
        Me.Items.Add(oTSMItem)
        Return oTSMItem
    End Function
End Class
