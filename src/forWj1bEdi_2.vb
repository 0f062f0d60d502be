' A dialog that edits the list-column settings rows of table wj1b for one bmc value: each row's
' name (sx_mc), width (sx_kd) and order (sx_sx). The constructor loads the rows into a DataView.
' Shown renumbers the rows and binds them to a grid and to detail controls. Edit and Save write
' changed columns back with UPDATE statements through claDatumBusi.ChangeTable. butManaSave
' instead copies widths and display order from the forFileMana_ grid. After any successful write,
' zl_Wj1bEdited is set True. Closing is refused while edit mode has butClose disabled.
Imports System.Data

Public Class forWj1bEdi_2
    '-------------------------
    '    当前数据表：wj1b
    '-------------------------
    Public zl_Wj1bEdited As Boolean = False
    '-------------------------
    Private zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' After Shown this holds a view over a copy of the loaded rows, sorted by sx_sx. All binding,
    ''' saving and rejecting then work on that copy's table.
    ''' </summary>
    Private zo_wj1bView As DataView
    Private zc_Bmc As String
    ''' <summary>
    ''' Supplies the Zdfw_m value for the load query and the grid whose column layout butManaSave
    ''' copies.
    ''' </summary>
    Private zo_forFileMana As forFileMana_
    Public Sub New(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, _
                   ByVal cBxm As String, ByVal oforFileMana As forFileMana_)
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zo_forFileMana = oforFileMana
        zo_Wj8RowV = oWj8RowV
        zc_Bmc = cBmc
        ' Single quotes in cBmc are doubled so the name stays inside the SQL literal; for example
        ' a'b becomes 'a''b'.
        Dim cConnect As String = "Select * From wj1b Where bmc='" & Replace(cBmc, "'", "''") & "'"
        Dim cZdfw As String = zo_forFileMana.wj5RowV("Zdfw_m").Trim
        zo_wj1bView = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV, cConnect, cZdfw)
        '
        Me.Text = cBxm & " --‘数据管理器’列表栏设置"
    End Sub

    Private Sub forWj1bEdi_2_Load(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub
    ''' <summary>
    ''' A view that is Nothing or empty closes the dialog before any binding. The combo is filled
    ''' with 1..Count first, and z_FreshGrid runs last so it binds to the renumbered view that
    ''' z_ReSetSxsx creates.
    ''' </summary>
    Private Sub forWj1bEdi_2_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If zo_wj1bView Is Nothing OrElse zo_wj1bView.Count = 0 Then
            MessageBox.Show("连接源数据表错误，将关闭本对话框！", "提示")
            Me.Close()
            Exit Sub
        End If
        Call dllLihe_cj.modGlobal.z_CtrlsBuju_Grid(DataGridView1)
        Call z_CombSxsxSet(0)
        Call z_ReSetSxsx(True)
        Call z_FreshGrid()
    End Sub
    Private Sub butClose_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Numbers rows 1..n in view order. On the first call it renumbers a ToTable copy and then
    ''' calls AcceptChanges, so these numbers become the Original values. The renumbering itself is
    ''' therefore never sent to the database.
    ''' </summary>
    Private Sub z_ReSetSxsx(ByVal IsFirst As Boolean)
        Dim i As Integer = 1
        If IsFirst = True Then
            Dim dt As DataTable = zo_wj1bView.ToTable
            For Each dr As DataRow In dt.Rows
                dr.Item("sx_sx") = i
                i = i + 1
            Next
            dt.AcceptChanges()
            zo_wj1bView = New DataView(dt, "", "sx_sx", DataViewRowState.CurrentRows)
            dt = Nothing
        Else
            For Each oWj1bRowV As DataRowView In zo_wj1bView
                ' Only differing values are assigned, so untouched rows stay Unchanged and
                ' z_UpdateDt skips them.
                If oWj1bRowV.Item("sx_sx") <> i Then
                    oWj1bRowV.Item("sx_sx") = i
                End If
                i = i + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' nFlag 1 appends last item + 1 and needs at least one item. nFlag 11 drops the last item. Any
    ''' other value refills the combo with 1..Count of the view.
    ''' </summary>
    Private Sub z_CombSxsxSet(ByVal nFlag As Integer)
        Select Case nFlag
            Case 1
                Dim nSx, nItemCount As Integer
                nItemCount = Me.Pan1combSxsx.Items.Count
                nSx = CInt(Me.Pan1combSxsx.Items.Item(nItemCount - 1))
                Me.Pan1combSxsx.Items.Add(nSx + 1)
            Case 11
                Dim nItemCount As Integer
                nItemCount = Me.Pan1combSxsx.Items.Count
                Me.Pan1combSxsx.Items.RemoveAt(nItemCount - 1)
            Case Else
                Me.Pan1combSxsx.Items.Clear()
                Dim i, nCount As Integer
                nCount = zo_wj1bView.Count
                For i = 1 To nCount
                    Me.Pan1combSxsx.Items.Add(i)
                Next
        End Select
    End Sub

    Private Sub z_FreshGrid()
        ' Bindings are cleared before they are added again, because z_FreshGrid also runs after
        ' butManaSave. Adding a second binding to the same control property would fail.
        Me.DataGridView1.DataMember = Nothing
        Me.DataGridView1.DataSource = Nothing
        Me.DataGridView1.DataBindings.Clear()
        For Each oControl As Control In Me.Panel1.Controls
            ' Only the PAN1 detail controls are reset; PAN1BUT buttons keep their text.
            If oControl.Name.Substring(0, 4).ToUpper = "PAN1" AndAlso _
                oControl.Name.Substring(0, 7).ToUpper <> "PAN1BUT" Then
                oControl.DataBindings.Clear()
                oControl.Text = ""
            End If
        Next
        '
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.Columns.Item("sx_mc").DataPropertyName = "sx_mc"
        Me.DataGridView1.Columns.Item("sx_kd").DataPropertyName = "sx_kd"
        Me.DataGridView1.Columns.Item("sx_sx").DataPropertyName = "sx_sx"
        Me.DataGridView1.DataSource = zo_wj1bView
        '
        Dim oBindMgr As BindingManagerBase = Me.BindingContext.Item(zo_wj1bView)
        ' When the grid moves to another row, the Previous/Next buttons are recomputed.
        AddHandler oBindMgr.PositionChanged, AddressOf BindingManagerBase_PositionChanged
        ' ------------------------------------------------
        Me.Pan1texSxmc.DataBindings.Add("text", zo_wj1bView, "sx_mc")
        Me.Pan1NumSxkd.DataBindings.Add("text", zo_wj1bView, "sx_kd")
        ' With DataSourceUpdateMode.Never, a choice in the order combo stays out of the row until
        ' butSave calls WriteValue.
        Me.Pan1combSxsx.DataBindings.Add("text", zo_wj1bView, "sx_sx", False, DataSourceUpdateMode.Never)
        Call z_EditMode(False)
    End Sub
    ''' <summary>
    ''' In edit mode the grid is disabled so the current row cannot change. Width and order become
    ''' editable. The name box is enabled only when GetEnuValue maps the row's sx_zd to CustomText;
    ''' otherwise it stays disabled from the last non-edit call.
    ''' </summary>
    Public Sub z_EditMode(ByVal OnOff As Boolean)
        Me.DataGridView1.Enabled = (Not OnOff)
        Me.Pan1NumSxkd.Enabled = OnOff
        Me.Pan1combSxsx.Enabled = OnOff
        If OnOff Then
            Dim oRowV As DataRowView = _
                    Me.BindingContext(zo_wj1bView).Current
            Dim cZdmc As String = oRowV.Item("sx_zd").ToString.Trim.ToUpper
            If dllLihe_cj.modSxAutoValue.GetEnuValue("", cZdmc) = dllLihe_cj.modSxAutoValue.enuAutoValueSx.CustomText Then
                Me.Pan1texSxmc.Enabled = OnOff
            End If
            Me.butPrevious.Enabled = (Not OnOff)
            Me.butNext.Enabled = (Not OnOff)
        Else
            Me.Pan1texSxmc.Enabled = OnOff
            Call z_PrevNextEnabled()
        End If
        Me.butEdit.Enabled = (Not OnOff)
        Me.butClose.Enabled = (Not OnOff)
        Me.butManaSave.Enabled = (Not OnOff)
        Me.butSave.Enabled = OnOff
        Me.butCancel.Enabled = OnOff
        '
        If OnOff Then
            If Me.Pan1texSxmc.Enabled Then
                Me.Pan1texSxmc.Focus()
            Else
                Me.Pan1NumSxkd.Focus()
            End If
        Else
            Me.DataGridView1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' For three rows, position 0 gives Previous off and Next on. Position 2 gives Previous on and
    ''' Next off. A single row disables both.
    ''' </summary>
    Private Sub z_PrevNextEnabled()
        If zo_wj1bView.Count > 1 Then
            If Me.BindingContext(zo_wj1bView).Position = 0 Then
                Me.butPrevious.Enabled = False
                Me.butNext.Enabled = True
            ElseIf Me.BindingContext(zo_wj1bView).Position = zo_wj1bView.Count - 1 Then
                Me.butPrevious.Enabled = True
                Me.butNext.Enabled = False
            Else
                Me.butPrevious.Enabled = True
                Me.butNext.Enabled = True
            End If
        Else
            Me.butPrevious.Enabled = False
            Me.butNext.Enabled = False
        End If
    End Sub
    '-----------------------------------------------------------------------------
    Private Function z_UpdateDt(ByVal oRow As DataRow) As Integer
        ' Returns 2 when the row is Unchanged or no compared column differs, otherwise the
        ' ChangeTable result; callers treat 0 or less as failure. The SET list holds only changed
        ' columns. For example, sx_kd changed from 80 to 120 gives " sx_kd=120,", and the trailing
        ' comma is cut before bmc and uniquekey are appended.
        Dim nResult As Integer = 2
        If oRow.RowState = DataRowState.Unchanged Then
            Return nResult
        End If
        '
        Dim cSetRec As String = ""
        If oRow.Item("sx_mc").Trim <> _
            oRow.Item("sx_mc", DataRowVersion.Original).Trim Then
            cSetRec = cSetRec + " sx_mc='" + Replace(oRow.Item("sx_mc").Trim, "'", "''") + "',"
        End If
        If oRow.Item("sx_sx") <> oRow.Item("sx_sx", DataRowVersion.Original) Then
            cSetRec = cSetRec + " sx_sx=" + oRow.Item("sx_sx").ToString + ","
        End If
        If oRow.Item("sx_kd") <> oRow.Item("sx_kd", DataRowVersion.Original) Then
            cSetRec = cSetRec + " sx_kd=" + oRow.Item("sx_kd").ToString + ","
        End If
        If cSetRec.Length > 0 Then
            cSetRec = cSetRec.Substring(0, cSetRec.Length - 1)
            Dim cUnique As String = oRow.Item("uniquekey").ToString.Trim
            Dim cBmc As String = oRow.Item("bmc").Trim
            Dim cConnect As String = "Update wj1b Set" & cSetRec & _
                                " Where bmc='" & Replace(cBmc, "'", "''") & "' AND uniquekey='" & cUnique + "'"
            nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cConnect)
        End If
        Return nResult
    End Function
    Private Sub butEdit_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles butEdit.Click
        Call z_EditMode(True)
    End Sub
    Private Sub butSave_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles butSave.Click
        Dim i As Integer
        ' Pushes the bound controls' values into the row before Current is compared with Original.
        ' The order combo is written only once the row is held: the view is sorted by sx_sx, and
        ' under Mono a row moved in it is no longer Current.
        Me.BindingContext(zo_wj1bView).EndCurrentEdit()
        Dim oWj1bRowV As DataRowView = _
                Me.BindingContext(zo_wj1bView).Current
        Dim orgRow As DataRow = oWj1bRowV.Row
        Me.Pan1combSxsx.DataBindings(0).WriteValue()
        '-----------
        Dim IsSxChagd As Boolean = False
        ' A moved row gets a half step toward its old place so it sorts beside the row already
        ' holding the new number. Moving 2 to 5 gives 5.5, after the old 5. Moving 5 to 2 gives
        ' 1.5, before the old 2. Renumbering then closes the gaps.
        If orgRow.Item("sx_sx") <> orgRow.Item("sx_sx", DataRowVersion.Original) Then
            IsSxChagd = True
            If orgRow.Item("sx_sx", DataRowVersion.Current) > orgRow.Item("sx_sx", DataRowVersion.Original) Then
                oWj1bRowV.BeginEdit()
                oWj1bRowV.Item("sx_sx") += 0.5
                oWj1bRowV.EndEdit()
            Else
                oWj1bRowV.BeginEdit()
                oWj1bRowV.Item("sx_sx") -= 0.5
                oWj1bRowV.EndEdit()
            End If
        End If
        ' A changed order can renumber many rows, so every row is checked and written. Writing
        ' stops at the first failure.
        If IsSxChagd Then
            Call z_ReSetSxsx(False)
            For Each oWj1bRowV2 As DataRowView In zo_wj1bView
                i = z_UpdateDt(oWj1bRowV2.Row)
                If i <= 0 Then Exit For
            Next
        Else
            i = z_UpdateDt(orgRow)
        End If
        '-------------
        If i > 0 Then
            zo_wj1bView.Table.AcceptChanges()
            ' The saved row stays selected: under Mono the position does not follow a row moved in the view.
            Me.BindingContext(zo_wj1bView).Position = zo_wj1bView.Find(orgRow("sx_sx"))
            zl_Wj1bEdited = True
            Call z_EditMode(False)
        Else
            ' On failure, Cancel rejects all pending changes in the table, including the
            ' renumbering, and leaves edit mode.
            butCancel_Click(New Object, New System.EventArgs)
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Private Sub butCancel_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles butCancel.Click
        ' RejectChanges reverts every row of the view's table to its Original values, not just the
        ' current row.
        Me.BindingContext(zo_wj1bView).CancelCurrentEdit()
        zo_wj1bView.Table.RejectChanges()
        ' If the combo has more items than there are rows, its last item is removed.
        If zo_wj1bView.Count < Me.Pan1combSxsx.Items.Count Then
            Call z_CombSxsxSet(11)
        End If
        '
        Call z_EditMode(False)
    End Sub
    Private Sub butPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrevious.Click
        Me.BindingContext(zo_wj1bView).Position -= 1
    End Sub
    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        Me.BindingContext(zo_wj1bView).Position += 1
    End Sub

    ''' <summary>
    ''' For each column of the forFileMana_ grid, width becomes sx_kd and DisplayIndex + 1 becomes
    ''' sx_sx; DisplayIndex 0 gives order 1. Rows are matched by bmc and sx_zd equal to the column
    ''' name, and each written value is mirrored into the local table. A grid with no columns leaves
    ''' nResult at 0 and shows the failure message.
    ''' </summary>
    Private Sub butManaSave_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles butManaSave.Click
        Dim nResult As Integer
        For Each oCol As DataGridViewColumn In zo_forFileMana.CjWj1Grid1.Columns
            Dim cName As String = oCol.Name
            Dim nWidth As Integer = oCol.Width
            Dim nSx As Integer = oCol.DisplayIndex + 1
            Dim cSet As String = "Update wj1b Set sx_kd=" + nWidth.ToString + _
                                ", sx_sx=" + nSx.ToString + _
                              " Where bmc='" & Replace(zc_Bmc, "'", "''") & "' AND sx_zd='" + Replace(cName, "'", "''") + "'"
            nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cSet)
            If nResult <= 0 Then
                Exit For
            Else
                Dim cFilter As String = "bmc='" & Replace(zc_Bmc, "'", "''") & "' AND sx_zd='" + Replace(cName, "'", "''") + "'"
                Dim oArRow() As DataRow = zo_wj1bView.Table.Select(cFilter)
                oArRow(0).Item("sx_kd") = nWidth
                oArRow(0).Item("sx_sx") = nSx
            End If
        Next
        If nResult > 0 Then
            zl_Wj1bEdited = True
            zo_wj1bView.Table.AcceptChanges()
            ' Rebinding resets the detail controls, and the direct handler call recomputes
            ' Previous/Next for the current position.
            Call z_FreshGrid()
            Call BindingManagerBase_PositionChanged(New Object, New System.EventArgs)
            '
            Dim oResult As DialogResult = MessageBox.Show("更新操作完毕。" + vbCrLf + "是否退出本对话框？", "提示", _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If oResult = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        Else
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub BindingManagerBase_PositionChanged(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs)
        ' butEdit is enabled only outside edit mode, so navigation buttons are left alone while
        ' editing.
        If Me.butEdit.Enabled Then
            Call z_PrevNextEnabled()
        End If
    End Sub
    Private Sub forWj1bEdi_2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While editing, butClose is disabled, and any close, including the window's own close
        ' box, is cancelled until Save or Cancel.
        If Me.butClose.Enabled = False Then
            e.Cancel = True
        End If
    End Sub

End Class
