''' <summary>
''' A form for editing a list of reminder entries held in a DataTable, and for choosing how often
''' the reminders are queried automatically. Load reads the query mode from an ini file and loads
''' the table, or builds an empty one with the same columns, then binds it to the grid. Add and Edit
''' both go through z_Edit, which opens forFileManaRemin_2 and copies its values into a row. Delete
''' removes the current row through the binding manager. Add, Edit and Delete set zl_Changed, which
''' decides whether Confirm saves the table as XML and whether closing the form asks for
''' confirmation.
''' </summary>
Public Class forFileManaRemin_1 : Inherits dllLihe_cj2.for_Mod1

   Private zo_Table As DataTable = Nothing
   ''' <summary>
   ''' Becomes True after any successful add, edit or delete and is never reset here.
   ''' </summary>
   Public zl_Changed As Boolean = False

   ''' <summary>
   ''' Holds the query-mode index as loaded, and stays -1 until Load finishes. The
   ''' SelectedIndexChanged handler reads -1 as "still initialising", and Confirm compares against
   ''' this value to decide whether to rewrite the ini file.
   ''' </summary>
   Private zn_Int1 As Integer = -1

   Private Sub forFileManaRemin_1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      ' An OK DialogResult counts as a deliberate close, so pending edits are dropped without a
      ' prompt only in that case.
      If zl_Changed AndAlso Me.DialogResult <> Windows.Forms.DialogResult.OK Then
         Dim zrDlgResu As System.Windows.Forms.DialogResult
         zrDlgResu = MessageBox.Show("是否取消当前所有变更，并关闭窗口？", "提示", MessageBoxButtons.YesNo)
         If zrDlgResu <> Windows.Forms.DialogResult.Yes Then
            e.Cancel = True
            Exit Sub
         End If
      End If

   End Sub

   Private Sub forFileManaRemin_1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      Me.HelpProvider1.SetHelpKeyword(Me, "66")

      Dim zrStr1() As String = {"不自动查询", "每次启动软件时查询", "每小时查询一次"}
      Me.comQuery.Items.AddRange(zrStr1)
      ' This local shadows the field, so setting SelectedIndex fires SelectedIndexChanged while
      ' the field is still -1, and the main timer is left alone. The field is assigned only
      ' afterwards.
      Dim zn_Int1 As Integer = z_IsAutoRun()
      Me.comQuery.SelectedIndex = zn_Int1
      Me.zn_Int1 = zn_Int1

      zo_Table = z_GetTable()

      Me.z_GridLoad()
   End Sub

   Private Function z_IsAutoRun() As Integer
      Dim zrStr1() As String = z_GetFileManaRemin_1()
      If zrStr1 IsNot Nothing AndAlso zrStr1.Length > 0 Then
         ' Val reads the leading number of the first line, so "2" gives 2 and text that is not
         ' numeric gives 0. The result is used directly as the combo index.
         Return CInt(Val(zrStr1(0)))
      Else
         Return 0
      End If
   End Function

   Private Function z_GetFileManaRemin_1() As String()
      Dim zrStr1() As String = Nothing
      Dim strFilePath As String = dllLihe_cj.modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.ini"
      '从文件读取的
      If IO.File.Exists(strFilePath) = True Then
         ' Returns Nothing when the file is absent, and z_IsAutoRun then falls back to index 0.
         zrStr1 = dllCommon_cj.namArrays.FileToArr(strFilePath, True)
      End If
      Return zrStr1
   End Function

   Private Sub z_PutFileManaRemin_1(ByVal arr1() As String)
      Dim strFilePath As String = dllLihe_cj.modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.ini"
      dllCommon_cj.namArrays.ArrToFile(arr1, strFilePath, False)
   End Sub

   '--------------------------------------------
   Private Function z_GetTable() As DataTable
      ' Table number 1 is passed to the shared loader. A Nothing result yields an empty table with
      ' the schema built below.
      Dim zrTable1 As DataTable = modFileManaRemind.z_GetTbFromFile(1)

      If zrTable1 Is Nothing Then
         zrTable1 = z_CreaTable()
      End If

      Return zrTable1
   End Function

   '检查信息库编码与信息大目的编码是否一致; 
   Private Sub z_ChecXxkBmc(ByVal oTable1 As DataTable)
      ' Accepting changes first marks every row Unchanged, so Delete inside the loop only flags a
      ' row instead of removing it from the collection being enumerated. The final AcceptChanges
      ' then physically removes the flagged rows.
      oTable1.AcceptChanges()

      Dim zrDataRow As DataRow
      Dim zrDataRowView As DataRowView
      Dim zrDataRowView00 As DataRowView

      For Each zrDataRow In oTable1.Rows
         Dim zo_Bool1 As Boolean = True

         Dim zo_Int1 As Integer = zrDataRow.Item("xxkbh")
         Dim zo_Str1 As String = zrDataRow.Item("bmc")
         Dim zo_Str11 As String = zrDataRow.Item("QuerRq_zd")
         Dim zo_Str12 As String = zrDataRow.Item("EndRq_zd")

         '以信息库编码判断信息库的存在
         zrDataRowView00 = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, zo_Int1)
         ' A row is dropped when its library number no longer resolves. Otherwise its cached
         ' library name is refreshed.
         If zrDataRowView00 Is Nothing Then
            zrDataRow.Delete()
         Else
            If zrDataRow.Item("xxkmc") <> zrDataRowView00.Item("xxkmc") Then
               zrDataRow.Item("xxkmc") = zrDataRowView00.Item("xxkmc")
            End If
            '以数据表名称判断数据表的存在
            zrDataRowView = modXxkCMStripAcce.GetWj5RowV(zo_Int1, zo_Str1)

            ' A row is also dropped when the table named in bmc is no longer found under that
            ' library. Otherwise its Bxm display name is refreshed.
            If zrDataRowView Is Nothing Then
               zrDataRow.Delete()
            Else
               If zrDataRow.Item("Bxm") <> zrDataRowView.Item("Bxm") Then
                  zrDataRow.Item("Bxm") = zrDataRowView.Item("Bxm")
               End If
            End If
         End If
      Next
      oTable1.AcceptChanges()
   End Sub

   Private Function z_CreaTable() As DataTable
      Dim zo_Table As DataTable
      Dim zo_Column As DataColumn
      zo_Table = New DataTable

      ' Column lookups elsewhere use other casing, such as "xxkmc" and "bxm". They still resolve
      ' because DataTable column names are matched case-insensitively.
      zo_Column = New DataColumn("Xxkmc", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)
      zo_Column = New DataColumn("xxkbh", GetType(System.Int32))
      zo_Table.Columns.Add(zo_Column)
      zo_Column = New DataColumn("Bxm", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)
      zo_Column = New DataColumn("bmc", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)
      zo_Column = New DataColumn("QuerRq_mc", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)
      '查询日期字段 20081022
      zo_Column = New DataColumn("QuerRq_zd", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)
      zo_Column = New DataColumn("EndRq_zd", GetType(System.String))
      zo_Table.Columns.Add(zo_Column)

      Return zo_Table
   End Function

   Private Sub z_GridLoad()
      ' Clears any earlier binding so the method can be called again without stacking data
      ' sources.
      Me.DataGridView1.DataMember = Nothing
      Me.DataGridView1.DataSource = Nothing
      Me.DataGridView1.DataBindings.Clear()

      Dim zrBindManaBase As System.Windows.Forms.BindingManagerBase

      zrBindManaBase = Me.BindingContext.Item(zo_Table)
      AddHandler zrBindManaBase.PositionChanged, AddressOf BindingManagerBase_PositionChanged

      ' Only the three designer columns mapped below are shown, and the other four columns remain
      ' hidden data.
      Me.DataGridView1.AutoGenerateColumns = False

      ' The columns are mapped before binding: Mono fills the cells only when the grid is bound.
      Me.DataGridView1.Columns(0).DataPropertyName = "Xxkmc"
      Me.DataGridView1.Columns(1).DataPropertyName = "Bxm"
      Me.DataGridView1.Columns(2).DataPropertyName = "QuerRq_mc"
      Me.DataGridView1.DataSource = zo_Table

      If zo_Table.Rows.Count > 0 Then
         ' Selects the first row so Edit and Delete have a current record straight away.
         Me.BindingContext.Item(zo_Table).Position = 0
      End If
   End Sub

   Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub

   Private Function z_Edit(ByVal oTbRow As DataRow) As Boolean
      Dim arrRq1() As String

      Dim zrResul As DialogResult
      Dim zn_xxkbh As Integer
      Dim zo_Str1 As String
      Dim zo_Str11 As String
      ' A row with an empty or null bmc is treated as new, so the dialog opens with library -1 and
      ' blank strings.
      If oTbRow.Item("bmc") Is DBNull.Value OrElse oTbRow.Item("bmc") = "" Then
         zn_xxkbh = -1
         zo_Str1 = ""
         zo_Str11 = ""
      Else
         zn_xxkbh = oTbRow.Item("xxkbh")
         zo_Str1 = oTbRow.Item("bmc")
         zo_Str11 = oTbRow.Item("QuerRq_zd")
      End If

      Dim zrForm As forFileManaRemin_2
      zrForm = New forFileManaRemin_2(zn_xxkbh, zo_Str1, zo_Str11)
      zrResul = zrForm.ShowDialog()
      If zrResul = Windows.Forms.DialogResult.Cancel Then
         zrForm.Dispose()
         Return False
      End If

      ' Expected to hold three strings: the display text, the query date field and the end date
      ' field. Nothing means the dialog produced no usable dates, and the row is left untouched.
      arrRq1 = zrForm.z_GetValue_rq()
      If arrRq1 Is Nothing Then
         zrForm.Dispose()
         Return False
      End If

      oTbRow.Item("QuerRq_mc") = arrRq1(0)
      oTbRow.Item("QuerRq_zd") = arrRq1(1)
      oTbRow.Item("EndRq_zd") = arrRq1(2)

      ' The row takes its library and table identity from the dialog's combo, which may differ
      ' from what was passed in.
      oTbRow.Item("xxkmc") = zrForm.CjXxkXmCombo1.CjComboBox0.Text
      oTbRow.Item("xxkbh") = zrForm.CjXxkXmCombo1.XmFl_CMStrip.zn_xxkbh
      oTbRow.Item("bxm") = zrForm.CjXxkXmCombo1.CjComboBox1.Text
      oTbRow.Item("bmc") = zrForm.CjXxkXmCombo1.Bmc
      zrForm.Dispose()

      If zl_Changed = False Then
         zl_Changed = True
      End If
      Return True
   End Function

   Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
      Dim zrStr1 As String

      If zl_Changed Then
         ' Deleted rows are finalised here before the table is written to XML.
         zo_Table.AcceptChanges()
         zrStr1 = dllLihe_cj.modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.xml"
         dllLihe_cj2.modXmlFile.TableToXml(zo_Table, zrStr1)
      End If

      ' The ini file is rewritten only when the mode differs from the loaded value.
      If Me.comQuery.SelectedIndex <> zn_Int1 Then
         Dim arr1() As String = {Me.comQuery.SelectedIndex.ToString}
         Me.z_PutFileManaRemin_1(arr1)
      End If

      z_close(1)
   End Sub

   Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
      '检查是否有数据记录
      If Me.BindingContext.Item(zo_Table).Position < 0 Then
         MessageBox.Show("没有数据！", "提示", MessageBoxButtons.OK)
         Exit Sub
      End If

      '获取选择的记录:
      Dim zrDataRowView As DataRowView
      Dim zrDataRow As DataRow
      zrDataRowView = Me.BindingContext.Item(zo_Table).Current
      If zrDataRowView Is Nothing Then
         MessageBox.Show("没有选择数据记录！", "提示", MessageBoxButtons.OK)
         Exit Sub
      End If
      zrDataRow = zrDataRowView.Row

      Dim zo_Bool1 As Boolean
      zo_Bool1 = z_Edit(zrDataRow)
      If zo_Bool1 Then
         ' Keeps the row Unchanged, so the table never carries a pending edit state.
         zo_Table.AcceptChanges()
      End If
   End Sub

   Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
      Dim zo_Row As System.Data.DataRow
      ' NewRow only creates a detached row, so a cancelled dialog leaves the table unchanged.
      zo_Row = zo_Table.NewRow

      Dim zo_Bool1 As Boolean
      zo_Bool1 = z_Edit(zo_Row)
      If zo_Bool1 Then
         zo_Table.Rows.Add(zo_Row)
         zo_Table.AcceptChanges()
         ' After the add, the new row is the last one, and selecting it highlights it in the grid.
         Me.BindingContext.Item(zo_Table).Position = zo_Table.Rows.Count - 1
      End If
   End Sub

   Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
      '检查是否有数据记录
      If Me.BindingContext.Item(zo_Table).Position < 0 Then
         MessageBox.Show("没有数据！", "提示", MessageBoxButtons.OK)
         Exit Sub
      End If

      '获取选择的记录:
      Dim zrDataRowView As DataRowView
      Dim zrDataRow As DataRow
      zrDataRowView = Me.BindingContext.Item(zo_Table).Current
      If zrDataRowView Is Nothing Then
         MessageBox.Show("没有数据！", "提示", MessageBoxButtons.OK)
         Exit Sub
      End If
      zrDataRow = zrDataRowView.Row

      Dim zrStr1 As String
      Dim zrResul As DialogResult
      zrStr1 = "删除当前行数据？"
      zrResul = MessageBox.Show(zrStr1,
      "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
      If zrResul <> Windows.Forms.DialogResult.OK Then
         Exit Sub
      End If

      ' Removing through the binding manager deletes the underlying DataRow. Because the row was
      ' Unchanged, it stays flagged as Deleted until Confirm accepts the changes.
      Me.BindingContext.Item(zo_Table).RemoveAt(Me.BindingContext.Item(zo_Table).Position)
      If zl_Changed = False Then
         zl_Changed = True
      End If
   End Sub

   Private Sub comQuery_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comQuery.SelectedIndexChanged
      If zn_Int1 = -1 Then '是窗口初始化中触发
      Else
         ' Index 2 is the hourly option, and 60000 * 60 = 3,600,000 ms, which is one hour. Any
         ' other choice stops the timer if it is running. The change takes effect immediately,
         ' before Confirm is pressed.
         If Me.comQuery.SelectedIndex = 2 Then
            If MainMdiForm.Timer1.Interval <> 60000 * 60 Then
               MainMdiForm.Timer1.Interval = 60000 * 60
            End If
            MainMdiForm.Timer1.Start()
         Else
            If MainMdiForm.Timer1.Enabled Then
               MainMdiForm.Timer1.Stop()
            End If
         End If
      End If
   End Sub

End Class
