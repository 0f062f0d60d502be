' The program's own dialog forWj6Edit (missing from the tree), written from its caller forXxkEdit
' (z_NewXxk: new library, butMoreSet_Click: edit): the library header (wj6) with the library's
' path and login. zc_Wj6Change is the SET part the caller appends to "Update Wj6 Set"; "" means
' nothing to change (for a new library: cancelled).
Imports dllLihe_cj

Public Class forWj6Edit
    Inherits dllLihe_cj2.for_Mod1

    Public zc_Wj6Change As String = ""
    Private zo_Wj6RowV As DataRowView
    Private zn_Mode As Integer

    ''' <param name="nMode">1 = 新建信息库，0 = 修改</param>
    Public Sub New(ByVal oWj6RowV As DataRowView, ByVal nMode As Integer, ByVal cXxklj As String, _
                   ByVal cYhName As String, ByVal cAccessMm As String)
        InitializeComponent()
        zo_Wj6RowV = oWj6RowV
        zn_Mode = nMode
        Me.Text = If(nMode = 1, "新建", "修改") & dllLihe_cj2.claPubuni2.cMc_Xxk & "属性"
        texXxkmc.Text = oWj6RowV("zm").ToString.Trim
        texXmmc.Text = oWj6RowV("xmmc").ToString.Trim
        texWjfl.Text = oWj6RowV("wjfl").ToString.Trim
        numAcceDays.Value = CInt(oWj6RowV("AcceKeepDays"))
        numModiDays.Value = CInt(oWj6RowV("ModiKeepDays"))
        labPurpose.Text = "类型：" & [Enum].GetName(GetType(Enums.XxkPurpose), CInt(oWj6RowV("purpose")))
        texXxklj.Text = cXxklj
        texYhName.Text = cYhName
        texXxkMm.Text = cAccessMm
        ' Only a new library still chooses its path; its login comes from the template.
        texXxklj.ReadOnly = (nMode <> 1)
        texYhName.ReadOnly = (nMode = 1)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If texXxkmc.Text.Trim = "" OrElse texXxklj.Text.Trim = "" Then
            MessageBox.Show("名称和路径都不能为空！", "提示")
            Return
        End If
        ' The caller runs the fragment as it is, so text values are quoted here.
        Dim cChange As String = ""
        If zn_Mode = 1 OrElse texXxkmc.Text.Trim <> zo_Wj6RowV("zm").ToString.Trim Then cChange &= " zm='" & texXxkmc.Text.Trim.Replace("'", "''") & "',"
        If texXmmc.Text.Trim <> zo_Wj6RowV("xmmc").ToString.Trim Then cChange &= " xmmc='" & texXmmc.Text.Trim.Replace("'", "''") & "',"
        If texWjfl.Text.Trim <> zo_Wj6RowV("wjfl").ToString.Trim Then cChange &= " wjfl='" & texWjfl.Text.Trim.Replace("'", "''") & "',"
        If numAcceDays.Value <> CInt(zo_Wj6RowV("AcceKeepDays")) Then cChange &= " AcceKeepDays=" & CInt(numAcceDays.Value).ToString & ","
        If numModiDays.Value <> CInt(zo_Wj6RowV("ModiKeepDays")) Then cChange &= " ModiKeepDays=" & CInt(numModiDays.Value).ToString & ","
        zc_Wj6Change = cChange.TrimEnd(","c)
        z_close(1)
    End Sub
End Class
