' The program's own dialog forDeleteFile (missing from the tree), written from its callers
' (MainMdiForm.M2Delete_Click, claFileManaStrip.z_M2Delete, forFileManaChi.TB2Delete_Click):
' it chooses scope and kind of the deletion and hands over to modDeleteFile.z_DeleteFile.
Imports dllLihe_cj

Public Class forDeleteFile
    Inherits dllLihe_cj2.for_Mod1

    Private zo_forFileMana As forFileMana_
    Private zo_WaitMess As Label
    Private zn_WasteFlag As Integer = 1     'z_DeleteFile 的 nFlag：1=移入废纸篓；书签表(998)为 2=只移除书签

    Public Sub New()
        InitializeComponent()
        zo_forFileMana = forFileManager
    End Sub

    Public Sub New(ByVal oForFileMana As forFileMana_)
        InitializeComponent()
        zo_forFileMana = oForFileMana
    End Sub

    Private Sub forDeleteFile_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If zo_forFileMana.Wj8RowV Is Nothing OrElse zo_forFileMana.wj5RowV Is Nothing _
                OrElse zo_forFileMana.wj1View Is Nothing OrElse zo_forFileMana.wj1View.Count = 0 Then
            MessageBox.Show("当前‘数据管理器’中没有可删除的记录！", "提示")
            Me.Close() : Return
        End If
        Dim cBmc As String = zo_forFileMana.wj5RowV("bmc").ToString.Trim
        Dim nSeleCount As Integer = zo_forFileMana.CjWj1Grid1.SelectedRows.Count
        labNote.Text = "数据表：" & zo_forFileMana.wj5RowV("bxm").ToString.Trim & vbCrLf & _
                       "选中记录 " & nSeleCount.ToString & " 条，列表中共有记录 " & zo_forFileMana.wj1View.Count.ToString & " 条。"
        ' In the bookmark table the lighter choice only removes the bookmarks; elsewhere it moves
        ' the records into the waste basket, which is pointless inside the basket itself.
        If cBmc = "998" Then
            zn_WasteFlag = 2
            radiDelete.Text = "删除书签及其原记录（附件一并删除，不可恢复）"
            radiWaste.Text = "只从‘书签’中移除"
        ElseIf zo_forFileMana.zc_Wjfl = "zzzzzz" Then
            radiWaste.Enabled = False
        End If
        If radiWaste.Enabled Then radiWaste.Checked = True Else radiDelete.Checked = True
        If nSeleCount > 0 Then
            radiSelF.Checked = True
        Else
            radiSelF.Enabled = False
            radiAllF.Checked = True
        End If
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' Both scopes hand over a detached copy, because z_DeleteFile drops the rows the user may
        ' not delete from the view's table.
        Dim oWj1View As DataView
        If radiSelF.Checked Then
            oWj1View = zo_forFileMana.GetSeleDtView()
        Else
            oWj1View = zo_forFileMana.wj1View.ToTable().DefaultView
        End If
        If oWj1View Is Nothing OrElse oWj1View.Count = 0 Then
            MessageBox.Show("没有选中要删除的记录！", "提示")
            Return
        End If
        Dim nFlag As Integer = If(radiWaste.Checked, zn_WasteFlag, 0)
        Dim cAsk As String = If(radiWaste.Checked, radiWaste.Text, "删除记录")
        If MessageBox.Show(cAsk & "：共 " & oWj1View.Count.ToString & " 条记录，是否继续？", "提示", _
                           MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return

        butConfirm.Enabled = False
        Dim nNoDelNum As Integer = 0
        Dim cErrMess As String = modDeleteFile.z_DeleteFile(zo_forFileMana, oWj1View, zo_WaitMess, nFlag, nNoDelNum)
        butConfirm.Enabled = True
        If cErrMess <> "" Then
            MessageBox.Show("删除操作有误！" & vbCrLf & cErrMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim cMess As String = "操作完毕！"
        If nNoDelNum > 0 Then
            cMess &= vbCrLf & "其中 " & nNoDelNum.ToString & " 条记录，当前用户没有删除权限，未作处理。"
        End If
        MessageBox.Show(cMess, "提示")
        z_close(1)
    End Sub
End Class
