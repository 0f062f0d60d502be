''' <summary>
''' Collects a prefilled code and a typed password, pairs them with a user-info row pointing at the
''' chosen entry's path, and submits them, keeping the returned string in zc_ZcResult.
''' </summary>
Public Class forRegistWeb
    Inherits dllLihe_cj2.for_Model1

    Public Sub New(ByVal cSbm As String)
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        texSbm.Text = cSbm
    End Sub
    ''' <summary>
    ''' Stays empty if the dialog closes without a submit.
    ''' </summary>
    Public zc_ZcResult As String = ""
    Private Sub forRegistWeb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        za_Zcwz(0, 0) = "示例软件工作室"
        za_Zcwz(0, 1) = dllLihe_cj.modGlobal.shaDefaultPath & "/RegistMm"
        Dim y As Integer
        ' Combo index matches the za_Zcwz row, which butConfirm_Click relies on to read column 1's
        ' path.
        For y = 0 To za_Zcwz.GetLength(0) - 1
            combZcwz.Items.Add(za_Zcwz(y, 0))
        Next
        combZcwz.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' One row: column 0 label, column 1 path.
    ''' </summary>
    Private za_Zcwz(0, 1) As String
    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' Whitespace-only passwords count as empty; nothing is submitted.
        If texRjmm.Text.Trim = "" Then MessageBox.Show("没有输入‘软件密码’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        Dim cZcwz As String = za_Zcwz(combZcwz.SelectedIndex, 1)
        Dim cUserinfo As DataRowView = dllLihe_cj.DataBase.NewRowView(dllLihe_cj2.modGloba2.shaWJ8_v(0))
        cUserinfo("xxklj") = cZcwz : cUserinfo("Yhname") = "demo_user" : cUserinfo("AccessMm") = "ACCESS_PASSWORD_PLACEHOLDER"
        cUserinfo("ConnState_n") = 0 : cUserinfo("PageRecNu_n") = 100
        zc_ZcResult = claDatumBusi.RegistMm_zc(texSbm.Text.Trim, texRjmm.Text.Trim, cUserinfo)
        z_close(1)
    End Sub

End Class
