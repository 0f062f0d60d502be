' Runs a software registration dialog. On load it shows instructions and calls z_EnabledSet, which
' either shows the stored registration number read-only or fills the identification code box from
' claZchm.GetZCHM1. A number typed in, or one returned by the forRegistWeb dialog, goes through
' z_Zc to be saved. The form closes only when saving succeeds, except Cancel, which closes
' regardless.
Imports dllLihe_cj

Public Class forRegister
    Inherits dllLihe_cj2.for_Model1


    Private Sub forRegister_Load(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles MyBase.Load

        HelpProvider1.SetHelpKeyword(Me, "67")

        Me.CjEditBox1.Text = "说明" & vbCrLf & _
                "    注册号码每台电脑不同，由供应商根据""识别码""来提供。" & vbCrLf & _
                "如果已有‘注册号码’，输入注册号码后按右侧的『注册』键，完成注册。" & vbCrLf
        butConnectZc.Visible = False
        ' Runs after the instruction text is set, so the registered case can replace that text.
        z_EnabledSet()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles butCancel.Click
        'when  Closed windows
        butCancel.Enabled = False
        ' butZc is disabled once registered, so a typed number is tried only while unregistered;
        ' the result is ignored and the form closes either way.
        If butZc.Enabled AndAlso texZchm.Text.Trim <> "" Then
            Dim i_ZcResult As String = texZchm.Text.Trim
            Call z_Zc(i_ZcResult)
        End If
        Me.Close()
    End Sub

    Private Sub forRegister_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Dim cHelpFilePath As String = "SlwlHelp.chm"
        Help.ShowHelp(Me, cHelpFilePath, HelpNavigator.TopicId, "67")
    End Sub

    Private Sub butZc_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles butZc.Click
        ' Disabled during the attempt to block repeat clicks, and re-enabled only when saving
        ' fails and the form stays open.
        butZc.Enabled = False
        Dim i_ZcResult As String = texZchm.Text.Trim
        If z_Zc(i_ZcResult) Then
            Me.Close()
        End If
        butZc.Enabled = True
    End Sub

    Private Sub butConnectZc_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles butConnectZc.Click
        butConnectZc.Enabled = False
        Dim result As System.Windows.Forms.DialogResult
        Dim for_zczcWeb As New forRegistWeb(Me.texSbm.Text.Trim)
        result = for_zczcWeb.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then
            ' A "--NO" prefix marks failure and the rest is the message, so "--NOabc" shows "abc".
            If for_zczcWeb.zc_ZcResult.StartsWith("--NO") Then '失败
                Dim cmess As String = for_zczcWeb.zc_ZcResult.Substring(("--NO").Length)
                MessageBox.Show(cmess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim cmess As String = for_zczcWeb.zc_ZcResult
                texZchm.Text = cmess
                If z_Zc(cmess) Then
                    Me.Close()
                End If
            End If
        End If
        butConnectZc.Enabled = True

    End Sub

    Private Sub z_EnabledSet()
        If claZchm.IsRegist() Then
            Me.CjLabel1.Visible = False
            Me.texSbm.Visible = False
            Me.texZchm.Text = claZchm.GetZCHM1()
            Me.texZchm.ReadOnly = True

            Me.CjEditBox1.Text = "本软件已注册。"
            butZc.Enabled = False
            butConnectZc.Visible = False
        Else
            Me.texSbm.Text = claZchm.GetZCHM1()
        End If
    End Sub

    Private Function z_Zc(ByVal cZchm As String) As Boolean
        ' Spaces are stripped before saving, so "AB CD" is saved as "ABCD".
        cZchm = cZchm.Replace(" ", "")
        Dim cRet As String = ""
        Dim clasZchm As New claZchm
        cRet = clasZchm.z_SaveRegFile(cZchm, False, 4)
        ' An empty return means the number was saved; any other text is the error shown to the
        ' user.
        If cRet <> "" Then
            MessageBox.Show(cRet, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        My.Forms.MainMdiForm.z_ShowXxkNew()
        MessageBox.Show("本软件已注册成功。" & vbCrLf, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

End Class
