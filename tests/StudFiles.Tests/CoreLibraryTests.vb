Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The maker's core library as the program uses it: the record table made from a wj1b field list, unique keys, a library's
' store (DatumBusin) and the registration check (claZchm).
Public Class CoreLibraryTests
    Inherits DataSetBase

    Private Function AddRecord(ByVal cName As String) As DataRow
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C82") = cName
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Return oRow
    End Function

    <Fact>
    Public Sub NewTableGetsTheColumnsOfItsFieldList()
        ' The template table 002 gets a number field with 2 decimals, a date and a long text (as the field editor stores them
        ' in wj1b); 项目设置 → 新建 from it (forXmEdit: z_GetNewBmc, z_AddNewRow, z_InsertDt) creates wj1_<new> from that list.
        For Each aField As Object() In {New Object() {"成绩", "WJ1_I03", 2}, New Object() {"入学日期", "WJ1_T01", 0}, New Object() {"简历", "WJ1_C05", 0}}
            Assert.Equal(1, claDatumBusi.ChangeTable(StudLib, "Insert Into wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_cd) Values ('002', '" &
                aField(0) & "', '" & aField(1) & "', '" & modUniqueId.UniqueStr & "', " & aField(2) & ")"))
        Next
        Dim cBmc As String = modXmEdit.z_GetNewBmc(StudLib)
        Dim oWj5View As DataView = claDatumBusi.GetWj5View(StudLib, "'998','999'", 0)
        Dim oNewRow As DataRow = modXmEdit.z_AddNewRow(oWj5View, cBmc, 0, 0)
        Assert.Equal(1, modXmEdit.z_InsertDt(StudLib, oNewRow, CInt(StudLib("xxkbh")), "002"))

        ' Read back from the library's file: the base columns, the template's fields with their types.
        Dim oCols As DataColumnCollection = claDatumBusi.GetXxkTable("wj1_" & cBmc, StudLib, "Select * From wj1_" & cBmc & " Where 1=2").Columns
        For Each cName As String In {"rqsj", "bmc", "wjfl", "wjzy", "filenames", "wj1mtime", "WJ1_C81", "WJ1_C82"}
            Assert.True(oCols.Contains(cName), cName)
        Next
        Assert.Equal(GetType(Decimal), oCols("WJ1_I03").DataType)
        Assert.Equal(GetType(Date), oCols("WJ1_T01").DataType)
        Assert.Equal(GetType(String), oCols("WJ1_C05").DataType)
        ' A record with those values goes in and comes back as given.
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_" & cBmc, StudLib, "Select * From wj1_" & cBmc & " Where 1=2"), "")
        oRow("bmc") = cBmc : oRow("WJ1_I03") = 87.5D : oRow("WJ1_T01") = #9/1/2025# : oRow("WJ1_C05") = New String("甲"c, 5000)
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        Dim oBack As DataRowView = claDatumBusi.GetWj1View(StudLib, "wj1_" & cBmc, "*", "", "", 1, 0)(0)
        Assert.Equal(87.5D, oBack("WJ1_I03"))
        Assert.Equal(#9/1/2025#, oBack("WJ1_T01"))
        Assert.Equal(5000, oBack("WJ1_C05").ToString.Length)
    End Sub

    <Fact>
    Public Sub KeysMadeInABurstAndInABatchAreAllDistinct()
        ' Records made one after another (Wj1NewRow → UniqueStr), then a batch keyed from one time number as the imports key
        ' them (forFilesIn, mod_NewFile_st: UniqueStr2(nTime + n)), then more single records: rqsj is the key, so a key
        ' handed out twice would be refused by the store.
        Dim aKeys As New List(Of String)
        For i As Integer = 1 To 20
            aKeys.Add(AddRecord("单" & i)("rqsj").ToString)
        Next
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2")
        Dim nTime As Long = dllCommon_cj.namEnvironment.UniqueLong
        For n As Integer = 0 To 19
            Dim oRow As DataRow = DataBase.Wj1NewRow(oTable, "")
            oRow("bmc") = "002" : oRow("WJ1_C82") = "批" & n : oRow("rqsj") = modUniqueId.UniqueStr2(nTime + n)
            Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
            aKeys.Add(oRow("rqsj").ToString)
        Next
        For i As Integer = 1 To 20
            aKeys.Add(AddRecord("后" & i)("rqsj").ToString)
        Next
        Assert.Equal(60, claDatumBusi.GetWj1View(StudLib, "wj1_002", "rqsj", "", "", 1, 0).Count)
        ' The key also names the record's attachment folder and fills uniquekey columns of 18 characters.
        Assert.All(aKeys, Sub(c) Assert.Matches("^[0-9]{1,18}$", c))
    End Sub

    <Fact>
    Public Sub StoreReturnsAPageInTheTablesOrder()
        ' The data manager's page: GetWj1View → DatumBusin.GetWj1DataSet with the table's sort spec (wj5.bpxzd) and the
        ' page's first record and size (forFileMana_.NewGridView), on the library's Slwl_wj.sdf.
        For Each cName As String In {"c", "a", "f", "e", "b", "d"}
            AddRecord(cName)
        Next
        Dim oPage As DataView = claDatumBusi.GetWj1View(StudLib, "wj1_002", "rqsj, WJ1_C82", "WJ1_C82<>'d'", "WJ1_C82_DES", 2, 2)
        Assert.Equal({"e", "c"}, oPage.Cast(Of DataRowView).Select(Function(v) v("WJ1_C82").ToString).ToArray)
        Assert.Equal(5, CInt(claDatumBusi.GetXmTbScalar(StudLib, "Select Count(*) From wj1_002 Where WJ1_C82<>'d'")))
    End Sub

    <Fact>
    Public Sub UnregisteredCopyStaysUnregistered()
        ' 帮助 → 注册 (forRegister): the identification code shown is this machine's, the same each time it is read.
        Using oForm As New forRegister
            oForm.Show()
            Dim cSbm As String = oForm.texSbm.Text
            Assert.NotEqual("", cSbm.Trim)
            Assert.Equal(cSbm, claZchm.GetZCHM1())
            Assert.Equal("", modShoftRegi.z_ChecSbm(cSbm))
            Assert.True(oForm.butZc.Enabled)
        End Using
        ' A made-up registration number is refused, as forRegister.z_Zc hands it on, and nothing is registered.
        Assert.NotEqual("", New claZchm().z_SaveRegFile("1234-5678-9ABC-DEF0", False, 4))
        Assert.False(claZchm.IsRegist())
        Assert.NotEqual("", New claZchm().z_SaveRegFile(claZchm.GetZCHM1(), False, 4))
        Assert.False(claZchm.IsRegist())
    End Sub
End Class
