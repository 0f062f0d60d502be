Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The library templates carry what their callers read — 学费管理库 the 交费项目 table 403 with its items 903
' (the key box of 缴费记录, the Excel表 import), 基本型信息库 the 试卷生成记录表 997 (清除记录). A payment's
' student is picked from 学生档案库. 修改数据 of a 交费项目 shows its 数据表, and its items grids are a display.
Public Class LibraryTemplateTests
    Inherits DataSetBase

    Public Sub New()
        AnswerDialogs()
    End Sub

    ' A message box is answered Yes where it asks.
    Protected Overrides Function MessageAnswer(ByVal oBox As Form) As DialogResult
        Return If(oBox.Controls.Cast(Of Control).Any(Function(c) c.Text = "Yes"), DialogResult.Yes, DialogResult.OK)
    End Function

    ''' <summary>信息库设置 → 新建 → 学费管理库 (its name confirmed), the links made again; its wj8 row.</summary>
    Private Function NewFeeLibrary() As DataRowView
        zo_Answers(GetType(forWj6Edit)) = Sub(o) DirectCast(o, forWj6Edit).butConfirm.PerformClick()
        Using oEdit As New forXxkEdit(1)
            oEdit.Show()
            Application.DoEvents()
            Dim oStrip As ContextMenuStrip = oEdit.GetType.GetField("_zo_ModXxkStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oEdit)
            Dim cPath As String = modCMStripCrea.ModXxkPath(oStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(o) o.Text = "学费管理库"))
            oEdit.GetType.GetMethod("z_NewXxk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oEdit, {cPath})
        End Using
        modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
        LinkLibraries()
        Return modGloba2.shaWJ8_v.Cast(Of DataRowView).Single(Function(r) CInt(r("xxkbh")) = 2)
    End Function

    ''' <summary>A record of table cBmc stored as the program stores one (Wj1AddJl); its key.</summary>
    Private Function AddRow(ByVal oLib As DataRowView, ByVal cBmc As String, ByVal ParamArray aFields() As Object) As String
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_" & cBmc, oLib, "Select * From wj1_" & cBmc & " Where 1=2"), "")
        oRow("bmc") = cBmc
        For i As Integer = 0 To aFields.Length - 1 Step 2
            oRow(aFields(i)) = aFields(i + 1)
        Next
        Assert.Equal(1, claDatumBusi.Wj1AddJl(oLib, oRow))
        Return oRow("rqsj").ToString
    End Function

    <Fact>
    Public Sub ExcelSheetOfItemsGoesUnderItsFeeProject()
        Dim oFee As DataRowView = NewFeeLibrary()
        Dim cRqsj As String = AddRow(oFee, "403", "WJ1_C83", "2026秋", "WJ1_C84", "缴费记录")
        ' 输入文件 → Excel表 on table 403: the items across row 1, the project's key (记录标识) last.
        Dim cFile As String = zc_Root & "/交费.xls"
        WriteSheet(cFile, {"学费", "书费", "记录标识"}, {5000, 300, cRqsj})
        claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "403" : claPubuni2.Curwjfl = ""
        Using oForm As New forFilesIn
            oForm.Show()
            Application.DoEvents()
            oForm.TabControl1.SelectedIndex = 1
            oForm.numRowStart.Value = 1
            Assert.Equal(1, oForm.GetType.GetMethod("z_InputExce_903", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oForm, {cFile}))
        End Using
        Dim oItems As DataTable = claDatumBus_st.z_GetWj1_903(oFee, "403", cRqsj)
        Assert.Equal({"学费 5000", "书费 300"}, oItems.Rows.Cast(Of DataRow).Select(Function(o) o("WJ1_C01").ToString & " " & CInt(o("WJ1_I02"))).ToArray)
    End Sub

    <Fact>
    Public Sub PaymentPicksItsStudentAndFeeProjectAndStoresTheTotal()
        Dim oFee As DataRowView = NewFeeLibrary()
        AddRow(StudLib, "002", "WJ1_C81", "S001", "WJ1_C82", "Ann")
        AddRow(StudLib, "002", "WJ1_C81", "S002", "WJ1_C82", "Ben")
        Dim cRqsj As String = AddRow(oFee, "403", "WJ1_C83", "2026秋", "WJ1_C84", "缴费记录", "WJ1_T03", Now)
        AddRow(oFee, "903", "bmc_p", "403", "rqsj_p", cRqsj, "WJ1_C01", "学费", "WJ1_I02", 5000)
        AddRow(oFee, "903", "bmc_p", "403", "rqsj_p", cRqsj, "WJ1_C01", "书费", "WJ1_I02", 300)
        ' 新增数据 on 缴费记录: a key box's 选择, the row of cPick picked in its list (确定).
        Dim cPick As String = ""
        zo_Answers(GetType(forKeyFdGrid)) = Sub(o)
                                                Dim oGrid As forKeyFdGrid = DirectCast(o, forKeyFdGrid)
                                                Dim oRow = oGrid.CjWj1Grid1.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) cPick.Equals(c.Value)))
                                                If oRow Is Nothing Then Return
                                                oGrid.CjWj1Grid1.CurrentCell = oRow.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                                oGrid.butConfirm.PerformClick()
                                            End Sub
        Using oForm As New forFileNew(oFee, "002", "")
            oForm.Show()
            ' 学生标识 lists the students of 学生档案库.
            Dim oStudent As cj2TexBut = oForm.CjPanel1.Controls("_CtrlNewFile81-82")
            cPick = "S002" : oStudent.CjButton1.PerformClick()
            Assert.Equal({"S002", "Ben"}, {oStudent.CjTextBox1.Text, oStudent.CjTextBox2.Text})
            Dim oBox As cj2TexBut = oForm.CjPanel1.Controls("_CtrlNewFile83-84")
            Assert.Equal("交费项目", oBox.CjLabel0.Text)
            cPick = "2026秋" : oBox.CjButton1.PerformClick()
            Assert.Equal("2026秋", oBox.CjTextBox1.Text)
            Dim aItems = oForm.CjPanel1.Controls.OfType(Of cjCombNumeric).Where(Function(c) c.Name.StartsWith("WJ1_ITmp_")).OrderBy(Function(c) c.Name)
            Assert.Equal({"学费 5000", "书费 300"}, aItems.Select(Function(c) c.CjLabel1.Text.Trim & " " & CInt(c.CjNumeric1.Value)).ToArray)
            For Each oKey As cj2TexBut In {oStudent, oBox}
                Assert.InRange(oKey.CjPanel1.Left + oKey.CjButton1.Right, 0, oKey.Width)     ' its 选择 in sight
                Assert.Equal(255, CInt(oKey.CjTextBox1.ForeColor.A))     ' its text drawn (Mono draws a transparent colour as nothing)
            Next
            ' 合计, 保存关闭: the payment keeps student, project and total, its items go under it.
            oForm.CjPanel1.Controls("WJ1_I81").Controls.OfType(Of Button).Single(Function(b) b.Text = "合计").PerformClick()
            oForm.butConfirm.PerformClick()
            Dim oPaid As DataRow = claDatumBusi.GetXxkTable("wj1_002", oFee, "Select * From wj1_002").Rows.Cast(Of DataRow).Single()
            Assert.Equal({"S002", "Ben", "2026秋", "5300"}, {oPaid("WJ1_C81"), oPaid("WJ1_C82"), oPaid("WJ1_C83"), CInt(oPaid("WJ1_I81")).ToString})
            Assert.Equal(2, claDatumBus_st.z_GetWj1_903(oFee, "002", oForm.wj1Row("rqsj").ToString).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FeeProjectShowsItsTableAndListsItsItemsWithoutANewRow()
        Dim oFee As DataRowView = NewFeeLibrary()
        Dim cRqsj As String = AddRow(oFee, "403", "WJ1_C83", "2026秋", "WJ1_C84", "缴费记录", "WJ1_T03", Now)
        AddRow(oFee, "903", "bmc_p", "403", "rqsj_p", cRqsj, "WJ1_C01", "学费", "WJ1_I02", 5000)
        AddRow(oFee, "903", "bmc_p", "403", "rqsj_p", cRqsj, "WJ1_C01", "书费", "WJ1_I02", 300)
        ' The data manager on 交费项目 with the project current, and its 修改数据.
        claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "403" : claPubuni2.Curwjfl = ""
        Using oMana As New forFileManager, oForm As New forFileProperty(oMana)
            oMana.Show()
            Application.DoEvents()
            oForm.Show()
            Application.DoEvents()
            ' 数据表's list shows the stored table (the form hides its text box).
            Assert.Equal("缴费记录", CType(oForm.CjPanel1.Controls("WJ1_C84"), cjCombTex_zf).CjComboBox1.Text)
            ' The items grids, of the preview and of the form, list the two items and offer no new row.
            For Each oOwner As Control In {oMana, oForm}
                Dim oGrid As cjGridView = Descendants(oOwner).OfType(Of cjGridView).Single(Function(o) o.Columns.Contains("WJ1_I02"))
                Assert.Equal({"学费", "书费"}, oGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("WJ1_C01").Value.ToString).ToArray)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FeeProjectReachedByNextKeepsItsItemsWhenSaved()
        Dim oFee As DataRowView = NewFeeLibrary()
        Dim cPaid As String = AddRow(oFee, "002", "WJ1_C81", "S001", "WJ1_C82", "Ann", "WJ1_C83", "2026秋")
        AddRow(oFee, "903", "bmc_p", "002", "rqsj_p", cPaid, "WJ1_C01", "学费", "WJ1_I02", 5000)
        Dim aProjects As String() = {"2026春", "2026秋"}.Select(Function(c) AddRow(oFee, "403", "WJ1_C83", c, "WJ1_C84", "缴费记录", "WJ1_T03", Now)).ToArray
        For Each cRqsj As String In aProjects
            AddRow(oFee, "903", "bmc_p", "403", "rqsj_p", cRqsj, "WJ1_C01", "书费", "WJ1_I02", 300)
        Next
        ' 修改数据 of the payment (its items loaded) open beside the manager, the manager turned to 交费项目, 下一个, 保存.
        claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
        Using oMana As New forFileManager, oForm As New forFileProperty(oMana)
            oMana.Show()
            Application.DoEvents()
            oForm.Show()
            Application.DoEvents()
            oMana.CjXxk_FlCombo1.DelegDeliver(2, "403", "", 0)
            CType(oForm.Controls.Find("butNext", True)(0), Button).PerformClick()
            Assert.Equal("403", oForm.wj1Row("bmc").ToString.Trim)
            oForm.butConfirm.PerformClick()
        End Using
        Assert.Equal({1, 1}, aProjects.Select(Function(c) claDatumBus_st.z_GetWj1_903(oFee, "403", c).Rows.Count).ToArray)
    End Sub

    Private Shared Function Descendants(ByVal oCtrl As Control) As IEnumerable(Of Control)
        Return oCtrl.Controls.Cast(Of Control).SelectMany(Function(o) {o}.Concat(Descendants(o)))
    End Function

    <Fact>
    Public Sub LibraryFromTheBaseTemplateCountsAndClearsItsTestLog()
        ' 信息库设置 → 添加 of a copy of the shipped 基本型信息库, with one 试卷生成记录 (as modChiXmOper2 writes one).
        Dim cPath As String = zc_DataSet & "/基本库"
        FileIO.FileSystem.CopyDirectory(modGlobal.shaDefaultPath & "/model_sdf/基本型信息库", cPath)
        modGloba2.shaWJ8_v.Table.Rows.Add(modXxkEdit.NewWj8Row(2, "基本库", cPath))
        LinkLibraries()
        Dim oBase As DataRowView = modGloba2.shaWJ8_v.Cast(Of DataRowView).Single(Function(r) CInt(r("xxkbh")) = 2)
        AddRow(oBase, "997", "bmc_p", "002", "rqsj_p", "1", "WJ1_C01", "组卷", "WJ1_C02", "", "WJ1_T01", Now)
        Using oMana As New forFileMana_ With {.Wj8RowV = oBase}, oClear As New forOperLogClear(oMana)
            oClear.Show()
            Application.DoEvents()
            Assert.Contains("共有 1 条记录", oClear.CjEditBox1.Text)
            oClear.butConfirm.PerformClick()
        End Using
        Assert.Contains("操作完毕", zc_Messages)
        Assert.Equal(0, claDatumBusi.GetXxkTable("wj1_997", oBase, "Select * From wj1_997").Rows.Count)
    End Sub
End Class
