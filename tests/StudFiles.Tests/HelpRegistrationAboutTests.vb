Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' Help, registration (the licence check stays in force), about.
Public Class HelpRegistrationAboutTests
    Inherits DataSetBase

    ''' <summary>
    ''' The test passes only if neither call throws and no modal window is still open once pending
    ''' messages have run.
    ''' </summary>
    <Fact>
    Public Sub HelpContentsAndDialogHelpDoNotFail()
        ' No SlwlHelp.chm ships: 帮助 → 目录 and a dialog's "?" call Help.ShowHelp, which must neither throw nor ask.
        Using oMain As New MainMdiForm, oTools As New forToolStrip
            ' The menu item is clicked directly, so the main form never has to be shown.
            oMain.M4ML.PerformClick()
            oTools.Show()
            Dim oArgs As New ComponentModel.CancelEventArgs
            ' OnHelpButtonClicked is a protected member of Form, so it is reached by reflection.
            ' It gets the CancelEventArgs that the title-bar "?" button passes.
            GetType(Form).GetMethod("OnHelpButtonClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oTools, {oArgs})
        End Using
        ' DoEvents lets any window posted by the two calls appear before OpenForms is searched for
        ' a modal one.
        Application.DoEvents()
        Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal))
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAMadeUpNumber()
        ' 软件注册 shows this machine's identification code, unregistered; 注册 with a made-up number is refused.
        Using oForm As New forRegister
            oForm.Show()
            ' The identification box must show the same code that claZchm computes, and it must
            ' not be empty.
            Assert.Equal(claZchm.GetZCHM1(), oForm.texSbm.Text)
            Assert.NotEqual("", oForm.texSbm.Text)
            Assert.False(oForm.butConnectZc.Visible)
            oForm.texZchm.Text = "1234-5678-9ABC-DEF0"
            ' Answering runs the click, answers each dialog it opens with OK and returns what it
            ' saw. Exactly one refusal is expected, and the licence state must still read
            ' unregistered afterwards.
            Dim aSeen = Answering(Sub() oForm.butZc.PerformClick(), Sub(o) o.DialogResult = DialogResult.OK)
            Assert.Equal(1, aSeen.Count)
            Assert.StartsWith("提示|‘注册号码’无效", aSeen(0))
            Assert.False(claZchm.IsRegist())
            ' After a refusal the form stays open and the button stays usable, so a second number
            ' can be tried.
            Assert.True(oForm.Visible AndAlso oForm.butZc.Enabled)
            ' 关闭 tries the typed number once more (refused again) and closes.
            aSeen = Answering(Sub() oForm.butCancel.PerformClick(), Sub(o) o.DialogResult = DialogResult.OK)
            Assert.Equal(1, aSeen.Count)
            Assert.True(oForm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub LibraryNearItsLimitShowsTheRegistrationPrompt()
        ' RegiNote (an unregistered library near its 1000 records) shows forRegPrompt with the code; its help works.
        Dim cNote As String = "", cCode As String = ""
        ' The answer copies the prompt's two texts before pressing its help and cancel buttons,
        ' because the prompt closes on cancel. The help button must open nothing further, or a
        ' second entry would appear in aSeen.
        Dim aSeen = Answering(Sub() claDatumBusi.RegiNote(modGloba2.shaWJ8_v(0), Enums.XxkIsFull.没注册_不满),
                              Sub(o)
                                  Dim oPrompt As forRegPrompt = DirectCast(o, forRegPrompt)
                                  cNote = oPrompt.RichTextBox1.Text : cCode = oPrompt.CjTextBox1.Text
                                  oPrompt.butRegMess.PerformClick()
                                  oPrompt.butCancel.PerformClick()
                              End Sub)
        Assert.Equal({"注册提示|"}, aSeen)
        Assert.Contains("学生档案库", cNote)
        Assert.Equal(claZchm.GetZCHM1(), cCode)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndHandsTheLinksToTheOpener()
        ' The desktop's opener (xdg-open) is a script here that notes what it was given.
        Dim cBin As String = zc_Root & "/bin", cLog As String = zc_Root & "/opened.txt"
        ' This is a fake opener placed under the test root. It appends its first argument, one
        ' line per call, to opened.txt.
        IO.Directory.CreateDirectory(cBin)
        IO.File.WriteAllText(cBin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & cLog & "'" & vbLf)
        ' WriteAllText gives the script no execute bit, and the shell cannot run it without one.
        Process.Start("chmod", "+x " & cBin & "/xdg-open").WaitForExit()
        Dim cPath As String = Environment.GetEnvironmentVariable("PATH")
        ' cBin goes first in PATH, so this script is found before any system opener.
        Environment.SetEnvironmentVariable("PATH", cBin & ":" & cPath)
        Try
            Using oForm As New forAbout
                oForm.Show()
                Assert.Equal("关于《" & claPubuni2.MainCaption & "》", oForm.Text)
                Assert.Equal({modGlob_ver.conReleaseVersion, dllCommon_cj.namDates.DateToStr_d(modGlob_ver.conReleaseDate), claZchm.GetZCHM1()},
                             {oForm.labVerNumb.Text, oForm.labVerDate.Text, oForm.texId.Text})
                For Each oLink As LinkLabel In {oForm.LinkLabel1, oForm.LinkLabel2}
                    ' OnLinkClicked is protected, so it is invoked by reflection with each label's
                    ' first link, as a mouse click on that link would.
                    GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oLink, {New LinkLabelLinkClickedEventArgs(oLink.Links(0))})
                Next
            End Using
            ' The opener runs in separate processes, so the log is polled every 100 ms for up to 5
            ' seconds until both lines have arrived.
            Dim dEnd As Date = Now.AddSeconds(5)
            While (Not IO.File.Exists(cLog) OrElse IO.File.ReadAllLines(cLog).Length < 2) AndAlso Now < dEnd
                Threading.Thread.Sleep(100)
            End While
            ' The lines are sorted before comparing, because the two opener processes may finish
            ' in either order.
            Assert.Equal({"http://software.example", "mailto:support@mail.example; service@mail.example"}, IO.File.ReadAllLines(cLog).OrderBy(Function(c) c))
        Finally
            ' PATH is restored in Finally, so later tests in the same process do not pick up the
            ' fake opener.
            Environment.SetEnvironmentVariable("PATH", cPath)
        End Try
    End Sub
End Class
