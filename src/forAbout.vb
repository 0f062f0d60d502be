' About dialog: on load it fills the version and date labels, shows the registration state and
' identifier from claZchm, loads an optional picture, sets the captions and widens the splitter on
' large system sizes. The link labels pass their text to OpenFileID, and Shown moves focus to the
' cancel button.
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class forAbout


    Private Sub forAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        labVerNumb.Text = "5.0.0.1"
        labVerDate.Text = namDates.DateToStr_d(#2/13/2014#)

        ' Only the label wording depends on registration; texId gets GetZCHM1 in both cases.
        If Not claZchm.IsRegist Then
            LabId.Text = "软件识别码："
        Else
            LabId.Text = "本软件已注册，注册号码如下："
        End If
        texId.Text = claZchm.GetZCHM1

        Dim shaStr As String = modGlobal.shaDefaultPath & "/forAbout.jpg"
        ' Without the file the picture box is left unchanged.
        If File.Exists(shaStr) Then
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox1.ImageLocation = shaStr
        End If

        Me.Text = "关于《" & claPubuni2.MainCaption & "》"
        Me.labMainCaption.Text = claPubuni2.MainCaption
        z_CtrlsBuju_bc()
    End Sub

    Private Sub forAbout_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        butCancel.Focus()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        dllLihe_cj2.modOpenFile.OpenFileID(LinkLabel1.Text)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' The mailto target lists the label's address, then a second one after "; ".
        Dim shaStr As String = "mailto:" & LinkLabel2.Text & "; service@mail.example"
        dllLihe_cj2.modOpenFile.OpenFileID(shaStr)
    End Sub

    '-------------------------------------------------------------------------------------------------------------
    Private Sub z_CtrlsBuju_bc()
        ' Sizes below 110 keep the designed layout.
        If modGlobal.shaSysSizeLarge < 110 Then Exit Sub

        ' For example, at size 125 a distance of 200 becomes 250.
        SpliForm1.SplitterDistance = CInt(SpliForm1.SplitterDistance * modGlobal.shaSysSizeLarge / 100)
    End Sub

End Class
