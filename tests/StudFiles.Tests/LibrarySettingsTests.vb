Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The library wizard, the library, table, child-table, field and category settings, the data manager's
' layout, the library report and the library tools, each driven through its form as a user drives it. The dialogs a
' step opens are answered here (a form of a known type by its own buttons, a message box with OK, its text kept).
Public Class LibrarySettingsTests
    Inherits DataSetBase
    Implements IDisposable

    ''' <summary>
    ''' These are the program's default form instances. Dispose clears two of them, so an instance a
    ''' test created does not carry over into the next test.
    ''' </summary>
    Private ReadOnly Forms As StudFiles.My.MyProject.MyForms = StudFiles.My.MyProject.Forms

    ''' <summary>
    ''' Automatic dialog answering is set up before any test in this class opens a form. Tests add
    ''' entries to zo_Answers for dialog types that need their own answer.
    ''' </summary>
    Public Sub New()
        AnswerDialogs()
    End Sub

    ''' <summary>
    ''' The default instances are cleared before the base class disposes, so nothing still points at
    ''' forms of this test.
    ''' </summary>
    Private Sub DisposeForms() Implements IDisposable.Dispose
        Forms.forFileManager = Nothing
        Forms.forThreadMdi = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row, trimmed, or Nothing when the query finds no row.
    ''' Assert.Null on it therefore means "no such row".
    ''' </summary>
    Private Function Scalar(ByVal oWj8RowV As DataRowView, ByVal cSql As String) As String
        Dim oDt As DataTable = claDatumBusi.GetXxkTable("t", oWj8RowV, cSql)
        Return If(oDt.Rows.Count = 0, Nothing, oDt.Rows(0)(0).ToString.Trim)
    End Function

    ''' <summary>Calls a form's own (private) handler or function, as its button or menu does.</summary>
    Private Shared Function Run(ByVal oForm As Object, ByVal cName As String, ByVal ParamArray aArgs() As Object) As Object
        ' Only non-public instance methods are searched. The name must be unique among them, or
        ' GetMethod cannot pick one.
        Return oForm.GetType.GetMethod(cName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oForm, aArgs)
    End Function

    ''' <summary>Types into a bound box and leaves it (its binding writes the row).</summary>
    Private Shared Sub Type(ByVal oBox As Control, ByVal cText As String)
        ' The text is set first, and then each binding is written at once, as leaving the box
        ' would. Without WriteValue, a following save would still see the row's old value.
        oBox.Text = cText
        For Each oBinding As Binding In oBox.DataBindings
            oBinding.WriteValue()
        Next
    End Sub

    <Fact>
    Public Sub WizardShowsTheLibrarysTablesAndCategories()
        ' The wizard reads the library links, so they are built before it opens.
        LinkLibraries()
        Using oXd As New forXxkXd(1, "002", "")
            oXd.Show()
            ' DoEvents lets the form's load-time code fill the combo, list and tree before they
            ' are read.
            Application.DoEvents()
            Assert.Equal("学生档案库", oXd.CjXxkCombo1.CjComboBox1.Text.Trim)
            ' Names are trimmed because the stored values can carry trailing spaces.
            Assert.Equal({"学生档案", "书签"}, oXd.XmListBox.Items.Cast(Of String).Select(Function(c) c.Trim))
            Assert.Equal({"不分类型", "废纸篓"}, oXd.FlTreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("数据表设置", oXd.butXmSet.Text)
            Assert.True(oXd.butXmSet.Enabled AndAlso oXd.butFlSet.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NewLibraryFromTheTuitionTemplateThenDeletedWithItsFolder()
        ' 新建 → 学费管理库; the header dialog (forWj6Edit) gets the name. 删除 → the choice with the folder.
        zo_Answers(GetType(forWj6Edit)) = Sub(o)
                                              DirectCast(o, forWj6Edit).texXxkmc.Text = "学费库甲"
                                              DirectCast(o, forWj6Edit).butConfirm.PerformClick()
                                          End Sub
        zo_Answers(GetType(forCommRadio)) = Sub(o)
                                                o.Controls.OfType(Of RadioButton).Last.Checked = True
                                                o.AcceptButton.PerformClick()
                                            End Sub
        Dim cPath As String
        Using oEdit As New forXxkEdit(1)
            oEdit.Show()
            Application.DoEvents()
            ' The template menu is kept only in a private field, so it is read by reflection under
            ' that field name.
            Dim oStrip As ContextMenuStrip = oEdit.GetType.GetField("_zo_ModXxkStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oEdit)
            Dim oItem As ToolStripMenuItem = oStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(o) o.Text = "学费管理库")
            ' z_NewXxk receives the template path held by the menu item, as clicking that item
            ' would pass it.
            Run(oEdit, "z_NewXxk", modCMStripCrea.ModXxkPath(oItem))
            Assert.True(oEdit.zl_Wj8Edited)
            ' A wj8 row for a new folder under the data set, holding the template's table.
            Dim oNew As DataRowView = claDatumBusi.GetJlView("wj8", "").Cast(Of DataRowView).Single(Function(r) r("xxkmc").ToString.Trim = "学费库甲")
            cPath = oNew("xxklj").ToString
            ' The new folder must lie under the data set, and its name must start with LH_xxk.
            Assert.StartsWith(zc_DataSet & "/LH_xxk", cPath)
            Assert.Equal("缴费记录", Scalar(oNew, "Select bxm From wj5 Where bmc='002'"))
            Assert.Equal("学费库甲", Scalar(oNew, "Select zm From wj6"))
            Assert.Equal("学费库甲", oEdit.DataGridView1.CurrentRow.Cells(0).Value.ToString.Trim)
        End Using
        ' Closed, the links are made again (forXxkXd.butXxkSet_Click); opened again on it, 删除.
        LinkLibraries()
        Using oEdit As New forXxkEdit(2)
            oEdit.Show()
            Application.DoEvents()
            oEdit.butDelete.PerformClick()
        End Using
        ' Only the original library row remains, its folder is gone, and the delete confirmation
        ' is the first message recorded.
        Assert.Equal(1, claDatumBusi.GetJlView("wj8", "").Count)
        Assert.False(IO.Directory.Exists(cPath))
        Assert.StartsWith("是否确定删除该信息库？", zc_Messages)
    End Sub

    <Fact>
    Public Sub NewTableFromTheCurrentOne()
        ' 新建 → 以当前项目为模板 (forXmEdit_a), a name, 保存 (合并检索 declined).
        zo_Answers(GetType(forXmEdit_a)) = Sub(o) DirectCast(o, forXmEdit_a).butConfirm.PerformClick()
        LinkLibraries()
        Using oXm As New forXmEdit(1, "002", 1, "数据表")
            oXm.Show()
            Application.DoEvents()
            ' Add, then the typed name, then Save: Type writes the name into the bound row, and
            ' Save would miss it without that.
            oXm.butAdd.PerformClick()
            Type(oXm.Pan1texXmmc, "成绩")
            oXm.butSave.PerformClick()
            Assert.True(oXm.zl_Wj5Edited)
            Assert.Equal({"学生档案", "成绩"}, oXm.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString.Trim))
        End Using
        ' The new table takes code 003. It gets copies of the current table's field list and
        ' categories, two rows each. It also gets its record table with WJ1_C82 and a companion
        ' wj1_003c table.
        Assert.Equal("成绩", Scalar(StudLib, "Select bxm From wj5 Where bmc='003'"))
        Assert.Equal("2", Scalar(StudLib, "Select Count(*) From wj1b Where bmc='003'"))
        Assert.Equal("2", Scalar(StudLib, "Select Count(*) From wj2 Where bmc='003'"))
        Assert.True(claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_003").Columns.Contains("WJ1_C82"))
        Assert.NotNull(claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_003c"))
    End Sub

    <Fact>
    Public Sub ChildTableIsMadeWithTheFirstChildCodeAndDeletedWithItsLink()
        Using oChi As New forXmChiEdit(1, "002", 1, "数据表")
            oChi.Show()
            Application.DoEvents()
            oChi.butAdd.PerformClick()
            Type(oChi.Pan1texXmmc, "奖惩")
            oChi.butSave.PerformClick()
            ' Child tables are coded from 901 with bzx=1. Their record table gains the parent-link
            ' columns rqsj_p and bmc_p.
            Assert.Equal("奖惩", Scalar(StudLib, "Select bxm From wj5 Where bmc='901' AND bzx=1"))
            Assert.True(claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_901").Columns.Contains("rqsj_p"))
            Assert.True(claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_901").Columns.Contains("bmc_p"))
            ' Linked to 学生档案 (its 子数据表 combo), then 删除 (confirmed).
            claDatumBusi.ChangeTable(StudLib, "Update wj5 Set bmc_c='901' Where bmc='002'")
            oChi.butDelete.PerformClick()
        End Using
        Assert.Null(Scalar(StudLib, "Select bxm From wj5 Where bmc='901'"))
        Assert.Null(claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_901"))
        Assert.Equal("", Scalar(StudLib, "Select bmc_c From wj5 Where bmc='002'"))
        ' The confirmation shows the table's name on its own line before the question.
        Assert.StartsWith("奖惩" & vbCrLf & " --删除当前行的项目？", zc_Messages)
    End Sub

    <Fact>
    Public Sub FieldEditorAddsTextNumberAndDateFields()
        Using oField As New forWj1bEdit(StudLib, "002", "学生档案")
            oField.Show()
            Application.DoEvents()
            ' 添加 → 字符型/数值型 自定义, 日期型 修改日期, each saved.
            For Each aPick As String() In {({"备注", "WJ1_C"}), ({"成绩", "WJ1_I"}), ({"修改日期", "WJ1_T02"})}
                Run(oField, "z_Add", aPick(0), aPick(1))
                oField.butSave.PerformClick()
            Next
            Assert.True(oField.zl_Wj1bEdited)
            Assert.Equal("修改日期", oField.DataGridView1.Rows(oField.DataGridView1.RowCount - 1).Cells("sx_mc").Value)
        End Using
        Dim oWj1 As DataTable = claDatumBusi.GetXxkTable("t", StudLib, "Select * From wj1_002")
        Assert.Equal({GetType(String), GetType(Integer), GetType(DateTime)},
                     {"WJ1_C01", "WJ1_I02", "WJ1_T02"}.Select(Function(c) oWj1.Columns(c).DataType))
        ' sx_sx>2 skips the table's existing leading fields. group_concat over the ordered
        ' subquery gives the new fields in their saved order.
        Assert.Equal("备注,成绩,修改日期", Scalar(StudLib, "Select group_concat(sx_mc) From (Select sx_mc From wj1b Where bmc='002' AND sx_sx>2 Order By sx_sx)"))
        ' An empty message log means none of the three adds raised a prompt.
        Assert.Equal("", zc_Messages)
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedMovedRenamedAndDeleted()
        Dim oWj2View As DataView = claDatumBusi.GetWj2View(StudLib, "002", "")
        Using oFl As New forFlEdit(1, "分类设置", "002", oWj2View, Enums.XxkAccessQx.读写, Enums.XmAccessQx.全控)
            oFl.Show()
            ' Pick selects by category code, using the order of the same view the form edits, so
            ' categories the form has just added can be found.
            Dim Pick = Sub(cWjfl As String) oFl.lstFl.SelectedIndex = oWj2View.Cast(Of DataRowView).ToList.FindIndex(Function(r) r("wjfl").ToString.Trim = cWjfl)
            oFl.texFlsm.Text = "一班" : oFl.butAddSame.PerformClick()
            oFl.texFlsm.Text = "一组" : oFl.butAddChild.PerformClick()
            ' Trace: 一班 became 01 and its child 一组 0101. Picking 01 adds 三班 beside it, and Up
            ' moves 三班 above it.
            Pick("01")
            oFl.texFlsm.Text = "三班" : oFl.butAddSame.PerformClick()
            oFl.butUp.PerformClick()
            ' 01 is 一班 again; it is renamed 二班 and given a second child 二组. 0101, the child 一组, is
            ' then deleted, and its records fall back to 不分类型.
            Pick("01")
            oFl.texFlsm.Text = "二班" : oFl.butRename.PerformClick()
            oFl.texFlsm.Text = "二组" : oFl.butAddChild.PerformClick()
            Pick("0101")
            oFl.butDelete.PerformClick()
            Assert.True(oFl.zl_IsEdited)
        End Using
        ' As stored, in the order the category tree and menus show them.
        Dim oWj2 As DataTable = claDatumBusi.GetXxkTable("t", StudLib, "Select flsm From wj2 Where bmc='002' Order By flsx")
        Assert.Equal({"不分类型", "三班", "二班", "二组", "废纸篓"}, oWj2.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString.Trim))
        ' Only the delete asked for confirmation. Each recorded message ends with "|".
        Assert.Equal("删除分类‘一组’？" & vbCrLf & "该分类下的记录将归入‘不分类型’。|", zc_Messages)
    End Sub

    <Fact>
    Public Sub LayoutReachesTheDataManager()
        LinkToStudents()
        Using oMana As New forFileManager
            ' The row of an earlier search, which the manager updates first (the first open without one is DataManagerTests').
            oMana.zo_SearRow = modSearCondi.CreaSearRow()
            oMana.zo_SearRow("uniquekey") = "--"
            oMana.Show()
            Application.DoEvents()
            ' 布局: paging of 50, sorted by 姓名 descending, preview pane below the list.
            Using oXsys As New forXsys(oMana)
                oXsys.Show()
                Application.DoEvents()
                ' The choices are paging on at 50 records, the second sort field descending, and
                ' the second preview position. The asserts show the sort stored as the field code
                ' plus _DES, and the preview position stored as ckpl "1".
                oXsys.chePageSet.Checked = True : oXsys.numPageRec.Value = 50
                oXsys.combSxmc.SelectedIndex = 1 : oXsys.radiDesc.Checked = True
                oXsys.combBz_rd.SelectedIndex = 1
                oXsys.butConfirm.PerformClick()
            End Using
            ' Both the manager's in-memory rows and the stored wj5 and wj8 rows must carry the new
            ' layout; the stored ones are checked after the manager closes.
            Assert.Equal("WJ1_C82_DES", oMana.wj5RowV("bpxzd").ToString.Trim)
            Assert.Equal(50, CInt(oMana.Wj8RowV("PageRecNu_n")))
        End Using
        Assert.Equal("WJ1_C82_DES", Scalar(StudLib, "Select bpxzd From wj5 Where bmc='002'"))
        Assert.Equal("1", Scalar(StudLib, "Select ckpl From wj5 Where bmc='002'"))
        Assert.Equal(50, CInt(claDatumBusi.GetJlScalar("Select PageRecNu_n From wj8 Where xxkbh=1")))
    End Sub

    <Fact>
    Public Sub ReportNamesEachLibrarysTables()
        Using oEdit As New forXxkEdit(1)
            oEdit.Show()
            Application.DoEvents()
            oEdit.butXxkReport.PerformClick()
        End Using
        ' The report is written into the data set folder, with one linked page per library under
        ' the .files folder.
        Dim cReport As String = IO.File.ReadAllText(zc_DataSet & "/信息库管理报告.htm")
        Assert.Contains("<td>学生档案库</td>", cReport)
        Assert.Contains("href=""信息库管理报告.files/数据表表_1.htm""", cReport)
        Dim cPage As String = IO.File.ReadAllText(zc_DataSet & "/信息库管理报告.files/数据表表_1.htm")
        ' The table page pairs each table's name with its attachment folder.
        Assert.Contains("<td>学生档案</td><td>Slwl_fj/Ljwj_002</td>", cPage)
    End Sub

    <Fact>
    Public Sub ToolsRebuildTheIndexAndCleanTheLibrariesKeepingTheirRecords()
        ' Where 1=2 returns the record table's columns and no records, so Wj1NewRow gets the
        ' schema only.
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C82") = "张三"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        IO.File.WriteAllText(zc_Root & "/成绩单.txt", "数学 90")
        Assert.Equal(1, modLjwjManager.z_AddLjwj(StudLib, "002", oRow("rqsj").ToString, New ArrayList, {zc_Root & "/成绩单.txt"}, 0, ""))
        ' wj1_002c is emptied here, so the attachment text found there later can come only from
        ' the rebuilt index.
        claDatumBusi.ChangeTable(StudLib, "Delete From wj1_002c")
        LinkLibraries()
        ' The progress window is closed as soon as it opens, so the loop does not wait on it.
        zo_Answers(GetType(forThreadMdi)) = Sub(o) o.Close()
        ' 更新信息库附件索引 of the student library, then 信息库清理 of it (and JL.sdf).
        For Each nTab As Integer In {0, 1}
            Using oTools As New forXxkTools
                oTools.Show()
                Application.DoEvents()
                ' Tab 0 rebuilds the attachment index and tab 1 cleans the library. On tab 1 the
                ' student library must already be selected.
                oTools.TabControl1.SelectedIndex = nTab
                If nTab = 1 Then Assert.Equal("学生档案库", oTools.DataGridView1.SelectedRows(0).Cells("xxkmc").Value.ToString.Trim)
                oTools.butConfirm.PerformClick()
            End Using
        Next
        Assert.Equal("数学 90", Scalar(StudLib, "Select wbnr_1c From wj1_002c"))
        ' The messages are cut after the last full stop, so any text recorded after the final
        ' completion notice is not compared.
        Assert.Equal("已经完成‘更新信息库附件索引’。" & vbCrLf & "是否退出本对话框？|完成清理操作的信息库如下：" & vbCrLf & vbCrLf & "学生档案库|已经完成‘信息库清理’。", zc_Messages.Substring(0, zc_Messages.LastIndexOf("。") + 1))
        Assert.Equal("张三", Scalar(StudLib, "Select WJ1_C82 From wj1_002"))
        ' Cleaning keeps the record and leaves a single library row in wj8.
        Assert.Equal(1, claDatumBusi.GetJlView("wj8", "").Count)
    End Sub

    <Fact>
    Public Sub SettingsRefuseHarmlessMistakes()
        ' A library without a path.
        Using oEdit As New forXxkEdit(1)
            oEdit.Show()
            Application.DoEvents()
            ' Edit, an emptied path written into the row, Save refused, then Cancel to leave
            ' without storing.
            oEdit.butEdit.PerformClick()
            Type(oEdit.Pan1FolderBrowser1.texDirectory, "")
            oEdit.butSave.PerformClick()
            oEdit.butCancel.PerformClick()
        End Using
        ' The library keeps its stored path after the refused save.
        Assert.Equal("学生档案库", claDatumBusi.GetJlScalar("Select xxkmc From wj8 Where xxklj<>''").ToString.Trim)
        ' The shared wj8 view is reloaded from the database, so the forms below see the stored
        ' rows.
        modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
        ' The only table of a library.
        Using oXm As New forXmEdit(1, "002", 1, "数据表")
            oXm.Show()
            Application.DoEvents()
            ' Deleting a library's only table is refused, so 学生档案 is still there afterwards.
            oXm.butDelete.PerformClick()
        End Using
        Assert.Equal("学生档案", Scalar(StudLib, "Select bxm From wj5 Where bmc='002'"))
        ' A category without a name.
        Using oFl As New forFlEdit(1, "分类设置", "002", claDatumBusi.GetWj2View(StudLib, "002", ""), Enums.XxkAccessQx.读写, Enums.XmAccessQx.全控)
            oFl.Show()
            ' A name of one space counts as empty. It is refused, and the form reports no edit.
            oFl.texFlsm.Text = " " : oFl.butAddSame.PerformClick()
            Assert.False(oFl.zl_IsEdited)
        End Using
        ' The three refusals are recorded in order, each ending with "|".
        Assert.Equal("没有输入‘信息库路径’！|在信息库中至少要保留一个项目！" & vbCrLf & vbCrLf &
                     "注：若要删除或移除当前信息库，可关闭本窗口后，启动 ""信息库向导 →信息库设置"" 。|需输入分类名称！|", zc_Messages)
        ' A text field made shorter than a value it holds (SQL Server Compact refuses it; the field editor shows why).
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        ' The stored name is six characters long, so narrowing the column to 4 must fail.
        oRow("bmc") = "002" : oRow("WJ1_C82") = "欧阳自由之星"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        ' ChangeTable returns non-empty text when it fails. The column change and the wj1b width
        ' update are passed together, and the checks below show neither took effect.
        Assert.NotEqual("", claDatumBusi.ChangeTable(StudLib, {"ALTER TABLE wj1_002 Alter Column " & DataBase.Wj1FNameType("WJ1_C82", 4),
            "Update wj1b Set sx_cd=4 Where bmc='002' AND sx_zd='WJ1_C82'"}, Enums.DatumOperDetail.enm2_DdWj))
        Assert.Equal("欧阳自由之星", Scalar(StudLib, "Select WJ1_C82 From wj1_002"))
        ' The field list keeps its stored width of 20, still matching the unchanged column.
        Assert.Equal("20", Scalar(StudLib, "Select sx_cd From wj1b Where bmc='002' AND sx_zd='WJ1_C82'"))
    End Sub
End Class
