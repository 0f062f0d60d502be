' The program's own dialog forCheckUpdate (missing from the tree), written from its caller
' MainMdiForm.M4ChecUpdate_Click: the UI over modCheckUpdate.z_CheckUpdate ("检查升级").
Public Class forCheckUpdate
    Inherits dllLihe_cj2.for_Mod1

    Private Sub forCheckUpdate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Text = "检查《" & dllLihe_cj2.claPubuni2.MainCaption & "》的升级"
        labVersion.Text = "当前版本：" & Application.ProductVersion
        z_CheckDateShow()
    End Sub

    Private Sub z_CheckDateShow()
        ' 1900-01-01 is the setting's default: no check has been made yet.
        Dim tDate As Date = My.Settings.tVersionCheckDate
        If tDate = #1/1/1900# Then
            labCheckDate.Text = "上次检查日期：（尚未检查）"
        Else
            labCheckDate.Text = "上次检查日期：" & dllCommon_cj.namDates.DateToStr_d(tDate)
        End If
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' z_CheckUpdate asks before downloading and reports the outcome as text.
        butConfirm.Enabled = False
        labMess.Text = "正在检查升级，请稍等 ..."
        labMess.Refresh()
        labMess.Text = modCheckUpdate.z_CheckUpdate()
        z_CheckDateShow()
        butConfirm.Enabled = True
    End Sub
End Class
