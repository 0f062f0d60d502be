Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The record jobs: new, edit, attachments, the row menu, remark editor, delete, batch change, drag-drop and
' the child-table manager, through the program's forms on the data set's student library (table 002 学生档案).
Public Class RecordJobTests
    Inherits DataSetBase
    Implements IDisposable

    Private ReadOnly zo_Answer As New Timer With {.Interval = 200}
    Private zc_Asked As String = ""
    Private zc_SaveAs As String = ""     ' the name the user gives a file dialog
    Private zo_OnDialog As Func(Of Form, Boolean) = Function(o) False    ' the user's work in a dialog; True when done

    Public Sub New()
        LinkLibrary(StudLib)
        AddHandler zo_Answer.Tick, AddressOf Answer
        zo_Answer.Start()
    End Sub

    ''' <summary>The user's answer to the program's dialogs: a file name in a file dialog, else 确定/是, noting what was asked.</summary>
    Private Sub Answer()
        For Each oForm As Form In ShownDialogs()
            If zo_OnDialog(oForm) Then Continue For
            If oForm.GetType.Name = "DialogForm" Then     ' Mono's file dialog
                Dim aCtrls As Control() = All(oForm)
                aCtrls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = zc_SaveAs
                aCtrls.OfType(Of Button).First(Function(c) c.Text.Contains("Save") OrElse c.Text.Contains("Open")).PerformClick()
                Continue For
            End If
            ' Mono's message box paints its text; it keeps it in msgbox_text.
            Dim oText = oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            zc_Asked &= "[" & If(oText Is Nothing, oForm.Text, oText.GetValue(oForm)) & "]"
            oForm.DialogResult = If(oForm.Controls.Cast(Of Control).Any(Function(c) c.Text = "Yes"), DialogResult.Yes, DialogResult.OK)
        Next
    End Sub

    Private Shared Function All(ByVal oCtrl As Control) As Control()
        Return oCtrl.Controls.Cast(Of Control).SelectMany(Function(c) All(c).Prepend(c)).ToArray
    End Function

    Private Sub Dispose() Implements IDisposable.Dispose
        zo_Answer.Dispose()
        modGloba2.shaXxkFlCMStrip = Nothing : forFileMana_.zo_FileMana_cur = Nothing
        MyBase.Dispose()
    End Sub

    Private Function Records() As DataView
        Return claDatumBusi.GetWj1View(StudLib, "wj1_002", "*", "", "", 1, 0)
    End Function

    ''' <summary>Saves a record through 新增数据 (forFileNew, 保存关闭) with 姓名 cName and the next 学号 (which must be unique).</summary>
    Private Function NewRecord(ByVal cName As String) As String
        Using oForm As New forFileNew(StudLib, "002", "")
            oForm.Show()
            CType(oForm.CjPanel1.Controls("WJ1_C81"), Object).z_Value("S" & Records().Count)
            CType(oForm.CjPanel1.Controls("WJ1_C82"), Object).z_Value(cName)
            oForm.butConfirm.PerformClick()
            Return oForm.wj1Row("rqsj").ToString
        End Using
    End Function

    ''' <summary>The data manager on table 002 with its records, the first one current (forFileManager after z_ChangeXxk).</summary>
    Private Function Manager() As forFileMana_
        Dim oMana As New forFileMana_
        oMana.Wj8RowV = StudLib
        oMana.wj5RowV = claDatumBusi.GetWj5RowV(StudLib, "002")
        oMana.wj1bView = claDatumBusi.GetWj1bView("wj1b", StudLib, "Select * From wj1b Where bmc='002'", "")
        oMana.wj1View = Records()
        DataBase.Wj1TempFd_add(oMana.wj1View.Table)     ' its working columns, as NewGridView adds them
        oMana.zo_FjTextView = New cjFjTextView
        oMana.zo_WaitMess = modNoWaitMess.ShowMess("", oMana)
        oMana.zn_RowPosition = 0
        Return oMana
    End Function

    <Fact>
    Public Sub NewRecordIsSavedFromTheForm()
        Dim cRqsj As String = NewRecord("张三")
        Dim oView As DataView = Records()
        Assert.Equal(1, oView.Count)
        Assert.Equal("张三", oView(0)("WJ1_C82"))
        Assert.Equal(cRqsj, oView(0)("rqsj"))
    End Sub

    <Fact>
    Public Sub EditedRecordIsSavedBack()
        NewRecord("李四")
        Using oMana As forFileMana_ = Manager(), oForm As New forFileProperty(oMana)
            oForm.Show()
            CType(oForm.CjPanel1.Controls("WJ1_C82"), Object).z_Value("李思")
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Equal("李思", Records()(0)("WJ1_C82"))
    End Sub

    <Fact>
    Public Sub AttachmentManagerMovesFilesInAndRefusesQuotes()
        Dim cRqsj As String = NewRecord("孙七")
        Dim cGood As String = zc_Root & "/成绩.txt", cBad As String = zc_Root & "/it's.txt"
        IO.File.WriteAllText(cGood, "语文 88") : IO.File.WriteAllText(cBad, "x")
        Using oMana As forFileMana_ = Manager(), oForm As New forLjwjManager(oMana)
            oForm.Show()
            ' 添加附件 → 浏览, once with a name holding ' (refused), once with a plain one; 移动文件; 确认.
            oForm.TabControl1.SelectedTab = oForm.TabPage2
            zc_SaveAs = cBad : oForm.butBrowse.PerformClick()
            zc_SaveAs = cGood : oForm.butBrowse.PerformClick()
            oForm.radiMove.Checked = True
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Contains("禁用文件名包含字符 '", zc_Asked)
        Assert.False(IO.File.Exists(cGood))
        Assert.True(IO.File.Exists(claDatumBusi.GetLjwjJ(StudLib, "002", cRqsj) & "/成绩.txt"))
        Assert.StartsWith("成绩.txt~,~", Records()(0)("filenames").ToString)
        Assert.DoesNotContain("it's", Records()(0)("filenames").ToString)
    End Sub

    ''' <summary>A record with two attachments, opened from its row menu (claLjwjCMStrip → 打开全部附件) through a desktop
    ''' opener that notes what it is given.</summary>
    Private Function OpenAllAttachments(ByVal oMana As forFileMana_) As DataRow
        NewRecord("周八")
        oMana.wj1View = Records()
        Using oForm As New forLjwjManager(oMana)       ' 附件管理 → 添加附件, 确认
            oForm.Show()
            For Each cName As String In {"a.txt", "b.txt"}
                IO.File.WriteAllText(zc_Root & "/" & cName, "旧")
                oForm.CjEditBox1.AppendText(zc_Root & "/" & cName & vbCrLf)
            Next
            oForm.butConfirm.PerformClick()
        End Using
        IO.File.WriteAllText(zc_Root & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> " & zc_Root & "/opened" & vbLf)
        Process.Start("chmod", "+x " & zc_Root & "/xdg-open").WaitForExit()
        Dim cPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", zc_Root & ":" & cPath)
        Dim oRow As DataRow = oMana.z_GetRow(1)
        Using oStrip As New claLjwjCMStrip(oMana, oRow, StudLib, 9, Nothing, Enums.OpenItems.LinkByClick, {"http://example.org/x"})
            Assert.Equal({"编辑备注", "", "http://example.org/x", "", "a.txt", "b.txt", "", "打开全部附件"},
                         oStrip.Items.Cast(Of ToolStripItem).Select(Function(o) o.Text).ToArray)
            oStrip.Show()
            oStrip.Items("FjAll").Select()
            oStrip.Close(ToolStripDropDownCloseReason.ItemClicked)
        End Using
        Environment.SetEnvironmentVariable("PATH", cPath)
        Return oRow
    End Function

    <Fact>
    Public Sub RowMenuOpensAllAttachmentsAndNotesThem()
        Using oMana As forFileMana_ = Manager()
            Dim oRow As DataRow = OpenAllAttachments(oMana)
            For n As Integer = 1 To 20
                If IO.File.Exists(zc_Root & "/opened") AndAlso IO.File.ReadAllLines(zc_Root & "/opened").Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim cFolder As String = claDatumBusi.GetLjwjJ(StudLib, "002", oRow("rqsj"))
            Assert.Equal({cFolder & "/a.txt", cFolder & "/b.txt"}, IO.File.ReadAllLines(zc_Root & "/opened"))
            Assert.Equal(2, claDatumBusi.GetJlView("OpenFj", "").Count)
        End Using
    End Sub

    <Fact>
    Public Sub MailAddressWithNoDesktopOpenerOpensNothing()
        ' The row menu's mail item (claDatumBusi.OpenLjwj) where the desktop has no opener: no error, which under Mono
        ' would end the program (the main window's exit question).
        NewRecord("赵六")
        Dim cPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", zc_Root)
        Try
            Assert.Equal(0, claDatumBusi.OpenLjwj(Records()(0).Row, StudLib, "mailto:zhao@example.org"))
        Finally
            Environment.SetEnvironmentVariable("PATH", cPath)
        End Try
    End Sub

    <Fact>
    Public Sub ChangedAttachmentIsWrittenBack()
        Using oMana As forFileMana_ = Manager()
            Dim oRow As DataRow = OpenAllAttachments(oMana)
            Dim cFile As String = claDatumBusi.GetLjwjJ(StudLib, "002", oRow("rqsj")) & "/b.txt"
            IO.File.WriteAllText(cFile, "新内容 新内容")
            IO.File.SetLastWriteTime(cFile, Now.AddMinutes(5))
            modCheckOpenFj.CheckOpenFj(StudLib, "002")    ' as on a table change or the data manager's close
        End Using
        Dim oIndex As DataTable = claDatumBusi.GetXxkTable("wj1_002c", StudLib, "Select * From wj1_002c")
        Assert.Equal("新内容 新内容", oIndex.Select("wjmc_1c='b.txt'").Single()("wbnr_1c"))
        Assert.Contains("b.txt~,~", Records()(0)("filenames").ToString)
        Assert.True(CDate(Records()(0)("wj1mtime")) > Now.AddMinutes(-1))
    End Sub

    <Fact>
    Public Sub RemarkEditorSavesToRecordAndFile()
        NewRecord("赵六")
        Using oMana As forFileMana_ = Manager(), oMdi As New forWebBrowsMdi
            ' 编辑备注 (forFileMana_.OpenWjzyEdit): the window, then the record's editor in it.
            oMdi.Show()
            oMdi.z_ActivWindow("赵六", 1, False, 1, oMana.z_GetRow(1), oMana)
            Dim oEdit As forWebBrowsEdit = oMdi.ActiveMdiChild
            oEdit.zo_WebBrowsEdit1.WebBrowser1.Document.Body.InnerHtml = "<p>品学兼优</p>"
            oMdi.M1Save.PerformClick()      ' 文件 → 保存
            zc_SaveAs = zc_Root & "/备注.htm"
            oMdi.M1SaveOther.PerformClick() ' 文件 → 另存为
        End Using
        Assert.Contains("<p>品学兼优</p>", Records()(0)("wjzy").ToString)
        Assert.Contains("<p>品学兼优</p>", IO.File.ReadAllText(zc_SaveAs, Text.Encoding.Unicode))
    End Sub

    <Fact>
    Public Sub EditorOfARecordFormClosesFromItsMenu()
        ' The single-note editor a record form opens (for_NewFile.z_OpenWjzyEdit): 文件 → 关闭 → its note ends the dialog.
        NewRecord("赵六")
        Using oMdi As New forWebBrowsMdi(1)
            oMdi.z_ActivWindow("赵六", 1, False, 0, Records()(0).Row, Nothing)
            zo_OnDialog = Function(o)
                              If o IsNot oMdi Then Return False
                              Dim oItem As ToolStripItem = oMdi.M1Close.DropDownItems(0)
                              GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oMdi.M1Close.DropDown, {New ToolStripItemClickedEventArgs(oItem)})
                              Return True
                          End Function
            Assert.Equal(DialogResult.Cancel, oMdi.ShowDialog())
        End Using
    End Sub

    <Fact>
    Public Sub EditorOfTheManagerClosesItsLastNoteWithoutError()
        ' 编辑备注 of the data manager, then 文件 → 关闭 → the note: its window goes, and no error reaches the program
        ' (one would end it: the main window's exit question).
        NewRecord("赵六")
        Dim oErr As Exception = Nothing
        Dim oHandler As New Threading.ThreadExceptionEventHandler(Sub(s, e) oErr = e.Exception)
        AddHandler Application.ThreadException, oHandler
        Using oMdi As New forWebBrowsMdi
            oMdi.Show()
            oMdi.z_ActivWindow("赵六", 1, False, 1, Records()(0).Row, Nothing)
            GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oMdi.M1Close.DropDown, {New ToolStripItemClickedEventArgs(oMdi.M1Close.DropDownItems(0))})
            Application.DoEvents()
            RemoveHandler Application.ThreadException, oHandler
            Assert.True(oErr Is Nothing, oErr?.ToString)
            Assert.True(oMdi.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub NoteEditedFromARecordFormComesBackIntoIt()
        ' 备注 of 新增数据 (for_NewFile.z_OpenWjzyEdit): change the note, 文件 → 关闭 → its item, 是 to saving it.
        Using oForm As New forFileNew(StudLib, "002", "")
            oForm.Show()
            Dim nSeen As Integer = 0      ' the editor is worked on once it has shown (its third sighting)
            zo_OnDialog = Function(o)
                              If o.GetType IsNot GetType(forWebBrowsMdi) Then Return False
                              nSeen += 1
                              If nSeen <> 3 Then Return True
                              Dim oMdi As forWebBrowsMdi = o
                              CType(oMdi.ActiveMdiChild, forWebBrowsEdit).zo_WebBrowsEdit1.WebBrowser1.Document.Body.InnerHtml = "<p>品学兼优</p>"
                              oMdi.BeginInvoke(Sub() GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oMdi.M1Close.DropDown, {New ToolStripItemClickedEventArgs(oMdi.M1Close.DropDownItems(0))}))
                              Return True
                          End Function
            oForm.z_OpenWjzyEdit()
            Assert.Contains("[是否保存当前编辑内容？]", zc_Asked)
            Assert.Contains("<p>品学兼优</p>", CType(GetType(for_NewFile).GetField("zo_DhtmlEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm), cjDhtmlBrowse).CjWebBrowsEdit1.z_GetValue())
        End Using
    End Sub

    <Fact>
    Public Sub DeleteFormMovesChosenRecordsToWasteBasket()
        ' forDeleteFile: 全部记录, 移入废纸篓, 确定 (and 确定 to its question) → modDeleteFile.z_DeleteFile.
        NewRecord("王五")
        Using oMana As forFileMana_ = Manager(), oForm As New forDeleteFile(oMana)
            oForm.Show()
            oForm.radiAllF.Checked = True
            oForm.radiWaste.Checked = True
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Equal("zzzzzz", Records()(0)("wjfl"))
        Assert.Contains("操作完毕", zc_Asked)
    End Sub

    <Fact>
    Public Sub BatchChangeSetsFieldOfAllRecords()
        NewRecord("甲") : NewRecord("乙")
        Using oMana As forFileMana_ = Manager(), oForm As New forSxBatch(oMana)
            oMana.CjWj1Grid1.DataSource = oMana.wj1View
            oMana.CjWj1Grid1.Rows(0).Selected = True
            oForm.Show()
            ' 变更字段: 姓名 (from the field menu), 替换表达式 "2026级"; 全部文件; 确认 (and 是 to close).
            oForm.CjCombCMStrip1.zo_DelegDeliver("姓名", "WJ1_C82")
            oForm.combThbds1.Text = "2026级"
            oForm.radiAllF.Checked = True
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Equal({"2026级", "2026级"}, Records().Cast(Of DataRowView).Select(Function(r) r("WJ1_C82").ToString).ToArray)
    End Sub

    ''' <summary>The data manager with the hand-over a drop on its combos makes (cjXxkFlCombo → DelegDeliver).</summary>
    Private Class DataManager
        Inherits forFileManager
        Public Sub Drop(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nEffect As DragDropEffects)
            z_XmFlDelegate(nXxkbh, cBmc, cWjfl, nEffect)
        End Sub
    End Class

    <Fact>
    Public Sub RowsDroppedOnACategoryAreRefiled()
        NewRecord("丙") : NewRecord("丁")
        Using oMana As New DataManager
            oMana.Wj8RowV = StudLib
            oMana.wj5RowV = claDatumBusi.GetWj5RowV(StudLib, "002")
            oMana.wj1bView = claDatumBusi.GetWj1bView("wj1b", StudLib, "Select * From wj1b Where bmc='002'", "")
            oMana.wj1View = Records()
            oMana.zo_FjTextView = New cjFjTextView
            oMana.zo_WaitMess = modNoWaitMess.ShowMess("", oMana)
            oMana.CjWj1Grid1.DataSource = oMana.wj1View
            oMana.CjWj1Grid1.ClearSelection() : oMana.CjWj1Grid1.Rows(1).Selected = True
            ' Dragged onto the category combo and dropped on 废纸篓 of the same table.
            oMana.Drop(1, "002", "zzzzzz", DragDropEffects.Move)
            Assert.Equal(1, oMana.wj1View.Count)     ' gone from the list it was dragged out of
        End Using
        Assert.Equal({"", "zzzzzz"}, Records().Cast(Of DataRowView).Select(Function(r) r("wjfl").ToString).OrderBy(Function(c) c).ToArray)
    End Sub

    ''' <summary>A child table of table 002, as 项目设置 → 子数据表 → 新建 makes it from the current table
    ''' (forXmChiEdit → modXmEdit.z_InsertDt) and 子数据表 links it (forXmEdit); then the library menu is built again.</summary>
    Private Sub AddChildTable(ByVal cBmc As String, ByVal cName As String)
        Dim oRow As DataRow = modXmEdit.z_AddNewRow(claDatumBusi.GetWj5View(StudLib, "'998','999'", 1), cBmc, 1, 1)
        oRow("bxm") = cName
        Assert.True(modXmEdit.z_InsertDt(StudLib, oRow, 1, "002") > 0)
        Assert.True(modUpdate.AddBmc_p(StudLib, cName, cBmc))
        claDatumBusi.ChangeTable(StudLib, "Update wj5 Set bmc_c='" & cBmc & "' Where bmc='002'")
        LinkLibrary(StudLib)
    End Sub

    <Fact>
    Public Sub ChildManagerAddsRowsUnderItsRecord()
        NewRecord("钱九")
        AddChildTable("901", "奖惩记录")
        Using oMana As forFileMana_ = Manager(), oChi As New forFileManaChi
            Dim oParent As DataRow = oMana.z_GetRow(1)
            oChi.z_Load("钱九", 1, "901", oParent, oMana)
            oChi.Show()
            ' 新增数据 from its toolbar; in the record form: 姓名, 保存关闭.
            Dim nTicks As Integer = 0
            zo_OnDialog = Function(oForm)
                              If Not TypeOf oForm Is forFileNew Then Return False
                              Dim oName As Object = CType(oForm, forFileNew).CjPanel1.Controls("WJ1_C82")
                              nTicks += If(oName Is Nothing, 0, 1)
                              ' Typed once its fields are there, saved two ticks later when its Shown is through.
                              If nTicks = 1 Then oName.z_Value("三好学生")
                              If nTicks = 3 Then oForm.BeginInvoke(Sub() CType(oForm, forFileNew).butConfirm.PerformClick())
                              Return True
                          End Function
            oChi.TB1XJWJ.PerformClick()
            Assert.Equal(1, oChi.wj1View.Count)
            oChi.Close()     ' hands its rows to the parent record's preview
            Assert.Equal("三好学生", CType(oParent("Tmp_ChiXm"), DataView)(0)("WJ1_C82"))
        End Using
        Dim oChild As DataRow = claDatumBusi.GetXxkTable("wj1_901", StudLib, "Select * From wj1_901").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"三好学生", "002", Records()(0)("rqsj").ToString}, {oChild("WJ1_C82"), oChild("bmc_p"), oChild("rqsj_p")})
    End Sub

    <Fact>
    Public Sub ChildManagerOfTheNextRecordClosesBackIntoTheForm()
        ' 新增数据 → 下一个 (是): the form's next record opens its child manager, which hands its rows back on close.
        AddChildTable("901", "奖惩记录")
        Using oForm As New forFileNew(StudLib, "002", "")
            oForm.Show()
            CType(oForm.CjPanel1.Controls("WJ1_C82"), Object).z_Value("孙一")
            CType(oForm.Controls.Find("butNext", True)(0), Button).PerformClick()
            zo_OnDialog = Function(o)
                              If Not TypeOf o Is forFileManaChi Then Return False
                              o.Close()
                              Return True
                          End Function
            oForm.z_OpenChiFileMana()
            Assert.IsType(Of DataView)(oForm.wj1Row("Tmp_ChiXm"))
        End Using
        Assert.Equal("孙一", Records()(0)("WJ1_C82"))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheTestGenerationLog()
        ' 清除记录 is offered in the child manager of a library for 其它 use, on its 试卷生成记录表 997.
        claDatumBusi.ChangeTable(StudLib, "Update wj6 Set purpose=0")
        NewRecord("吴十")
        AddChildTable("997", "试卷生成记录表")
        Using oMana As forFileMana_ = Manager(), oChi As New forFileManaChi
            Dim oParent As DataRow = oMana.z_GetRow(1)
            Dim oLog As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_997", StudLib, "Select * From wj1_997 Where 1=2"), "")
            oLog("bmc") = "997" : oLog("bmc_p") = "002" : oLog("rqsj_p") = oParent("rqsj") : oLog("WJ1_C82") = "第一次"
            Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oLog))
            oChi.z_Load("吴十", 1, "997", oParent, oMana)
            oChi.Show()
            oChi.Width = 1200      ' the toolbar's last button within reach
            Assert.Equal(1, oChi.wj1View.Count)
            Dim lClicked As Boolean = False
            zo_OnDialog = Function(oForm)
                              If Not TypeOf oForm Is forOperLogClear Then Return False
                              ' Clicked once, outside this tick, so the questions it asks are answered by the next ones.
                              If Not lClicked Then oForm.BeginInvoke(Sub() CType(oForm, forOperLogClear).butConfirm.PerformClick())
                              lClicked = True
                              Return True
                          End Function
            oChi.TB3DataClear.PerformClick()       ' its 确认 (and 确定 to 操作完毕)
            Assert.Equal(0, oChi.wj1View.Count)
            oChi.Close()
        End Using
        Assert.Contains("操作完毕", zc_Asked)
        Assert.Equal(0, claDatumBusi.GetXxkTable("wj1_997", StudLib, "Select * From wj1_997").Rows.Count)
    End Sub

    <Fact>
    Public Sub NewRecordTakesAttachmentsWithNoDataManagerShowingIt()
        ' 新增数据 with files listed in its 附件管理, saved while no data manager shows the table: after the record is
        ' stored the form hands its own row, which is in no table, to the attachments (for_NewFile.FjModiSave).
        Dim oRow As DataRow = DataBase.Wj1NewRow(DataBase.Wj1BaseTable, "")
        oRow("bmc") = "002"
        Dim oNew As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oNew("bmc") = "002" : oNew("rqsj") = oRow("rqsj") : oNew("WJ1_C82") = "郑一"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oNew))
        Dim cFile As String = zc_Root & "/照片说明.txt"
        IO.File.WriteAllText(cFile, "入学照片")
        modLjwjManager.z_FjManga(Nothing, StudLib, oRow, New DataTable, cFile & vbCrLf, Nothing, False, 0, False)
        Assert.StartsWith("照片说明.txt~,~", Records()(0)("filenames").ToString)
        Assert.StartsWith("照片说明.txt~,~", oRow("filenames").ToString)
    End Sub
End Class
