Imports System.Reflection
Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' Export, import, backup and restore: records with attachments of the data set's student library
' go out through forFilesOut's functions and come in through forFilesIn, backups through forBakAndRes. The dialogs
' these jobs show on the way (choices, confirmations, the progress window's last page) are answered as a user would.
Public Class ExportImportBackupTests
    Inherits DataSetBase
    Implements IDisposable

    Private ReadOnly zo_Answer As New Timer With {.Interval = 100}
    Private ReadOnly za_Seen As New List(Of String)        ' title and text of every dialog answered
    Private zc_Press As String() = {"OK", "Yes", "确定", "关闭"}
    Private zc_Radio As String = ""                        ' the choice ticked on a dialog of radio buttons

    Public Sub New()
        AddHandler zo_Answer.Tick, AddressOf z_Answer
        zo_Answer.Start()
        ' The libraries' table/category menus, as the main window builds them on its start (z_AddXmFlLink).
        modGloba2.shaXxkFlCMStrip = New modXxkCMStripCrea.claXxkCMStrip(180, claPubunit.cjFontSize)
        z_Link(StudLib)
    End Sub

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        zo_Answer.Dispose()
        MyBase.Dispose()
    End Sub

    Private Sub z_Link(ByVal oWj8RowV As DataRowView)
        Dim oItem As New ToolStripMenuItem With {.Name = "Xxk" & oWj8RowV("xxkbh").ToString, .Text = oWj8RowV("xxkmc").ToString.Trim}
        oItem.DropDown = modXxkCMStripCrea.CreaXmFl_CMStrip("", oWj8RowV, claPubunit.cjFontSize, 0)
        modGloba2.shaXxkFlCMStrip.Items.Add(oItem)
    End Sub

    ''' <summary>Presses the first button of zc_Press on a modal dialog and notes what it said.</summary>
    Private Sub z_Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In ShownDialogs()
            Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim cText As String = If(oText IsNot Nothing, CStr(oText.GetValue(oForm)),
                String.Join(" ", oForm.Controls.OfType(Of TextBoxBase).Select(Function(o) o.Text)))
            If TypeOf oForm Is forThreadMdi Then cText = CType(oForm, forThreadMdi).ediNote.Text
            If TypeOf oForm Is forFilesOu3 Then CType(oForm, forFilesOu3).CjRadioButton1.Checked = True     ' 忽略
            For Each oRadio As RadioButton In oForm.Controls.OfType(Of RadioButton).Where(Function(o) o.Text = zc_Radio)
                oRadio.Checked = True
            Next
            za_Seen.Add("[" & oForm.Text & "] " & cText)
            Dim oButtons As List(Of Button) = z_Buttons(oForm)
            For Each cPress As String In zc_Press
                Dim oButton As Button = oButtons.FirstOrDefault(Function(o) o.Text = cPress AndAlso o.Visible)
                If oButton IsNot Nothing Then oButton.PerformClick() : Exit For
            Next
        Next
    End Sub

    Private Function z_Buttons(ByVal oParent As Control) As List(Of Button)
        Dim aList As New List(Of Button)
        For Each oCtrl As Control In oParent.Controls
            If TypeOf oCtrl Is Button Then aList.Add(CType(oCtrl, Button))
            aList.AddRange(z_Buttons(oCtrl))
        Next
        Return aList
    End Function

    Private Function Seen(ByVal cPart As String) As Boolean
        Return za_Seen.Any(Function(c) c.Contains(cPart))
    End Function

    ''' <summary>A new library from the student library's tables (信息库设置 → 新建), linked as at start.</summary>
    Private Function NewLibrary(ByVal cName As String) As DataRowView
        Dim oWj8 As DataView = modGloba2.shaWJ8_v
        Dim cPath As String = dllCommon_cj.namFiles.UniqueDir(modGlobal.shaDataConllPath & "/LH_xxk", False)
        Dim oRow As DataRow = modXxkEdit.NewWj8Row(modXxkEdit.z_GetNewXxkbh(), cName, cPath)
        oWj8.Table.Rows.Add(oRow)
        Dim oNew As DataRowView = oWj8(oWj8.Count - 1)
        Assert.Equal("", claDatumBusi.CreateXxk(oNew, StudLib))
        z_Link(oNew)
        Return oNew
    End Function

    ''' <summary>输入文件 → 文件迁移 of the files cNames (each holding its name and "的成绩") into table 002 of oLib: one
    ''' record each with its file attached. Returns the new records' keys in the order of cNames.</summary>
    Private Function ImportFiles(ByVal oLib As DataRowView, ParamArray cNames() As String) As String()
        Dim cDir As String = IO.Directory.CreateDirectory(zc_Root & "/in" & Guid.NewGuid.ToString("N")).FullName
        For Each cName As String In cNames
            IO.File.WriteAllText(cDir & "/" & cName & ".txt", cName & "的成绩")
        Next
        Using oForm As forFilesIn = FilesIn(oLib)
            oForm.tex3Dire.Text = cDir
            Call_(oForm, "z_RefreshFileList", cDir)
            For Each oItem As ListViewItem In oForm.ListView3.Items : oItem.Selected = True : Next
            Assert.Equal(cNames.Length, Call_(oForm, "z_InputFj"))
        End Using
        Dim oView As DataView = Records(oLib)
        Return cNames.Select(Function(c) oView.Cast(Of DataRowView).Single(Function(o) o("filenames").ToString.StartsWith(c & ".txt"))("rqsj").ToString).ToArray
    End Function

    Private Function Records(ByVal oLib As DataRowView) As DataView
        Return claDatumBusi.GetWj1View(oLib, "wj1_002", "*", "", "WJ1_C82", 1, 0)
    End Function

    Private Function FjFile(ByVal oLib As DataRowView, ByVal cRqsj As String, ByVal cName As String) As String
        Return claDatumBusi.GetLjwjJ(oLib, "002", cRqsj) & "/" & cName & ".txt"
    End Function

    ''' <summary>A data manager on table 002 of oLib listing all its records.</summary>
    Private Function Manager(ByVal oLib As DataRowView) As forFileMana_
        Dim oMana As New forFileMana_
        oMana.Wj8RowV = oLib
        oMana.wj5RowV = claDatumBusi.GetWj5RowV(oLib, "002")
        oMana.wj1View = Records(oLib)
        oMana.wj1bView = claDatumBusi.GetWj1bView("wj1b", oLib, "Select * From wj1b Where bmc='002'", oMana.wj5RowV("Zdfw_m").ToString.Trim)
        oMana.zo_FjTextView = New cjFjTextView
        oMana.zo_WaitMess = modNoWaitMess.ShowMess("", oMana)
        Return oMana
    End Function

    ''' <summary>输入文件 from the main menu onto library oLib, table 002 (the combo starts at the current place).</summary>
    Private Function FilesIn(ByVal oLib As DataRowView) As forFilesIn
        claPubuni2.CurXxkbh = CInt(oLib("xxkbh")) : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
        Dim oForm As New forFilesIn
        oForm.Show()
        Application.DoEvents()
        Return oForm
    End Function

    Private Function Call_(ByVal oForm As Object, ByVal cName As String, ParamArray aArgs() As Object) As Object
        Return oForm.GetType.GetMethod(cName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, aArgs)
    End Function

    <Fact>
    Public Sub LihePackageCarriesRecordsAndAttachmentsIntoAnotherLibrary()
        Dim aRqsj() As String = ImportFiles(StudLib, "张三", "李四")
        Dim cPackage As String = zc_Root & "/学生.lihe"
        ' 输出文件 → Lihe压缩包, with attachments, moving the records out.
        Using oMana As forFileMana_ = Manager(StudLib)
            Assert.True(modFilesOut.z_OutputLihe(StudLib, oMana.wj1View.ToTable.DefaultView, cPackage, True, True, False, oMana) > 0)
        End Using
        Assert.True(Seen("输出Lihe压缩包 --操作完毕"))
        Assert.Equal(0, Records(StudLib).Count)
        Assert.False(IO.File.Exists(FjFile(StudLib, aRqsj(0), "张三")))

        ' 输入文件 → Lihe压缩包 into a new, empty library; 忽略记录标识相同的记录 (the proposed way) keeps the keys.
        Dim oLib2 As DataRowView = NewLibrary("新信息库")
        Using oForm As forFilesIn = FilesIn(oLib2)
            Assert.Equal(2, Call_(oForm, "z_InputLihe", cPackage))
            ' A file that is not a package is refused.
            IO.File.WriteAllText(zc_Root & "/x.lihe", "不是压缩包")
            Assert.True(CInt(Call_(oForm, "z_InputLihe", zc_Root & "/x.lihe")) <= 0)
        End Using
        Assert.Equal(2, Records(oLib2).Count)
        Assert.Equal("张三的成绩", IO.File.ReadAllText(FjFile(oLib2, aRqsj(0), "张三")))
        Assert.Equal("李四的成绩", IO.File.ReadAllText(FjFile(oLib2, aRqsj(1), "李四")))
        ' The attachments' text index came along.
        Assert.Equal(2, claDatumBusi.GetXxkTable("wj1_002c", oLib2, "Select * From wj1_002c Where wbnr_1c Like '%的成绩%'").Rows.Count)
    End Sub

    <Fact>
    Public Sub IgnoredRecordBringsNoAttachmentRowsWhileNewRecordKeepsItsOwn()
        Dim aRqsj() As String = ImportFiles(StudLib, "张三", "李四")
        Dim cPackage As String = zc_Root & "/学生.lihe"
        Using oMana As forFileMana_ = Manager(StudLib)
            Assert.True(modFilesOut.z_OutputLihe(StudLib, oMana.wj1View.ToTable.DefaultView, cPackage, True, False, False, oMana) > 0)
        End Using
        ' 张三 is already in the target, with fewer (none) or more (two) attachment rows than the package has for him;
        ' 李四 is new. 输入文件 → Lihe压缩包, 忽略记录标识相同的记录: 张三 is left as he was, 李四 comes with his row.
        For Each nOld As Integer In {0, 2}
            Dim oLib2 As DataRowView = NewLibrary("新信息库" & nOld)
            Dim aSql As New List(Of String) From {"Insert Into wj1_002 (rqsj, bmc, WJ1_C82) Values ('" & aRqsj(0) & "', '002', '张三')"}
            For i As Integer = 1 To nOld
                aSql.Add("Insert Into wj1_002c (uniquekey, rqsj_1c, wjmc_1c) Values ('old" & i & "', '" & aRqsj(0) & "', '旧" & i & ".txt')")
            Next
            aSql.ForEach(Sub(c) claDatumBusi.ChangeTable(oLib2, c))
            Using oForm As forFilesIn = FilesIn(oLib2)
                Assert.Equal(1, Call_(oForm, "z_InputLihe", cPackage))
            End Using
            Assert.Equal({nOld, 1}, aRqsj.Select(Function(c) claDatumBusi.GetXxkTable("wj1_002c", oLib2, "Select * From wj1_002c Where rqsj_1c='" & c & "'").Rows.Count).ToArray)
        Next
    End Sub

    ''' <summary>A cell of the first sheet of an .xls, read through the program's Excel stand-in.</summary>
    Private Function Cells(ByVal cFile As String) As String()
        Dim oExcel As Object = CreateObject("Excel.Application")
        Dim oSheet As Object = oExcel.Workbooks.Open(cFile).Sheets(1)
        Dim aCells As New List(Of String)
        For nRow As Integer = 1 To 8
            For nCol As Integer = 1 To 4
                aCells.Add(If(oSheet.Cells(nRow, nCol).Value, "").ToString)
            Next
        Next
        oExcel.Quit()
        Return aCells.ToArray
    End Function

    <Fact>
    Public Sub CopyIntoLibraryAttachmentsToFolderAndExcelReport()
        Dim aRqsj() As String = ImportFiles(StudLib, "张三", "李四")
        claDatumBusi.ChangeTable(StudLib, "Update wj1_002 Set WJ1_C82='张同学' Where rqsj='" & aRqsj(0) & "'")
        Dim oLib2 As DataRowView = NewLibrary("新信息库")
        Using oMana As forFileMana_ = Manager(StudLib)
            ' Into another library, with attachments; again, and the duplicates are ignored (forFilesOu3 → 忽略).
            For i As Integer = 1 To 2
                Assert.Equal(1, modFilesOut.z_OutputXxk(CInt(oLib2("xxkbh")), "002", "", True, False, False, True, oMana.zo_WaitMess, oMana))
            Next
            Assert.Equal(2, Records(oLib2).Count)
            Assert.Equal("张三的成绩", IO.File.ReadAllText(FjFile(oLib2, Records(oLib2).Cast(Of DataRowView).Single(Function(o) o("WJ1_C82").ToString = "张同学")("rqsj").ToString, "张三")))
            Assert.Equal(2, Records(StudLib).Count)

            ' Attachments into a folder: <folder>/<rqsj>/<file>; the folder is not opened.
            zc_Press = {"OK", "No", "确定", "关闭"}
            Assert.Equal(1, modFilesOut.z_OutputFj(StudLib, oMana.wj1View, zc_Root & "/附件"))
            Assert.Equal("李四的成绩", IO.File.ReadAllText(zc_Root & "/附件/" & aRqsj(1) & "/李四.txt"))

            ' Excel without a template, then a template of one field saved and used.
            For Each cFile As String In {"报表", "名单"}
                Using oOut As New forFilesOut(oMana)
                    oOut.Show()
                    oOut.TabControl1.SelectedIndex = 3
                    If cFile = "名单" Then
                        For i As Integer = 0 To oOut.lstZd.Items.Count - 1
                            oOut.lstZd.SetItemChecked(i, oOut.lstZd.Items(i).ToString = "姓名")
                        Next
                        oOut.texYbmc.Text = "名单"
                        oOut.butYbSave.PerformClick()
                        oOut.combYb.SelectedIndex = 1
                    End If
                    oOut.texExcel.Text = zc_Root & "/" & cFile & ".xls"
                    oOut.butConfirm.PerformClick()      ' the form closes after the output
                End Using
                Assert.Contains("张同学", Cells(zc_Root & "/" & cFile & ".xls"))
            Next
            ' The template keeps its name and field in wj1d, its workbook goes to the library on closing.
            Assert.Equal("WJ1_C82", claDatumBusi.GetXmTbScalar(StudLib, "Select ybgs From wj1d Where ybmc='名单'"))
            Assert.True(IO.File.Exists(modBmc_Xmml.BmcToLjwjPath(StudLib("xxklj").ToString, "002") & "/ReportMod_1.xls"))
        End Using
    End Sub

    <Fact>
    Public Sub BookmarksOfTwoTablesCopyOnPastTheIgnoredRowsOfTheFirst()
        ' 张三 in table 002, 李四 in a table made from it (项目设置 → 新建), both bookmarked (加入书签).
        Dim aRqsj() As String = ImportFiles(StudLib, "张三")
        Dim cBmc As String = modXmEdit.z_GetNewBmc(StudLib)
        Assert.Equal(1, modXmEdit.z_InsertDt(StudLib, modXmEdit.z_AddNewRow(claDatumBusi.GetWj5View(StudLib, "'998','999'", 0), cBmc, 0, 0), 1, "002"))
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_" & cBmc, StudLib, "Select * From wj1_" & cBmc & " Where 1=2"), "")
        oRow("bmc") = cBmc : oRow("WJ1_C82") = "李四"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        claDatumBusi.AddReco_Sq(StudLib, Records(StudLib))
        claDatumBusi.AddReco_Sq(StudLib, oRow.Table.DefaultView)
        ' The data manager on 书签 lists 002's row first. Into table 002: 张三 is there and ignored (forFilesOu3 → 忽略),
        ' which leaves nothing to write when the table code changes; 李四 still comes.
        Using oMana As forFileMana_ = Manager(StudLib)
            oMana.z_GetXmData("998", 0)
            oMana.NewGridView(1, 0, 0)
            Assert.Equal(2, oMana.wj1View.Count)
            Assert.Equal(1, modFilesOut.z_OutputXxk(CInt(StudLib("xxkbh")), "002", "", True, False, False, True, oMana.zo_WaitMess, oMana))
        End Using
        Assert.Equal({aRqsj(0), oRow("rqsj").ToString}, Records(StudLib).Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString).OrderBy(Function(c) c <> aRqsj(0)).ToArray)
    End Sub

    ''' <summary>备份与恢复 opened from the main menu (modeless here), on the library oLib.</summary>
    Private Function BakAndRes(ByVal oLib As DataRowView) As forBakAndRes
        claPubuni2.CurXxkbh = CInt(oLib("xxkbh"))
        Dim oForm As New forBakAndRes
        oForm.Show()
        Application.DoEvents()
        Return oForm
    End Function

    Private Function Entries(ByVal cFolder As String) As String()
        Return IO.Directory.GetFileSystemEntries(cFolder, "*", IO.SearchOption.AllDirectories).Select(Function(c) c.Substring(cFolder.Length)).OrderBy(Function(c) c).ToArray
    End Function

    <Fact>
    Public Sub FullBackupWithAttachmentsRestoresIntoAnotherLibrary()
        Dim aRqsj() As String = ImportFiles(StudLib, "张三", "李四")
        Dim cBackup As String = StudLib("xxklj").ToString & "_BackUp"
        ' 备份数据: 全部备份, 包括附件, to the proposed folder <library>_BackUp.
        Using oForm As forBakAndRes = BakAndRes(StudLib)
            Assert.Equal(cBackup, oForm.CjFolderBrowser11.texDirectory.Text)
            oForm.Radi11All.Checked = True
            oForm.checInclFj1.Checked = True
            oForm.butBack.PerformClick()
        End Using
        Assert.True(Seen("操作完毕"), String.Join(vbLf, za_Seen))
        Assert.Contains("/Slwl_fj/Ljwj_002/" & aRqsj(0) & "/张三.txt", Entries(cBackup))
        Assert.Contains("/Slwl_wj.sdf", Entries(cBackup))
        ' The data set, its libraries and the backup are nested folders, no name holds "\".
        Assert.Empty(IO.Directory.GetFileSystemEntries(zc_Root, "*", IO.SearchOption.AllDirectories).Where(Function(c) c.Contains("\")))
        Assert.Equal("<Sjjlj>/学生档案库_BackUp", claDatumBusi.GetJlScalar("Select bfklj From wj8 Where xxkbh=1").ToString)
        Assert.True(CDate(claDatumBusi.GetJlScalar("Select bfrq From wj8 Where xxkbh=1")) > #1/1/2000#)

        ' 恢复数据 into another library from that backup folder, with attachments (z_Restore, after its questions; the
        ' main window's library links it then renews are not here).
        Dim oLib2 As DataRowView = NewLibrary("新信息库")
        Using oForm As forBakAndRes = BakAndRes(StudLib)
            oForm.TabControl1.SelectedIndex = 1
            oForm.checInclFj2.Checked = True
            Assert.Equal("", Call_(oForm, "z_RestoreXxk", oLib2, cBackup))
        End Using
        Assert.Equal(2, Records(oLib2).Count)
        Assert.Equal("李四的成绩", IO.File.ReadAllText(FjFile(oLib2, aRqsj(1), "李四")))
    End Sub

    ''' <summary>A full backup with attachments of the student library, then 自动备份 ticked (备份与恢复).</summary>
    Private Function AutoBackupOn() As String
        Using oForm As forBakAndRes = BakAndRes(StudLib)
            oForm.Radi11All.Checked = True
            oForm.checInclFj1.Checked = True
            oForm.butBack.PerformClick()
        End Using
        Using oForm As forBakAndRes = BakAndRes(StudLib)
            oForm.checZdbf.Checked = True
            Call_(oForm, "checZdbf_Click", oForm.checZdbf, EventArgs.Empty)
        End Using
        Assert.True(CBool(claDatumBusi.GetJlScalar("Select zdbf From wj8 Where xxkbh=1")))
        Return StudLib("bfklj").ToString
    End Function

    <Fact>
    Public Sub AutomaticBackupFollowsNewRecordsAndAttachments()
        ImportFiles(StudLib, "张三")
        Dim cBackup As String = AutoBackupOn()
        ' A record added afterwards, with its attachment, is repeated in the backup at once.
        Dim cRqsj As String = ImportFiles(StudLib, "王五")(0)
        Assert.Equal("王五的成绩", IO.File.ReadAllText(cBackup & "/Slwl_fj/Ljwj_002/" & cRqsj & "/王五.txt"))
        Assert.Equal(2, CInt(DatumDea_s.ExeScalar(cBackup & "/Slwl_wj.sdf", "Select Count(*) From wj1_002")))
        ' On exit (MainMdiForm_FormClosing) only SQL Server libraries are backed up; this one is kept up to date as above.
        Assert.Equal("", modBackup.z_AutoBackUp(StudLib))
    End Sub

    <Fact>
    Public Sub RestoreFromAnotherLibraryEndsAutomaticBackup()
        ImportFiles(StudLib, "张三")
        Dim cBackup As String = AutoBackupOn()
        Dim oLib2 As DataRowView = NewLibrary("新信息库")
        ' Restored from another library's folder, the old backup no longer matches: automatic backup goes off (the
        ' offer to delete the old backup is declined).
        zc_Press = {"OK", "No", "确定", "关闭"}
        Using oForm As forBakAndRes = BakAndRes(StudLib)
            Assert.Equal("", Call_(oForm, "z_RestoreXxk", StudLib, oLib2("xxklj").ToString))
        End Using
        Assert.Equal(0, Records(StudLib).Count)
        Assert.False(CBool(claDatumBusi.GetJlScalar("Select zdbf From wj8 Where xxkbh=1")))
        Assert.True(IO.Directory.Exists(cBackup))
    End Sub

    <Fact>
    Public Sub ExcelSheetOfScoresBecomesChildRecords()
        Dim cRqsj As String = ImportFiles(StudLib, "张三")(0)
        ' The score table 903 below table 002, with the fields the Excel表 import fills (subject WJ1_C01, score WJ1_I02).
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {DataBase.Wj1CreateStr(Nothing, "903"),
            "ALTER TABLE wj1_903 ADD " & DataBase.Wj1FNameType("WJ1_C01", 20), "ALTER TABLE wj1_903 ADD " & DataBase.Wj1FNameType("WJ1_I02", 0)},
            Enums.DatumOperDetail.enm2_DdWj))
        ' The sheet: the subjects across row 1, the record's key (记录标识) last; one row per record.
        Dim cFile As String = zc_Root & "/成绩.xls"
        WriteSheet(cFile, {"数学", "语文", "记录标识"}, {90, 80, cRqsj})
        Using oForm As forFilesIn = FilesIn(StudLib)
            oForm.TabControl1.SelectedIndex = 1
            oForm.numRowStart.Value = 1
            Assert.Equal(1, Call_(oForm, "z_InputExce_903", cFile))
        End Using
        Dim oScores As DataTable = claDatumBusi.GetXxkTable("wj1_903", StudLib, "Select * From wj1_903 Order By WJ1_C01")
        Assert.Equal({"数学 90 " & cRqsj, "语文 80 " & cRqsj}, oScores.Rows.Cast(Of DataRow).Select(Function(o) o("WJ1_C01").ToString & " " & CInt(o("WJ1_I02")) & " " & o("rqsj_p").ToString).OrderBy(Function(c) c).ToArray)
    End Sub

    <Fact>
    Public Sub OutputTargetCategoryChosenFromTheTablesMenu()
        ImportFiles(StudLib, "张三")
        ' 输出文件 → 信息库: a click on a table opens its categories (after the library menu has closed), 废纸篓 is
        ' chosen; the form gives the combo no delegate to call. The record is copied (全新添加) into that category.
        Using oMana As forFileMana_ = Manager(StudLib), oOut As New forFilesOut(oMana)
            oOut.Show()
            oOut.TabControl1.SelectedIndex = 2
            Dim oCombo As cjXxkFlCombo = oOut.CjXxk_FlCombo1
            Call_(oCombo, "z_FlBrowseShow", Nothing, Nothing, 10, 10, "")
            Application.DoEvents()
            Dim oStrip As ToolStripDropDown = oCombo.WjFl_CMStrip
            Assert.True(oStrip.Visible)
            oStrip.Items.OfType(Of ToolStripMenuItem).Last.Select()
            oStrip.Close(ToolStripDropDownCloseReason.ItemClicked)
            Assert.Equal("zzzzzz", oCombo.Wjfl)
            oOut.radiAllF.Checked = True
            zc_Radio = "全新添加"
            oOut.butConfirm.PerformClick()
        End Using
        Assert.Equal({"", "zzzzzz"}, claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select wjfl From wj1_002 Order By wjfl").Rows.Cast(Of DataRow).Select(Function(o) o(0).ToString).ToArray)
    End Sub
End Class
