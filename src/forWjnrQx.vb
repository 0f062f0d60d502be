' The program's own dialog forWjnrQx (missing from the tree), written from its callers
' (modFileManager.z_CheckWjnrQx, forFileProperty.butWjId_Click): shows a record's identifier and
' takes the access code of a protected record, which the caller writes back into rqsj on OK.
Imports dllLihe_cj

Public Class forWjnrQx
    Inherits dllLihe_cj2.for_Mod1

    Private zc_Rqsj As String

    Public Sub New(ByVal oWj1Row As DataRow)
        InitializeComponent()
        zc_Rqsj = oWj1Row("rqsj").ToString.Trim
        texWjId.Text = zc_Rqsj
        labTitle.Text = DataBase.Wj1Title(oWj1Row)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim cWjId As String = texWjId.Text.Trim
        ' An unchanged identifier gives nothing to apply.
        If cWjId = zc_Rqsj Then
            z_close(0)
            Return
        End If
        ' Only an identifier that itself carries full content rights is accepted.
        If cWjId = "" OrElse DatumDea_.z_GetWjnrQx(cWjId) <> 0 Then
            MessageBox.Show("输入的访问码无效！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            texWjId.Focus()
            Return
        End If
        z_close(1)
    End Sub
End Class
