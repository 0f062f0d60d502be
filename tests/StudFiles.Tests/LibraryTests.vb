Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' A library (信息库): made from another, its records, fields and attachments, through the claDatumBusi functions the
' program's forms call. The data set's own student library (wj8 row 0) serves where a library is needed.
Public Class LibraryTests
    Inherits DataSetBase

    ''' <summary>Adds a record to table 002 as the record form does (for_NewFile.z_Wj1NewRow, Wj1AddJl).</summary>
    Private Function AddRecord(ByVal cName As String, ByVal cNote As String) As DataRow
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C82") = cName : oRow("wjzy") = cNote
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Return oRow
    End Function

    Private Function Records() As DataView
        Return claDatumBusi.GetWj1View(StudLib, "wj1_002", "*", "", "", 1, 0)
    End Function

    <Fact>
    Public Sub NewLibraryTakesTheTemplatesTables()
        ' 信息库设置 → 新建, the current row (the student library) as template (forXxkEdit.z_NewXxk).
        Dim oWj8 As DataView = modGloba2.shaWJ8_v
        Dim cPath As String = dllCommon_cj.namFiles.UniqueDir(modGlobal.shaDataConllPath & "/LH_xxk", False)
        oWj8.Table.Rows.Add(modXxkEdit.NewWj8Row(modXxkEdit.z_GetNewXxkbh(), "新信息库", cPath))
        Dim oNew As DataRowView = oWj8(oWj8.Count - 1)
        AddRecord("张三", "")
        Assert.Equal("", claDatumBusi.CreateXxk(oNew, StudLib))

        Dim oWj5 As DataView = claDatumBusi.GetWj5View(oNew)
        Assert.Equal("学生档案", claDatumBusi.GetWj5RowV(oWj5, "002")("bxm").ToString.Trim)
        ' The tables and fields come over, the template's records do not.
        Dim oWj1 As DataView = claDatumBusi.GetWj1View(oNew, "wj1_002", "*", "", "", 1, 0)
        Assert.True(oWj1.Table.Columns.Contains("WJ1_C82"))
        Assert.Equal(0, oWj1.Count)
        Assert.Equal(1, Records().Count)
    End Sub

    <Fact>
    Public Sub RecordIsStoredOnceAndReadBack()
        Dim oRow As DataRow = AddRecord("李四", "评语：'优'")     ' the remark goes as a parameter
        Dim oView As DataView = Records()
        Assert.Equal(1, oView.Count)
        Assert.Equal("李四", oView(0)("WJ1_C82"))
        Assert.Equal("评语：'优'", oView(0)("wjzy"))
        ' rqsj is the record key: the same record again (an import of it) is refused, not stored twice.
        Assert.True(claDatumBusi.Wj1AddJl(StudLib, oRow) <= 0)
        Assert.Equal(1, Records().Count)
    End Sub

    <Fact>
    Public Sub RepairKeepsTheRecords()
        ' 信息库工具 → 修复: forXxkTools.z_RepareSjk_sdf rebuilds the library's Slwl_wj.sdf with SqlCeEngine.Repair.
        AddRecord("王五", "")
        Using oTools As New forXxkTools
            Assert.Equal("", oTools.z_RepareSjk_sdf(modGlobal.shaDataConllPath & "/学生档案库/Slwl_wj.sdf"))
        End Using
        Assert.Equal("王五", Records()(0)("WJ1_C82"))
    End Sub

    <Fact>
    Public Sub FieldEditorAddsAndWidensFields()
        AddRecord("王五", "")
        ' As forWj1bEdit.z_InsertDt and z_UpdateDt send them (z_AlterWj1Zdcd_1), through ChangeTable.
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"ALTER TABLE wj1_002 ADD " & DataBase.Wj1FNameType("WJ1_C01", 120),
            "Update  wj1_002 Set WJ1_C01='' Where WJ1_C01 Is Null"}, Enums.DatumOperDetail.enm2_DdWj))
        Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"ALTER TABLE wj1_002 Alter Column " & DataBase.Wj1FNameType("WJ1_C82", 40),
            "Update  wj1_002 Set WJ1_C82='' Where WJ1_C82 Is Null"}, Enums.DatumOperDetail.enm2_DdWj))
        Dim oView As DataView = Records()
        Assert.Equal("", oView(0)("WJ1_C01"))
        Assert.Equal("王五", oView(0)("WJ1_C82"))
        ' A field that is there already is refused, and nothing of that batch stays.
        Assert.NotEqual("", claDatumBusi.ChangeTable(StudLib, {"Update wj1_002 Set WJ1_C82='x'",
            "ALTER TABLE wj1_002 ADD " & DataBase.Wj1FNameType("WJ1_C01", 120)}, Enums.DatumOperDetail.enm2_DdWj))
        Assert.Equal("王五", Records()(0)("WJ1_C82"))
    End Sub

    <Fact>
    Public Sub AttachmentLandsInTheRecordsFolder()
        Dim cRqsj As String = AddRecord("赵六", "")("rqsj").ToString
        Dim cSource As String = zc_Root & "/成绩单.txt"
        IO.File.WriteAllText(cSource, "数学 90")
        ' As the attachment manager adds files (forLjwjManager → modLjwjManager.z_AddLjwj).
        Dim cErr As String = ""
        Assert.Equal(1, modLjwjManager.z_AddLjwj(StudLib, "002", cRqsj, New ArrayList, {cSource}, 0, cErr))
        Assert.True(IO.File.Exists(StudLib("xxklj") & "/Slwl_fj/Ljwj_002/" & cRqsj & "/成绩单.txt"))
        Assert.Empty(IO.Directory.GetFileSystemEntries(zc_Root, "*", IO.SearchOption.AllDirectories).Where(Function(c) c.Contains("\")))
        ' Its text is indexed for the search.
        Dim oIndex As DataTable = claDatumBusi.GetXxkTable("wj1_002c", StudLib, "Select * From wj1_002c")
        Assert.Equal("数学 90", oIndex.Rows.Cast(Of DataRow).Single()("wbnr_1c"))
    End Sub

    ''' <summary>What forDeleteFile hands to modDeleteFile.z_DeleteFile for 全部记录 with choice nFlag (1 = 移入废纸篓,
    ''' 0 = 删除记录), from a data manager showing table 002 of the student library.</summary>
    Private Function DeleteAll(ByVal nFlag As Integer) As String
        Using oMana As New forFileMana_
            oMana.Wj8RowV = StudLib
            oMana.wj5RowV = claDatumBusi.GetWj5RowV(StudLib, "002")
            oMana.wj1View = Records()
            oMana.zo_FjTextView = New cjFjTextView
            oMana.zo_WaitMess = modNoWaitMess.ShowMess("", oMana)
            Dim nNoDelNum As Integer = 0
            Dim cErr As String = modDeleteFile.z_DeleteFile(oMana, oMana.wj1View.ToTable().DefaultView, oMana.zo_WaitMess, nFlag, nNoDelNum)
            Assert.Equal(0, nNoDelNum)
            Assert.Equal(0, oMana.wj1View.Count)     ' gone from the data manager's list too
            Return cErr
        End Using
    End Function

    <Fact>
    Public Sub DeletedRecordsGoWithTheirAttachments()
        Dim cRqsj As String = AddRecord("甲", "")("rqsj").ToString
        AddRecord("乙", "")
        Dim cFolder As String = claDatumBusi.GetLjwjJ(StudLib, "002", cRqsj)
        IO.Directory.CreateDirectory(cFolder)
        IO.File.WriteAllText(cFolder & "/a.txt", "a")
        Assert.Equal("", DeleteAll(0))
        Assert.Equal(0, Records().Count)
        Assert.False(IO.Directory.Exists(cFolder))
    End Sub

    <Fact>
    Public Sub WasteBasketKeepsRecordsUnderItsCategory()
        AddRecord("丙", "")
        Assert.Equal("", DeleteAll(1))
        Dim oView As DataView = Records()
        Assert.Equal(1, oView.Count)
        Assert.Equal("zzzzzz", oView(0)("wjfl"))
    End Sub
End Class
