' Lets the user pick an information library, a table and a file category, then build search
' conditions and a sort order, and saves them into a search record. The record and its condition
' views come from claDatumBusi, either looked up from a key in the constructor or fetched on first
' selection. The form restores its saved size and combo widths when built, and wires the library
' combo so each selection reaches Xxk_FlComboValue on Load. Shown then loads the combo and calls
' z_XxkRegionSele, which fills both condition controls and the sort combo through z_NewCondition.
' On confirm, butConfirm_Click writes the conditions and their readable descriptions into
' zo_SearRow before closing.
Imports dllLihe_cj
Imports dllLihe_cj2

'-- 检索文件
Public Class forSearchFile
    Inherits for_Mod1

#Region "定义变量"
    Private zn_Xxkbh As Integer = 0
    Private zc_Bmc As String = ""
    Private zc_Wjfl As String = ""
    ''' <summary>
    ''' Child table tied to the current table; "" when there is none, which hides the child panel
    ''' and leaves the child conditions out of the saved record.
    ''' </summary>
    Private zc_Bmc_c As String = ""
    ''排列的字段序号数组
    Private za_Sxzd As String()

    ''满足条件的一条记录,可能为NuLL
    Public zo_SearRow As DataRow = Nothing

    ''第一个检索条件视图(母项目),如果有则里面只有一条记录
    Public zo_SCondiView As DataView = Nothing
    ''第二个检索条件视图(子项目),如果有则里面只有一条记录
    Public zo_SCondiVie_c As DataView = Nothing
    ''窗体大小
    Private zn_Width As Integer = 0
    ''' <summary>
    ''' Form size found at open, compared on close to decide whether the size must be saved again.
    ''' </summary>
    Private zn_Height As Integer = 0
    '' 1-信息库, 2-题库
    Private zn_Flag As Integer
    '' 用户是否能选择信息库
    Private zl_IsXxkData As Boolean = True

    ''' <summary>
    ''' Splitter distance captured on Load, restored when the library region is shown again.
    ''' </summary>
    Dim zn_SpliForm1Dist As Integer
#End Region

#Region "母窗体"

    Private Sub forSearchFile_FormClosed(ByVal sender As System.Object,
        ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        Dim cXxkFlWidth() As String
        Dim lSustaChange As Boolean = False

        ' The call may set lSustaChange to report that a combo width changed, which also forces a
        ' save.
        cXxkFlWidth = CjXxk_FlCombo1.z_GetCombWidthArr(lSustaChange)

        If zn_Width <> Me.Width _
            OrElse zn_Height <> Me.Height _
            OrElse lSustaChange = True Then
            ' Five slots: width, height, then three combo widths from index 2, the layout
            ' z_IntWinSize reads back. E.g. 800 by 600 with widths a, b, c gives
            ' {"800","600",a,b,c}.
            Dim sOtherPara(4) As String
            sOtherPara(0) = Me.Width.ToString
            sOtherPara(1) = Me.Height.ToString
            ' The bound is 5-1-2 = 2, so exactly three combo widths are copied.
            For i = 0 To sOtherPara.Length - 1 - 2
                sOtherPara(i + 2) = cXxkFlWidth(i)
            Next
            claPriPara.z_PutSearchFile(sOtherPara)
        End If

        ' Only flag 0 hands the chosen library, table and category on to claPubuni2 after the
        ' dialog closes.
        If zn_Flag = 0 Then
            Me.Dispose()
            If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
                claPubuni2.CurXxkbh = zn_Xxkbh
                claPubuni2.CurBmc = zc_Bmc
                claPubuni2.Curwjfl = zc_Wjfl
                ' Once this dialog's modal loop has ended: under Mono the data manager opened from inside it left the
                ' next 数据检索 dialog never shown, the program waiting on it.
                MainMdiForm.BeginInvoke(New MethodInvoker(AddressOf modSearCondi.OpenWjglq))
            End If
        End If
    End Sub

    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String,
                   ByVal cWjfl As String, ByVal nFlag As Integer)
        MyBase.New()
        ''此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ''在 InitializeComponent() 调用之后添加任何初始化。
        z_IntWinSize()
        zn_Xxkbh = nXxkbh
        zc_Bmc = cBmc
        zc_Wjfl = cWjfl
        zn_Flag = nFlag
        ' Left as Nothing so that z_XxkRegionSele fetches the search record when the form is first
        ' shown.
        zo_SearRow = Nothing
    End Sub

    Sub New(ByVal cSearUnique As String, ByVal nXxkbh As Integer,
             ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        MyBase.New()

        ''此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ''在 InitializeComponent() 调用之后添加任何初始化。
        z_IntWinSize()
        ' The row is read right after this call, so this path relies on GetSearRecnoRow setting
        ' zo_SearRow and zo_SCondiView; the child view comes back as the result.
        zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(cSearUnique,
            zo_SearRow, zo_SCondiView, nXxkbh, cBmc, cWjfl, 0)

        ' The saved record's library, table and category replace the nXxkbh, cBmc and cWjfl
        ' arguments.
        zn_Xxkbh = CInt(zo_SearRow("Xxkbh"))
        zc_Bmc = zo_SearRow("Bmc").Trim
        zc_Wjfl = zo_SearRow("Wjfl").Trim

        zn_Flag = nFlag
    End Sub

    Private Sub forSearchFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        HelpProvider1.SetHelpKeyword(Me, "14")
        zn_SpliForm1Dist = SpliForm1.SplitterDistance
        ' From here on, each selection in the library combo is routed to Xxk_FlComboValue.
        CjXxk_FlCombo1.DelegDeliver =
            New cjXmFlCombo_Deleg(AddressOf Me.Xxk_FlComboValue)

        ''条件1
        If zn_Flag <> 0 Then
            If zn_Flag = 1 Then
                Me.Text = "试卷生成器 --数据检索"
            ElseIf zn_Flag = 2 Then
            End If
        End If
        ' The first control gets 0 and the child control gets 1.
        CjSCondition_a1.z_Int(0)
        CjSCondition_a2.z_Int(1)
    End Sub

    Private Sub forSearchFile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Shown
        ' Runs before the combo is loaded, so the splitter is widened for large system font sizes
        ' first.
        z_CtrlsBuju_bc()
        modFileManager.z_ChecAutoConn(zn_Xxkbh)
        CjXxk_FlCombo1.z_Load2(zn_Xxkbh, zc_Bmc, zc_Wjfl, 1)

        If zn_Flag = 1 Then
            ''只有信息库
            Dim nXxkbh_a() As Integer
            ReDim nXxkbh_a(0)
            ' The one-element list is passed to z_DisEnableSet, and the number it returns becomes
            ' the current library.
            nXxkbh_a(0) = 20
            zn_Xxkbh = CjXxk_FlCombo1.z_DisEnableSet(nXxkbh_a)
            z_XxkRegionVisi(False)
        Else
            ' Both branches collapse the library region.
            z_XxkRegionVisi(False)
        End If

        z_XxkRegionSele()
    End Sub

    Private Sub Xxk_FlComboValue(ByVal nXxkbh As Integer, ByVal cBmc As String,
                                ByVal cWjfl As String, ByVal nFlag As Integer)
        Dim lWj1bHasDat As Boolean = False
        Dim oWj5RowV As DataRowView
        Dim cBpxzd As String

        ''信息库文件发生变化, 生成新的检索条件
        If zn_Xxkbh <> nXxkbh OrElse zc_Bmc <> cBmc Then
            lWj1bHasDat = True
            If zn_Xxkbh <> nXxkbh Then
                zn_Xxkbh = nXxkbh
            End If
        Else
            ''Wjfl不一样,更新,说明信息库一样
            CjSCondition_a1.z_FrashWjfl(cWjfl)
        End If
        zc_Bmc = cBmc
        zc_Wjfl = cWjfl

        If lWj1bHasDat = True Then
            ' With no table row, z_NewCondition disables the confirm button.
            oWj5RowV = modXxkCMStripAcce.GetWj5RowV(zn_Xxkbh, zc_Bmc)
            If oWj5RowV Is Nothing Then
                zc_Bmc = ""
                zc_Wjfl = ""
                cBpxzd = ""
            Else
                ' Reads the table's default sort from wj5. cBmc equals zc_Bmc at this point.
                cBpxzd = z_GetWj5Bpxzd(cBmc)
            End If
            '' 生成新的检索条件
            z_NewCondition(oWj5RowV, cBpxzd)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the field list, both condition controls, the sort choices and the child panel for
    ''' one table; without a table row or field view, confirm stays disabled.
    ''' </summary>
    Private Sub z_NewCondition(ByVal oWj5RowV As DataRowView, ByVal cBpxzd As String)
        If oWj5RowV Is Nothing Then
            butConfirm.Enabled = False
            Return
        End If

        Dim oWj1bView As DataView
        Dim cCode As String
        Dim cBmc_c As String
        Dim nXmQx As Int32
        Dim lTjsx As Int32

        oWj1bView = z_GetWj1bView(oWj5RowV)
        ' Appends a record-stamp field (rqsj) so it can be searched and sorted on. The helper does
        ' nothing when the view is Nothing or empty.
        z_Wj1b_add(oWj1bView, "记录标识", "rqsj")

        If oWj1bView Is Nothing Then
            butConfirm.Enabled = False
            Return
        End If
        ' An empty but non-null field view still enables confirm.
        butConfirm.Enabled = True

        nXmQx = CInt(oWj5RowV("wjdjallow_i"))
        lTjsx = CInt(oWj5RowV("bylms"))

        CjSCondition_a1.z_FrashWjSx(oWj1bView, zc_Bmc, nXmQx, lTjsx, zn_Xxkbh, zc_Wjfl)
        z_SortCtrlSet(oWj1bView, cBpxzd)

        ' Cleared first so a table without a usable child table hides the child panel.
        zc_Bmc_c = ""
        cBmc_c = oWj5RowV("bmc_c").Trim
        If cBmc_c <> "" Then
            Dim oWj8RowV As DataRowView
            Dim oWj5RowV_c As DataRowView
            Dim oWj1bView_c As DataView
            oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
            oWj5RowV_c = claDatumBusi.GetWj5RowV(oWj8RowV, cBmc_c)
            ' If the child's wj5 row is missing, this gives Nothing and the child part is skipped.
            oWj1bView_c = z_GetWj1bView(oWj5RowV_c)

            ' The child panel is used only when the child table has at least one field.
            If oWj1bView_c IsNot Nothing AndAlso oWj1bView_c.Count > 0 Then
                cheChiXm.Text = oWj5RowV_c("bxm").Trim
                ' Places the exists / not-exists options 12 pixels right of the checkbox, whose
                ' width follows its new caption.
                panExist.Left = cheChiXm.Left + cheChiXm.Width + 12
                zc_Bmc_c = oWj5RowV_c("bmc").Trim
                cCode = ""
                CjSCondition_a2.z_FrashWjSx(oWj1bView_c, cBmc_c, 4, 0,
                                    zn_Xxkbh, cCode, 1)
            End If
        End If

        z_PanChiXmLoca()
        z_ChiXmJstj(zc_Bmc_c)
    End Sub

    ''每次改变都作为独立的一行插入进行更新也行
    Private Sub z_FrashSearRow()
        zo_SearRow("xxkbh") = zn_Xxkbh
        zo_SearRow("bmc") = zc_Bmc
        zo_SearRow("wjfl") = zc_Wjfl
        zo_SearRow("jsfwms") = ""
        zo_SearRow("jstjms") = ""
        zo_SearRow("CreaDate") = Now
        zo_SearRow("sortzd") = z_GetSortZd()
    End Sub

    ''将文件字段排序字符串转换为Combobox下标
    Private Sub z_SortCtrlSet(ByVal oWj1bView1 As DataView, ByVal cBpxzd1 As String)
        Dim oGridSort As dllLihe_cj.modSortField.struGridSort = _
            dllLihe_cj.modSortField.BpxzdToSort(cBpxzd1)
        Dim cColName As String = oGridSort.cColName
        Dim cColName_upper As String = cColName.ToUpper
        ''跆序
        Dim nIndex As Integer = -1
        Dim nI As Integer = -1
        Dim oWj1bRow As DataRowView
        ' A view with no rows gives an empty array.
        ReDim za_Sxzd(oWj1bView1.Count - 1)
        combSxmc.Items.Clear()

        For Each oWj1bRow In oWj1bView1
            nI += 1
            za_Sxzd(nI) = oWj1bRow.Item("sx_zd").ToString.Trim
            combSxmc.Items.Add(oWj1bRow.Item("sx_mc").ToString.Trim)
            If nIndex = -1 _
               AndAlso cColName_upper =
                    oWj1bRow.Item("sx_zd").ToString.Trim.ToUpper Then
                nIndex = nI
            End If
        Next

        ' The blank last item stands for "no sort"; z_GetSortZd and the selection handler both
        ' treat the last index as no field.
        combSxmc.Items.Add("")
        If nIndex >= 0 Then
            combSxmc.SelectedIndex = nIndex
            If oGridSort.nSortDirection = ComponentModel.ListSortDirection.Descending Then
                radiDesc.Checked = True
            Else
                radiAsc.Checked = True
            End If
        Else
            ' With no match, SelectedIndex is -1 after the Clear, so calling the handler directly
            ' hides the direction panel.
            combSxmc_SelectedIndexChanged(New Object, New System.EventArgs)
        End If
    End Sub

    ''添加一排
    Private Sub z_Wj1b_add(ByVal oWj1bView As DataView, ByVal cSxmc As String,
                              ByVal cSxzd As String)
        If oWj1bView Is Nothing Then Return
        If oWj1bView.Count <= 0 Then Return
        Dim oRowV As DataRowView
        ' The last row is the template, and its sx_sx is taken as the highest order number.
        oRowV = oWj1bView.Item(oWj1bView.Count - 1)
        Dim oRow As DataRow
        oRow = oWj1bView.Table.NewRow
        For Each oCol As DataColumn In oWj1bView.Table.Columns
            If oCol.ColumnName.ToUpper = "sx_mc".ToUpper Then
                oRow(oCol.ColumnName) = cSxmc
            ElseIf oCol.ColumnName.ToUpper = "sx_zd".ToUpper Then
                oRow(oCol.ColumnName) = cSxzd
            ElseIf oCol.ColumnName.ToUpper = "sx_bz".ToUpper Then
                oRow(oCol.ColumnName) = ""
            ElseIf oCol.ColumnName.ToUpper = "sx_cd".ToUpper Then
                oRow(oCol.ColumnName) = 30
            ElseIf oCol.ColumnName.ToUpper = "sx_sx".ToUpper Then
                '添加最大的
                oRow(oCol.ColumnName) = oRowV(oCol.ColumnName) + 1
            ElseIf oCol.ColumnName.ToUpper = "sx_tp".ToUpper Then
                oRow(oCol.ColumnName) = 0
            ElseIf oCol.ColumnName.ToUpper = "sx_yh".ToUpper Then
                oRow(oCol.ColumnName) = False
            ElseIf oCol.ColumnName.ToUpper = "uniquekey".ToUpper Then
                oRow(oCol.ColumnName) = UniqueStr()
            Else
                oRow(oCol.ColumnName) = oRowV(oCol.ColumnName)
            End If
        Next
        oWj1bView.Table.Rows.Add(oRow)
        ' Commits at once, so the added row carries no pending Added state in the table.
        oWj1bView.Table.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Builds the saved sort string from the field and direction, e.g. field rqsj with descending
    ''' checked gives "rqsj_DES"; no selection or the blank item gives "".
    ''' </summary>
    Private Function z_GetSortZd() As String
        If combSxmc.SelectedIndex >= 0 _
            AndAlso combSxmc.SelectedIndex < combSxmc.Items.Count - 1 Then
            Dim cSortField As String = za_Sxzd(combSxmc.SelectedIndex)
            Dim cSortOrder As String
            If radiAsc.Checked Then
                cSortOrder = "_ASC"
            Else
                cSortOrder = "_DES"
            End If
            Return cSortField & cSortOrder
        Else
            Return ""
        End If
    End Function

    Private Function z_GetWj5Bpxzd(ByVal cBmc As Object) As String
        Dim oWj8RowV As DataRowView
        Dim cSql As String
        Dim xValue As String
        oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
        ' Single quotes in the table name are doubled before it goes into the SQL literal.
        cSql = "Select bpxzd From wj5 Where bmc='" + Replace(CStr(cBmc), "'", "''") + "'"
        xValue = CStr(claDatumBusi.GetXmTbScalar(oWj8RowV, cSql))
        ' A Nothing result becomes "", which z_SortCtrlSet treats as no default sort.
        If xValue Is Nothing Then Return ""
        Return xValue.Trim
    End Function

#End Region

#Region "布局控件/设置控件起始值"

    ''' <summary>
    ''' Applies the saved size if claPriPara has one; otherwise records the current size so the
    ''' close handler compares against it.
    ''' </summary>
    Private Sub z_IntWinSize()
        Dim cFormSize() As String
        Dim n As Integer
        Dim nCombStart As Integer

        cFormSize = claPriPara.z_GetSearchFile
        If claPriPara.z_GetFormSize(cFormSize, zn_Width, zn_Height) Then
            Me.Width = zn_Width
            Me.Height = zn_Height
            ' Combo widths are read only when there are at least five entries, the layout the
            ' close handler writes.
            If cFormSize.Length >= 5 Then
                ' Length minus 2 slots, so five entries give three widths taken from index 2
                ' onward.
                Dim cComboWidth(cFormSize.Length - 1 - 2) As String
                nCombStart = 2
                For n = 0 To cComboWidth.Length - 1
                    cComboWidth(n) = cFormSize(n + nCombStart)
                Next
                CjXxk_FlCombo1.z_CombWidthInit(cComboWidth, Nothing)
            End If
        Else
            zn_Width = Me.Width
            zn_Height = Me.Height
        End If

    End Sub

    Private Function z_CreaSCondiView() As DataView
        Dim oSCondiView As DataView
        Dim nCount As Integer
        oSCondiView = modSearCondi.CreaSCondiView()
        nCount = oSCondiView.Count
        ' Pads the view to two condition rows: a count of 0 adds two rows, a count of 1 adds one.
        If nCount < 2 Then
            Dim nId1 As Int64 = dllCommon_cj.namEnvironment.UniqueLong()
            For m = nCount To 1
                modSearCondi.AddSCondiTable(oSCondiView.Table)
            Next
            oSCondiView.Table.AcceptChanges()
        End If
        Return oSCondiView
    End Function

    ''' <summary>
    ''' A condition view is active when its first row's jstj is above 0; an empty or Nothing view
    ''' counts as inactive. For the child view, jstj 9 selects the "not exists" option, the value
    ''' z_PutJstj_c writes.
    ''' </summary>
    Private Function z_HasJstj(ByVal oSCondiView As DataView,
                               ByVal IschiXm As Boolean) As Boolean
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then Return False
        Dim oRowV As DataRowView
        oRowV = oSCondiView.Item(0)
        If oRowV("jstj") > 0 Then
            z_HasJstj = True
            If IschiXm Then
                If oRowV("jstj") = 9 Then
                    radExis_No.Checked = True
                Else
                    radExist.Checked = True
                End If
            End If
        Else
            z_HasJstj = False
        End If
    End Function

    Private Function z_GetWj1bView(ByVal oWj5RowV As DataRowView) As DataView
        Dim oWj1bView As DataView = Nothing
        If oWj5RowV Is Nothing Then Return oWj1bView
        Dim nXmQx As dllLihe_cj.Enums.XmAccessQx = CType(CInt(oWj5RowV("XmQx_i")), dllLihe_cj.Enums.XmAccessQx)
        Dim cBmc As String = oWj5RowV("bmc").Trim
        ' A table whose XmQx_i is 0 or below yields Nothing, which disables confirm in
        ' z_NewCondition.
        If nXmQx > 0 Then
            Dim cSql, cZdfw_m As String
            Dim oWj8RowV As DataRowView
            oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
            cZdfw_m = oWj5RowV("Zdfw_m").Trim
            ' Quotes are doubled the same way as in z_GetWj5Bpxzd.
            cSql = "Select * From wj1b Where bmc='" + Replace(cBmc, "'", "''") + "'"
            oWj1bView = claDatumBusi.GetWj1bView("wj1b", oWj8RowV, cSql, cZdfw_m)
        End If
        Return oWj1bView
    End Function

    Private Sub z_CtrlsBuju_bc()
        ' Scales below 110 leave the layout alone.
        If shaSysSizeLarge < 110 Then Exit Sub

        Dim nCtrlsDis As Integer
        ' E.g. scale 150 with a distance of 200: 200 * 0.5 * 0.7 = 70, so the splitter moves to
        ' 270.
        nCtrlsDis = CInt(SpliForm1.SplitterDistance * (shaSysSizeLarge / 100 - 1) * 0.7)
        SpliForm1.SplitterDistance += nCtrlsDis
    End Sub

    Private Sub z_XxkRegionVisi(ByVal lVisible As Boolean)
        If lVisible = False Then
            Dim nSpliForm1_Dist As Integer
            ' The inner splitter's distance is read before its second panel collapses, then used
            ' for the outer splitter.
            nSpliForm1_Dist = SpliForm1_Pan1.SplitterDistance
            SpliForm1_Pan1.Panel2Collapsed = True
            SpliForm1.SplitterDistance = nSpliForm1_Dist
        Else
            SpliForm1.SplitterDistance = zn_SpliForm1Dist
            SpliForm1_Pan1.Panel2Collapsed = False
        End If
    End Sub

    Private Sub z_XxkRegionSele()
        If CjXxk_FlCombo1 Is Nothing Then Exit Sub
        Dim oWj5RowV As DataRowView
        Dim cBpxzd As String
        oWj5RowV = Nothing
        ' For flags other than 2 the table is looked up through the combo's menu, only when that
        ' menu has items. Flag 2 looks it up directly and locks the combo.
        If zn_Flag <> 2 Then
            If CjXxk_FlCombo1.XmFl_CMStrip IsNot Nothing AndAlso
                CjXxk_FlCombo1.XmFl_CMStrip.Items.Count > 0 Then
                oWj5RowV = modXxkCMStripAcce.GetWj5RowV(zn_Xxkbh, zc_Bmc)
            End If
            CjXxk_FlCombo1.Enabled = True
        Else
            Dim oWj8RowV As DataRowView
            oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
            oWj5RowV = claDatumBusi.GetWj5RowV(oWj8RowV, zc_Bmc)
            If oWj5RowV IsNot Nothing Then
                ' Shows the table's display name when the combo's first item is blank.
                If CjXxk_FlCombo1.CjComboBox1.Items.Item(0) = "" Then
                    CjXxk_FlCombo1.CjComboBox1.Items.Item(0) = oWj5RowV("Bxm")
                End If
            End If
            CjXxk_FlCombo1.Enabled = False
        End If

        If oWj5RowV Is Nothing Then
            zc_Bmc = ""
            zc_Wjfl = ""
            butConfirm.Enabled = False
        Else
            If zo_SearRow Is Nothing Then
                ' Only for a form built without a search key; the saved record and its condition
                ' views are fetched here.
                zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(zo_SearRow, zo_SCondiView)
            End If

            CjCheckBox1.Checked = z_HasJstj(zo_SCondiView, False)
            ' Checks the child option only when the child view's first condition is active, and
            ' sets the exists / not-exists choice from it.
            cheChiXm.Checked = z_HasJstj(zo_SCondiVie_c, True)

            CjSCondition_a1.z_FrashJsnr(zo_SCondiView, zn_Xxkbh,
                                        zc_Bmc, zc_Wjfl)
            If zo_SearRow IsNot Nothing Then
                ' The child conditions are reloaded only when the record names a child table.
                If zo_SearRow("bmc_c") IsNot System.DBNull.Value AndAlso
                    zo_SearRow("bmc_c").Trim <> "" Then
                    CjSCondition_a2.z_FrashJsnr(zo_SCondiVie_c, zn_Xxkbh,
                    zo_SearRow("bmc_c").Trim, "")
                End If
            End If
            ' The stored sort string reselects the sort field and direction inside z_NewCondition.
            If zo_SearRow("sortzd") Is System.DBNull.Value Then
                cBpxzd = ""
            Else
                cBpxzd = zo_SearRow("sortzd").ToString.Trim
            End If
            z_NewCondition(oWj5RowV, cBpxzd)
        End If
    End Sub

    Private Sub z_PanChiXmLoca()
        If panCondition.Visible Then
            ' The child panel sits 12 pixels below whichever is lower: the visible condition panel
            ' or its checkbox.
            panChiXm.Top = panCondition.Top + panCondition.Height + 12
        Else
            panChiXm.Top = CjCheckBox1.Top + CjCheckBox1.Height + 12
        End If
    End Sub

    Private Sub z_ChiXmJstj(ByVal cBmc_c As String)
        If cBmc_c = "" Then
            panChiXm.Visible = False
        Else
            panChiXm.Visible = True
            z_ScondiChiXmSet()
        End If
    End Sub

    Private Sub z_ScondiChiXmSet()
        If cheChiXm.Checked Then
            panExist.Visible = True
            panChiXm.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            ' Expanded, the panel reaches 3 pixels past the child condition control; collapsed,
            ' just past its checkbox.
            panChiXm.Height = CjSCondition_a2.Top + CjSCondition_a2.Height + 3
        Else
            panExist.Visible = False
            panChiXm.BorderStyle = Windows.Forms.BorderStyle.None
            panChiXm.Height = cheChiXm.Top + cheChiXm.Height + 3
        End If
    End Sub

    Private Function z_ChiWj1Count(ByVal cBmc_c As String) As Integer
        Dim cTbName As String
        Dim cSql As String
        Dim oWj8RowV As DataRowView
        Dim oCount As Object
        oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
        ' E.g. a child table "abc" gives Select Count(*) From [Wj1_abc]; any ] in the name is
        ' doubled.
        cTbName = "Wj1_" + cBmc_c
        cSql = "Select Count(*) From [" + Replace(cTbName, "]", "]]") + "]"
        oCount = claDatumBusi.GetXmTbScalar(oWj8RowV, cSql)
        Return CInt(oCount)
    End Function

    Private Sub z_PutJstj_c()
        Dim oSCondiRowV As DataRowView

        ' Only an active child condition (jstj above 0) is changed; not-exists writes 9, and
        ' clearing that option turns an old 9 back into 1, while other positive values stay.
        If zo_SCondiVie_c IsNot Nothing AndAlso zo_SCondiVie_c.Count > 0 Then
            oSCondiRowV = zo_SCondiVie_c.Item(0)
            If oSCondiRowV("jstj") > 0 Then
                If radExis_No.Checked = True Then
                    oSCondiRowV("jstj") = 9
                ElseIf oSCondiRowV("jstj") = 9 Then
                    oSCondiRowV("jstj") = 1
                End If
            End If
        End If
    End Sub
#End Region

#Region "接口"

    Private Sub forSearchFile_HelpButtonClicked(ByVal sender As Object,
         ByVal e As System.ComponentModel.CancelEventArgs) _
         Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "14")
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles butConfirm.Click
        ''90% just to avoid busy user clicking twice
        butConfirm.Enabled = False

        ' Each control turns its fields into a condition view; the checkbox says whether that
        ' condition is active.
        zo_SCondiView = CjSCondition_a1.z_FrashSCondiView(CjCheckBox1.Checked)
        ' Child conditions are kept only when z_NewCondition found a usable child table.
        If zc_Bmc_c <> "" Then
            zo_SCondiVie_c = CjSCondition_a2.z_FrashSCondiView(cheChiXm.Checked)
            z_PutJstj_c()
        Else
            zo_SCondiVie_c = Nothing
        End If

        ' Fills the record's base columns first; the two descriptions it clears are rebuilt just
        ' below.
        z_FrashSearRow()
        Dim arrSxmc() As String
        arrSxmc = CjSCondition_a1.z_GetSxmc_a()
        zo_SearRow("jsfwms") = modSearCondi.GetJsfwms(zo_SearRow)
        zo_SearRow("jstjms") = modSearCondi.GetJstjms(zo_SCondiView, arrSxmc)

        ' Stays "" unless the child adds a non-empty description, so an empty child condition is
        ' not stored as a child search.
        zo_SearRow("bmc_c") = ""
        If zo_SCondiVie_c IsNot Nothing Then
            Dim arrSxmc_c() As String
            Dim cJstjms_c As String
            arrSxmc_c = CjSCondition_a2.z_GetSxmc_a()
            cJstjms_c = modSearCondi.GetJstjms(zo_SCondiVie_c, arrSxmc_c)
            If cJstjms_c <> "" Then
                If zo_SearRow("jstjms") <> "" Then
                    zo_SearRow("jstjms") += "＋"
                End If
                Dim cNot As String
                If radExis_No.Checked Then
                    cNot = "－Not"
                Else
                    cNot = ""
                End If
                ' E.g. main "A", child caption "B", child text "C" with not-exists gives
                ' "A＋B－NotC".
                zo_SearRow("jstjms") += cheChiXm.Text + cNot + cJstjms_c
                zo_SearRow("bmc_c") = zc_Bmc_c
            End If
        End If

        Dim nSearRows As Integer
        ' With flag 2 the record is filled but not saved through ChangeSearRec.
        If zn_Flag <> 2 Then
            nSearRows = claDatumBusi.ChangeSearRec(zo_SearRow, zo_SCondiView, zo_SCondiVie_c)
        End If

        butConfirm.Enabled = True
        z_close(1)
    End Sub

#End Region

#Region "其他"

    Private Sub cheChiXm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cheChiXm.CheckedChanged
        z_ScondiChiXmSet()
    End Sub

    Private Sub CjCheckBox1_CheckedChanged(ByVal sender As Object,
          ByVal e As System.EventArgs) Handles CjCheckBox1.CheckedChanged
        ''条件1改变:隐藏子检索条件1
        panCondition.Visible = CjCheckBox1.Checked
        z_PanChiXmLoca()
    End Sub

    Private Sub combSxmc_SelectedIndexChanged(ByVal sender As System.Object,
         ByVal e As System.EventArgs) Handles combSxmc.SelectedIndexChanged
        ' The direction options show only for a real field, not for the blank last item or no
        ' selection.
        If combSxmc.SelectedIndex >= 0 _
            AndAlso combSxmc.SelectedIndex < combSxmc.Items.Count - 1 Then
            pane_sc.Visible = True
        Else
            pane_sc.Visible = False
        End If
    End Sub

    Private Sub CjSCondition_a1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjSCondition_a1.SizeChanged
        ' Keeps the main condition panel 3 pixels taller than its control and moves the child
        ' panel to match.
        panCondition.Height = CjSCondition_a1.Top + CjSCondition_a1.Height + 3
        z_PanChiXmLoca()
    End Sub

    Private Sub CjSCondition_a2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjSCondition_a2.SizeChanged
        panChiXm.Height = CjSCondition_a2.Top + CjSCondition_a2.Height + 3
    End Sub

#End Region

    Private Sub radXxkData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radXxkData.CheckedChanged

    End Sub

    Private Sub forSearchFile_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.SizeChanged
        ' Both divider lines stay 6 pixels narrower than the panel holding them.
        LabLine1.Width = SpliForm1_Pan1.Width - 6
        LabLine2.Width = SpliForm1_Pan1.Width - 6
    End Sub
End Class
