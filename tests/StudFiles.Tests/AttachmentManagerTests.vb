Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' 附件管理 (forLjwjManager) on the attachments of a record: 改名, 删除 and 移出 applied on 确认, 复制 out at once;
' on the data set's student library and on a web library of the service stand-in (stubs/LiheService, as in WebServiceTests).
Public Class AttachmentManagerTests
    Inherits DataSetBase
    Implements IDisposable

    ''' <summary>
    ''' Polls every 200 ms for the dialogs the program opens. A modal dialog blocks the test's click
    ''' until it closes, so only Tick handlers, which run in the dialog's own message loop, can
    ''' answer it.
    ''' </summary>
    Private ReadOnly zo_Answer As New Timer With {.Interval = 200}
    ''' <summary>
    ''' Each answered dialog appends "[title: message]", kept for the whole test, so tests check
    ''' what was asked with Contains or DoesNotContain.
    ''' </summary>
    Private zc_Asked As String = ""
    ''' <summary>
    ''' Read when the dialog appears, so it must be set before the click that opens it.
    ''' </summary>
    Private zc_Target As String = ""     ' what the user types into 改名 / 移出 / 复制
    Private zo_Service As Process
    Private ReadOnly zn_Port As Integer

    Public Sub New()
        ' Binding port 0 lets the system choose a free loopback port; the listener stops at once
        ' so LiheService can bind that port later.
        Dim oFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oFree.Start()
        zn_Port = CType(oFree.LocalEndpoint, Net.IPEndPoint).Port
        oFree.Stop()
        ' Started in the constructor, so the dialogs raised while Library and Manager build the
        ' test data are answered too.
        AddHandler zo_Answer.Tick, AddressOf Answer
        zo_Answer.Start()
    End Sub

    ''' <summary>The user's answer to the program's dialogs: the target typed into 改名 / 移出 / 复制, else 确定/是 (否 to
    ''' opening the target and to overwriting an attachment), noting what was asked; transfer windows are left to finish.</summary>
    Private Sub Answer()
        For Each oForm As Form In ShownDialogs()
            If TypeOf oForm Is forDownloadWin OrElse TypeOf oForm Is forUploadWin Then Continue For
            If TypeOf oForm Is forGetFName Then CType(oForm, forGetFName).texTarget.Text = zc_Target
            If TypeOf oForm Is forGetFName2 Then CType(oForm, forGetFName2).texTarget.Text = zc_Target
            ' msgbox_text is a private instance field found by reflection; forms without it are
            ' noted by title alone, e.g. "[提示]", while one holding "操作完毕" gives "[提示: 操作完毕]".
            Dim oText = oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim cAsked As String = oForm.Text & If(oText Is Nothing, "", ": " & oText.GetValue(oForm))
            zc_Asked &= "[" & cAsked & "]"
            ' A dialog with no "Yes" button gets OK. One with Yes gets No only if its title or
            ' text contains 是否打开目标 or 覆盖, so "是否覆盖原附件" keeps the existing attachment; every other
            ' question gets Yes.
            oForm.DialogResult = If(Not oForm.Controls.Cast(Of Control).Any(Function(c) c.Text = "Yes"), DialogResult.OK,
                                    If(cAsked.Contains("是否打开目标") OrElse cAsked.Contains("覆盖"), DialogResult.No, DialogResult.Yes))
        Next
    End Sub

    ''' <summary>
    ''' The timer is disposed first so no answer fires during teardown; the service is killed and
    ''' awaited so it has exited before MyBase.Dispose runs.
    ''' </summary>
    Private Sub Dispose() Implements IDisposable.Dispose
        zo_Answer.Dispose()
        If zo_Service IsNot Nothing Then zo_Service.Kill() : zo_Service.WaitForExit()
        ' These shared fields are set by the program, so they are cleared to keep one test's menu
        ' and manager out of the next.
        modGloba2.shaXxkFlCMStrip = Nothing : forFileMana_.zo_FileMana_cur = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>The data set's student library, or a copy of it served as the web library http://127.0.0.1:port/lihe:lib1;
    ''' then the main window's library menu as the start builds it.</summary>
    Private Function Library(ByVal lWeb As Boolean) As DataRowView
        If lWeb Then
            Dim cServed As String = zc_Root & "/served"
            ' The whole student library folder is copied into served/lihe/lib1, the folder the
            ' service is given to serve.
            modFileSystem.FileSysOperation(StudLib("xxklj"), cServed & "/lihe/lib1", Enums.DatumOperDetail.复制文件夹_all, True)
            Dim cExe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(AttachmentManagerTests).Assembly.Location), "LiheService.exe")
            ' The executable running the tests is given LiheService.exe's path, the port and the
            ' served folder as arguments; its output is redirected so its first line can be read.
            zo_Service = Process.Start(New ProcessStartInfo(Process.GetCurrentProcess.MainModule.FileName, """" & cExe & """ " & zn_Port & " """ & cServed & """") With {
                                       .UseShellExecute = False, .RedirectStandardOutput = True})
            ' ReadLine blocks until the service writes a line, so the test goes on only once that
            ' line, starting "LiheService:", has been written.
            Assert.StartsWith("LiheService:", zo_Service.StandardOutput.ReadLine())
            Dim oRow As DataRow = modXxkEdit.NewWj8Row(2, "网络库", "http://127.0.0.1:" & zn_Port & "/lihe:lib1")
            ' Name and password are copied from the student library; DaType_n is derived from the
            ' new row's path.
            oRow("yhname") = StudLib("yhname") : oRow("AccessMm") = StudLib("AccessMm") : oRow("DaType_n") = GetSjkType(oRow("xxklj"))
            modGloba2.shaWJ8_v.Table.Rows.Add(oRow)
        End If
        ' The last row of shaWJ8_v is used: the web row just added, or otherwise the row this test
        ' takes as the data set's student library.
        Dim oLib As DataRowView = modGloba2.shaWJ8_v(modGloba2.shaWJ8_v.Count - 1)
        LinkLibrary(oLib)
        Return oLib
    End Function

    ''' <summary>The data manager on table 002 of oLib, its first record current, that record having been given the
    ''' attachments a1.txt … a4.txt through 附件管理 (添加附件, 确认).</summary>
    Private Function Manager(ByVal oLib As DataRowView) As forFileMana_
        ' "Where 1=2" reads the table's columns with no rows, so Wj1NewRow gets the schema;
        ' Wj1AddJl must report exactly 1 row added.
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", oLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C82") = "张三"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(oLib, oRow))
        Dim oMana As New forFileMana_
        oMana.Wj8RowV = oLib
        oMana.wj5RowV = claDatumBusi.GetWj5RowV(oLib, "002")
        oMana.wj1bView = claDatumBusi.GetWj1bView("wj1b", oLib, "Select * From wj1b Where bmc='002'", "")
        oMana.wj1View = claDatumBusi.GetWj1View(oLib, "wj1_002", "*", "", "", 1, 0)
        DataBase.Wj1TempFd_add(oMana.wj1View.Table)
        oMana.zo_FjTextView = New cjFjTextView
        oMana.zo_WaitMess = modNoWaitMess.ShowMess("", oMana)
        ' The first row of wj1View becomes the current record, the one the attachments below are
        ' added to.
        oMana.zn_RowPosition = 0
        ' Each path goes in as one line of the edit box and 确认 adds all four; the form is disposed
        ' so each test opens its own manager form afterwards.
        Using oForm As New forLjwjManager(oMana)
            oForm.Show()
            For Each cName As String In {"a1.txt", "a2.txt", "a3.txt", "a4.txt"}
                IO.File.WriteAllText(zc_Root & "/" & cName, "内容 " & cName)
                oForm.CjEditBox1.AppendText(zc_Root & "/" & cName & vbCrLf)
            Next
            oForm.butConfirm.PerformClick()
        End Using
        Return oMana
    End Function

    ''' <summary>The names of the record's attachments in its folder, in its filenames and in the text index.</summary>
    Private Function Attachments(ByVal oLib As DataRowView) As String()()
        ' The record is read again from the store, not from the manager, so the check sees what
        ' was saved.
        Dim oRec As DataRowView = claDatumBusi.GetWj1View(oLib, "wj1_002", "*", "", "", 1, 0)(0)
        Dim cFolder As String = claDatumBusi.GetLjwjJ(oLib, "002", oRec("rqsj"))
        ' A web library's attachment folder lies in the served copy under served/lihe.
        If IsWebPath(oLib("xxklj")) Then cFolder = zc_Root & "/served/lihe/" & cFolder
        Dim oIndex As DataTable = claDatumBusi.GetXxkTable("wj1_002c", oLib, "Select * From wj1_002c")
        ' All three lists are sorted, so one Assert.Equal compares them whatever order the folder,
        ' filenames and index give.
        Return {IO.Directory.GetFiles(cFolder).Select(Function(c) IO.Path.GetFileName(c)).OrderBy(Function(c) c).ToArray,
                dllCommon_cj.namArrays.StrToArr(oRec("filenames").ToString, False).Select(Function(c) FilenamesToNames(c)).OrderBy(Function(c) c).ToArray,
                oIndex.Rows.Cast(Of DataRow).Select(Function(r) r("wjmc_1c").ToString).OrderBy(Function(c) c).ToArray}
    End Function

    ''' <summary>附件管理 on the manager's record, the attachment cName chosen in its list.</summary>
    Private Shared Function Choose(ByVal oForm As forLjwjManager, ByVal cName As String) As forLjwjManager
        For Each oRow As DataGridViewRow In oForm.GridView1.Rows
            ' Only the row named cName stays selected and becomes current, so the button clicked
            ' next acts on it; with no match, no row is selected.
            oRow.Selected = oRow.Cells("filename").Value.ToString = cName
            If oRow.Selected Then oForm.GridView1.CurrentCell = oRow.Cells("filename")
        Next
        Return oForm
    End Function

    <Theory, InlineData(False), InlineData(True)>
    Public Sub RenameDeleteAndMoveOutFollowInFolderListAndIndex(ByVal lWeb As Boolean)
        Dim oLib As DataRowView = Library(lWeb)
        Using oMana As forFileMana_ = Manager(oLib), oForm As New forLjwjManager(oMana)
            oForm.Show()
            ' a1.txt is renamed, a2.txt deleted and a3.txt moved to out/, and 确认 then applies all
            ' three.
            zc_Target = "a1r.txt" : Choose(oForm, "a1.txt").butRename.PerformClick()
            Choose(oForm, "a2.txt").butDelete.PerformClick()
            zc_Target = zc_Root & "/out/a3.txt" : Choose(oForm, "a3.txt").butMoveOut.PerformClick()
            oForm.butConfirm.PerformClick()
        End Using
        Dim aNames As String() = {"a1r.txt", "a4.txt"}
        ' Only a1r.txt and a4.txt remain, in the folder, filenames and index alike.
        Assert.Equal({aNames, aNames, aNames}, Attachments(oLib))
        Assert.Equal("内容 a3.txt", IO.File.ReadAllText(zc_Root & "/out/a3.txt"))
        ' zc_Asked also holds the dialogs from Library and Manager, so this covers adding the
        ' attachments as well.
        Assert.DoesNotContain("有误", zc_Asked)
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub CopyOutWritesTheAttachmentAndKeepsIt(ByVal lWeb As Boolean)
        Dim oLib As DataRowView = Library(lWeb)
        Using oMana As forFileMana_ = Manager(oLib), oForm As New forLjwjManager(oMana)
            oForm.Show()
            ' Copying out happens at once, without 确认, and leaves all four attachments in place.
            zc_Target = zc_Root & "/out/a2.txt" : Choose(oForm, "a2.txt").butCopyOut.PerformClick()
        End Using
        Dim aNames As String() = {"a1.txt", "a2.txt", "a3.txt", "a4.txt"}
        Assert.Equal({aNames, aNames, aNames}, Attachments(oLib))
        Assert.Equal("内容 a2.txt", IO.File.ReadAllText(zc_Root & "/out/a2.txt"))
        Assert.Contains("操作完毕", zc_Asked)
    End Sub

    <Fact>
    Public Sub MovedInFileKeptWhenItsSameNameAttachmentIsNotOverwritten()
        Dim oLib As DataRowView = Library(False)
        Using oMana As forFileMana_ = Manager(oLib), oForm As New forLjwjManager(oMana)
            oForm.Show()
            IO.Directory.CreateDirectory(zc_Root & "/new")
            IO.File.WriteAllText(zc_Root & "/new/a1.txt", "新内容")
            IO.File.WriteAllText(zc_Root & "/new/a5.txt", "内容 a5.txt")
            ' With radiMove checked, the added files are moved in. a1.txt clashes with an
            ' attachment and the overwrite question is answered No, so new/a1.txt stays with its
            ' content, while a5.txt is moved away.
            oForm.radiMove.Checked = True
            oForm.CjEditBox1.AppendText(zc_Root & "/new/a1.txt" & vbCrLf & zc_Root & "/new/a5.txt" & vbCrLf)
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Contains("是否覆盖原附件", zc_Asked)
        Assert.Equal("新内容", IO.File.ReadAllText(zc_Root & "/new/a1.txt"))
        Assert.False(IO.File.Exists(zc_Root & "/new/a5.txt"))
        Dim aNames As String() = {"a1.txt", "a2.txt", "a3.txt", "a4.txt", "a5.txt"}
        Assert.Equal({aNames, aNames, aNames}, Attachments(oLib))
    End Sub
End Class
