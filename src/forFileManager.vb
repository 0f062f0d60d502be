' Runs the file-manager window on top of forFileMana_. It tracks three things: the current
' information library row (Wj8RowV), the data table row (wj5RowV) and the file category (zc_Wjfl),
' and it rebuilds the grid when the three-level combo CjXxk_FlCombo1 changes. Load wires the
' context menus and the combo delegate. Shown restores the saved combo widths and reopens the
' selection last stored in claPubuni2 through z_ChangeXxk, and FormClosing writes that selection
' back. Selections reach z_XmFlDelegate, which refreshes the category, switches the table, calls
' z_ChangeXxk for another library, or passes drop flags to z_OperDragDrop. These paths share
' zo_SearRow and shaSearUnique, so the old sort field is saved before a new search row is fetched.
Imports dllLihe_cj, dllLihe_cj.Enums, dllLihe_cj2, dllLihe_cj2.modGloba2, StudFiles.modXxkCMStripAcce, StudFiles.modXxkCMStripCrea
Public Class forFileManager
    Inherits forFileMana_

    ''' <summary>
    ''' Stores the current library number, table name and category in claPubuni2, so the next Shown
    ''' reopens the same view. If either row is missing, the previously stored selection is kept.
    ''' </summary>
    Private Sub forFileManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Wj8RowV IsNot Nothing AndAlso wj5RowV IsNot Nothing Then
            claPubuni2.CurXxkbh = Wj8RowV("xxkbh")
            claPubuni2.CurBmc = wj5RowV("bmc").Trim
            claPubuni2.Curwjfl = zc_Wjfl
            z_UpdateSortZd()
        End If
        ' Clears the reference that Activated sets, so nothing keeps addressing this closing form
        ' as the current file manager.
        zo_FileMana_cur = Nothing
    End Sub
    '浮动状态下，窗体关闭，就记录下组合框的宽度排列数组
    Private Sub forFileManager_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim zn_LastWidth As Boolean = False
        ' z_GetCombWidthArr reports through the ByRef flag whether the widths should be kept. Only
        ' then are they saved to claPriPara, where Shown reads them back.
        Dim zrXxk_Fl() As String = CjXxk_FlCombo1.z_GetCombWidthArr(zn_LastWidth)
        If zn_LastWidth Then
            claPriPara.z_PutXxkFlComb_1(zrXxk_Fl)
        End If

    End Sub

    Private Sub forFileManager_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Reverses the EnableSet(1, False) call and the hidden Panel1 from Load, so the main
        ' window returns to normal whenever this form is disposed.
        EnableSet(1, True)
        MainMdiForm.Panel1.Visible = True
    End Sub

    Private Sub forFileManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The same font-sized menu object serves as both the form's and the grid's context menu,
        ' so items such as BookMark can be reached through ContextMenuStrip1.
        Me.ContextMenuStrip1 = New claFileManaStrip(Me, claPubunit.cjFontSize)
        Me.CjWj1Grid1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.z_AddPreViewCtrl()

        zo_DhtmlBrowse.z_Load2(Me, cjDhtmlBrowse.enuPareForm.forFileMana_)

        zn_IsChiMana = 0
        ' Hides the main window's Panel1 and disables group 1 while this form is open; Disposed
        ' undoes both.
        MainMdiForm.Panel1.Visible = False
        EnableSet(1, False)
        Me.WindowState = FormWindowState.Maximized

        ' Each combo gets an empty ContextMenuStrip whose Opening event serves only as a
        ' right-click trigger. The handlers open the library, table or category dialog instead of
        ' showing items.
        Me.CjXxk_FlCombo1.CjComboBox0.ContextMenuStrip = New ContextMenuStrip
        AddHandler Me.CjXxk_FlCombo1.CjComboBox0.ContextMenuStrip.Opening, AddressOf Me.z_XxkCombo_CMStripOpening
        Me.CjXxk_FlCombo1.CjComboBox1.ContextMenuStrip = New ContextMenuStrip
        AddHandler Me.CjXxk_FlCombo1.CjComboBox1.ContextMenuStrip.Opening, AddressOf Me.z_XmCombo_CMStripOpening
        Me.CjXxk_FlCombo1.CjComboBox2.ContextMenuStrip = New ContextMenuStrip
        AddHandler Me.CjXxk_FlCombo1.CjComboBox2.ContextMenuStrip.Opening, AddressOf Me.z_FLCombo_CMStripOpening

        ' Combo selections and drops reach z_XmFlDelegate through DelegDeliver. AllowDrop lets
        ' grid rows be dropped on the combos, which arrive with a nonzero nFlag.
        Me.CjXxk_FlCombo1.DelegDeliver = AddressOf z_XmFlDelegate
        Me.CjXxk_FlCombo1.CjComboBox0.AllowDrop = True
        Me.CjXxk_FlCombo1.CjComboBox1.AllowDrop = True
        Me.CjXxk_FlCombo1.CjComboBox2.AllowDrop = True
        z_CtrlsBuju_bc()
    End Sub

    Private Sub forFileManager_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim zrXxk_Fl() As String = claPriPara.z_GetXxkFlComb_1()
        ' Widths are applied before z_Load0 fills the library list, and z_ChangeXxk runs last, so
        ' the combos are ready when it selects.
        Me.CjXxk_FlCombo1.z_CombWidthInit(zrXxk_Fl, Me.SplCont11)
        '===================================
        '将信息库下拉列表初始化
        '==============================================
        Me.CjXxk_FlCombo1.z_Load0(-1)
        Me.z_ChangeXxk(claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl)
    End Sub

    Private Sub forFileManager_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each activation makes this instance the shared current file manager.
        zo_FileMana_cur = Me
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
    '右键——信息库相关
    Protected Sub z_XxkCombo_CMStripOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Mono drops a combo's own list on a right click too: closed here and in the two handlers below, or it stays on top of their dialogs.
        CjXxk_FlCombo1.CjComboBox0.DroppedDown = False
        ' The dialog needs the current table name, so it is not opened before a table is loaded.
        If Me.wj5RowV Is Nothing Then
            Exit Sub
        End If
        Dim zfrmXxk As New forXxkXd(Wj8RowV("xxkbh"), wj5RowV("bmc").Trim, zc_Wjfl)
        zfrmXxk.ShowDialog()
    End Sub
    '右键——数据表相关
    Protected Sub z_XmCombo_CMStripOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        CjXxk_FlCombo1.CjComboBox1.DroppedDown = False
        If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then
            Exit Sub
        End If
        If Wj8RowV Is Nothing Then
            Exit Sub
        End If
        If Me.wj5RowV Is Nothing Then
            Exit Sub
        End If
        ' Library number, permission and table name come from the table menu rather than Wj8RowV;
        ' the table name comes from wj5RowV.
        Dim zfrmTable As New forXmEdit(CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh, wj5RowV("bmc").ToString.Trim, CjXxk_FlCombo1.XmFl_CMStrip.zn_XxkQx, CjXxk_FlCombo1.XmFl_CMStrip.zc_xmmc)
        zfrmTable.ShowDialog()
        ' The dialog's flags decide how much is reloaded: the whole library if the table
        ' definition changed, otherwise only the grid.
        Me.z_FrashXm(zfrmTable.zl_Wj5Edited, zfrmTable.zl_Wj1bEdited)
    End Sub
    '右键——分类相关
    Protected Sub z_FLCombo_CMStripOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        CjXxk_FlCombo1.CjComboBox2.DroppedDown = False
        If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then
            Exit Sub
        End If
        If Me.wj5RowV Is Nothing Then
            Exit Sub
        End If
        Dim zenuQx As XxkAccessQx = CjXxk_FlCombo1.XmFl_CMStrip.zn_XxkQx
        Dim cFl As String = CjXxk_FlCombo1.XmFl_CMStrip.zc_wjfl & "——设置"
        Dim xxkbh As Integer = CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh
        ' XmQx_i below 5 means the user lacks full rights. For example, a value of 4 shows the
        ' warning and returns without opening forFlEdit.
        Dim nQx As Integer = wj5RowV("XmQx_i")
        If nQx < 5 Then
            MessageBox.Show("用户对当前数据表没有‘完全’操作权限，不能设置‘" & CjXxk_FlCombo1.XmFl_CMStrip.zc_wjfl & "’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim bmc As String = wj5RowV("bmc").ToString.Trim
        ' The Wj2View column of the table row holds the category view handed to the editor.
        Dim rowvWj2 As DataView = wj5RowV("Wj2View")
        Dim zfrmFlSet As New forFlEdit(xxkbh, cFl, bmc, rowvWj2, zenuQx, nQx)
        zfrmFlSet.ShowDialog()
        Me.z_FrashFl(zfrmFlSet.zl_IsEdited, zfrmFlSet.CjCheckBox1.Checked)
    End Sub

    Private Sub forFileManager_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The close button shows only while the window is maximized or minimized, not in the
        ' Normal state.
        If Me.WindowState = FormWindowState.Normal Then
            Me.butClose.Visible = False
        Else
            Me.butClose.Visible = True
        End If

    End Sub
    '组合框选择
    Protected Sub z_XmFlDelegate(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' A nonzero nFlag marks a drop, not a selection. Such calls go straight to z_OperDragDrop
        ' and leave zc_Wjfl and the search state unchanged.
        If nFlag <> 0 Then
            Me.z_OperDragDrop(nXxkbh, cBmc, cWjfl, nFlag)
            Exit Sub
        End If
        Me.zc_Wjfl = cWjfl

        ' Resets the search key. GetSearRecnoRow may replace it, and "--NO" afterwards means no
        ' saved search was found.
        shaSearUnique = "--NO"

        ' Same library and table with a filled table menu means only the category changed. The
        ' search row and grid are refreshed without reloading table data.
        If Me.Wj8RowV IsNot Nothing AndAlso Me.wj5RowV IsNot Nothing AndAlso Me.Wj8RowV("xxkbh") = nXxkbh _
            AndAlso Me.wj5RowV("bmc").Trim = cBmc AndAlso Me.CjXxk_FlCombo1.XmFl_CMStrip IsNot Nothing _
            AndAlso Me.CjXxk_FlCombo1.XmFl_CMStrip.Items.Count > 0 Then
            '有文件，也有搜索

            Me.z_UpdateSortZd()     '首先更新上一个数据表的‘搜索辅助表’的排序字段
            '----------------------------
            Me.zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(shaSearUnique, Me.zo_SearRow, Me.zo_SCondiView, nXxkbh, cBmc, cWjfl, 1)
            '---------------------------- -------------------------------

            Me.NewGridView()
            Me.z_JstjShow()

        Else
            '---------------------
            '无Wj8RowV，或信息库变更，重新选择数据表
            If Me.Wj8RowV Is Nothing OrElse Me.Wj8RowV("xxkbh") <> nXxkbh Then
                '---------------------
                Me.z_ChangeXxk(nXxkbh, cBmc, cWjfl)
                '---------------------
            Else
                ' Same library but another table: the previous table's sort field is saved first,
                ' because GetSearRecnoRow then replaces zo_SearRow.
                Me.z_UpdateSortZd()     '首先更新上一个数据表的‘搜索辅助表’的排序字段
                Dim cSearUnique1 As String = shaSearUnique
                Me.zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(shaSearUnique, Me.zo_SearRow, Me.zo_SCondiView, nXxkbh, cBmc, cWjfl, 1)
                If Me.z_GetXmData(cBmc, 0) Then
                    ' A sort field taken from a saved search overrides the table's bpxzd.
                    ' Otherwise the table's sort field is copied into the search row so the two
                    ' agree.
                    If cSearUnique1 <> "--NO" AndAlso Me.zo_SearRow("sortzd") IsNot System.DBNull.Value Then
                        Dim cSortzd As String = Me.zo_SearRow("sortzd").ToString.Trim
                        If Me.wj5RowV("bpxzd").ToString.Trim <> cSortzd Then
                            Me.wj5RowV("bpxzd") = cSortzd
                        End If
                    Else
                        Me.zo_SearRow("sortzd") = Me.wj5RowV("bpxzd").ToString.Trim
                    End If
                    ' The grid is rebuilt only when z_GetXmData returns True. The bookmark menu
                    ' and condition panel are updated either way.
                    Me.NewGridView()
                End If
                Me.z_JrsqStripSet(cBmc)
                Me.z_JstjShow()
            End If

        End If
    End Sub
    Protected Sub z_JstjShow()
        ' The panel hides when both condition views are null or empty. Otherwise it shows only if
        ' the search row's jstjms text is non-empty after trimming.
        If (Me.zo_SCondiView Is Nothing OrElse Me.zo_SCondiView.Count <= 0) _
          AndAlso (Me.zo_SCondiVie_c Is Nothing OrElse Me.zo_SCondiVie_c.Count <= 0) Then
            If Me.CjPanel1.Visible Then
                Me.CjPanel1.Visible = False
            End If
            Exit Sub
        End If
        Dim cTjms As String
        Dim cDispText As String = ""
        Dim cCanu As String = ""
        cTjms = Me.zo_SearRow("jstjms").trim
        If cTjms.Length > 0 Then
            Me.CjPanel1.Visible = True
            Me.CjSConditionShow1.z_Load(cTjms)
        Else
            Me.CjPanel1.Visible = False
        End If
    End Sub
    '==================================
    '设置时间日程菜单可用
    Protected Sub z_JrsqStripSet(ByVal cBmc As String)
        If "10100000".Substring(6, 1) = "1" Then
            Exit Sub
        End If
        Dim zenabled As Boolean
        ' Table "998" itself disables the bookmark commands. Any other table enables them only if
        ' the current library's table list contains "998". If that list cannot be read, the menus
        ' keep their previous state.
        If cBmc = "998" Then
            zenabled = False
        Else
            Dim Bmc_Arr() As String = modXxkCMStripAcce.GetBmcArr(Wj8RowV("xxkbh"))
            If Bmc_Arr Is Nothing Then
                Exit Sub
            End If
            If Array.IndexOf(Bmc_Arr, "998") >= 0 Then
                zenabled = True
            Else
                zenabled = False
            End If
        End If
        ' One flag drives the main menu item, the toolbar button and this form's BookMark context
        ' item.
        MainMdiForm.M2BookMark.Enabled = zenabled
        MainMdiForm.ToolStrip1.Items("TB2BookMark").Enabled = MainMdiForm.M2BookMark.Enabled
        Me.ContextMenuStrip1.Items("BookMark").Enabled = MainMdiForm.M2BookMark.Enabled
    End Sub
    '更新sort_zd
    Private Sub z_UpdateSortZd()
        ' Copies the trimmed bpxzd into sortzd when sortzd is null or differs. The row is then
        ' always passed to UpdateSortZd, even when no table is loaded.
        If wj5RowV IsNot Nothing Then
            Dim cSortZd As String = wj5RowV("bpxzd").ToString.Trim
            If Me.zo_SearRow("sortzd") Is System.DBNull.Value Then
                Me.zo_SearRow("sortzd") = cSortZd
            ElseIf Me.zo_SearRow("sortzd").ToString.Trim <> cSortZd Then
                Me.zo_SearRow("sortzd") = cSortZd
            End If
        End If
        claDatumBusi.UpdateSortZd(Me.zo_SearRow)
    End Sub
    '==============================================
    '拖放操作
    '==============================================
    Protected Sub z_OperDragDrop(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        Dim zc_OutputQx As String
        ' A drop on the current library and table moves the selected rows to another category. Any
        ' other target exports them to that library or table.
        If Me.Wj8RowV("xxkbh") = nXxkbh AndAlso Me.wj5RowV("bmc").Trim = cBmc Then
            Dim nQx As Integer = Me.wj5RowV("XmQx_i")
            ' XmQx_i below 3 means no modify right.
            If nQx < 3 Then
                MessageBox.Show("用户对当前数据表没有‘修改’操作权限，不能变更文件！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub

            ElseIf Me.zc_Wjfl = cWjfl OrElse cWjfl = "" Then
                MessageBox.Show("当前选择的是‘拖放’操作，由于没有变更‘信息库 →数据表 →文件分类’栏，即没有选择‘拖放’目标，故操作无效！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                Dim zrSeleRows() As DataRow
                ' zrIndex starts as Nothing and is filled by z_SaveFl. When it has entries, those
                ' rows are removed from the displayed view.
                zrSeleRows = z_GetSeleRowsArr(Me, True)
                Dim zrIndex() As String = Nothing
                '保存文件
                '------------------------------
                Dim nSum As Integer = z_SaveFl(cWjfl, Me.zo_WaitMess, Me, zrSeleRows, zrIndex)
                If zrIndex IsNot Nothing AndAlso zrIndex.Length > 0 Then
                    Me.DelSeleDtView(zrIndex, False)
                End If
            End If
        Else
            Dim cXxklj As String = Me.Wj8RowV("xxklj")
            zc_OutputQx = GetOutputQx(Me.Wj8RowV("xxkbh"))
            ' Export is allowed with full table rights (zn_AllQx) or with an output right for the
            ' library path.
            If Me.wj5RowV("XmQx_i") <> XmAccessQx.zn_AllQx _
                AndAlso DatumDea_.z_hasOutputQx(cXxklj, zc_OutputQx) = False Then
                MessageBox.Show("对于当前数据表，用户没有‘输出文件’的操作权限！" & vbCrLf & vbCrLf & "注：用户注册本机软件，或按要求上传共享数据，就能提升用户的操作权限。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim nAllfiles As Boolean
            ' nFlag 2 exports all files; any other nonzero flag exports only the selection. An
            ' empty target category sets IsOnly.
            If nFlag = 2 Then
                nAllfiles = True
            Else
                nAllfiles = False
            End If

            Dim IsOnly As Boolean
            If cWjfl = "" Then
                IsOnly = True
            Else
                IsOnly = False
            End If

            Dim i As Integer = z_OutputXxk(nXxkbh, cBmc, cWjfl, True, nAllfiles, True, IsOnly, Me.zo_WaitMess, Me)

            ' Only -1 is reported as a failure; other return values end without a message.
            If i = -1 Then

                MessageBox.Show("‘拖放’操作有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

    End Sub

    Private Sub z_CtrlsBuju_bc()
        ' Widens SplCont1 only at a size setting of 110 or more. Example: a distance of 200 at
        ' setting 125 gives 200 × 0.25 × 0.7 = 35, so the splitter moves to 235.
        If modGlobal.shaSysSizeLarge < 110 Then
            Exit Sub
        End If
        '----------------
        Dim num As Integer
        Dim m As Integer = Me.SplCont1.SplitterDistance
        num = m * (modGlobal.shaSysSizeLarge / 100 - 1) * 0.7
        Me.SplCont1.SplitterDistance += num

    End Sub
    '选择xxkbh,cBmc,cWjfl，数据窗口
    '--------------------------------------------
    '描述:改变窗口数据

    Sub z_ChangeXxk(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        ' The library and table being left are passed to CheckOpenFj, and their sort field is
        ' saved before any new lookup.
        If Me.Wj8RowV IsNot Nothing AndAlso Me.wj5RowV IsNot Nothing Then
            modCheckOpenFj.CheckOpenFj(Me.Wj8RowV, Me.wj5RowV("bmc"))
        End If
        Me.z_UpdateSortZd()     '首先更新上一个数据表的‘搜索辅助表’的排序字段
        Dim cSeachUnique0 As String
        cSeachUnique0 = shaSearUnique

        Me.zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(shaSearUnique, Me.zo_SearRow, Me.zo_SCondiView, nXxkbh, cBmc, cWjfl, 1)
        ' When a saved search exists, its library, table and category replace the requested ones.
        If shaSearUnique <> "--NO" Then
            nXxkbh = Me.zo_SearRow("xxkbh")
            cBmc = Me.zo_SearRow("bmc").Trim
            cWjfl = Me.zo_SearRow("wjfl").Trim
        End If
        Me.zc_Wjfl = cWjfl
        ''----------------------------
        Wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        ' If the library row is not found, the combos are blanked, wj5RowV is cleared and the
        ' no-data view is shown.
        If Wj8RowV Is Nothing Then
            Me.wj5RowV = Nothing
            Me.CjXxk_FlCombo1.CjComboBox0.Items(0) = ""
            Me.CjXxk_FlCombo1.CjComboBox1.Items(0) = ""
            Me.CjXxk_FlCombo1.CjComboBox2.Items(0) = ""

            z_NoDataShow()
            MessageBox.Show("默认信息库不存在，需重新选择信息库！", "提示1", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.zn_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(Me.Wj8RowV("xxkbh"))
            z_ChecAutoConn(Me.Wj8RowV.Row)
            Me.Text = Me.Wj8RowV("xxkmc").ToString.Trim
            Me.CjXxk_FlCombo1.z_Change(nXxkbh, cBmc, Me.zc_Wjfl)
            ' A missing or empty table menu after z_Change means the path is unreachable or access
            ' is denied, so the category is cleared.
            If Me.CjXxk_FlCombo1.XmFl_CMStrip Is Nothing OrElse Me.CjXxk_FlCombo1.XmFl_CMStrip.Items.Count <= 0 Then
                Me.z_NoDataShow()
                MessageBox.Show(Me.Text & vbCrLf & "当前信息库路径不通，或没有访问当前‘数据表’的权限，需重新选择信息库或数据表！", "提示2", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.zc_Wjfl = ""
            Else
                '-----------------------------
                If Me.z_GetXmData(cBmc, 0) Then

                    If cSeachUnique0 <> "--NO" AndAlso Me.zo_SearRow("sortzd") IsNot System.DBNull.Value Then
                        Dim cSortzd As String = Me.zo_SearRow("sortzd").ToString.Trim
                        If Me.wj5RowV("bpxzd").ToString.Trim <> cSortzd Then
                            Me.wj5RowV("bpxzd") = cSortzd
                        End If
                    Else
                        Me.zo_SearRow("sortzd") = Me.wj5RowV("bpxzd").ToString.Trim
                    End If

                    Me.NewGridView()
                End If
                Me.z_JrsqStripSet(cBmc)
                Me.z_JstjShow()
            End If
        End If



    End Sub
    Sub z_FrashXm(ByVal lWj5Edited As Boolean, ByVal lWj1bEdited As Boolean)
        If lWj5Edited Then
            ' A changed table definition reopens the same selection through z_ChangeXxk. A changed
            ' field set reloads data in mode 2 and rebuilds the grid.
            Me.z_ChangeXxk(Me.Wj8RowV("xxkbh"), Me.wj5RowV("bmc").Trim, zc_Wjfl)
        ElseIf lWj1bEdited AndAlso Me.z_GetXmData("", 2) Then
            Me.NewGridView()
        End If
    End Sub
    Sub z_FrashFl(ByVal lWj2Edited As Boolean, ByVal IsAllXm As Boolean)
        ' Runs only when claPubuni2.nXxkFlCMStrip is 0. The category menu is rebuilt from the
        ' table's Wj2View, using the table menu's font size.
        If lWj2Edited AndAlso claPubuni2.nXxkFlCMStrip = 0 Then
            Dim Font_fl As Integer = Me.CjXxk_FlCombo1.XmFl_CMStrip.Font.Size
            CjXxk_FlCombo1.WjFl_CMStrip = modXxkCMStripCrea.CreaFl_CMStrip(Font_fl, Me.wj5RowV("bmc").Trim, Me.wj5RowV("Wj2View"))
        End If
    End Sub
    '------------------------------------------
    '描述：主窗体（MDIform)加载时，和考试窗体关闭时，或当前数据文件变更时菜单改变 

    Public Sub z_XxkFlCMStripSet(ByVal nFlag As Integer)
        ' nFlag 0 clears all three menus. Otherwise they are rebuilt in a fixed order: each menu
        ' is derived from the one before it, by library number and then by table name.
        If nFlag = 0 Then
            Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
            Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
            Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing

        Else

            Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = shaXxkFlCMStrip

            '=====================================
            Me.CjXxk_FlCombo1.XmFl_CMStrip = modXxkCMStripAcce.GetXmFlCMStrip(Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip, Me.CjXxk_FlCombo1.Xxkbh)
            Me.CjXxk_FlCombo1.WjFl_CMStrip = modXxkCMStripAcce.GetFlCMStrip(Me.CjXxk_FlCombo1.XmFl_CMStrip, Me.CjXxk_FlCombo1.Bmc)

        End If

    End Sub

End Class
