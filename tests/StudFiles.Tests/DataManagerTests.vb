Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The main panel's library links, the data manager, search, saved searches, bookmarks, reminders and refresh,
' through the main window and the forms as the program joins them, on the data set's student library (table 002).
Public Class DataManagerTests
    Inherits DataSetBase
    Implements IDisposable

    Private ReadOnly Forms As StudFiles.My.MyProject.MyForms = StudFiles.My.MyProject.Forms

    Private Function AddRecord(ByVal cNo As String, ByVal cName As String, ByVal cNote As String) As DataRow
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C81") = cNo : oRow("WJ1_C82") = cName : oRow("wjzy") = cNote
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Return oRow
    End Function

    ''' <summary>The data manager on the student table as modSearCondi.OpenWjglq shows it, here outside the (hidden) main
    ''' window, where Mono would hold an MDI child back.</summary>
    Private Function OpenManager(ByVal cSearUnique As String) As forFileManager
        If modGloba2.shaXxkFlCMStrip Is Nothing Then LinkLibraries()
        claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
        modGloba2.shaSearUnique = cSearUnique
        zo_Mana = New forFileManager
        zo_Mana.Show()
        Application.DoEvents()
        Return zo_Mana
    End Function
    Private zo_Mana As forFileManager

    ''' <summary>数据检索 (forSearchFile) on the student table with one condition: nField 0 = full text (fields, remarks,
    ''' attachments), 1 = 学号, 2 = 姓名; 确定 stores it (SearRecno, SCondi) and hands its key on in shaSearUnique.</summary>
    Private Function Search(ByVal nField As Integer, ByVal cText As String) As String
        Using oSear As New forSearchFile(1, "002", "", 0)
            oSear.Show()
            oSear.CjCheckBox1.Checked = True
            Dim oCond As cjSCondition = oSear.CjSCondition_a1.CjSCondition1
            oCond.CjComboBox1.SelectedIndex = nField
            oCond.Controls.OfType(Of cjCombTex_zf)().First.CjTextBox1.Text = cText
            oSear.butConfirm.PerformClick()
        End Using
        Return modGloba2.shaSearUnique
    End Function

    ''' <summary>A mouse click on a control (its Click event), also where PerformClick would refuse a control of a form
    ''' that is not on the screen.</summary>
    Private Shared Sub Click(ByVal oCtrl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oCtrl, {EventArgs.Empty})
    End Sub

    Private Function GridNames(ByVal oMana As forFileMana_) As String
        Return String.Join(",", oMana.wj1View.Cast(Of DataRowView).Select(Function(v) v("WJ1_C82").ToString.Trim))
    End Function

    Private Sub DisposeForms() Implements IDisposable.Dispose
        If zo_Mana IsNot Nothing Then zo_Mana.Dispose()
        Forms.forFileManager = Nothing
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub LinkMenuOpensTheDataManagerOnTheCategory()
        LinkLibraries()
        Dim oLabel As cjLabel_a = Forms.MainMdiForm.Panel1.Controls("MFormXxkList_1")
        Assert.True(oLabel.Enabled)
        ' The menus are made on the window's thread: made on the link thread, Mono never drew them.
        Dim oXmFl As modXxkCMStripCrea.claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(1)
        Assert.False(oXmFl.InvokeRequired)

        ' Click the label, point at the table, click the category 不分类型 (a mouse click raises ItemClicked).
        Click(oLabel.Label1)
        Dim oXmItem As ToolStripMenuItem = oXmFl.Items("XM002")
        oXmItem.Select()
        oXmItem.ShowDropDown()
        Dim oFlItem As ToolStripItem = oXmItem.DropDownItems("FL")
        oFlItem.Select()
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oXmItem.DropDown, {New ToolStripItemClickedEventArgs(oFlItem)})
        Application.DoEvents()

        ' The menu closed and the data manager was opened (OpenWjglq) on library 1, table 002, category 不分类型.
        Assert.False(oXmFl.Visible)
        Assert.Same(Forms.MainMdiForm, Forms.forFileManager.MdiParent)
        Assert.Equal({1, "002", ""}, {claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl})
    End Sub

    <Fact>
    Public Sub DataManagerShowsTheRecordsAndTheRemark()
        Const cNote As String = "<P>评语：<B>优秀</B></P>"
        AddRecord("2024001", "张三", cNote)
        Dim cRqsj As String = AddRecord("2024002", "李四", "")("rqsj")
        IO.File.WriteAllText(zc_Root & "/成绩单.txt", "数学 90")
        ' Attached as 附件管理 attaches it: the file into the record's folder, its name list into filenames.
        Dim aNames As New ArrayList
        Assert.Equal(1, modLjwjManager.z_AddLjwj(StudLib, "002", cRqsj, aNames, {zc_Root & "/成绩单.txt"}, 0, ""))
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"Update wj1_002 Set filenames='" & dllCommon_cj.namArrays.ArrToStr(aNames.ToArray(GetType(String)), False) & "' Where rqsj='" & cRqsj & "'"}, Enums.DatumOperDetail.enm2_DdWj))
        Dim oMana As forFileManager = OpenManager("--NO")
        Assert.Equal({"学号", "姓名"}, oMana.CjWj1Grid1.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
        Assert.Equal("张三,李四", GridNames(oMana))
        Assert.Equal(" 1/2", oMana.tssCount.Text)
        ' Text without a chosen colour (rowfcolor 0) is black, not transparent.
        Assert.All(oMana.CjWj1Grid1.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal(Color.Black.ToArgb, r.DefaultCellStyle.ForeColor.ToArgb))
        ' The first record's remark in the preview pane, through the browser stand-in, as it was saved.
        Assert.Equal(cNote, oMana.zo_DhtmlBrowse.CjWebBrowsEdit1.WebBrowser1.Document.Body.InnerHtml)
        ' The second record's attachment in the status bar and the attachment pane, with its indexed text.
        oMana.CjWj1Grid1.CurrentCell = oMana.CjWj1Grid1.Rows(1).Cells(oMana.CjWj1Grid1.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
        Assert.Equal("附件: 成绩单.txt", oMana.tssLjwj.Text)
        Assert.Equal("成绩单.txt", oMana.zo_FjTextView.combFj.Text)
        Click(oMana.zo_FjTextView.butText)      ' 文本
        Assert.Equal("数学 90", oMana.zo_FjTextView.texPrev.Text.Trim)
    End Sub

    <Fact>
    Public Sub SearchShowsExactlyTheMatchingRecords()
        AddRecord("2024001", "张三", "") : AddRecord("2024002", "李四", "") : AddRecord("2023005", "王五", "<P>转学</P>")
        LinkLibraries()
        Dim cKey As String = Search(1, "2024")
        Dim oMana As forFileManager = OpenManager(cKey)
        Assert.Equal("张三,李四", GridNames(oMana))
        Assert.Equal("（学号→ 2024）", oMana.zo_SearRow("jstjms"))
        ' Full text reaches the remarks.
        oMana.Dispose()
        Assert.Equal("王五", GridNames(OpenManager(Search(0, "转学"))))
    End Sub

    <Fact>
    Public Sub WordAttachmentsTextIsFoundByFullTextSearch()
        ' A .docx attachment's text is indexed through the Word stand-in (claExtractTex) and 全文 finds it.
        AddRecord("2024001", "张三", "")
        Dim cRqsj As String = AddRecord("2024002", "李四", "")("rqsj")
        Dim oDoc As New NPOI.XWPF.UserModel.XWPFDocument
        oDoc.CreateParagraph().CreateRun().SetText("三好学生证书")
        Using oFile As IO.FileStream = IO.File.Create(zc_Root & "/证书.docx")
            oDoc.Write(oFile)
        End Using
        Assert.Equal(1, modLjwjManager.z_AddLjwj(StudLib, "002", cRqsj, New ArrayList, {zc_Root & "/证书.docx"}, 0, ""))
        LinkLibraries()
        Assert.Equal("李四", GridNames(OpenManager(Search(0, "三好学生"))))
    End Sub

    <Fact>
    Public Sub SavedSearchesAreListedNewestFirstAndRerun()
        AddRecord("2024001", "张三", "") : AddRecord("2023005", "王五", "")
        LinkLibraries()
        Dim cOld As String = Search(1, "2024")
        Threading.Thread.Sleep(1100)        ' CreaDate is kept to the second
        Search(2, "王")
        ' The 数据管理器 dropdown as the start builds it; picking the older search opens the data manager on it.
        modSearCondi.CreaJsjlStrip()
        Dim oItems As ToolStripItemCollection = Forms.MainMdiForm.M1WJGLQ.DropDownItems
        Assert.Equal({"学生档案库→学生档案→不分类型→（姓名→ 王）", "学生档案库→学生档案→不分类型→（学号→ 2024）"}, oItems.Cast(Of ToolStripItem).Select(Function(o) o.Text))
        oItems(1).PerformClick()
        Assert.Equal(cOld, modGloba2.shaSearUnique)
        Assert.Equal("张三", GridNames(OpenManager(modGloba2.shaSearUnique)))
    End Sub

    <Fact>
    Public Sub BookmarksCopyTheSelectedRecordsAndFollowTheirSource()
        Dim cRqsj As String = AddRecord("2024001", "张三", "")("rqsj")
        AddRecord("2024002", "李四", "")
        Dim oMana As forFileManager = OpenManager("--NO")
        Assert.True(Forms.MainMdiForm.M2BookMark.Enabled)
        ' 加入书签 on the selected row, as M2BookMark_Click hands the selection on.
        oMana.CjWj1Grid1.ClearSelection()
        oMana.CjWj1Grid1.Rows(0).Selected = True
        Assert.Equal(1, claDatumBusi.AddReco_Sq(oMana.Wj8RowV, oMana.GetSeleDtView()))
        Assert.Equal(1, claDatumBusi.GetJlTable("wj1_1", "Select * From wj1_1").Rows.Count)
        ' The source record is edited later (修改数据 sets wj1mtime); table 998 (picked as a link picks it) shows the bookmark as it is now.
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"Update wj1_002 Set WJ1_C82='张三丰', wj1mtime='2030-01-02 03:04:05' Where rqsj='" & cRqsj & "'"}, Enums.DatumOperDetail.enm2_DdWj))
        modGloba2.shaSearUnique = "--NO"
        oMana.z_ChangeXxk(1, "998", "")
        Assert.Equal("张三丰", GridNames(oMana))
        Assert.False(Forms.MainMdiForm.M2BookMark.Enabled)
    End Sub

    <Fact>
    Public Sub BookmarksOfMoreThan99DeletedRecordsAreAllRemovedFromTheList()
        ' More bookmarks than DelSeleDtView takes at once (99), then their source records are deleted.
        For nx As Integer = 1 To 100
            AddRecord(nx.ToString, "学生" & nx, "")
        Next
        Dim oMana As forFileManager = OpenManager("--NO")
        claDatumBusi.AddReco_Sq(oMana.Wj8RowV, claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002").DefaultView)
        Assert.Equal(100, claDatumBusi.GetJlTable("wj1_1", "Select * From wj1_1").Rows.Count)
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"Delete From wj1_002"}, Enums.DatumOperDetail.enm2_DdWj))
        ' Table 998 drops every bookmark whose record is gone, and returns.
        modGloba2.shaSearUnique = "--NO"
        oMana.z_ChangeXxk(1, "998", "")
        Assert.Equal(0, oMana.wj1View.Count)
        Assert.Equal(0, claDatumBusi.GetJlTable("wj1_1", "Select * From wj1_1").Rows.Count)
    End Sub

    <Fact>
    Public Sub ReminderWindowShowsTheRecordsThatAreDue()
        ' The table gets a title and a reminder date (表字段 → 添加 → 字符型/日期型), two records, one due.
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"ALTER TABLE wj1_002 ADD " & DataBase.Wj1FNameType("WJ1_C01", 120),
            "ALTER TABLE wj1_002 ADD " & DataBase.Wj1FNameType("WJ1_Tsta", 0),
            "Insert Into Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp) Values ('002', '标题', 'WJ1_C01', '000000000000000101', '', 3, 120, 200, 0, 0)",
            "Insert Into Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp) Values ('002', '提醒开始时间', 'WJ1_Tsta', '000000000000000102', '', 4, 8, 140, 0, 0)"}, Enums.DatumOperDetail.enm2_DdWj))
        For Each oRec In {({"张三", "家访"}, Now.AddDays(-1)), ({"李四", "体检"}, Now.AddYears(1))}
            Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
            oRow("bmc") = "002" : oRow("WJ1_C82") = oRec.Item1(0) : oRow("WJ1_C01") = oRec.Item1(1) : oRow("WJ1_Tsta") = oRec.Item2
            Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Next
        LinkLibraries()

        ' 设置 → 添加: the date field chosen for the student table (forFileManaRemin_2), stored as 确定 stores it.
        Dim aRq As String()
        Using oPick As New forFileManaRemin_2(1, "002", "WJ1_Tsta")
            aRq = oPick.z_GetValue_rq()
        End Using
        Assert.Equal({"提醒开始时间", "WJ1_Tsta", ""}, aRq)
        Dim oSet As New DataTable
        For Each cCol As String In {"Xxkmc", "xxkbh", "Bxm", "bmc", "QuerRq_mc", "QuerRq_zd", "EndRq_zd"}
            oSet.Columns.Add(cCol, If(cCol = "xxkbh", GetType(Integer), GetType(String)))
        Next
        oSet.Rows.Add("学生档案库", 1, "学生档案", "002", aRq(0), aRq(1), aRq(2))
        modXmlFile.TableToXml(oSet, modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.xml")

        ' At the start (Timer1) the due records are gathered, then the window shows them; 刷新 queries again.
        modFileManaRemind.z_RemindWj1View()
        Assert.True(modFileManaRemind.z_FileManaRemind(1))
        Application.DoEvents()
        Try
            Dim oRemind As forFileManaRemind = Forms.forFileManaRemind
            Assert.Equal({"家访"}, oRemind.wj1View.Cast(Of DataRowView).Select(Function(v) v("WJ1_C01").ToString.Trim))
            Click(oRemind.butRefresh)
            Assert.Equal({"家访"}, oRemind.wj1View.Cast(Of DataRowView).Select(Function(v) v("WJ1_C01").ToString.Trim))
        Finally
            forFileManaRemind.zn_Opera = 0      ' as its closing does, here without the closing hint
            Forms.forFileManaRemind = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub RefreshRebuildsTheLinksStruckOutAndDisabled()
        LinkLibraries()
        Dim oLabel As cjLabel_a = Forms.MainMdiForm.Panel1.Controls("MFormXxkList_1")
        Dim Refresh As Action = Sub()
                                    Forms.MainMdiForm.M3Refresh.PerformClick()      ' no data manager: the links are rebuilt
                                    Do While Forms.MainMdiForm.zo_AsyncThread.IsAlive
                                        Application.DoEvents()
                                    Loop
                                    oLabel = Forms.MainMdiForm.Panel1.Controls("MFormXxkList_1")
                                End Sub
        ' A library set not to connect by itself (ConnState_n) is struck out; a click connects it.
        StudLib("ConnState_n") = 1 : StudLib("Tmp_nConn") = DBNull.Value
        Refresh()
        Assert.True(oLabel.Enabled AndAlso oLabel.Label1.Font.Strikeout)
        Click(oLabel.Label1)
        Dim oXmFl As modXxkCMStripCrea.claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(1)
        Assert.True(oXmFl.Visible AndAlso oLabel.Label1.Font.Bold)
        oXmFl.Close()
        ' A library whose folder is gone is disabled.
        StudLib("ConnState_n") = 0 : StudLib("xxklj") = zc_Root & "/不存在"
        Refresh()
        Assert.False(oLabel.Enabled)
    End Sub

    ''' <summary>The names of the student records that the data manager's WHERE text selects.</summary>
    Private Function Names(ByVal cWhere As String) As String
        Return String.Join(",", claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where " & cWhere & " Order By WJ1_C81").Rows.Cast(Of DataRow).Select(Function(r) r("WJ1_C82").ToString.Trim))
    End Function

    <Fact>
    Public Sub ChildTableConditionFindsTheRecordsWithAndWithoutAMatchingRow()
        ' A child table (子项目设置: its rows carry bmc_p, rqsj_p) with an award for 张三; 存在 / 不存在 (jstj 9) 'Gold'.
        Dim cRqsj As String = AddRecord("2024001", "张三", "")("rqsj") : AddRecord("2024002", "李四", "")
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"CREATE TABLE wj1_901 (rqsj nvarchar(18), bmc_p nvarchar(3), rqsj_p nvarchar(18), WJ1_C01 nvarchar(60))",
            "Insert Into wj1_901 (rqsj, bmc_p, rqsj_p, WJ1_C01) Values ('1', '002', '" & cRqsj & "', 'Gold')"}, Enums.DatumOperDetail.enm2_DdWj))
        For Each oCase In {(1, "张三"), (9, "李四")}
            Dim oCond As DataView = modSearCondi.CreaSCondiView()
            modSearCondi.AddSCondiTable(oCond.Table, oCase.Item1, "WJ1_C01", 0, "Gold", "", "", "")
            Assert.Equal(oCase.Item2, Names(modFileManager.GetWhere_sql_c(StudLib, "901", oCond, "002")))
        Next
    End Sub

    <Fact>
    Public Sub DateConditionTakesItsDaysWhole()
        ' A date field (表字段 → 日期型) with records at 08:00 on three days; 数据检索 gives its dates as days.
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"ALTER TABLE wj1_002 ADD " & DataBase.Wj1FNameType("WJ1_T03", 0)}, Enums.DatumOperDetail.enm2_DdWj))
        For Each oRec In {("1", "张三"), ("2", "李四"), ("3", "王五")}
            Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
            oRow("bmc") = "002" : oRow("WJ1_C81") = oRec.Item1 : oRow("WJ1_C82") = oRec.Item2 : oRow("WJ1_T03") = New Date(2007, 12, CInt(oRec.Item1), 8, 0, 0)
            Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Next
        ' jsgx: 6 介于, 1 小于等于, 2 等于, 3 不等于, 4 大于.
        For Each oCase In {(6, "2007-12-01", "2007-12-02", "张三,李四"), (1, "2007-12-02", "", "张三,李四"), (2, "2007-12-02", "", "李四"),
                           (3, "2007-12-02", "", "张三,王五"), (4, "2007-12-02", "", "王五")}
            Dim oCond As DataView = modSearCondi.CreaSCondiView()
            modSearCondi.AddSCondiTable(oCond.Table, 1, "WJ1_T03", oCase.Item1, oCase.Item2, oCase.Item3, "", "")
            Assert.Equal(oCase.Item4, Names(modFileManager.GetWhere_sql(Nothing, "002", "", "", oCond)))
        Next
    End Sub

    <Fact>
    Public Sub ChildManagerKeepsToTheRowsOfItsParent()
        ' The child manager (子项目 of a record) searches its table by the parent key rqsj_p, as forFileManaChi sets it.
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"CREATE TABLE wj1_901 (rqsj nvarchar(18), bmc_p nvarchar(3), rqsj_p nvarchar(18), wjfl nvarchar(60) Default '', WJ1_C01 nvarchar(60))",
            "Insert Into wj1_901 (rqsj, bmc_p, rqsj_p, WJ1_C01) Values ('1', '002', '111', 'Gold')",
            "Insert Into wj1_901 (rqsj, bmc_p, rqsj_p, WJ1_C01) Values ('2', '002', '222', 'Silver')"}, Enums.DatumOperDetail.enm2_DdWj))
        Dim oCond As DataView = modSearCondi.CreaSCondiView()
        modSearCondi.AddSCondiTable(oCond.Table, 1, "rqsj_p", 0, "222", "", "", "")
        Dim cWhere As String = modFileManager.GetWhere_sql(Nothing, "901", "", "", oCond)
        Assert.Equal({"Silver"}, claDatumBusi.GetXxkTable("wj1_901", StudLib, "Select * From wj1_901 Where " & cWhere).Rows.Cast(Of DataRow).Select(Function(r) r("WJ1_C01").ToString))
    End Sub
End Class
