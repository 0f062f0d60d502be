' Fills a context menu strip with a disabled heading, two typed entries and a template entry, with
' separators between them. Each typed entry's Enabled state comes from z_ModXxkEnable, which reads
' the type back out of the entry's Name.
Imports dllCommon_cj
Imports dllLihe_cj

Public Class modCMStripCre_a

    Public Shared Sub z_XxkStripAdd(ByVal oXxkStrip As modXxkCMStripCrea.claXxkCMStrip)
        Dim cSkip As String
        Dim oItem As ToolStripMenuItem
        Dim oSeparator As ToolStripSeparator
        Dim nSjkTYpe As Integer = 1
        oItem = New ToolStripMenuItem
        oItem.Name = "_Title"
        oItem.Text = "选择新建信息库的样式"
        oItem.Enabled = False
        oXxkStrip.Items.Add(oItem)
        oSeparator = New ToolStripSeparator
        oXxkStrip.Items.Add(oSeparator)

        ' The digit before the underscore is the type that z_ModXxkEnable parses from the first
        ' character of Name, so it must stay a single digit.
        cSkip = nSjkTYpe.ToString & "_"
        oItem = New ToolStripMenuItem
        oItem.Name = cSkip & "学生档案库"
        oItem.Text = "学生档案库"
        oItem.Enabled = z_ModXxkEnable(oItem)
        oXxkStrip.Items.Add(oItem)

        oItem = New ToolStripMenuItem
        oItem.Name = cSkip & "学费管理库"
        oItem.Text = "学费管理库"
        oItem.Enabled = z_ModXxkEnable(oItem)
        oXxkStrip.Items.Add(oItem)

        oSeparator = New ToolStripSeparator
        oXxkStrip.Items.Add(oSeparator)

        ' This entry never goes through z_ModXxkEnable, so it stays enabled, and its underscore
        ' prefix carries no type.
        oItem = New ToolStripMenuItem
        oItem.Name = "__以当前行信息库为模板"
        oItem.Text = "以当前行信息库为模板"
        oXxkStrip.Items.Add(oItem)

    End Sub

    Private Shared Function z_ModXxkEnable(ByVal oTSMItem As ToolStripMenuItem) As Boolean
        Dim cPath As String = modCMStripCrea.ModXxkPath(oTSMItem)
        Dim nSjkTYpe As Integer = Val(oTSMItem.Name.Substring(0, 1))
        Dim bEnable As Boolean = modLiheJudge.IsLocalXxk(cPath, nSjkTYpe)
        Return bEnable
    End Function

End Class
