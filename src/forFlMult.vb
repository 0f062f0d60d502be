' The program's own dialog forFlMult (missing from the tree), written from its callers
' (cjXxkFlCombo_a, cjXxkFlCombo, for_NewFile, forFilesIn): a check-box tree of the categories (wj2)
' of one table; on OK the callers read FlTreeMult.z_GetCheckedWjfl().
Public Class forFlMult
    Inherits dllLihe_cj2.for_Mod1

    Public Sub New(ByVal oWj2View As DataView, ByVal cWjfl As String)
        ' The second-level expand follows the user setting, as in forSxBatch.
        Me.New(oWj2View, cWjfl, "复选文件分类", If(dllLihe_cj2.claPubuni2.nFlExpand.Substring(4, 1) = "1", 2, 0))
    End Sub

    ''' <param name="cWjfl">已选的分类（可为不存在的代码，即无选中项）</param>
    ''' <param name="nFlag">分类树第二级的展开深度（cjTreeMult.z_New 的 nZdExpand）</param>
    Public Sub New(ByVal oWj2View As DataView, ByVal cWjfl As String, ByVal cTitle As String, ByVal nFlag As Integer)
        InitializeComponent()
        Me.Text = cTitle
        FlTreeMult.z_New(oWj2View, dllLihe_cj2.claPubuni2.nFlExpand, cWjfl, nFlag)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
