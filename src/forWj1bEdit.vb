Imports dllCommon_cj.namArrays
Imports dllLihe_cj.DataBase
Imports dllLihe_cj.Enums
Imports dllLihe_cj.modSxAutoValue

''' <summary>
''' Dialog for editing the field list of one wj1 data table. Each row of the bound view describes
''' one column (display name sx_mc, column code sx_zd, length sx_cd, order sx_sx, initial value
''' sx_bz). Each saved change is also applied to the physical wj1_ table through ALTER/UPDATE
''' statements and to the stored wj1b records through explicit SQL. The in-memory table is used for
''' display and for comparing Original and Current values.
''' </summary>
Public Class forWj1bEdit
    ''' <summary>
    ''' Set to True after any change has been committed to the data source, so the caller can read
    ''' it once the dialog closes and decide whether to reload.
    ''' </summary>
    Public zl_Wj1bEdited As Boolean = False

    ''' <summary>
    ''' Row describing the information base the table belongs to. Its xxkbh, DaType_n and connection
    ''' data choose the target table name, the database path and the purpose-based rules used
    ''' throughout.
    ''' </summary>
    Private zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' After z_ReSetSxsx(True) this points to a detached copy sorted by sx_sx. The grid, the panel
    ''' controls and the BindingContext lookups all key on this exact object.
    ''' </summary>
    Private zo_wj1bView As DataView
    ''' <summary>
    ''' Table code. The value "998" routes statements through the ChangeJlTable path, and the
    ''' physical table name then comes from xxkbh instead of this code.
    ''' </summary>
    Private zc_Bmc As String
    Public Sub New(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cBxm As String)
        InitializeComponent()
        zo_Wj8RowV = oWj8RowV
        zc_Bmc = cBmc
        ' Loads only the wj1b rows that belong to this table code. The filtered rows are the field
        ' definitions edited here.
        Dim cWhere As String = "Select * From wj1b Where bmc='" & cBmc & "'"
        zo_wj1bView = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV, cWhere, "")
        Me.Text = cBxm & " --表字段设置"
    End Sub

    Private Sub forWj1bEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, "15")
        If "10100000".Substring(0, 1) = "0" Then
            Pan1labZdTp.Visible = True
            Pan1NumZdTp.Visible = True
        Else
            Pan1labZdTp.Visible = False
            Pan1NumZdTp.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Setup order matters here. The temporary type column must exist before z_ReSetSxsx(True)
    ''' copies the table. The copy replaces zo_wj1bView, and that must happen before the combo is
    ''' filled and the grid is bound, because binding keys on the view object.
    ''' </summary>
    Private Sub forWj1bEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' With no field definitions there is nothing to edit, so the dialog closes before any
        ' binding is attempted.
        If zo_wj1bView Is Nothing OrElse zo_wj1bView.Count = 0 Then
            MessageBox.Show("连接源数据表错误，将关闭本对话框！", "提示")
            Me.Close()
            Return
        End If

        dllLihe_cj.modGlobal.z_CtrlsBuju_Grid(DataGridView1)
        ' Unbound display column holding the type caption taken from the add menu. It is filled
        ' per row in z_ReSetSxsx and z_Add and is not written to the database.
        Dim oTempClm As New DataColumn("tmp_sxtype", GetType(String))
        zo_wj1bView.Table.Columns.Add(oTempClm)

        z_ReSetSxsx(True)
        z_CombSxsxSet(0)
        z_FreshGrid()
        ' Called by hand once so the length label and initial-value text match the first row.
        ' PositionChanged does not fire for the initial position.
        BindingManagerBase_PositionChanged(New Object, New EventArgs)
        z_WjsxStripEnable()
    End Sub
    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Menu used by butAdd. Its top-level items WJ1_C, WJ1_I and WJ1_T are also read by position
    ''' (0, 1, 2) in z_SxlxIndex, so their order must match that mapping. Each sub-item's Name is
    ''' either a five-character prefix or a complete field code.
    ''' </summary>
    Private WithEvents zo_WjsxStrip As ContextMenuStrip = WjsxStrip()
    ''' <summary>
    ''' Disables the menu entries for fixed field codes that already exist in the table, so each of
    ''' those codes can be added at most once. Numbered codes are not listed here because z_NewSxzd
    ''' picks a free number for them.
    ''' </summary>
    Private Sub z_WjsxStripEnable()
        Dim oWjsxParent As ToolStripMenuItem
        Dim cSxzd, cFind As String
        Dim aRow() As DataRow
        '====== WJ1_C
        oWjsxParent = zo_WjsxStrip.Items("WJ1_C")
        ' Each block below runs a DataTable.Select on sx_zd. An empty result leaves the entry
        ' clickable, and any match disables it.
        cSxzd = "WJ1_C99"
        cFind = "sx_zd='" & cSxzd & "'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems(cSxzd).Enabled = True
        Else
            oWjsxParent.DropDownItems(cSxzd).Enabled = False
        End If
        cSxzd = "WJ1_Csh"
        cFind = "sx_zd='" & cSxzd & "'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems(cSxzd).Enabled = True
        Else
            oWjsxParent.DropDownItems(cSxzd).Enabled = False
        End If
        '====== WJ1_I
        oWjsxParent = zo_WjsxStrip.Items("WJ1_I")
        ' The filter literal is lower case while the menu item is looked up by its upper-case
        ' name.
        cFind = "sx_zd='wj1_i01'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems("WJ1_I01").Enabled = True
        Else
            oWjsxParent.DropDownItems("WJ1_I01").Enabled = False
        End If
        cFind = "sx_zd='wj1_i99'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems("WJ1_I99").Enabled = True
        Else
            oWjsxParent.DropDownItems("WJ1_I99").Enabled = False
        End If
        '====== WJ1_T
        oWjsxParent = zo_WjsxStrip.Items("WJ1_T")
        cFind = "sx_zd ='WJ1_T01'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems("WJ1_T01").Enabled = True
        Else
            oWjsxParent.DropDownItems("WJ1_T01").Enabled = False
        End If
        cFind = "sx_zd ='WJ1_T02'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems("WJ1_T02").Enabled = True
        Else
            oWjsxParent.DropDownItems("WJ1_T02").Enabled = False
        End If
        cFind = "sx_zd ='WJ1_Tad'"
        aRow = zo_wj1bView.Table.Select(cFind)
        If aRow Is Nothing OrElse aRow.Length = 0 Then
            oWjsxParent.DropDownItems("WJ1_Tad").Enabled = True
        Else
            oWjsxParent.DropDownItems("WJ1_Tad").Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps a field code to its type group by prefix, ignoring case: WJ1_C gives 0, WJ1_I gives 1
    ''' and anything else gives 2. The result indexes the top-level items of zo_WjsxStrip.
    ''' </summary>
    Private Function z_SxlxIndex(ByVal cSxzd As String) As Integer
        Dim nIndex As Integer
        If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            nIndex = 0
        ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            nIndex = 1
        Else
            nIndex = 2
        End If
        Return nIndex
    End Function

    ''' <summary>
    ''' Renumbers sx_sx as 1..n in the view's current order. On the first call it also builds a
    ''' fresh working table. Later calls only write values that differ, so untouched rows stay
    ''' Unchanged and z_UpdateDt skips them.
    ''' </summary>
    Private Sub z_ReSetSxsx(ByVal IsFirst As Boolean)
        Dim cSxzd As String
        Dim nFlag As Integer = 1
        If IsFirst Then
            ' ToTable copies the rows in the view's current order, including the tmp_sxtype column
            ' added in the Shown handler. This copy becomes the table edited from now on.
            Dim oDataTable As DataTable = zo_wj1bView.ToTable
            Dim oWj1bRowW As DataRow
            For Each oWj1bRowW In oDataTable.Rows
                cSxzd = oWj1bRowW("sx_zd").ToString.Trim
                oWj1bRowW("tmp_sxtype") = zo_WjsxStrip.Items(z_SxlxIndex(cSxzd)).Text
                oWj1bRowW("sx_mc") = oWj1bRowW("sx_mc").ToString.Trim
                oWj1bRowW("sx_sx") = nFlag
                nFlag += 1
            Next
            ' Accepting here makes the trimmed names, type captions and initial numbering the
            ' Original version. Later Original-to-Current comparisons then see only the user's
            ' edits.
            oDataTable.AcceptChanges()
            ' Sorting the new view on sx_sx is what lets the fractional order values set in
            ' butSave_Click move a row between two neighbours.
            zo_wj1bView = New DataView(oDataTable, "", "sx_sx", DataViewRowState.CurrentRows)
            oDataTable = Nothing
        Else
            Dim oWj1bRowV As DataRowView
            For Each oWj1bRowV In zo_wj1bView
                ' Example with rows numbered 1, 1.5, 2, 3: in sorted order they receive 1, 2, 3,
                ' 4. Only the three rows whose value changed are written.
                If oWj1bRowV("sx_sx") <> nFlag Then oWj1bRowV("sx_sx") = nFlag
                nFlag += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps the order combo in step with the row count. Flag 1 appends last+1 before a row is
    ''' added and expects the combo to be non-empty. Flag 11 drops the last entry after a delete or
    ''' a cancelled add. Any other value, such as 0 at startup, rebuilds the list as 1..Count.
    ''' </summary>
    Private Sub z_CombSxsxSet(ByVal nFlag As Integer)
        Dim nLastV, nCount As Integer
        Select Case nFlag
            Case 1
                nCount = Pan1combSxsx.Items.Count
                nLastV = Pan1combSxsx.Items(nCount - 1)
                Pan1combSxsx.Items.Add(nLastV + 1)
            Case 11
                nCount = Pan1combSxsx.Items.Count
                Pan1combSxsx.Items.RemoveAt(nCount - 1)
            Case Else               '0
                Dim nCount2 As Integer
                Pan1combSxsx.Items.Clear()
                nCount = zo_wj1bView.Count
                For nCount2 = 1 To nCount
                    Pan1combSxsx.Items.Add(nCount2)
                Next
        End Select
    End Sub

    Private Sub z_FreshGrid()
        '------ 取消数据绑定
        DataGridView1.DataMember = Nothing
        ' Existing grid and panel bindings are cleared first so that rebinding to the replaced
        ' view does not stack a second binding on each control.
        DataGridView1.DataSource = Nothing
        DataGridView1.DataBindings.Clear()
        '----- 重新绑定
        Dim oBindManager As BindingManagerBase = BindingContext.Item(zo_wj1bView)
        ' The PositionChanged handler is attached to the manager of the current view object. If
        ' the view is replaced later, this binding must be redone.
        AddHandler oBindManager.PositionChanged, AddressOf Me.BindingManagerBase_PositionChanged
        ' Only the four designer columns are shown, each mapped to its column by name. Any other
        ' field of the view stays hidden.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.Columns("sx_mc").DataPropertyName = "sx_mc"
        DataGridView1.Columns("tmp_sxtype").DataPropertyName = "tmp_sxtype"
        DataGridView1.Columns("sx_cd").DataPropertyName = "sx_cd"
        DataGridView1.Columns("sx_sx").DataPropertyName = "sx_sx"
        DataGridView1.DataSource = zo_wj1bView
        '----- pan
        Pan1texSxmc.DataBindings.Add("text", zo_wj1bView, "sx_mc")
        ' All panel controls bind to the same view, so they follow the row selected in the grid
        ' through the shared BindingContext manager.
        Pan1texSxlx.DataBindings.Add("text", zo_wj1bView, "tmp_sxtype")
        Pan1NumSxcd.DataBindings.Add("text", zo_wj1bView, "sx_cd")
        Pan1combSxsx.DataBindings.Add("text", zo_wj1bView, "sx_sx")
        texSxzd.DataBindings.Add("text", zo_wj1bView, "sx_zd")
        Pan1NumZdTp.DataBindings.Add("text", zo_wj1bView, "sx_tp")
        z_EditMode(False)
    End Sub
    ''' <summary>
    ''' OnOff True enters edit mode for the current row and False returns to browsing. Edit mode
    ''' disables navigation, Add, Delete, Edit and Close, and FormClosing uses the disabled Close
    ''' button to block closing.
    ''' </summary>
    Public Sub z_EditMode(ByVal OnOff As Boolean)
        DataGridView1.Enabled = Not OnOff
        Pan1combSxsx.Enabled = OnOff

        If OnOff Then
            Dim cSxzd As String
            Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
            cSxzd = oWj1bRowV("sx_zd").ToString.Trim.ToUpper
            ' Only character and numeric fields get an editable length. For WJ1_I the value is
            ' shown as decimal places, as set by the label in BindingManagerBase_PositionChanged.
            If cSxzd.StartsWith("WJ1_C") OrElse cSxzd.StartsWith("WJ1_I") Then
                Pan1NumSxcd.Enabled = OnOff                 '----字段长度
            End If
            ' Fields whose code has an automatic value keep their name, initial value and code
            ' fixed. Only fields with enu_NoValue unlock these controls.
            If GetEnuValue("", cSxzd) = enuAutoValueSx.enu_NoValue Then
                Pan1texSxmc.Enabled = OnOff
                butInitValue.Enabled = OnOff
                texInitValue.Enabled = OnOff

                Dim nXxkPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))
                ' For the H_存储医学 purpose the field code can never be changed here, even on fields
                ' without an automatic value.
                If nXxkPurpose <> XxkPurpose.H_存储医学 Then
                    butSxzd.Enabled = OnOff
                    texSxzd.Enabled = OnOff
                End If
            End If
        Else
            Pan1NumSxcd.Enabled = OnOff

            Pan1texSxmc.Enabled = OnOff
            butInitValue.Enabled = OnOff
            texInitValue.Enabled = OnOff

            butSxzd.Enabled = OnOff
            texSxzd.Enabled = OnOff
        End If
        Pan1NumZdTp.Enabled = OnOff

        If OnOff Then
            butPrevious.Enabled = Not OnOff
            butNext.Enabled = Not OnOff
        Else
            z_PrevNextEnabled()
        End If
        butAdd.Enabled = Not OnOff
        butDelete.Enabled = Not OnOff
        butEdit.Enabled = Not OnOff
        butClose.Enabled = Not OnOff

        butSave.Enabled = OnOff
        butCanceEdit.Enabled = OnOff

        If OnOff Then
            ' Focus goes to the name box when it is editable, otherwise to the order combo, which
            ' is always enabled in edit mode.
            If Pan1texSxmc.Enabled Then
                Pan1texSxmc.Focus()
            Else
                Pan1combSxsx.Focus()
            End If
        Else
            DataGridView1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Previous is disabled on the first row and Next on the last. Both are disabled when there are
    ''' fewer than two rows.
    ''' </summary>
    Private Sub z_PrevNextEnabled()
        If zo_wj1bView.Count > 1 Then
            If Me.BindingContext(zo_wj1bView).Position = 0 Then
                butPrevious.Enabled = False
                butNext.Enabled = True
            ElseIf Me.BindingContext(zo_wj1bView).Position = zo_wj1bView.Count - 1 Then
                butPrevious.Enabled = True
                butNext.Enabled = False
            Else
                butPrevious.Enabled = True
                butNext.Enabled = True
            End If
        Else
            butPrevious.Enabled = False
            butNext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Called from the add menu. cSxzd is either a five-character prefix such as WJ1_C, which gets
    ''' the next free number, or a complete fixed code that is used as given.
    ''' </summary>
    Private Sub z_Add(ByVal cSxmc As String, ByVal cSxzd As String)
        '----- 从菜单中调用
        Dim cSxzd_1 As String
        If cSxzd.Length = 5 Then
            cSxzd_1 = z_NewSxzd(cSxzd)
        Else
            cSxzd_1 = cSxzd
        End If
        ' An empty code means z_NewSxzd found no free number and has already told the user, so
        ' nothing is added.
        If cSxzd_1.Length = 0 Then Return
        Dim oWj1bRowW As DataRow = zo_wj1bView.Table.NewRow
        ' The new row gets the next order number (Count + 1) and the default length and width for
        ' its type. It stays in Added state until saved, so Cancel can drop it with RejectChanges.
        oWj1bRowW("tmp_sxtype") = zo_WjsxStrip.Items(z_SxlxIndex(cSxzd_1)).Text
        oWj1bRowW("sx_mc") = cSxmc
        oWj1bRowW("sx_zd") = cSxzd_1
        oWj1bRowW("uniquekey") = dllLihe_cj.modUniqueId.UniqueStr()
        oWj1bRowW("sx_bz") = ""
        oWj1bRowW("sx_sx") = 1 + zo_wj1bView.Count
        oWj1bRowW("sx_cd") = z_NewSxcd(cSxzd_1)
        oWj1bRowW("sx_kd") = z_NewSxKd(cSxzd_1, CInt(oWj1bRowW("sx_cd")))
        oWj1bRowW("sx_yh") = False
        oWj1bRowW("bmc") = zc_Bmc
        oWj1bRowW("sx_tp") = 0

        ' The combo gains its new last entry before the row exists, so the bound order value Count
        ' + 1 has a matching item.
        z_CombSxsxSet(1)
        '---- 添加至 wj1b表中 表中
        zo_wj1bView.Table.Rows.Add(oWj1bRowW)
        ' The new row is selected and the panel enters edit mode for it, leaving Save or Cancel as
        ' the only ways out.
        Me.BindingContext(zo_wj1bView).Position = zo_wj1bView.Count - 1
        z_EditMode(True)
    End Sub

    ''' <summary>
    ''' Builds prefix plus two digits, trying 01 to 99. It skips numbers that map to an automatic
    ''' value and numbers already in the table. For example, with WJ1_C01 present and WJ1_C02 free
    ''' and without an automatic value, the result is WJ1_C02. After 99 tries it shows a message and
    ''' returns "".
    ''' </summary>
    Private Function z_NewSxzd(ByVal cSxzdPre As String) As String
        '---- 确定新的 字段标识
        Dim cSxzd_1 As String = ""

        Dim cSxzd As String
        Dim cSxzdSfx As String
        Dim nFlag As Integer = 0
        Do
            nFlag = nFlag + 1
            If nFlag >= 100 Then
                MessageBox.Show("每种类型的表字段最多为99个，当前的数量已经饱和，不能添加新字段！", "提示")
                Exit Do
            End If
            cSxzdSfx = "0" & nFlag.ToString
            ' Takes the last two characters, padding with a zero. nFlag 7 gives "07" → "07", and
            ' nFlag 12 gives "012" → "12".
            cSxzdSfx = cSxzdSfx.Substring(cSxzdSfx.Length - 2)
            cSxzd = cSxzdPre & cSxzdSfx
            If Not GetEnuValue("", cSxzd) = enuAutoValueSx.enu_NoValue Then Continue Do

            Dim aRow() As DataRow
            Dim cFind As String = "sx_zd='" & cSxzd & "'"
            aRow = zo_wj1bView.Table.Select(cFind)
            If aRow Is Nothing OrElse aRow.Length = 0 Then
                cSxzd_1 = cSxzd
                Exit Do
            End If
        Loop
        Return cSxzd_1
    End Function
    ''' <summary>
    ''' Default length by type. Character fields get 20 when their code maps to a date or time
    ''' automatic value, or when the code is WJ1_Csh, and 120 otherwise. Numeric fields get 0, and
    ''' all other fields get 8.
    ''' </summary>
    Private Function z_NewSxcd(ByVal cSxzd As String) As Integer
        Dim nSxcd As Integer = 0
        If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            If GetEnuValue("", cSxzd) = enuAutoValueSx.enu_Rq OrElse cSxzd = "WJ1_Csh" OrElse GetEnuValue("", cSxzd) = enuAutoValueSx.enu_Sj Then
                nSxcd = 20
            Else
                nSxcd = 120
            End If
        ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            nSxcd = 0
        Else
            nSxcd = 8
        End If
        Return nSxcd
    End Function
    ''' <summary>
    ''' Default display width. For character fields it is seven times the length, kept within
    ''' 100..300: length 20 gives 140, length 120 gives 840 and is capped at 300, length 10 gives 70
    ''' and is raised to 100. Numeric fields get 100 and all others 140.
    ''' </summary>
    Private Function z_NewSxKd(ByVal cSxzd As String, ByVal nSxcd As Integer) As Integer
        Dim nSxkd As Integer = 100
        If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            Dim nX = 7 * nSxcd
            If nX < 100 Then
                nSxkd = 100
            ElseIf nX > 300 Then
                nSxkd = 300
            Else
                nSxkd = nX
            End If
        ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            nSxkd = 100
        Else
            nSxkd = 140
        End If
        Return nSxkd
    End Function
    ''' <summary>
    ''' Returns two statements for the physical wj1_ table. The first adds the column (nFlag 0) or
    ''' alters its definition (any other flag), using the text from Wj1FNameType. The second fills
    ''' existing NULLs with '' for character and other fields, or with 0 for numeric fields.
    ''' </summary>
    Private Function z_AlterWj1Zdcd_1(ByVal cSxzd As String, ByVal nSxcd As Integer, ByVal nFlag As Integer) As String()
        '---- 添加字段
        Dim cWj1Table As String
        Dim cSxzd_Type As String
        Dim aReturn(1) As String
        If zo_Wj8RowV("DaType_n") = SjkTYpe.enmMdf AndAlso zc_Bmc <> "998" Then
            cSxzd_Type = Wj1FNameType(cSxzd, nSxcd)
        Else
            cSxzd_Type = Wj1FNameType(cSxzd, nSxcd)
        End If

        ' For table code 998 the physical table is named from xxkbh. Otherwise it is named from
        ' the table code. The same naming rule recurs in the methods below.
        If zc_Bmc = "998" Then
            cWj1Table = "wj1_" & zo_Wj8RowV("xxkbh").ToString
        Else
            cWj1Table = "wj1_" & zc_Bmc
        End If
        If nFlag = 0 Then
            aReturn(0) = "ALTER TABLE " & cWj1Table & " ADD " & cSxzd_Type
        Else
            aReturn(0) = "ALTER TABLE " & cWj1Table & " Alter Column " & cSxzd_Type
        End If

        If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            aReturn(1) = "Update  " & cWj1Table & " Set " & cSxzd & "='' Where " & cSxzd & " Is Null"
        ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            aReturn(1) = "Update " & cWj1Table & " Set " & cSxzd & "=0 Where " & cSxzd & " Is Null"
        Else
            aReturn(1) = "Update " & cWj1Table & " Set " & cSxzd & "='' Where " & cSxzd & " Is Null"
        End If
        Return aReturn
    End Function
    ''' <summary>
    ''' Reads only the column layout of the wj1_ table (the condition 1=2 returns no rows) and drops
    ''' cSxzd if it is present. A null table result skips the drop.
    ''' </summary>
    Private Sub z_CheckSxzd(ByVal cSxzd As String)
        '----检查WJ1中是否有该字段，有的话删除该字段
        Dim cSql As String
        Dim cWj1Table As String
        If zc_Bmc = "998" Then
            cWj1Table = "wj1_" & zo_Wj8RowV("xxkbh").ToString
        Else
            cWj1Table = "wj1_" & zc_Bmc
        End If
        cSql = "Select * From " & cWj1Table & " Where 1=2"
        Dim oTable As DataTable
        If zc_Bmc = "998" Then
            oTable = claDatumBusi.GetJlTable(cWj1Table, cSql)
        Else
            oTable = claDatumBusi.GetXxkTable(cWj1Table, zo_Wj8RowV, cSql)
        End If
        If oTable Is Nothing Then Return
        If oTable.Columns.Contains(cSxzd) Then
            cSql = "ALTER TABLE " & cWj1Table & " Drop COLUMN " & cSxzd
            If zc_Bmc = "998" Then
                claDatumBusi.ChangeJlTable(cSql)
            Else
                claDatumBusi.ChangeTable(zo_Wj8RowV, cSql)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renames the column in place with SQL Server's sp_rename, so its data is kept. z_UpdateDt
    ''' calls this only when the table code is not 998 and the database type is not enmSdf, which is
    ''' why the table name here always comes from zc_Bmc.
    ''' </summary>
    Private Function z_RenaZdmc_mdf(ByVal cSxzd_old As String, ByVal cSxzd_new As String) As Integer
        Dim cWjTable As String = "wj1_" & zc_Bmc
        Dim cSql As String = "sp_rename '" & cWjTable & "." & cSxzd_old & "', '" & cSxzd_new & "', 'COLUMN'"

        Dim nReturn As Integer
        If zc_Bmc = "998" Then
            nReturn = claDatumBusi.ChangeJlTable(cSql)
        Else
            nReturn = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql)
        End If
        ' In this code, ChangeTable and ChangeJlTable return -1 on success, so any other value is
        ' reported as a failure and passed back.
        If nReturn <> -1 Then
            MessageBox.Show("在数据源中更改字段名称操作失败！，可能是连接线路不通。", "提示")
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Rename path for code 998 or sdf databases. The old column is dropped, losing its data, and a
    ''' column with the new code is added. Returns 0 when the user cancels, -1 on success and any
    ''' other value on a failed drop.
    ''' </summary>
    Private Function z_RenaZdmc_sdf(ByVal oWj1bRow As DataRow) As Integer
        Dim nReturn As Integer
        Dim oResult As DialogResult = MessageBox.Show("更改本地信息库（sdf数据库）的字段名称操作时，会删除原字段的所有数据！", "注意：", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If oResult <> DialogResult.OK Then Return 0

        ' The old code comes from the Original version, because the Current sx_zd already holds
        ' the new name chosen in butSxzd_Click.
        Dim cOldSxzd As String = oWj1bRow("sx_zd", DataRowVersion.Original).Trim
        Dim cWj1 As String
        If zc_Bmc = "998" Then
            cWj1 = "wj1_" & zo_Wj8RowV("xxkbh").ToString
        Else
            cWj1 = "wj1_" & zc_Bmc
        End If
        Dim cSql As String = "ALTER TABLE " & cWj1 & " Drop COLUMN " & cOldSxzd
        If zc_Bmc = "998" Then
            nReturn = claDatumBusi.ChangeJlTable(cSql)
        Else
            nReturn = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql)
        End If
        If nReturn = -1 Then
            ' Flag 1 adds only the new physical column. The wj1b record is updated afterwards by
            ' z_UpdateDt.
            Dim nResult As Integer = z_InsertDt(oWj1bRow, 1)
            If nResult <> 1 Then
                Dim Uniquekey As String = oWj1bRow("uniquekey").ToString.Trim
                Dim Bmc As String = oWj1bRow("bmc").Trim()
                ' If the new column cannot be created, the old column is already gone. The field's
                ' wj1b record is deleted, the row is removed and the dialog closes with the edited
                ' flag set. Close is re-enabled first so that FormClosing does not cancel the
                ' close.
                Call z_Wj1bDel(Bmc, Uniquekey)
                MessageBox.Show(oWj1bRow("sx_zd") + vbCrLf + "添加新字段操作有误！，可能是新字段名称不符合命名规范。", "提示", MessageBoxButtons.OK)
                nReturn = 0
                oWj1bRow.Delete()
                butClose.Enabled = True
                zl_Wj1bEdited = True
                Me.Close()
                Return nReturn
            End If
        End If
        If nReturn <> -1 Then
            MessageBox.Show("在数据源中更改字段名称操作失败！，可能是连接线路不通。", "提示")
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Runs the add-column statements from z_AlterWj1Zdcd_1 as one batch. Flag 0 also appends the
    ''' wj1b insert for a new field. Returns 1 when the batch reports no error text, otherwise shows
    ''' that text and returns 0.
    ''' </summary>
    Private Function z_InsertDt(ByVal oWj1bRow As DataRow, ByVal nFlag As Integer) As Integer
        '----  1 添加字段 0 添加字段及记录
        Dim nReturn As Integer = 0
        Dim cSxzd As String = oWj1bRow("sx_zd").ToString.Trim
        Dim nSxcd As Integer = oWj1bRow("sx_cd")
        Dim nSxkd As Integer = 0
        Dim aSql() As String
        aSql = z_AlterWj1Zdcd_1(cSxzd, nSxcd, 0)
        If aSql Is Nothing OrElse aSql.Length = 0 Then Return nReturn

        If nFlag = 0 Then
            Dim cInto As String
            If zc_Bmc = "998" Then
                cInto = zo_Wj8RowV("xxkbh").ToString
            Else
                cInto = zc_Bmc
            End If
            ' The name has single quotes doubled. sx_bz is inserted as '', and its real value is
            ' written after the insert by butSave_Click. The sx_yh slot receives nSxkd, which is
            ' 0.
            Dim cSql As String = "Insert Into Wj1b (sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp, bmc) Values (" & _
                       "'" & oWj1bRow("sx_mc").Trim.Replace("'", "''") & "', " & _
                       "'" & cSxzd & "', " & _
                       "'" & oWj1bRow("uniquekey").Trim & "', " & _
                        "'" & "', " & _
                        "" & oWj1bRow("sx_sx").ToString & ", " & _
                        "" & nSxcd.ToString & ", " & _
                        "" & oWj1bRow("sx_kd").ToString & ", " & _
                        "" & nSxkd.ToString & ", " & _
                        "" & oWj1bRow("sx_tp").ToString & ", " & _
                       "'" & cInto & "')"
            Dim nLen As Integer = aSql.Length
            ReDim Preserve aSql(nLen)
            aSql(nLen) = cSql
            ' For a new WJ1_C98 column, the existing rows are filled from the rqsj column of the
            ' same table.
            If cSxzd = "WJ1_C98" Then
                Dim cWj1Table As String = "Wj1_" & cInto
                cSql = "Update " & cWj1Table & " Set " & cSxzd & "= rqsj"
                nLen = aSql.Length
                ReDim Preserve aSql(nLen)
                aSql(nLen) = cSql
            End If
        End If

        Dim cReturn As String = ""
        If zc_Bmc = "998" Then
            cReturn = claDatumBusi.ChangeJlTable(aSql)
        Else
            cReturn = claDatumBusi.ChangeTable(zo_Wj8RowV, aSql, DatumOperDetail.enm2_DdWj)
        End If
        If cReturn = "" Then
            nReturn = 1
        Else
            MessageBox.Show(cReturn, "提示")
        End If
        Return nReturn
    End Function
    Private Function z_UpdateDt(ByVal oWj1bRow As DataRow) As Integer
        '---- 返回 0 失败， 1 成功（wj1b内实际改变了），2 wj1b内未改变记录
        Dim cUpdate As String
        ' Compares each editable value with its Original version and builds only the statements
        ' needed. Returns 0 on failure, 1 when statements ran, and 2 when the row is Unchanged or
        ' nothing differs.
        Dim nReturn As Integer = 2
        If oWj1bRow.RowState = DataRowState.Unchanged Then
            Return 2
        End If

        Dim cSet As String = ""
        Dim cSxzd_New As String = oWj1bRow("sx_zd").Trim
        Dim cSxzd_Old As String = oWj1bRow("sx_zd", DataRowVersion.Original).Trim
        Dim aSql() As String = Nothing

        ' A changed code renames the physical column first. Any result other than -1 stops the
        ' update before the wj1b record is touched.
        If cSxzd_New <> cSxzd_Old Then
            cSet = cSet & " sx_zd='" & cSxzd_New & "',"
            '-----更改WJ1表字段名称
            Dim nResult As Integer
            If zc_Bmc = "998" OrElse zo_Wj8RowV("DaType_n") = SjkTYpe.enmSdf Then
                nResult = z_RenaZdmc_sdf(oWj1bRow)
            Else
                nResult = z_RenaZdmc_mdf(cSxzd_Old, cSxzd_New)
            End If
            If nResult <> -1 Then Return 0                          '失败或退出
        End If
        '------更改 位数
        If oWj1bRow("sx_cd") <> oWj1bRow("sx_cd", DataRowVersion.Original) Then
            ' A changed length also alters the physical column definition. Those two statements go
            ' first in the batch, ahead of the wj1b update.
            cSet = cSet & " sx_cd=" & oWj1bRow("sx_cd").ToString & ","
            aSql = z_AlterWj1Zdcd_1(cSxzd_New, CInt(oWj1bRow("sx_cd")), 1)
        End If
        '----- 更改 文件描述与排序

        If oWj1bRow("sx_mc").Trim <> oWj1bRow("sx_mc", DataRowVersion.Original).Trim Then
            cSet = cSet & " sx_mc='" & oWj1bRow("sx_mc").Trim.Replace("'", "''") & "',"
        End If
        If oWj1bRow("sx_sx") <> oWj1bRow("sx_sx", DataRowVersion.Original) Then
            cSet = cSet & " sx_sx=" & oWj1bRow("sx_sx").ToString & ","
        End If
        If oWj1bRow("sx_tp") <> oWj1bRow("sx_tp", DataRowVersion.Original) Then
            cSet = cSet & " sx_tp=" & oWj1bRow("sx_tp").ToString & ","
        End If
        Dim cSql As String = Nothing
        If cSet.Length > 0 Then
            ' Each SET piece ends with a comma, so the last one is cut before the statement is
            ' built. For example " sx_cd=30, sx_sx=2," becomes " sx_cd=30, sx_sx=2".
            cSet = cSet.Substring(0, cSet.Length - 1)
            Dim Uniquekey As String = oWj1bRow("uniquekey").ToString.Trim
            Dim cBmc As String
            If zc_Bmc = "998" Then
                cBmc = zo_Wj8RowV("xxkbh").ToString
            Else
                cBmc = zc_Bmc
            End If
            ' The wj1b record is located by table code (xxkbh when the code is 998) together with
            ' uniquekey.
            cSql = "Update wj1b Set" & cSet & " Where bmc='" & cBmc & "' AND uniquekey='" & Uniquekey & "'"
        End If

        Dim n As Integer = 0
        ' The wj1b update is appended after any ALTER statements. The array is grown from its
        ' current length, or created with one slot when it is still Nothing.
        If Not aSql Is Nothing Then n = aSql.Length
        If Not cSql Is Nothing AndAlso cSql <> "" Then
            ReDim Preserve aSql(n)
            aSql(n) = cSql
        End If

        cUpdate = ""
        If Not aSql Is Nothing AndAlso aSql.Length > 0 Then
            If zc_Bmc = "998" Then
                cUpdate = claDatumBusi.ChangeJlTable(aSql)
            Else
                cUpdate = claDatumBusi.ChangeTable(zo_Wj8RowV, aSql, DatumOperDetail.enm2_DdWj)
            End If
        Else
            Return 2
        End If

        If cUpdate = "" Then
            nReturn = 1
        Else
            nReturn = 0
            MessageBox.Show(cUpdate & vbCrLf & vbCrLf & "注：若信息库内的数据长度超过当前设置值，则变更字段长度操作无效！", "提示")
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Returns the first element of sx_bz as split by StrToArr, or "" when the split gives Nothing
    ''' or the first element is the &lt;ZdTreeEdit&gt; marker.
    ''' </summary>
    Private Function z_InitValue_sxbz(ByVal cSxBz As String) As String
        Dim cInitValue As String = ""
        Dim aParent() As String = StrToArr(cSxBz, True)
        If Not aParent Is Nothing AndAlso aParent(0) <> "<ZdTreeEdit>" Then
            cInitValue = aParent(0)
        End If
        Return cInitValue
    End Function
    ''' <summary>
    ''' Deletes the wj1b record of one field through ChangeTable, regardless of the table code.
    ''' </summary>
    Private Function z_Wj1bDel(ByVal cBmc As String, ByVal cUniquekey As String) As Integer
        Dim cSql As String = "Delete from Wj1b Where bmc='" & cBmc & "' AND uniquekey='" & cUniquekey & "'"
        Return claDatumBusi.ChangeTable(zo_Wj8RowV, cSql)
    End Function
    ''' <summary>
    ''' Drops the field's physical column from the wj1_ table named by the usual 998 rule and
    ''' returns the raw result, where -1 means success.
    ''' </summary>
    Private Function z_Wj1Drop(ByVal cSxzd As String) As Integer
        Dim cWj1Table As String
        Dim nReturn As Integer = 0
        If zc_Bmc = "998" Then
            cWj1Table = "wj1_" & zo_Wj8RowV("xxkbh").ToString
        Else
            cWj1Table = "wj1_" & zc_Bmc
        End If
        Dim cSql_1 As String = "ALTER TABLE " & cWj1Table & " Drop COLUMN " & cSxzd
        If zc_Bmc = "998" Then
            nReturn = claDatumBusi.ChangeJlTable(cSql_1)
        Else
            nReturn = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql_1)
        End If
        Return nReturn
    End Function

    Private Sub forWj1bEdit_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "15")
    End Sub

    Private Sub butPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrevious.Click
        Me.BindingContext(zo_wj1bView).Position -= 1
    End Sub
    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        Me.BindingContext(zo_wj1bView).Position += 1
    End Sub
    '-------------------------
    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        ' The add menu opens one pixel below and right of the mouse pointer. Its Closing handler
        ' performs the actual add.
        Dim n1, n2 As Integer
        n1 = Cursor.Position.X + 1
        n2 = Cursor.Position.Y + 1
        zo_WjsxStrip.Show(New Point(n1, n2))
        zo_WjsxStrip.Focus()
    End Sub
    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        If DataGridView1.CurrentRow Is Nothing Then
            MessageBox.Show("没有选择行记录！", "提示")
            Return
        End If
        Dim Bmc, cSxzd, Uniquekey As String
        '----------------- 字段是否允许删除
        Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
        cSxzd = oWj1bRowV("sx_zd").ToString.Trim
        Dim nResult As Integer

        ' The required-field check depends on the first character of this fixed flag string. The
        ' Load handler reads the same character to show or hide the sx_tp controls.
        If "10100000".Substring(0, 1) = "1" Then            '----如果启用自动赋值功能
            Dim bAfxz As Boolean = False

            Dim nXxkPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))
            Select Case nXxkPurpose
                Case XxkPurpose.H_存储医学, XxkPurpose.L_聊天, XxkPurpose.D_学习
                    ' The number after the five-character prefix is read with Val. WJ1_C82 gives
                    ' 82 and counts as required because it lies in 81..83, while WJ1_Csh gives 0
                    ' and does not.
                    Dim nFlag As Integer = CInt(Val(cSxzd.Substring(5)))
                    If Not (nFlag < 81 OrElse nFlag > 83) Then
                        bAfxz = True
                    ElseIf nXxkPurpose = XxkPurpose.H_存储医学 AndAlso zc_Bmc = "403" AndAlso cSxzd.ToUpper = "WJ1_T03" Then
                        bAfxz = True
                    End If
                Case XxkPurpose.T_题库
                    If DataBase2.z_IsTkField(nXxkPurpose, cSxzd) Then
                        bAfxz = True
                    End If
            End Select
            If bAfxz Then
                MessageBox.Show("当前项是本信息库必备‘字段’，不能删除！", "提示")
                Return
            End If
        End If

        ' Deleting is refused when it would leave the grid with no rows.
        If DataGridView1.Rows.Count <= 1 Then
            MessageBox.Show("至少要保留一个字段，不能删除该字段！", "提示")
            Return
        End If
        Dim oResult As DialogResult = MessageBox.Show("删除当前行的字段？" & vbCrLf & "注意：此操作会删除当前项目中所有文件的该字段值！", "提示", MessageBoxButtons.OKCancel)
        If oResult <> Windows.Forms.DialogResult.OK Then Return

        ' The physical column is dropped before the wj1b record is deleted. If the drop fails,
        ' nothing has changed and the method stops.
        nResult = z_Wj1Drop(cSxzd)
        If nResult <> -1 Then
            MessageBox.Show("删除数据源表字段操作失败！，可能是连接线路不通。", "提示")
            Return
        End If
        Uniquekey = oWj1bRowV("uniquekey").ToString.Trim
        Bmc = oWj1bRowV("bmc").Trim
        nResult = z_Wj1bDel(Bmc, Uniquekey)
        ' A negative result from deleting the record re-adds the physical column (flag 1). A
        ' positive result removes the row, renumbers the rest, trims the combo and accepts the
        ' changes so the removal is not undone by a later RejectChanges.
        If nResult < 0 Then z_InsertDt(oWj1bRowV.Row, 1)
        If nResult > 0 Then
            Me.BindingContext(zo_wj1bView).RemoveAt(Me.BindingContext(zo_wj1bView).Position)
            z_ReSetSxsx(False)
            z_CombSxsxSet(11)
            zo_wj1bView.Table.AcceptChanges()
            z_WjsxStripEnable()
            zl_Wj1bEdited = True
            DataGridView1.Focus()
        Else
            MessageBox.Show("删除数据源表记录操作失败！，可能是连接线路不通。", "提示")
        End If
    End Sub
    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        z_EditMode(True)
    End Sub
    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        Dim nResult As Integer
        ' EndCurrentEdit pushes values from the bound panel controls into the row before its
        ' RowState and versions are read.
        Me.BindingContext(zo_wj1bView).EndCurrentEdit()
        '----- 取当前记录
        Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
        Dim oWj1bRow As DataRow = oWj1bRowV.Row
        '----- 顺序号是否改变
        Dim bReSet As Boolean = False
        '----- 当前记录 DataRowState
        Dim nState As DataRowState = oWj1bRow.RowState
        ' Order changes are made with a half step so that the sorted view can slot the row in
        ' place. For example, with five rows, moving row 4 to position 2 sets 1.5, and after
        ' renumbering it becomes 2 while the old rows 2 and 3 become 3 and 4. Moving row 2 to
        ' position 4 sets 4.5 and places it after the old row 4. A new row whose chosen number is
        ' not the last entry is lowered by 0.5 so it lands before the row that held that number.
        Select Case nState
            Case DataRowState.Added
                If Pan1combSxsx.SelectedIndex <> Pan1combSxsx.Items.Count - 1 Then        '-----新添加的记录在最后，所传入的顺序号应比前一个（大于0.5，小于1）
                    bReSet = True
                    oWj1bRowV.BeginEdit()
                    oWj1bRowV("sx_sx") -= 0.5
                    oWj1bRowV.EndEdit()
                End If
            Case Else
                If oWj1bRow("sx_sx") <> oWj1bRow("sx_sx", DataRowVersion.Original) Then
                    bReSet = True
                    If oWj1bRow("sx_sx", DataRowVersion.Current) > oWj1bRow("sx_sx", DataRowVersion.Original) Then
                        oWj1bRowV.BeginEdit()
                        oWj1bRowV("sx_sx") += 0.5
                        oWj1bRowV.EndEdit()
                    Else
                        oWj1bRowV.BeginEdit()
                        oWj1bRowV("sx_sx") -= 0.5
                        oWj1bRowV.EndEdit()
                    End If
                End If
        End Select
        '----- 保存wj1b表
        If bReSet Then
            ' After renumbering, several rows may have changed, so every row is saved. Added rows
            ' are inserted and the others updated (Unchanged ones return 2). The loop stops at the
            ' first result of 0 or less.
            z_ReSetSxsx(False)
            For Each oWj1bRowV In zo_wj1bView
                If oWj1bRowV.Row.RowState = DataRowState.Added Then
                    nResult = z_InsertDt(oWj1bRowV.Row, 0)
                Else
                    nResult = z_UpdateDt(oWj1bRowV.Row)
                End If
                If nResult <= 0 Then Exit For
            Next
        Else
            If nState = DataRowState.Added Then
                nResult = z_InsertDt(oWj1bRow, 0)
            Else
                nResult = z_UpdateDt(oWj1bRow)
            End If
        End If
        '----- 对选项进行初始设置（datumNode.zc_InitValue）
        If nResult > 0 Then
            '----- 根据操作类型，添加或修改时有"Sx_bz”字段对应的“SxZd”的初始值设置
            If (nState = DataRowState.Added AndAlso oWj1bRow("sx_bz") <> "") OrElse (nState = DataRowState.Modified AndAlso oWj1bRow("sx_bz") <> oWj1bRow("sx_bz", DataRowVersion.Original)) Then
                ' The initial value is written in a separate parameterised update after the insert
                ' or update. For a new row this happens only when sx_bz is not empty, and for a
                ' modified row when sx_bz differs from its Original value, including a change to
                ' empty.
                Dim cValue As String = oWj1bRow("sx_bz")
                If cValue.Length > 0 OrElse nState = DataRowState.Modified Then
                    Dim cBmc As String = oWj1bRow("bmc").ToString.Trim
                    Dim cSxzd As String = oWj1bRow("sx_zd").ToString.Trim
                    Dim nPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))
                    ' For the T_题库 purpose, the WJ1_Ctx initial value is applied to every wj1b row
                    ' with that code. The table code is then switched to 998, so the statement
                    ' that follows targets that record.
                    If nPurpose = XxkPurpose.T_题库 AndAlso cSxzd.ToUpper = "WJ1_Ctx".ToUpper Then
                        MessageBox.Show(("修改‘" & oWj1bRow("sx_mc").Trim & "’字段的初始值设置后，会对本信息库内的所有数据表进行统一设置。"), "提示", MessageBoxButtons.OK)
                        Dim cSql_19 As String = "Update wj1b Set sx_bz= ? Where sx_zd='WJ1_Ctx'"
                        nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql_19, cValue)
                        cBmc = "998"
                    End If
                    Dim cSql As String = "Update wj1b Set sx_bz= ? Where bmc='" & cBmc & "' AND sx_zd='" & cSxzd & "'"
                    nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql, cValue)
                End If
            End If
            '----
            zo_wj1bView.Table.AcceptChanges()
            ' Accepting the changes makes the saved state the new Original, then refreshes which
            ' fixed codes may still be added and returns to browse mode. If the save failed, the
            ' edit is cancelled and the row reverts.
            z_WjsxStripEnable()
            zl_Wj1bEdited = True
            z_EditMode(False)
        Else
            butCanceEdit_Click(New Object, New EventArgs)
        End If
    End Sub
    Private Sub butCanceEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCanceEdit.Click
        ' RejectChanges removes rows still in Added state and restores Original values. When that
        ' removes a new row, the view becomes shorter than the combo, and the extra order entry is
        ' dropped.
        Me.BindingContext(zo_wj1bView).CancelCurrentEdit()
        zo_wj1bView.Table.RejectChanges()
        If zo_wj1bView.Count < Pan1combSxsx.Items.Count Then
            z_CombSxsxSet(11)
        End If
        z_EditMode(False)
    End Sub

    Private Sub butInitValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInitValue.Click
        Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
        ' The initial-value editor works on the current row. On OK, its result is stored in sx_bz,
        ' which butSave_Click detects as a change and writes to the database.
        Dim oForm As New forWj1bEdit_a(oWj1bRowV)
        Dim oResult As DialogResult = oForm.ShowDialog
        If oResult = Windows.Forms.DialogResult.OK Then
            oWj1bRowV("sx_bz") = oForm.z_GetComb1Items()
            texInitValue.Text = z_InitValue_sxbz(oWj1bRowV("sx_bz"))
        End If
        oForm.Dispose()
    End Sub

    Private Sub butSxzd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSxzd.Click
        Dim oResult As DialogResult
        '---如果本己信息库有相关特殊功能如表达式等时，要提示可能会出现的运行错误

        Dim nPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))
        ' Every purpose except G_国政 gets a notice, showing the enum name, that changing the code
        ' may affect the base's existing functions.
        If nPurpose <> XxkPurpose.G_国政 Then
            Dim cPurpose As String = [Enum].GetName(GetType(XxkPurpose), nPurpose)
            MessageBox.Show("当前信息库类型是‘" & cPurpose & "’，变更字段名称后，可能会影响原信息库的功能！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
        Dim oForm As New forWj1bEdit_b(Pan1texSxmc.Text, oWj1bRowV("sx_zd").ToString.Trim, zo_wj1bView)
        oResult = oForm.ShowDialog
        If oResult = Windows.Forms.DialogResult.OK Then
            texSxzd.Text = oForm.zc_zdmc
            ' Only the row value changes here. The physical rename and the wj1b update happen on
            ' Save through z_UpdateDt, which compares this value with the Original code.
            oWj1bRowV("sx_zd") = oForm.zc_zdmc
        End If
        oForm.Dispose()
    End Sub
    Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Previous and Next are recomputed only while browsing. Delete is disabled in edit mode,
        ' and z_EditMode keeps both navigation buttons off then.
        If butDelete.Enabled Then
            z_PrevNextEnabled()
        End If
        '----
        Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
        Dim cSxzd As String = oWj1bRowV("sx_zd").ToString.Trim
        ' The length label follows the field type: character length for WJ1_C, decimal places for
        ' WJ1_I and field length otherwise.
        If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            labSxcd.Text = "字符长度"
        ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            labSxcd.Text = "小数位数"
        Else
            labSxcd.Text = "字段长度"
        End If
        texInitValue.Text = z_InitValue_sxbz(oWj1bRowV("sx_bz"))
    End Sub

    ''' <summary>
    ''' Acts only when the menu closes because an item was clicked. The selected top-level item
    ''' identifies the group, and its selected sub-item supplies the display text and the code
    ''' passed to z_Add.
    ''' </summary>
    Private Sub zo_WjsxStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_WjsxStrip.Closing
        Dim cSxzd_mc As String = ""
        Dim cSxzd As String = ""

        Dim oToolStripItem As Object
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oToolStripItem In DirectCast(sender, ContextMenuStrip).Items
            If oToolStripItem.Selected Then
                Dim oToolStripItem1 As Object
                For Each oToolStripItem1 In DirectCast(oToolStripItem, ToolStripMenuItem).DropDownItems
                    If oToolStripItem1.Selected Then
                        cSxzd_mc = oToolStripItem1.Text
                        cSxzd = oToolStripItem1.Name
                        z_Add(cSxzd_mc, cSxzd)
                        Return
                    End If
                Next
                Return
            End If
        Next
    End Sub

    Private Sub forWj1bEdit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Close is disabled only in edit mode, so the dialog cannot be closed while an unsaved add
        ' or edit is pending.
        If butClose.Enabled = False Then e.Cancel = True
    End Sub

    Private Sub Pan1NumSxcd_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pan1NumSxcd.ValueChanged
        ' For the T_题库 purpose, WJ1_C01 may not be shorter than 60 and WJ1_Ctx not shorter than
        ' 20. A smaller value is reset to the minimum, which raises this event again with a value
        ' that now passes.
        Dim nXxPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))
        If nXxPurpose = XxkPurpose.T_题库 Then
            Dim cSxzd As String
            Dim oWj1bRowV As DataRowView = Me.BindingContext(zo_wj1bView).Current
            cSxzd = oWj1bRowV("sx_zd").ToString.Trim
            Dim unMinSxcd As Integer = 0
            If cSxzd.ToUpper = "WJ1_C01" AndAlso Pan1NumSxcd.Value < 60 Then
                unMinSxcd = 60
            ElseIf cSxzd.ToUpper = "WJ1_CTX" AndAlso Pan1NumSxcd.Value < 20 Then
                unMinSxcd = 20
            End If
            If unMinSxcd <> 0 AndAlso Pan1NumSxcd.Value < unMinSxcd Then
                MessageBox.Show("当前信息库是‘题库’类型， 字段 " & cSxzd & " 的长度不能小于 " & unMinSxcd.ToString & " 。")
                Pan1NumSxcd.Value = unMinSxcd
            End If
        End If
    End Sub
End Class
