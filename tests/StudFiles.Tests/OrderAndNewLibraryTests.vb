Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' 信息库设置 and the column layout keep an order moved by more than one place; a library made in the same
' run keeps its name and 删除 takes its folder.
Public Class OrderAndNewLibraryTests
    Inherits DataSetBase

    <Fact>
    Public Sub OrderMovedByMoreThanOnePlaceIsStored()
        ' Three more libraries (on the same folder); 库4 is moved from 4 to 1: picked, the combo left (validated), 保存.
        For nXxkbh As Integer = 2 To 4
            claDatumBusi.ChangeJlTable("Insert Into wj8 (xxkbh, xxkmc, xxklj, xxksx, UniqueKey, DaType_n) Select " & nXxkbh & ", '库" & nXxkbh &
                                       "', xxklj, " & nXxkbh & ", '00000000000000000" & nXxkbh & "', DaType_n From wj8 Where xxkbh=1")
        Next
        modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
        Using oEdit As New forXxkEdit(4)
            oEdit.Show()
            Application.DoEvents()
            oEdit.butEdit.PerformClick()
            oEdit.Pan1CombXxksx.SelectedIndex = 0
            oEdit.ValidateChildren()
            oEdit.butSave.PerformClick()
            Assert.Equal("库4", oEdit.DataGridView1.CurrentRow.Cells(0).Value.ToString.Trim)
        End Using
        Dim oWj8 As DataTable = claDatumBusi.GetJlTable("t", "Select xxkmc From wj8 Order By xxksx")
        Assert.Equal({"库4", "学生档案库", "库2", "库3"}, oWj8.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString.Trim))
        ' Two more columns of 学生档案; 备注 is moved from 3 to 1 in 布局 → 抬头名称、宽度、顺序.
        claDatumBusi.ChangeTable(StudLib, "Insert Into Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_sx) Values ('002', '备注', 'WJ1_C01', '000000000000000101', 3), ('002', '成绩', 'WJ1_C02', '000000000000000102', 4)")
        Using oMana As New forFileManager With {.wj5RowV = claDatumBusi.GetWj5RowV(StudLib, "002")}, oLayout As New forWj1bEdi_2(StudLib, "002", "学生档案", oMana)
            oLayout.Show()
            Application.DoEvents()
            oLayout.DataGridView1.CurrentCell = oLayout.DataGridView1.Rows(2).Cells("sx_mc")
            oLayout.butEdit.PerformClick()
            oLayout.Pan1combSxsx.SelectedIndex = 0
            oLayout.ValidateChildren()
            oLayout.butSave.PerformClick()
            Assert.Equal("备注", oLayout.DataGridView1.CurrentRow.Cells("sx_mc").Value.ToString.Trim)
        End Using
        Dim oWj1b As DataTable = claDatumBusi.GetXxkTable("t", StudLib, "Select sx_mc From wj1b Where bmc='002' Order By sx_sx")
        Assert.Equal({"备注", "学号", "姓名", "成绩"}, oWj1b.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString.Trim))
    End Sub

    <Fact>
    Public Sub LibraryMadeInThisRunKeepsItsNameAndIsDeletedWithItsFolder()
        ' After the start's links, 新建 → 学生档案库 named Lib2, 关闭; opened again, 删除 with the choice that deletes the library too.
        LinkLibraries()
        Using oEdit As New forXxkEdit(1)
            oEdit.Show()
            Application.DoEvents()
            Dim oStrip As ContextMenuStrip = oEdit.GetType.GetField("_zo_ModXxkStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oEdit)
            Dim cModPath As String = modCMStripCrea.ModXxkPath(oStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(o) o.Text = "学生档案库"))
            Answering(Sub() oEdit.GetType.GetMethod("z_NewXxk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oEdit, {cModPath}),
                      Sub(o)
                          DirectCast(o, forWj6Edit).texXxkmc.Text = "Lib2"
                          DirectCast(o, forWj6Edit).butConfirm.PerformClick()
                      End Sub)
            oEdit.butClose.PerformClick()
        End Using
        ' The list the wizard, the data manager and the other dialogs name the libraries from.
        Assert.Equal({"学生档案库", "Lib2"}, modGloba2.shaWJ8_v.Cast(Of DataRowView).Select(Function(r) r("xxkmc").ToString.Trim))
        Dim cPath As String = modGloba2.shaWJ8_v(1)("xxklj").ToString
        Assert.True(IO.Directory.Exists(cPath))
        Using oEdit As New forXxkEdit(2)
            oEdit.Show()
            Application.DoEvents()
            Dim aSeen = Answering(Sub() oEdit.butDelete.PerformClick(),
                                  Sub(o)
                                      If TypeOf o Is forCommRadio Then o.Controls.OfType(Of RadioButton).Last.Checked = True : o.AcceptButton.PerformClick() Else o.DialogResult = DialogResult.OK
                                  End Sub)
            Assert.Equal(2, aSeen.Count)
        End Using
        Assert.Equal(1, claDatumBusi.GetJlView("wj8", "").Count)
        Assert.False(IO.Directory.Exists(cPath))
    End Sub
End Class
