''' <summary>
''' Edits the child project rows of one detail-library record in a dialog. The constructor loads the
''' record's row and a view of its rows, then finds the row to start on; the Shown handler binds
''' that view to the grid and two text boxes through the form's BindingContext. Navigation, add,
''' edit, save, cancel, delete and move all act on the binding manager's current row, and each
''' change goes to the data source before the local table accepts it. One edit-mode switch decides
''' which buttons and fields are usable, and position changes refresh the navigation and permission
''' buttons. Closing is refused while editing, and the menu strip is refreshed on close when rows
''' changed.
''' </summary>
Public Class forXmChiEdit

    ''' <summary>
    ''' Becomes True once a forWj1bEdit dialog opened from this form reports a change, and then
    ''' stays True.
    ''' </summary>
    Public zl_Wj1bEdited As Boolean = False
    ''' <summary>
    ''' Set after a successful delete, save or move; on closing it triggers FreshXmFlCMStrip for
    ''' this record.
    ''' </summary>
    Public zl_Wj5Edited As Boolean = False

    ''' <summary>
    ''' The detail-library row picked by the constructor's nXxkbh; every data call receives it as
    ''' the target record.
    ''' </summary>
    Protected zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' All navigation and edits go through Me.BindingContext(zo_wj5View), so the grid, the text
    ''' boxes and the buttons share one current position.
    ''' </summary>
    Protected zo_wj5View As DataView
    ''' <summary>
    ''' Start position found in the constructor; stays 0 when no row matches cBmc.
    ''' </summary>
    Protected zn_RowIndex As Object = 0
    ''' <summary>
    ''' Passed with zc_ModBmc to z_InsertDt when a new row is saved; nothing in this class changes
    ''' either value.
    ''' </summary>
    Protected zn_ModXxkbh As Integer = -1
    Protected zc_ModBmc As String = ""
    ''' <summary>
    ''' Only when this equals 1 does z_EditMode switch the add, delete and move buttons.
    ''' </summary>
    Protected zn_XxkQx As Integer '权限，适用于子项目
    Protected zn_XmQx As Integer
    Protected zn_ChiXm As Integer
    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal nXxkQx As Integer, ByVal cWj6Xm As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zn_ChiXm = 1
        zo_Wj8RowV = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, nXxkbh) '得到细项库表的一行
        zo_wj5View = claDatumBusi.GetWj5View(zo_Wj8RowV, "'998','999'", zn_ChiXm) '得到要显示的数据源视图
        ' Linear search by trimmed bmc: with rows 001, 005, 007 and cBmc "005", zn_RowIndex
        ' becomes 1.
        If zo_wj5View IsNot Nothing AndAlso zo_wj5View.Count > 0 Then
            Dim nn As Integer = 0
            For Each oRowView As DataRowView In zo_wj5View
                If oRowView("bmc").Trim = cBmc Then zn_RowIndex = nn : Exit For
                nn = nn + 1
            Next
        End If
        zn_XxkQx = nXxkQx
        Z_XxkFl_mc(cWj6Xm) '得到库目录的全称
    End Sub

    Protected Sub forXmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The keyword "19" matches the topic id used by the help button handler.
        HelpProvider1.SetHelpKeyword(Me, "19")
        If "10100000".Substring(0, 1) = "1" Then
            butMove.Visible = False
        Else
            Pan1texXmId.ReadOnly = False
        End If
    End Sub

    Protected Sub forXmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' A Nothing view means the rows could not be read, so the form closes before any binding
        ' touches it.
        If zo_wj5View Is Nothing Then
            MessageBox.Show("连接源数据表错误，可能是网络不通，将关闭本对话框！", "提示")
            Me.Close()
            Exit Sub
        End If
        dllLihe_cj.modGlobal.z_CtrlsBuju_Grid(DataGridView1)
        Z_FreshGrid(zn_RowIndex)
    End Sub

    Protected Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebinds from scratch: the grid and each control whose name starts with PAN1 but not PAN1BUT
    ''' lose their old bindings and text, so adding the same bindings again does not collide.
    ''' </summary>
    Protected Sub z_FreshGrid(ByVal RowIndex As Integer)
        DataGridView1.DataMember = Nothing
        DataGridView1.DataSource = Nothing
        DataGridView1.DataBindings.Clear()
        Dim bmg As BindingManagerBase
        For Each ctrl1 As Control In Panel1.Controls
            If ctrl1.Name.Substring(0, 4).ToUpper = "PAN1" AndAlso ctrl1.Name.Substring(0, 7).ToUpper <> "PAN1BUT" Then
                ctrl1.DataBindings.Clear() : ctrl1.Text = ""
            End If
        Next
        bmg = Me.BindingContext(zo_wj5View)
        ' Each row change reruns the permission and navigation button checks.
        AddHandler bmg.PositionChanged, AddressOf BindingManagerBase_PositionChanged
        DataGridView1.AutoGenerateColumns = False
        ' With AutoGenerateColumns off, only the first grid column is bound, to bxm.
        DataGridView1.Columns(0).DataPropertyName = "bxm"
        DataGridView1.DataSource = zo_wj5View
        Pan1texXmId.DataBindings.Add("text", zo_wj5View, "bmc")
        Pan1texXmmc.DataBindings.Add("text", zo_wj5View, "bxm")
        ' The position is set only when RowIndex lies inside the view.
        If zo_wj5View.Count > RowIndex Then
            Me.BindingContext(zo_wj5View).Position = RowIndex
        End If
        z_EditMode(False)
    End Sub

    ''' <summary>
    ''' True disables the grid, close and navigation buttons and enables the PAN1 fields, save and
    ''' cancel. False reverses this, taking navigation and edit states from Z_PrevNextEnabled and
    ''' Z_XmQxEnabled.
    ''' </summary>
    Public Sub z_EditMode(ByVal OnOff As Boolean)
        DataGridView1.Enabled = Not OnOff
        butClose.Enabled = Not OnOff
        If OnOff = True Then
            butPrevious.Enabled = Not OnOff
            butNext.Enabled = Not OnOff
            butWjsx.Enabled = Not OnOff
            butEdit.Enabled = Not OnOff
        Else
            Z_PrevNextEnabled()
            Z_XmQxEnabled()
        End If
        ' For any other zn_XxkQx value these three buttons keep whatever state they had.
        If zn_XxkQx = 1 Then
            butAdd.Enabled = Not OnOff
            butDelete.Enabled = Not OnOff
            butMove.Enabled = Not OnOff
        End If
        ' An empty view leaves position -1, so every button that needs a current row is turned
        ' off.
        If OnOff = False AndAlso Me.BindingContext(zo_wj5View).Position < 0 Then
            butDelete.Enabled = False
            butMove.Enabled = False
            butPrevious.Enabled = False
            butNext.Enabled = False
            butWjsx.Enabled = False
            butEdit.Enabled = False
        End If

        Dim clike As String
        ' Every control named PAN1…, PAN1BUT ones included, follows the mode.
        For Each ctrl As Control In Panel1.Controls
            clike = ctrl.Name.Substring(0, 4).ToUpper
            If clike = "PAN1" Then
                ctrl.Enabled = OnOff
            End If
        Next

        butSave.Enabled = OnOff
        butCancel.Enabled = OnOff
        If OnOff Then Pan1texXmmc.Focus() Else DataGridView1.Focus()
    End Sub
    ''' <summary>
    ''' The current row's XmQx_i decides both buttons: 5 or more enables them, 4 disables them. With
    ''' no current row nothing changes.
    ''' </summary>
    Private Sub Z_XmQxEnabled()
        If Me.BindingContext(zo_wj5View).Position >= 0 Then
            Dim Wj5RowV As DataRowView = Me.BindingContext(zo_wj5View).Current
            Dim n_Xmqx As Integer = Wj5RowV("XmQx_i")
            If n_Xmqx >= 5 Then
                butWjsx.Enabled = True
                butEdit.Enabled = True
            Else
                butWjsx.Enabled = False
                butEdit.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' For 3 rows, position 0 disables previous, 2 disables next and 1 enables both; with 0 or 1
    ''' row both are off.
    ''' </summary>
    Protected Sub Z_PrevNextEnabled()
        If zo_wj5View.Count > 1 Then
            If Me.BindingContext(zo_wj5View).Position = 0 Then
                butPrevious.Enabled = False
                butNext.Enabled = True
            ElseIf Me.BindingContext(zo_wj5View).Position = zo_wj5View.Count - 1 Then
                butPrevious.Enabled = True : butNext.Enabled = False
            Else
                butPrevious.Enabled = True : butNext.Enabled = True
            End If
        Else
            butPrevious.Enabled = False : butNext.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' After modXmEdit creates the row, the position moves to the last index, where the new row is
    ''' expected to sit.
    ''' </summary>
    Protected Function z_AddNewRow(ByVal cBmc As String) As DataRow
        z_AddNewRow = modXmEdit.z_AddNewRow(zo_wj5View, cBmc, zn_ChiXm, 1)
        Me.BindingContext(zo_wj5View).Position = zo_wj5View.Count - 1
    End Function

    ''' <summary>
    ''' Counts rows whose trimmed bmc plus a comma occurs in cBmc_jh: rows 001, 002, 003 with
    ''' "001,003," give 2. The parameter hides the field of the same name.
    ''' </summary>
    Protected Function z_NoBmcCount(ByVal zo_wj5View As DataView, ByVal cBmc_jh As String) As Integer
        Dim n1 As Integer = 0
        Dim nIndex As Integer = 0 '序号
        For nIndex = 0 To zo_wj5View.Count - 1
            If cBmc_jh.IndexOf(zo_wj5View(nIndex)("bmc").ToString.Trim & ",") >= 0 Then n1 = n1 + 1
        Next nIndex
        Return n1
    End Function

    Private Sub Z_XxkFl_mc(ByVal cWj6Xm As String)
        Dim cC As String = zo_Wj8RowV("xxkmc").ToString.Trim
        Me.Text = cC & " --子数据表设置"
    End Sub


    Protected Sub forXmEdit_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "19")
    End Sub

    Protected Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        ' A Nothing code means no new code was produced, so nothing is added.
        Dim cBmc1 As String = modXmEdit.z_GetNewBmc_chi(zo_Wj8RowV)
        If cBmc1 Is Nothing Then Exit Sub
        Call Z_AddNewRow(cBmc1)
        ' The new row opens straight in edit mode; Save inserts it, Cancel discards it.
        z_EditMode(True)
    End Sub

    Protected Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        If Me.BindingContext(zo_wj5View).Position < 0 Then Exit Sub
        Dim Wj5RowV As DataRowView = Me.BindingContext(zo_wj5View).Current
        Dim cBmc As String = Wj5RowV("bmc").ToString.Trim
        Dim cBmc_jhj As String = Wj5RowV("bmc_c").ToString.Trim
        Dim zcxm As String = Wj5RowV("bxm").ToString.Trim
        ' Codes in this list skip the folder warning: bmc 005 gets the extra lines with the path
        ' from GetXmml_down, while 998 does not.
        Dim czmrFile_Bmc As String = "001,998,999,"
        Dim cFirst As String = zcxm & vbCrLf & " --删除当前行的项目？"
        If czmrFile_Bmc.IndexOf(cBmc & ",") < 0 Then
            cFirst = cFirst & vbCrLf & "注意：此操作会删除当前项目，及其管理的所有附件，即删除文件夹：" & vbCrLf & claDatumBusi.GetXmml_down(zo_Wj8RowV, cBmc)
        End If
        Dim dlgResult As DialogResult = MessageBox.Show(cFirst, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If dlgResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' When the file manager shows the same record, its attachment window is cleared before
        ' deletion.
        If forFileManager.Wj8RowV IsNot Nothing AndAlso forFileManager.wj5RowV IsNot Nothing AndAlso forFileManager.Wj8RowV("xxkbh") = zo_Wj8RowV("xxkbh") Then forFileManager.zo_FjTextView.z_FjWindowClea2()
        ' An empty returned string counts as success; any text is treated as failure.
        Dim czsm As String = claDatumBusi.DeleteXm(zo_Wj8RowV, cBmc, cBmc_jhj)
        If czsm = "" Then
            Me.BindingContext(zo_wj5View).RemoveAt(Me.BindingContext(zo_wj5View).Position)
            ' Accepting at once keeps the removed row from being restored by a later RejectChanges
            ' in Cancel.
            zo_wj5View.Table.AcceptChanges()
            zl_Wj5Edited = True
            DataGridView1.Focus()
            ' Rows whose bmc_c held the deleted code get an empty bmc_c; single quotes in the code
            ' are doubled for the SQL literal.
            Dim csql As String = "Update wj5 Set bmc_c='' Where Bmc_c='" & cBmc.Replace("'", "''") & "'" '同时删除父项目
            Dim nJs As Integer = claDatumBusi.ChangeTable(zo_Wj8RowV, csql)
        Else
            MessageBox.Show("删除数据源操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    Protected Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        z_EditMode(True)
    End Sub

    Protected Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        ' Pushes the text box values into the current row first, so RowState and values reflect
        ' the edit.
        Me.BindingContext(zo_wj5View).EndCurrentEdit()
        Dim czXxkbh As Integer
        Dim Wj5RowV As DataRowView = Me.BindingContext(zo_wj5View).Current
        Dim Wj5Row As DataRow = Wj5RowV.Row
        ' Rows created by butAdd are inserted and the rest updated; a result above 0 counts as
        ' success.
        If Wj5Row.RowState = DataRowState.Added Then
            czXxkbh = z_InsertDt(zo_Wj8RowV, Wj5Row, zn_ModXxkbh, zc_ModBmc)
        Else
            czXxkbh = z_UpdateDt(zo_Wj8RowV, Wj5Row)
        End If
        If czXxkbh > 0 Then
            zo_wj5View.Table.AcceptChanges()
            zl_Wj5Edited = True : z_EditMode(False)
        Else
            ' Failure goes through the cancel path, which reverts every pending change in the
            ' table, an unsaved new row included.
            butCancel_Click(New Object, New EventArgs)
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示")
        End If
    End Sub

    Protected Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        ' CancelCurrentEdit drops the unfinished edit; RejectChanges then reverts all rows changed
        ' since the last AcceptChanges and removes added ones.
        Me.BindingContext(zo_wj5View).CancelCurrentEdit()
        zo_wj5View.Table.RejectChanges()
        z_EditMode(False)
    End Sub

    Protected Sub butPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrevious.Click
        Me.BindingContext(zo_wj5View).Position = Me.BindingContext(zo_wj5View).Position - 1
    End Sub

    Protected Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        Me.BindingContext(zo_wj5View).Position = Me.BindingContext(zo_wj5View).Position + 1
    End Sub

    Protected Sub butWjsx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWjsx.Click
        If Me.BindingContext(zo_wj5View).Position < 0 Then Exit Sub
        Dim Wj5RowV As DataRowView = Me.BindingContext(zo_wj5View).Current
        Dim cBmc As String = Wj5RowV("bmc").ToString.Trim
        Dim zcxm As String = Wj5RowV("bxm").ToString.Trim
        Dim oWj1bEdit As New forWj1bEdit(zo_Wj8RowV, cBmc, zcxm)
        oWj1bEdit.ShowDialog()
        ' The flag only goes from False to True, so a later dialog without changes does not clear
        ' it.
        If zl_Wj1bEdited = False AndAlso oWj1bEdit.zl_Wj1bEdited Then zl_Wj1bEdited = True
    End Sub

    Private Sub butMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMove.Click
        If Me.BindingContext(zo_wj5View).Position < 0 Then Exit Sub
        Dim Wj5RowV As DataRowView = Me.BindingContext(zo_wj5View).Current
        Dim dlgResult As DialogResult = MessageBox.Show(Wj5RowV("bxm").Trim + vbCrLf + "将当前项目迁移到‘父项目’栏中？", "提示", MessageBoxButtons.OKCancel)
        If dlgResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Setting bzx to 0 moves the row out of this list; once saved it is removed locally too.
        Wj5RowV("bzx") = 0
        Dim czXxkbh As Integer = z_UpdateDt(zo_Wj8RowV, Wj5RowV.Row)
        If czXxkbh > 0 Then
            Me.BindingContext(zo_wj5View).RemoveAt(Me.BindingContext(zo_wj5View).Position)
            zo_wj5View.Table.AcceptChanges()
            zl_Wj5Edited = True
            DataGridView1.Focus()
        Else
            ' Only this row is reverted, restoring its bzx.
            Wj5RowV.Row.RejectChanges()
            MessageBox.Show("迁移操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Protected Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Z_XmQxEnabled()
        Z_PrevNextEnabled()
    End Sub

    Protected Sub forXmEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A disabled close button means edit mode, so closing is refused until Save or Cancel.
        If butClose.Enabled = False Then
            e.Cancel = True
        ElseIf zl_Wj5Edited Then
            FreshXmFlCMStrip(zo_Wj8RowV("xxkbh"))
        End If
    End Sub
End Class
