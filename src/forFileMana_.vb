' Shows the records of one item's data table in a grid, one page at a time, beside a preview area
' that holds a notes/child-item browser and an attachment pane. z_GetXmData loads the item row
' (wj5RowV) and its field dictionary (wj1bView), and NewGridView then builds the filter, counts
' rows for paging, fetches wj1View and redraws the grid. Grid events keep zn_RowPosition in step
' with the BindingContext position and refresh the preview through z_FrashPrev0, z_FrashPrev1 and
' z_FrashPreView. Wj8RowV must be set before z_GetXmData, z_AddPreViewCtrl creates the preview
' controls, and Load creates zo_wj1cTable before any preview reset clears it.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridViewRow
Imports System.Data
Imports System.ComponentModel
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllLihe_cj.Enums

Partial Public Class forFileMana_

    ''' <summary>
    ''' Shared reference to the active manager form; comparing it with My.Forms.forFileManaRemind
    ''' switches the grid to single selection and lets preview updates run even while the preview
    ''' pane is hidden or minimized.
    ''' </summary>
    Public Shared zo_FileMana_cur As forFileMana_ = Nothing

    ''' <summary>
    ''' Supplies xxkbh and PageRecNu_n, and is passed to every data-access call below, so it must be
    ''' assigned before z_GetXmData or NewGridView runs.
    ''' </summary>
    Public Wj8RowV As DataRowView
    ''' <summary>
    ''' Current item row: bmc picks the table, bpxzd the sort, ckpl the preview layout (negative =
    ''' none, 0 = side by side), and bmc_c the child item.
    ''' </summary>
    Public wj5RowV As DataRowView
    ''' <summary>
    ''' Field dictionary of the current item; it drives the grid columns, the fetched field list and
    ''' the condition names in z_GetJstjName.
    ''' </summary>
    Public wj1bView As DataView
    ''' <summary>
    ''' Classification filter: passed to GetWhere_sql, forms the first line of GetWhere_jh's text,
    ''' and is matched as a comma-prefixed substring in InFileManager.
    ''' </summary>
    Public zc_Wjfl As String = ""
    ''' <summary>
    ''' The page of records bound to the grid; its current row is tracked through
    ''' BindingContext(wj1View).Position.
    ''' </summary>
    Public wj1View As DataView
    ''' <summary>
    ''' Its three string columns are created in z_wj1cCrea; the rows are cleared whenever the
    ''' preview is reset.
    ''' </summary>
    Protected zo_wj1cTable As DataTable       '为主文存放附件内容
    ''' <summary>
    ''' Search row whose bmc_c selects the child item for the extra conditions in NewGridView.
    ''' </summary>
    Public zo_SearRow As DataRow = Nothing

    ''' <summary>
    ''' GetWhere_jh stops at the first row whose jstj is not positive, so active conditions must
    ''' come first in both views.
    ''' </summary>
    Protected zo_SCondiView As DataView        '本项目的条件
    Protected zo_SCondiVie_c As DataView = Nothing        '子项目的

    Public zo_FjTextView As cjFjTextView = Nothing

    Public zo_DhtmlBrowse As cjDhtmlBrowse = Nothing
    ''' <summary>
    ''' Row whose preview is shown: -1 after the grid is reloaded or a row is added, -2 after the
    ''' preview is cleared; handlers refresh only when it differs from the binding position, and row
    ''' actions return when it is out of range.
    ''' </summary>
    Public zn_RowPosition As Integer = -1
    ''' <summary>
    ''' Bit set rebuilt by z_FrashPreView: 1 = notes or child rows present, 2 = attachments present,
    ''' so 3 means both preview panes are used.
    ''' </summary>
    Protected zn_PreWinNum As Integer
    Public zo_WaitMess As Label  ' 等待显示的窗口

    ''' <summary>
    ''' Set when the grid splitter leaves less than conYlc_min pixels for the preview; while set,
    ''' z_PreViewWinSet keeps the splitter where the user left it.
    ''' </summary>
    Protected zl_YlcIsMin As Boolean = False
    Protected zl_YlcMoved As Boolean = False       '预览窗口是否被鼠标移动过
    ''' <summary>
    ''' -1 means "recompute": z_FrashPreView then uses a third of the preview container.
    ''' </summary>
    Public zn_YlcSize As Integer = -1     '预览窗的大小
    ''' <summary>
    ''' Last grid-side splitter distance; -1 or a value too large for the container makes
    ''' z_PreViewWinSet use two thirds minus 30.
    ''' </summary>
    Private zn_GridSize As Integer = -1      '列表窗的大小
    Private Const conYlc_min As Integer = 37       '预览窗最小时应有的大小

    ''' <summary>
    ''' Rows in wj1View; z_StatusFrash shows nothing when this is 0.
    ''' </summary>
    Protected zn_wj1ViewCount As Integer = 0     '数据表记录数
    ''' <summary>
    ''' 0 reads the item row through modXxkCMStripAcce and enables the Delete key; 1 also restricts
    ''' rows to bmc_p = zc_Bmc_p.
    ''' </summary>
    Protected zn_IsChiMana As Integer = 0        '是否为子项目数据管理
    Public zc_Bmc_p As String = ""      '父项目所打开的文件夹名
    Public zc_Rqsj_p As String = ""      '父项目所打开的文件行号
    ''' <summary>
    ''' Set only when page 1 is fetched with paging on; later pages reuse it for the status bar.
    ''' </summary>
    Private zn_AllRecCount As Integer = 0     '一个类别或一张文件夹表的总记录数
    ''' <summary>
    ''' 0 when all rows are shown on one page, otherwise the page now in wj1View.
    ''' </summary>
    Private zn_PageNu_cur As Integer = 0
    Public zn_XxkPurpose As dllLihe_cj.Enums.XxkPurpose = -1       '"数据管理器"程序的目的

    ''' <summary>
    ''' Area around the mouse-down point; leaving it while the left button is held starts a drag.
    ''' Rectangle.Empty means no drag is possible.
    ''' </summary>
    Protected zre_dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' Created on first use, shared by every bold row, and disposed when the form is disposed.
    ''' </summary>
    Private zo_BoldFont As Font = Nothing

    ''' <summary>
    ''' Field list of the child item; Nothing stops z_FrashPreView from fetching child rows.
    ''' </summary>
    Public zc_ChiFieldList As String
    Public zc_ChiSortFD_jh As String
    ''' <summary>
    ''' Nothing when the item has no child item; z_OpenItems_i then never adds the child flag.
    ''' </summary>
    Public zc_ChiBxm As String = Nothing

    ''' <summary>
    ''' Runs the attachment-database check for the open item before the references are dropped.
    ''' </summary>
    Protected Sub forFileMana__FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Wj8RowV IsNot Nothing AndAlso wj5RowV IsNot Nothing Then
            modCheckOpenFj.CheckOpenFj(Wj8RowV, wj5RowV.Item("bmc"))
        End If
        Wj8RowV = Nothing
        wj5RowV = Nothing
        wj1bView = Nothing
        zo_wj1cTable = Nothing
        zo_SCondiView = Nothing
    End Sub

    Protected Sub forFileMana__Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If zo_BoldFont IsNot Nothing Then
            zo_BoldFont.Dispose()
            zo_BoldFont = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The MouseDown handler is attached here by AddHandler, not by a Handles clause.
    ''' </summary>
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        AddHandler CjWj1Grid1.MouseDown, AddressOf CjWj1Grid1_MouseDown
    End Sub

    ''' <summary>
    ''' Creates the attachment-text table and the wait label, and routes page changes from the pager
    ''' to z_PageChan.
    ''' </summary>
    Protected Sub forFileMana__Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, "49")

        z_wj1cCrea()
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)
        CjPageOper1.zo_Deleg1 = New cjPageOper.Delegate1(AddressOf z_DelegPageOper)
    End Sub

    Protected Sub forFileMana__Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The remind form allows only one selected row.
        If zo_FileMana_cur Is My.Forms.forFileManaRemind Then
            CjWj1Grid1.MultiSelect = False
        End If
        CjWj1Grid1.Focus()
    End Sub

    '为"数据管理器"准备数据，可以重建数据集wj1View。
    'Return =.ture 准备完成；.fasle 有错误
    'nFlag；GridCreate=0,简单重建GridView; 1="科目处理"时使用；2="字段管理"时使用
    '           如果希望更新GridView的表头，此参数必须选0或1。如果只想刷新GridView的数据，参数应大于1。
    Public Function z_GetXmData(ByVal cBmc As String, ByVal nFlag As Integer) As Boolean
        Dim cBmc_c As String
        Dim cWjmc_c As String
        Dim cZdfw_c As String

        ' Flags 0, 1 and 3 reload the item row and lay out the preview and child item; flag 2
        ' keeps the current wj5RowV.
        If nFlag <= 1 OrElse nFlag = 3 Then
            If zn_IsChiMana = 0 Then
                ' A value of zn_IsChiMana other than 0 takes the claDatumBusi path.
                wj5RowV = modXxkCMStripAcce.GetWj5RowV(Wj8RowV.Item("xxkbh"), cBmc)
            Else
                wj5RowV = claDatumBusi.GetWj5RowV(Wj8RowV, cBmc)
            End If
            If wj5RowV Is Nothing Then
                z_NoDataShow()
                Return False
            End If
            z_PreViewWinSet()       '预览窗口分隔条处理
            z_ChiXmSet()
        End If

        ' Flags 0, 2 and 3 reload the field dictionary; flag 1 keeps the existing wj1bView. So
        ' flag 2 refreshes only the dictionary, and flag 1 only the item row.
        Select Case nFlag
            Case 0, 2, 3
                If wj5RowV Is Nothing Then
                    Return False
                End If
                cZdfw_c = wj5RowV.Item("Zdfw_m").Trim
                cBmc_c = wj5RowV.Item("bmc").Trim

                ' Single quotes are doubled so the item code stays inside the SQL literal.
                cWjmc_c = "Select * From wj1b Where bmc='" & cBmc_c.Replace("'", "''") & "'"
                wj1bView = claDatumBusi.GetWj1bView("wj1b", Wj8RowV, cWjmc_c, cZdfw_c)   '准备当前项目的字典准备wj1bView

                If wj1bView Is Nothing Then
                    z_NoDataShow()
                    Return False
                End If
        End Select

        Return True
    End Function

    '重新设计数据集wj1View.
    Public Sub NewGridView()
        Dim nPageRecCount As Integer
        ' Page size stored on the database row; 0 turns paging off.
        Dim xx As Integer = Wj8RowV.Item("PageRecNu_n")

        ' Fetches page 1 and rebuilds the columns (flag 0); the return value is the total row
        ' count, which PageShowSet uses to decide whether the pager is shown.
        nPageRecCount = NewGridView(1, xx, 0)
        PageShowSet(nPageRecCount, xx)
    End Sub

    'nPageNu：GridView显示的是第几页，如果是全部显示传0.
    'nPageRecCount:GridView每页的记录数，如果nPageNu=0 则该数大于等于1.
    'nFlag：GridCreate=0,重建GridView; 1="科目处理"时使用；2="字段管理"时使用
    '       如果希望更新GridView的表头，此参数必须选0或1。如果只想刷新GridView的数据，参数应大于1。
    Public Function NewGridView(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer, ByVal nFlag As Integer) As Integer
        Dim cBmc As String
        Dim cWj1FieldList As String
        Dim cZdpx As String
        Dim cWhere As String
        Dim cWj1Name As String

        Dim nAllRecCount As Integer = 0
        Dim nStartRecNu As Integer
        '-----------------------
        If nPageRecCount = 0 Then
            zn_PageNu_cur = 0
        Else
            zn_PageNu_cur = nPageNu
        End If

        ' Clears the grid and preview first, so a failed query leaves an empty form instead of
        ' stale rows.
        z_NoDataShow()
        If wj5RowV Is Nothing OrElse wj1bView Is Nothing Then
            zn_AllRecCount = 0
            Return nAllRecCount
        End If

        modNoWaitMess.ShowMess("正在检索数据 ...", zo_WaitMess)

        cBmc = wj5RowV.Item("BMC").Trim
        ' Runs the attachment-database check before the item table is queried.
        modCheckOpenFj.CheckOpenFj(Wj8RowV, cBmc)   '检查附件数据库是否符合要求
        cWj1Name = "wj1_" & cBmc
        cWj1FieldList = DataBase.Wj1FieldList(wj1bView)

        cZdpx = wj5RowV.Item("bpxzd").Trim
        ' Item "001" builds a multi-line condition text with GetWhere_jh and counts through
        ' GetHbjsCount; every other item builds SQL with GetWhere_sql.
        If cBmc = "001" Then
            cWhere = GetWhere_jh(wj1bView)
            ' Counting happens only for page 1; later pages keep the zn_AllRecCount found then.
            If nPageNu = 1 AndAlso nPageRecCount <> 0 Then
                nAllRecCount = claDatumBusi.GetHbjsCount(Wj8RowV, cWhere)   '取出合并记录的记录数
                zn_AllRecCount = nAllRecCount
                ' When all rows fit on one page, the page size becomes 0 so the fetch returns
                ' every row.
                If nAllRecCount <= nPageRecCount Then
                    nPageRecCount = 0
                End If
            End If
        Else
            cWhere = modFileManager.GetWhere_sql(wj1bView, cBmc, zc_Wjfl, wj5RowV.Item("Flfw_m").Trim, zo_SCondiView)
            Dim cWhere_c As String = ""
            ' Child-item conditions are ANDed on only when both the child condition view and the
            ' search row exist and produce a non-empty clause.
            If zo_SCondiVie_c IsNot Nothing AndAlso zo_SearRow IsNot Nothing Then
                Dim cBmc_c As String = zo_SearRow.Item("bmc_c").Trim
                cWhere_c = modFileManager.GetWhere_sql_c(Wj8RowV, cBmc_c, zo_SCondiVie_c, cBmc)     '获取子项目的检索条件
                If cWhere_c <> "" Then
                    cWhere &= " AND " & cWhere_c
                End If
            End If

            ' In child mode, only rows belonging to the parent's open folder are listed.
            If zn_IsChiMana = 1 AndAlso zc_Bmc_p IsNot Nothing AndAlso zc_Bmc_p <> "" Then    '处理父项目结果限制
                cWhere &= " AND bmc_p='" & zc_Bmc_p.Replace("'", "''") & "'"
            End If

            If nPageNu = 1 AndAlso nPageRecCount <> 0 Then
                ' Item "998" is never counted, so nAllRecCount stays 0, the page size drops to 0
                ' below, and all rows are fetched.
                If cBmc <> "998" Then
                    Dim cSqlstr As String = "Select Count(*) From " & cWj1Name & " Where " & cWhere
                    nAllRecCount = claDatumBusi.GetXmTbScalar(Wj8RowV, cSqlstr)       '记录数
                    zn_AllRecCount = nAllRecCount
                End If
                If nAllRecCount <= nPageRecCount Then
                    nPageRecCount = 0
                End If
            End If

        End If
        ' First row number of the page: page 3 with 50 rows per page starts at (3-1)*50+1 = 101;
        ' with a page size of 0 it is always 1.
        nStartRecNu = (nPageNu - 1) * nPageRecCount + 1
        wj1View = claDatumBusi.GetWj1View(Wj8RowV, cWj1Name, cWj1FieldList, cWhere, cZdpx, nStartRecNu, nPageRecCount)  '取回文件数据
        ' For "998" the fetched rows are synchronised with their source tables before display.
        If wj1View IsNot Nothing AndAlso cBmc = "998" Then    '同步门卫档案
            z_FrashSq()
        End If

        If wj1View Is Nothing Then
            ' For "998" a failed fetch is silent; any other item reports the table name.
            If cBmc = "998" Then
            Else
                MessageBox.Show("调用数据表 " & cWj1Name & " 有误。", "forFileMana_.NewGridView --意外错误！", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            zn_wj1ViewCount = 0
        Else
            zn_wj1ViewCount = wj1View.Count
            ' Temporary working columns are added before the grid binds, so the grid and later
            ' lookups can use them.
            DataBase.Wj1TempFd_add(wj1View.Table)       ' 添加临时处理字段
            z_FrashGridView(nFlag)       '显示列表窗口内容
            If SplCont12.Panel1Collapsed Then
                SplCont12.Panel1Collapsed = False
            End If

            ' z_FrashGridView has set zn_RowPosition to -1, so a valid binding position normally
            ' differs and the preview is refreshed.
            If zn_RowPosition <> BindingContext(wj1View).Position Then
                z_FrashPrev0()
            End If
        End If

        modNoWaitMess.NoShow(zo_WaitMess)
        Return nAllRecCount
    End Function

    'nFlag：GridCreate=0,重建GridView; 1="科目处理"时使用；2="字段管理"时使用
    Public Sub z_FrashGridView(ByVal nFlag As Integer)
        Dim cZdpx As String

        ' Sort expression from the item row, such as a field code with _ASC or _DES; empty when no
        ' item is loaded.
        If wj5RowV Is Nothing Then
            cZdpx = ""
        Else
            cZdpx = wj5RowV.Item("bpxzd").ToString.Trim
        End If

        '显示GridView的对应此类的所有wj1记录
        If nFlag = 0 Then   'GridCreate=0
            ' Flag 0 rebuilds the columns from the dictionary; other flags only rebind the data.
            CjWj1Grid1.FrashGridView(wj1bView)
        End If
        ' Setting -1 makes the next position check treat any row as new and refresh the preview.
        zn_RowPosition = -1
        CjWj1Grid1.FrashData(wj1View, cZdpx)
    End Sub

    '构合结果函数GetWhere，返回结果表达式字符串
    Protected Function GetWhere_jh(ByVal oWj1bView As DataView) As String
        Dim cWhere As String
        Dim cZz1 As String = "~,~"       '"~,~"--通配符，用于自定义筛选项
        Dim cHh As String = vbCrLf
        Dim oSCondiRowV As DataRowView

        cWhere = zc_Wjfl.Trim
        If zo_SCondiView IsNot Nothing AndAlso zo_SCondiView.Count > 0 Then
            For Each oSCondiRowV In zo_SCondiView
                ' The loop stops at the first row whose jstj is not positive, so later rows are
                ' ignored even if active.
                If Not (oSCondiRowV.Item("jstj") > 0) Then
                    Exit For
                End If
                cWhere &= cHh & GetWhere2(oSCondiRowV, cZz1)
            Next
        End If

        If zo_SCondiVie_c IsNot Nothing AndAlso zo_SCondiVie_c.Count > 0 Then        '加上子项目的条件
            ' Child conditions are set off by a line holding only "~,~" and then an empty line, so
            ' the reader of this text can tell the two groups apart.
            cWhere &= cHh & cZz1
            cWhere &= cHh & ""
            For Each oSCondiRowV In zo_SCondiVie_c
                If Not (oSCondiRowV.Item("jstj") > 0) Then
                    Exit For
                End If
                cWhere &= cHh & GetWhere2(oSCondiRowV, cZz1)
            Next
        End If
        Return cWhere
    End Function

    '由结果设置条件行DataRowView构合where检索条件
    'oSCondiRowV 为筛选条件的DataView的数据行
    'cFgf --为分隔符
    Protected Function GetWhere2(ByVal oSCondiRowV As DataRowView, ByVal cFgf As String) As String
        Dim cJstj As String
        Dim cJszd As String
        Dim cJsgx As String
        Dim cJsnr1 As String
        Dim cJsnr2 As String

        ' Joins the five trimmed fields with cFgf in a fixed order; for values "1", "A", "2", "x"
        ' and an empty jsnr2 with "~,~" this gives "1~,~A~,~2~,~x~,~".
        cJstj = oSCondiRowV.Item("jstj").ToString.Trim
        cJszd = oSCondiRowV.Item("jszd").ToString.Trim
        cJsgx = oSCondiRowV.Item("jsgx").ToString.Trim
        cJsnr1 = oSCondiRowV.Item("jsnr1").ToString.Trim
        cJsnr2 = oSCondiRowV.Item("jsnr2").ToString.Trim
        Return cJstj & cFgf & cJszd & cFgf & cJsgx & cFgf & _
               cJsnr1 & cFgf & cJsnr2
    End Function

    '该函数把‘科目表’中相关记录的‘部门码’一起更新
    Protected Sub UpdateBmc(ByVal oWj1Table As DataTable, ByVal cBmc As String)
        Dim cWhere As String
        Dim oWj1Rows() As DataRow
        Dim nx As Integer

        ' Selects only the rows whose bmc differs, so rows already carrying cBmc are left
        ' untouched.
        cWhere = "bmc<>'" & cBmc & "'"
        oWj1Rows = oWj1Table.Select(cWhere)
        If oWj1Rows Is Nothing OrElse oWj1Rows.Length = 0 Then
            Exit Sub
        End If

        For nx = 0 To oWj1Rows.Length - 1
            oWj1Rows(nx).Item("bmc") = cBmc
        Next
        ' Accepting the changes keeps the rewritten bmc from appearing as pending edits of the
        ' DataTable.
        oWj1Table.AcceptChanges()
    End Sub

    '设置分页显示的Page控件
    Protected Sub PageShowSet(ByVal nAllRecCount As Integer, ByVal nPageRecCount As Integer)
        ' The pager is hidden for item "998", when paging is off, or when fewer rows exist than
        ' one page holds; otherwise it is loaded with the total and the page size.
        If wj5RowV.Item("bmc").Trim = "998" OrElse nPageRecCount = 0 OrElse nAllRecCount < nPageRecCount Then
            SplCont121.Panel2Collapsed = True
        Else
            SplCont121.Panel2Collapsed = False
            CjPageOper1.z_Load(nAllRecCount, nPageRecCount, Me)
        End If
    End Sub

    '改变数据集数据
    Sub z_PageChan(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
        ' Flag 1 keeps the current columns and only fetches the requested page.
        NewGridView(nPageNu, nPageRecCount, 1)
    End Sub

    '打开帮助
    Protected Sub forFileMana__HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "ZalvofenHelp.chm", HelpNavigator.TopicId, "49")
    End Sub

    Protected Sub CjWj1Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjWj1Grid1.DoubleClick
        ' Acts only on a valid current row, and moves the binding position onto it before reading
        ' it.
        If zn_RowPosition < 0 Then
            Exit Sub
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Exit Sub
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If
        Dim oWj1RowV As DataRowView = wj1View.Item(zn_RowPosition)

        ' A row without attachments whose permission value is 1 or less gets its menu without a
        ' permission dialog; otherwise the items are worked out with the dialog and the menu opens
        ' only if at least one item is allowed.
        If oWj1RowV.Item("filenames") = "" AndAlso modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) <= 1 _
            Then     '当有预览或没有附件材料只有简单信息时处理

            Call Me.OpenBzCMStrip(oWj1RowV.Row, Wj8RowV, CType(z_OpenItems_i(oWj1RowV.Row, False), OpenItems))
        Else
            Dim nOpenItem As Integer = z_OpenItems_i(oWj1RowV.Row, True)
            If nOpenItem > 0 Then
                Call Me.OpenBzCMStrip(oWj1RowV.Row, Wj8RowV, CType(nOpenItem, OpenItems))
            End If

        End If
    End Sub
    Protected Sub CjWj1Grid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CjWj1Grid1.KeyDown
        If e.KeyValue = 46 Then     '按“Delete”删除键
            ' Delete is routed to the main window's delete command, and only outside child mode.
            If zn_IsChiMana = 0 Then
                MainMdiForm.M2Delete_Click(New Object, New System.EventArgs)
            End If

        End If

    End Sub

    Protected Sub CjWj1Grid1_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles CjWj1Grid1.RowPrePaint
        Try
            ' Each row is coloured as it is painted; any exception leaves the row with its default
            ' style.
            Dim xRow As DataGridViewRow = CjWj1Grid1.Rows(e.RowIndex)
            z_GridRowColor(xRow)
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub CjWj1Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjWj1Grid1.Click
        ' Refreshes the preview only when the clicked row differs from the one already shown.
        If wj1View IsNot Nothing AndAlso wj1View.Count > 0 AndAlso CjWj1Grid1.CurrentCell IsNot Nothing Then
            If zn_RowPosition <> BindingContext(wj1View).Position Then
                z_FrashPrev1()
            End If
        End If
    End Sub

    Protected Sub CjWj1Grid1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjWj1Grid1.Sorted
        Dim cBpxzd As String

        ' Builds the sort code stored in bpxzd, for example a column bound to "wjmc" sorted
        ' descending gives "wjmc_DES".
        cBpxzd = CjWj1Grid1.SortedColumn.DataPropertyName            '取排序列编码
        If CjWj1Grid1.SortOrder = SortOrder.Ascending Then
            cBpxzd &= "_ASC"
        Else
            cBpxzd &= "_DES"
        End If

        ' Writing the new order back to the item row makes the next reload use the same sort.
        If wj5RowV IsNot Nothing AndAlso wj5RowV.Item("bpxzd").Trim <> cBpxzd Then
            wj5RowV.Item("bpxzd") = cBpxzd
        End If
        ' After sorting, the row at the current position is a different record, so -2 forces
        ' z_FrashPrev0 to refresh the preview.
        zn_RowPosition = -2
        z_FrashPrev0()
    End Sub

    Protected Sub CjWj1Grid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjWj1Grid1.CurrentCellChanged
        z_FrashPrev0()
    End Sub

    Protected Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If zn_RowPosition < 0 Then
            Exit Sub
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Exit Sub
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If

        Dim oWj1RowV As DataRowView = wj1View.Item(zn_RowPosition)
        ' The result is a bit set: 1 = open or edit, 2 = child item, 4 = attachments. Each menu
        ' item is enabled from one bit: EditBz for 1, 3, 5 and 7; OpenChildXm for 2, 3, 6 and 7;
        ' OpenFj for 4 to 7.
        Dim nOpenItem As Integer = z_OpenItems_i(oWj1RowV.Row, False)
        Try


            If ContextMenuStrip1.Items.ContainsKey("EditBz") Then
                Select Case nOpenItem
                    Case 0, 4, 2, 6
                        ContextMenuStrip1.Items("EditBz").Enabled = False
                    Case Else
                        ContextMenuStrip1.Items("EditBz").Enabled = True
                End Select

            End If
            If ContextMenuStrip1.Items.ContainsKey("OpenChildXm") Then
                If nOpenItem = 0 OrElse nOpenItem = 1 OrElse _
                    nOpenItem = 5 OrElse nOpenItem = 4 Then
                    ContextMenuStrip1.Items("OpenChildXm").Enabled = False
                Else
                    ContextMenuStrip1.Items("OpenChildXm").Enabled = True
                End If
            End If
            If ContextMenuStrip1.Items.ContainsKey("OpenFj") Then

                If nOpenItem = 0 OrElse nOpenItem = 1 OrElse _
                    nOpenItem = 3 OrElse nOpenItem = 2 Then
                    ContextMenuStrip1.Items("OpenFj").Enabled = False
                Else
                    ContextMenuStrip1.Items("OpenFj").Enabled = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Sub SplCont122_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplCont122.SplitterMoved
        ' Only a drag by the user sets zl_YlcMoved, so splitter moves made by code do not
        ' overwrite the saved preview size.
        If zl_YlcMoved Then
            zl_YlcMoved = False
            zn_YlcSize = SplCont122.SplitterDistance
        End If
    End Sub

    Protected Sub SplCont122_SplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplCont122.SplitterMoving
        zl_YlcMoved = True
    End Sub

    Protected Sub forFileMana__Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' Callback handed to the pager in Load; it forwards the chosen page and page size.
    ''' </summary>
    Private Sub z_DelegPageOper(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
        Me.z_PageChan(nPageNu, nPageRecCount)
    End Sub

    'cFjName 附件名，可为全名或短名
    'nFlag：数据取用标识, 0、1=切换预览窗口的显示；5、获取图片附件预览文件名；6、获取附件内容；7=添加文件；8=打开附件
    Private Function z_DelegFunc1(ByVal cFjName As String, ByVal nFlag As Integer) As String
        Dim cReturn As String = ""
        Dim oWj1RowV As DataRowView
        Dim dStime As DateTime

        If nFlag <= 1 Then
            ' Pane 2 (the browser side) is shown for nFlag 0 and hidden for nFlag 1.
            PreWinChange(2, nFlag)
        ElseIf nFlag = 5 OrElse nFlag = 6 Then
            ' Image and text requests need a valid current row; otherwise the empty result is
            ' returned.
            If zn_RowPosition < 0 OrElse zn_RowPosition > (wj1View.Count - 1) Then
                Return cReturn
            End If
            If BindingContext(wj1View).Position <> zn_RowPosition Then
                BindingContext(wj1View).Position = zn_RowPosition
            End If
            oWj1RowV = wj1View.Item(zn_RowPosition)

            If nFlag = 5 Then     '获取图片名称
                Dim cLjwjNames As String
                If oWj1RowV.Item("filenames") Is DBNull.Value Then
                    cLjwjNames = ""
                Else
                    cLjwjNames = oWj1RowV.Item("filenames")
                End If

                ' The attachment time is taken from the row's filenames list for the named
                ' attachment and passed on with the request.
                dStime = modLiheFunc.FilenamesToTime(cFjName, cLjwjNames)
                cReturn = modFileManager.z_GetPreviewFile(Wj8RowV, zo_WaitMess, oWj1RowV.Row, cFjName, dStime)
            Else                          '获取word文档附件文本
                cReturn = modFileManager.z_GetFjText(Wj8RowV, zo_WaitMess, oWj1RowV.Row, zo_wj1cTable, cFjName)
            End If
        ElseIf nFlag = 7 Then     '添加文件
            ' The file dialog is modal and disposed as soon as it closes.
            Dim xForm As New forLjwjManager(Me)

            xForm.ShowDialog()
            xForm.Dispose()
        ElseIf nFlag = 8 Then
            OpenLjwj()
        End If

        Return cReturn
    End Function


    '更新列表行颜色
    Protected Sub z_ChangeColor()
        Dim oWj1RowV As DataRowView
        Dim nRowNu As Integer
        Dim nPageRowCount As Integer = CjWj1Grid1.Rows.Count
        Dim oRowGrid As DataGridViewRow

        ' Every grid row must be bound to a DataRowView with a rowfcolor value. Black is stored as 0, so the colour is
        ' made opaque (Windows draws grid text without alpha, Mono would draw it invisible).
        For nRowNu = 0 To nPageRowCount - 1
            oRowGrid = CjWj1Grid1.Rows(nRowNu)
            oWj1RowV = oRowGrid.DataBoundItem
            ' Colours are read from each row's bound item, so the grid must be bound to wj1View.
            oRowGrid.DefaultCellStyle.ForeColor = Color.FromArgb(255, Color.FromArgb(oWj1RowV.Item("rowfcolor")))
        Next
    End Sub
    '更新单行颜色
    Protected Sub z_GridRowColor(ByVal GridRow1 As DataGridViewRow)
        Try
            Dim oWj1RowV As DataRowView

            oWj1RowV = GridRow1.DataBoundItem
            ' Rows whose permission value is above 0 are drawn in dark gray instead of their
            ' stored colour.
            If modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) > 0 Then
                GridRow1.DefaultCellStyle.ForeColor = Color.DarkGray
            Else
                GridRow1.DefaultCellStyle.ForeColor = Color.FromArgb(255, Color.FromArgb(oWj1RowV.Item("rowfcolor")))
            End If

            ' Bold is applied only when the temporary style column exists and holds 1, using the
            ' single cached font.
            If oWj1RowV.Row.Table.Columns.Contains("Tmp_FonStyle") AndAlso oWj1RowV.Item("Tmp_FonStyle") = 1 Then
                If zo_BoldFont Is Nothing Then
                    zo_BoldFont = New Font(CjWj1Grid1.Font.Name, CjWj1Grid1.Font.Size, _
                        FontStyle.Bold)
                End If
                GridRow1.DefaultCellStyle.Font = zo_BoldFont
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Sub z_StatusFrash(ByVal LjwjNames As String)
        Dim nAllRecCount As Integer
        Dim nNowRecNu As Integer

        If zn_wj1ViewCount > 0 Then
            ' Without paging, or for item "998", the count is the row's position over the page
            ' count.
            If zn_PageNu_cur = 0 OrElse Wj8RowV.Item("PageRecNu_n") = 0 OrElse _
                    (wj5RowV IsNot Nothing AndAlso wj5RowV.Item("bmc").ToString.Trim = "998") Then
                nNowRecNu = zn_RowPosition + 1
                nAllRecCount = zn_wj1ViewCount
            Else
                ' With paging the position is offset by the earlier pages: page 3 at 20 rows per
                ' page and position 4 gives 5+20*2 = 45, shown over zn_AllRecCount.
                nNowRecNu = (zn_RowPosition + 1) + (Wj8RowV.Item("PageRecNu_n") * (zn_PageNu_cur - 1))
                nAllRecCount = zn_AllRecCount
            End If

            tssCount.Text = " " & nNowRecNu.ToString & "/" & nAllRecCount.ToString
            ' A non-empty filenames list is shown by its short names.
            If LjwjNames.Length > 0 Then
                tssLjwj.Text = "附件: " & modLiheFunc.FilenamesToNames(LjwjNames)
            Else
                tssLjwj.Text = ""
            End If
        Else
            tssCount.Text = ""
            tssLjwj.Text = ""
        End If
    End Sub

    '获取筛选条件名称
    Protected Function z_GetJstjName(ByVal oSCondiRowV As DataRowView) As String
        Dim cName As String = ""
        Dim xZdName As String
        Dim nSxZd_i As Integer
        Dim oSxRowV As DataRowView

        ' Inactive conditions (jstj 0 or less) have no name.
        If oSCondiRowV.Item("jstj") <= 0 Then
            Return cName
        End If

        xZdName = oSCondiRowV.Item("jszd").ToString.Trim
        ' A blank field means a whole-record search; jsgx picks the label: 0, 1, 2, or any other
        ' value.
        If xZdName.Length = 0 Then
            nSxZd_i = oSCondiRowV.Item("jsgx")
            If nSxZd_i = 0 Then
                cName = "全文检索"
            ElseIf nSxZd_i = 1 Then
                cName = "备注"
            ElseIf nSxZd_i = 2 Then
                cName = "附件"
            Else
                cName = "字符字段"
            End If
        ElseIf xZdName.ToUpper = "WJDJ" Then
            cName = "文件等级"
        Else             '条件不是‘全文检索’时
            ' Case-insensitive lookup of the field code in the dictionary; if several rows match,
            ' the last one wins, and no match leaves the name empty.
            For Each oSxRowV In wj1bView
                If oSxRowV.Item("sx_zd").ToString.Trim.ToUpper = xZdName.ToUpper Then
                    cName = oSxRowV.Item("sx_mc").ToString.Trim
                End If
            Next
        End If
        Return cName
    End Function


    '窗体装载时处理，检查是否有预览窗口，处理分隔条位置
    Protected Sub z_PreViewWinSet()
        If wj5RowV Is Nothing Then
            Return
        End If
        ' A negative ckpl hides the preview and forgets both sizes, so they are recomputed when
        ' the preview returns.
        If wj5RowV.Item("ckpl") < 0 Then      '设置无预览窗
            SplCont12.Panel2Collapsed = True
            zn_YlcSize = -1
            zn_GridSize = -1
            Return
        End If

        ' When the preview is minimized and the orientation already fits ckpl, the user's splitter
        ' position is kept and only the panel is made visible.
        If zl_YlcIsMin AndAlso Not ((wj5RowV.Item("ckpl") = 0 AndAlso SplCont12.Orientation <> Orientation.Vertical) OrElse _
                                (wj5RowV.Item("ckpl") <> 0 AndAlso SplCont12.Orientation <> Orientation.Horizontal)) Then
            GoTo ChecSizeEnd
        End If
        '设置分隔条位置
        If wj5RowV.Item("ckpl") = 0 Then
            If SplCont12.Orientation <> Orientation.Vertical Then
                SplCont12.Orientation = Orientation.Vertical
                SplCont122.Orientation = Orientation.Horizontal
                zn_YlcSize = -1
                zn_GridSize = -1
            End If
            If zn_GridSize <= 0 OrElse zn_GridSize + conYlc_min > SplCont12.Width Then
                ' The grid gets two thirds minus 30 pixels: a width of 900 gives 600-30 = 570.
                zn_GridSize = Int(SplCont12.Width * 2 / 3) - 30
            End If

        Else
            If SplCont12.Orientation <> Orientation.Horizontal Then
                SplCont12.Orientation = Orientation.Horizontal
                SplCont122.Orientation = Orientation.Vertical
                zn_YlcSize = -1
                zn_GridSize = -1
            End If

            If zn_GridSize <= 0 OrElse zn_GridSize + conYlc_min > SplCont12.Height Then
                zn_GridSize = Int(SplCont12.Height * 2 / 3) - 30
            End If
        End If
        ' Setting SplitterDistance from code does not set zl_YlcMoved, so the saved preview size
        ' is unaffected.
        SplCont12.SplitterDistance = zn_GridSize
ChecSizeEnd:
        If SplCont12.Panel2Collapsed Then
            SplCont12.Panel2Collapsed = False
        End If
    End Sub

    Protected Sub z_FrashPrev0()
        ' An empty or missing view clears the preview; otherwise it is refreshed only when the
        ' binding position has moved off the row already shown.
        If wj1View IsNot Nothing AndAlso wj1View.Count > 0 Then
            If CjWj1Grid1.CurrentCell IsNot Nothing Then
                If zn_RowPosition <> BindingContext(wj1View).Position Then
                    z_FrashPrev1()
                End If
            End If
        Else
            z_FrashPrev_No()
        End If
    End Sub

    Protected Sub z_FrashPrev1()
        ' Records the row being shown before anything else, so nested events see it as current.
        zn_RowPosition = BindingContext(wj1View).Position

        Dim oWj1RowV As DataRowView = wj1View.Item(zn_RowPosition)

        ' Passes the database row, item row and data row to modFileManaRemind.z_ChecWj8RowV before
        ' the status bar is updated.
        modFileManaRemind.z_ChecWj8RowV(Wj8RowV, wj5RowV, oWj1RowV.Row)    '检查状态栏的记录数显示

        Dim cLjwjNames As String
        If oWj1RowV.Item("filenames") Is DBNull.Value Then
            cLjwjNames = ""
        Else
            cLjwjNames = oWj1RowV.Item("filenames")
        End If
        z_StatusFrash(cLjwjNames)

        ' With no preview (ckpl < 0) or a minimized one, the preview is filled only when no
        ' manager form is current or the current one is the remind form.
        If ((wj5RowV IsNot Nothing) AndAlso wj5RowV.Item("ckpl") < 0) OrElse zl_YlcIsMin Then              '检查预览窗
            If zo_FileMana_cur Is Nothing OrElse zo_FileMana_cur Is My.Forms.forFileManaRemind Then
                z_FrashPreView(oWj1RowV)
            End If
        Else
            z_FrashPreView(oWj1RowV)
        End If

        CjWj1Grid1.Focus()
    End Sub

    ' oWj1RowV为wj1View的DataRowView，如果为 Nothing，则重置素材预览窗口
    Protected Sub z_FrashPreView(ByVal oWj1RowV As DataRowView)
        ' Nothing happens until z_AddPreViewCtrl has created the browser; rows with a null bmc are
        ' skipped.
        If zo_DhtmlBrowse Is Nothing Then
            Return
        End If
        If oWj1RowV IsNot Nothing AndAlso TypeOf (oWj1RowV.Item("bmc")) Is DBNull Then
            Return
        End If

        Dim nLjwjQx As Integer
        ' The pane count is rebuilt from scratch for every row.
        zn_PreWinNum = 0

        If oWj1RowV Is Nothing Then
            nLjwjQx = 0
        Else
            nLjwjQx = modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False)
        End If

        ' A Nothing row clears both panes and the cached attachment texts.
        If oWj1RowV Is Nothing Then
            zo_DhtmlBrowse.z_init("")       ' 清空显示
            If zn_XxkPurpose <> Enums.XxkPurpose.临时文件 Then
                zo_DhtmlBrowse.z_FrashChiXmGrid(Nothing, "")   ' 步子项目浏览
            End If
            zo_wj1cTable.Rows.Clear()
            zo_FjTextView.z_init("", Nothing, 0)
        Else
            ' Notes and child rows are fetched only with a permission value of 1 or less, and are
            ' cached in the row so later visits skip the query.
            If nLjwjQx <= 1 Then
                If TypeOf (oWj1RowV.Item("wjzy")) Is DBNull Then
                    modNoWaitMess.ShowMess("正在检索备注信息 ...", zo_WaitMess)
                    oWj1RowV.Item("wjzy") = z_GetWjzy(Wj8RowV, oWj1RowV.Item("bmc").ToString.Trim, oWj1RowV.Item("rqsj").ToString.Trim)       '从实体表获取记录
                End If

                If zn_XxkPurpose <> Enums.XxkPurpose.临时文件 AndAlso zc_ChiFieldList IsNot Nothing _
                                                AndAlso TypeOf (oWj1RowV.Item("Tmp_ChiXm")) Is DBNull Then
                    oWj1RowV.Item("Tmp_ChiXm") = zo_DhtmlBrowse.z_GetChiWj1View(Wj8RowV, wj5RowV.Item("bmc_c").Trim, _
                            oWj1RowV.Item("bmc").Trim, oWj1RowV.Item("rqsj").Trim, zc_ChiFieldList, zc_ChiSortFD_jh)       '添加子项记录内容
                End If

                modNoWaitMess.NoShow(zo_WaitMess)
            End If

            ' Notes or child rows add 1, attachments add 2; a row with notes and attachments gives
            ' 3 and both panes are shown.
            If Not (TypeOf (oWj1RowV.Item("wjzy")) Is DBNull) AndAlso oWj1RowV.Item("wjzy") <> "" OrElse _
                    (Not (TypeOf (oWj1RowV.Item("Tmp_ChiXm")) Is DBNull) AndAlso CType(oWj1RowV.Item("Tmp_ChiXm"), DataView).Count > 0) _
                    Then        '是设置附件预览的窗口数
                zn_PreWinNum += 1
            End If
            If oWj1RowV.Item("filenames").ToString.Trim <> "" Then
                zn_PreWinNum += 2
            End If
        End If

        ' 0 or 1 shows only the notes pane, 2 only the attachment pane.
        ' The other pane is shown first: Mono, unlike Windows, lets a SplitContainer collapse both.
        If zn_PreWinNum <= 1 Then
            SplCont122.Panel1Collapsed = False
            SplCont122.Panel2Collapsed = True
        ElseIf zn_PreWinNum = 2 Then
            SplCont122.Panel2Collapsed = False
            SplCont122.Panel1Collapsed = True
        Else         '大于2的情况
            ' With both panes shown, a saved size outside the container resets to a third: a
            ' height of 600 gives 200.
            Dim nMinSize As Integer = 0

            If SplCont122.Orientation = Orientation.Horizontal Then
                If zn_YlcSize <= nMinSize OrElse zn_YlcSize >= SplCont122.Height - nMinSize Then
                    zn_YlcSize = Int(SplCont122.Height / 3)
                End If
            Else
                If zn_YlcSize <= nMinSize OrElse zn_YlcSize >= SplCont122.Width - nMinSize Then
                    zn_YlcSize = Int(SplCont122.Width / 3)
                End If
            End If

            SplCont122.SplitterDistance = zn_YlcSize
            If SplCont122.Panel1Collapsed Then
                SplCont122.Panel1Collapsed = False
            End If
            If SplCont122.Panel2Collapsed Then
                SplCont122.Panel2Collapsed = False
            End If
        End If

        If oWj1RowV IsNot Nothing Then
            Dim cPreWzy As String
            ' Permission 2 or more shows only the no-permission text in the browser.
            If nLjwjQx >= 2 Then
                zo_DhtmlBrowse.z_init("无预览权限！")       ' 清空显示
            Else
                zo_DhtmlBrowse.z_init(oWj1RowV.Item("wjzy"))       ' 设置要浏览的正文
                If zn_XxkPurpose <> Enums.XxkPurpose.临时文件 Then
                    If oWj1RowV.Item("Tmp_ChiXm") IsNot DBNull.Value Then
                        Dim oChiXm As DataView = oWj1RowV.Item("Tmp_ChiXm")
                        zo_DhtmlBrowse.z_FrashChiXmGrid(oChiXm, zc_ChiSortFD_jh)      ' 刷新子项目浏览
                    End If
                End If
                zo_DhtmlBrowse.z_TabPageShow()
            End If

            ' The attachment pane lists the files only for permission 0; any higher value shows
            ' the no-permission text.
            If nLjwjQx > 0 Then
                cPreWzy = "无预览权限！"
            Else
                cPreWzy = oWj1RowV.Item("filenames").ToString.Trim
            End If
            zo_FjTextView.z_init(cPreWzy, zo_WaitMess, zn_XxkPurpose)        '末行
        End If
    End Sub
    
    ' 列表数据重建时调用，清空预览窗口
    Protected Sub z_FrashPrev_No()
        ' -2 means the preview is already cleared, so repeated calls do nothing.
        If zn_RowPosition = -2 Then
            Return
        End If
        zn_RowPosition = -2
        ' With no preview for this item, clearing is skipped unless no manager form is current or
        ' the current one is the remind form.
        If wj5RowV IsNot Nothing AndAlso wj5RowV.Item("ckpl") < 0 Then      '修正列表最后一行时的窗口
            If zo_FileMana_cur IsNot Nothing AndAlso zo_FileMana_cur IsNot My.Forms.forFileManaRemind Then
                Return              ' 不是时执行下面的语句
            End If
        End If
        z_FrashPreView(Nothing)
    End Sub

    '设置文件附件的表结构
    Protected Sub z_wj1cCrea()
        ' Holds the attachment texts fetched for the current row; z_FrashPreView(Nothing) clears
        ' its rows, so it must exist before the first reset.
        zo_wj1cTable = New DataTable
        Dim oColumn As DataColumn

        oColumn = New DataColumn("rqsj_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(oColumn)

        oColumn = New DataColumn("wjmc_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(oColumn)

        oColumn = New DataColumn("wbnr_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(oColumn)
    End Sub

    ' 在无数据时显示，例如在构合条件后无数据或不能成功初始化时
    Protected Sub z_NoDataShow()
        ' Empties the grid, status bar and preview; z_FrashPrev_No then marks the preview as
        ' cleared with -2.
        CjWj1Grid1.ClearGridView()
        zn_wj1ViewCount = 0
        z_StatusFrash("")
        z_FrashPreView(Nothing)
        z_FrashPrev_No()
    End Sub

    '装入附件预览控件
    Protected Function z_AddPreViewCtrl() As String
        Try
            ' The attachment pane is created first and given z_DelegFunc1, through which it
            ' requests previews, texts, file adding and opening.
            zo_FjTextView = New cjFjTextView
            SplCont122.Panel2.Controls.Add(zo_FjTextView)
            zo_FjTextView.Dock = DockStyle.Fill
            zo_FjTextView.zo_Deleg1 = New cjFjTextView.cjFjTextView_Deleg1(AddressOf z_DelegFunc1)
            zo_FjTextView.z_Load()

            zo_DhtmlBrowse = New cjDhtmlBrowse()
            SplCont122.Panel1.Controls.Add(zo_DhtmlBrowse)

            zo_DhtmlBrowse.Dock = DockStyle.Fill
            zo_DhtmlBrowse.z_Load(2)
            ' DoEvents lets the new controls handle their pending messages before the caller
            ' continues.
            Application.DoEvents()
        Catch ex As Exception
            ' Returns the exception message on failure and an empty string otherwise.
            Return ex.Message
        End Try

        Return ""
    End Function


    ' 打开文件包的上下文菜单
    Protected Sub OpenBzCMStrip(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView, ByVal enOpenItem As Enums.OpenItems)
        Dim cBzPath As String() = modFileManager.z_GetArrUrl_Wj1Row(oWj1Row)

        ' When only the edit item is allowed and the row has no bundle paths, the edit window
        ' opens directly instead of a menu.
        If enOpenItem = 1 AndAlso cBzPath Is Nothing Then
            OpenWjzyEdit()
        Else
            Dim oLjwjCMStrip As New claLjwjCMStrip(Me, oWj1Row, oWj8RowV, claPubunit.cjFontSize, zc_ChiBxm, enOpenItem, cBzPath)
            oLjwjCMStrip.Show(New Point(CType(Cursor.Position, Size)))
            oLjwjCMStrip.Focus()
        End If
    End Sub

    '检查当前wj1Row行能打开哪些项目。
    Private Function z_OpenItems_i(ByVal oWj1Row As DataRow, ByVal hasDialog As Boolean) As dllLihe_cj.Enums.OpenItems
        ' Adds bits from the permission value: for 0 with a child item and attachments, 1+2+4 = 7;
        ' for 1 without a child item, 1; for 2 or more, 0.
        Dim nReturn As Integer = 0
        Dim nLjwjQx As Enums.Wjnr

        nLjwjQx = modFileManager.z_CheckWjnrQx(oWj1Row, hasDialog)
        If nLjwjQx <= 1 Then       '有打开权限
            nReturn += 1
            If zc_ChiBxm IsNot Nothing Then      '有打开权限才考虑打开子项目
                nReturn += 2
            End If
        End If

        If nLjwjQx = 0 AndAlso oWj1Row.Item("filenames").Length > 0 Then
            nReturn += 4
        End If

        Return CType(nReturn, Enums.OpenItems)
    End Function

    Public Function z_GetRowNext(ByVal nRowPosition_pre As Integer) As DataRow
        Dim nRow As Integer

        ' Moves one row past nRowPosition_pre unless the current row is already past it, in which
        ' case nRowPosition_pre itself is used.
        If zn_RowPosition <= nRowPosition_pre Then
            nRow = nRowPosition_pre + 1
        Else
            nRow = nRowPosition_pre
        End If

        ' Returns Nothing past either end of the view or when the position cannot be set.
        If nRow < 0 OrElse nRow > (wj1View.Count - 1) Then
            Return Nothing
        End If

        Try
            BindingContext(wj1View).Position = nRow
        Catch ex As Exception
            Return Nothing
        End Try
        Return z_GetRow(1)
    End Function

    '获取当前wj1View表的一条记录
    Public Function z_GetRow(ByVal nFlag As Integer) As DataRow
        Dim oWj1RowV As DataRowView
        Dim oWj1Row As DataRow = Nothing        'System.Data.DataRow

        ' Returns Nothing when no valid row is current.
        If zn_RowPosition < 0 Then
            Return oWj1Row
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Return oWj1Row
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If

        Try
            oWj1RowV = wj1View.Item(zn_RowPosition)
            ' Loads the notes text on demand when it has not been fetched yet.
            If TypeOf (oWj1RowV.Item("wjzy")) Is DBNull AndAlso Not (Wj8RowV Is Nothing) Then
                oWj1RowV.Item("wjzy") = z_GetWjzy(Wj8RowV, oWj1RowV.Item("bmc").ToString.Trim, oWj1RowV.Item("rqsj").ToString.Trim)    '从实体表获取记录
            End If

            ' For item "998" with nFlag 1, a full row is fetched from the row's own table instead
            ' of the list row.
            If nFlag = 1 AndAlso Not (wj5RowV Is Nothing) AndAlso wj5RowV.Item("bmc").ToString.Trim = "998" Then
                oWj1Row = modFileManager.z_GetWj1Row(Wj8RowV, oWj1RowV.Item("bmc").ToString.Trim, oWj1RowV.Item("rqsj").ToString.Trim)
            Else
                oWj1Row = oWj1RowV.Row
            End If
            ' Accepting the changes keeps the filled-in notes from marking the row as edited.
            oWj1Row.AcceptChanges()
        Catch ex As Exception
        End Try
        Return oWj1Row
    End Function

    '获取当前wj1View表指定行的记录
    Public Function z_GetRow(ByVal cRqsj As String) As DataRow
        Dim oWj1Rows() As DataRow       'System.Data.DataRow
        Dim cWhere As String
        Dim oWj1Row As DataRow = Nothing        'System.Data.DataRow

        If wj1View Is Nothing Then
            Return oWj1Row
        End If

        ' Searches the whole table behind the view, and returns the first row with that rqsj or
        ' Nothing.
        cWhere = "rqsj = '" & cRqsj & "'"
        oWj1Rows = wj1View.Table.Select(cWhere)
        If Not (oWj1Rows Is Nothing OrElse oWj1Rows.Length = 0) Then
            oWj1Row = oWj1Rows(0)
        End If

        Return oWj1Row
    End Function

    '取回选择的数据记录
    Public Function GetSeleDtView() As DataView
        Return modFileManager.z_GetSeleDtView(wj1View, CjWj1Grid1)
    End Function

    '删除选择的行。lRefresh 是否强制刷新列表
    '               aRqsj数组元素最多不可超过99个, 该参数由调用者保证
    '涉及到wj1View数据集更新，所以aRqsj有可能失效。
    Public Sub DelSeleDtView(ByVal aRqsj() As String, ByVal lRefresh As Boolean)
        Dim cWhere As String
        Dim oWj1Rows() As DataRow
        Dim nx As Integer
        Dim oWj1Table As DataTable

        modNoWaitMess.ShowMess("更新‘数据管理器’ ...", zo_WaitMess)
        ' A forced refresh, or more than 99 keys, reloads the list (z_FrashSq for "998",
        ' NewGridView otherwise) instead of deleting rows in place.
        If lRefresh OrElse aRqsj.Length > 99 Then
            If wj5RowV.Item("bmc").ToString.Trim = "998" Then
                z_FrashSq()
            Else
                NewGridView()
            End If
        Else
            If aRqsj Is Nothing OrElse aRqsj.Length = 0 Then
                GoTo DeleNext
            End If

            ' The cell-change handler is detached while rows are removed, so the preview is not
            ' refreshed for each deletion.
            RemoveHandler CjWj1Grid1.CurrentCellChanged, AddressOf CjWj1Grid1_CurrentCellChanged
            oWj1Table = wj1View.Table
            ' Accepting first makes each row unchanged, so Delete marks it and the second
            ' AcceptChanges removes it from the table.
            oWj1Table.AcceptChanges()
            For nx = 0 To aRqsj.Length - 1
                cWhere = "rqsj = '" & aRqsj(nx) & "'"
                oWj1Rows = oWj1Table.Select(cWhere)
                If oWj1Rows IsNot Nothing AndAlso oWj1Rows.Length > 0 Then
                    oWj1Rows(0).Delete()
                End If
            Next
            oWj1Table.AcceptChanges()
            zn_wj1ViewCount = oWj1Table.Rows.Count

            AddHandler CjWj1Grid1.CurrentCellChanged, AddressOf CjWj1Grid1_CurrentCellChanged
            ' The preview is cleared and -2 set, so the next cell change refreshes it; the current
            ' row is deselected.
            zn_RowPosition = -2
            z_StatusFrash("")
            z_FrashPreView(Nothing)
            If CjWj1Grid1.CurrentRow IsNot Nothing Then
                CjWj1Grid1.CurrentRow.Selected = False
            End If
        End If
DeleNext:
        modNoWaitMess.NoShow(zo_WaitMess)
    End Sub

    'aRqsj不可超过99条
    Public Sub ReplaceWj1View(ByVal aRqsj() As String, ByVal cBmc As String, ByVal cWjfl As String)
        If aRqsj Is Nothing Then
            Exit Sub
        End If
        If aRqsj.Length = 0 Then
            Exit Sub
        End If

        Dim nx As Integer
        Dim oWj1Rows() As DataRow
        Dim cWhere As String
        Dim oWj1Table As DataTable

        ' Rows are updated in place by rqsj, and the changes are accepted so they do not show as
        ' pending edits.
        oWj1Table = wj1View.Table
        For nx = 0 To aRqsj.Length - 1
            oWj1Rows = Nothing
            cWhere = "rqsj = '" & aRqsj(nx) & "'"
            oWj1Rows = oWj1Table.Select(cWhere)
            If oWj1Rows IsNot Nothing AndAlso oWj1Rows.Length > 0 Then
                oWj1Rows(0).Item("bmc") = cBmc
                oWj1Rows(0).Item("wjfl") = cWjfl
            End If
        Next
        oWj1Table.AcceptChanges()
    End Sub

    '打开wj1View的一行附件
    'Return=1当前附件被打开; 0 没有打开
    Public Function OpenLjwj() As Integer
        ' Returns 0 only when opening throws; with no valid current row it returns 1.
        Dim nReturn As Integer = 1
        Dim oWj1RowV As DataRowView

        If zn_RowPosition < 0 Then
            Return nReturn
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Return nReturn
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If

        Try
            oWj1RowV = wj1View.Item(zn_RowPosition)

            claDatumBusi.OpenLjwj(oWj1RowV.Row, Wj8RowV)
        Catch ex As Exception
            nReturn = 0
        End Try

        Return nReturn
    End Function

    '打开记录的素材编辑窗口
    Public Sub OpenWjzyEdit()
        Dim lReadOnly As Boolean            '是否只读打开
        Dim oWj1RowV As DataRowView
        Dim cBmc As String
        Dim cWjmc_c As String
        Dim cJsqxm As String
        Dim nXmQx_i As Integer
        Dim nOpenType_i As Integer          '表单打开的方式

        If zn_RowPosition < 0 Then
            Return
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Return
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If

        oWj1RowV = wj1View.Item(zn_RowPosition)
        cBmc = oWj1RowV.Item("bmc").Trim
        ' Item "001" looks up the item permission for the row's own bmc; other items use the
        ' permission stored on the item row.
        If wj5RowV Is Nothing OrElse wj5RowV.Item("bmc").Trim = "001" Then           '修改 001 数据时
            nXmQx_i = modXxkCMStripAcce.GetXmQx(Wj8RowV.Item("xxkbh"), cBmc)
        Else
            nXmQx_i = wj5RowV.Item("XmQx_i")
        End If
        cWjmc_c = dllLihe_cj.DataBase.Wj1Title(oWj1RowV.Row, wj1bView)
        ' The edit window opens read-only when IsCanModi refuses changes.
        If modLiheJudge.IsCanModi(nXmQx_i, Wj8RowV, oWj1RowV.Row) Then
            lReadOnly = False
        Else
            lReadOnly = True
        End If

        ' Open type starts at 1; the field AutoValSxZd returns for 21 adds 1 when it holds a value
        ' and the row has no files, and the field for 32 adds 2 when it holds a value. With both,
        ' 1+1+2 = 4.
        nOpenType_i = 1
        cJsqxm = modSxAutoValue.AutoValSxZd(21, wj1bView)         '读取记者项

        If cJsqxm.Length > 0 AndAlso oWj1RowV.Item("filenames").Length = 0 AndAlso oWj1RowV.Item(cJsqxm) IsNot DBNull.Value Then
            nOpenType_i += 1
        End If

        cJsqxm = modSxAutoValue.AutoValSxZd(32, wj1bView)       '文档类数据
        If cJsqxm.Length > 0 AndAlso oWj1RowV.Item(cJsqxm) IsNot DBNull.Value Then
            nOpenType_i += 2
        End If

        ' The browser window is shown and the notes text loaded before the record is handed to it.
        forWebBrowsMdi.Show()
        If oWj1RowV.Item("wjzy") Is DBNull.Value Then
            oWj1RowV.Item("wjzy") = z_GetWjzy(Wj8RowV, oWj1RowV.Item("bmc").ToString.Trim, oWj1RowV.Item("rqsj").ToString.Trim)
        End If

        forWebBrowsMdi.z_ActivWindow(cWjmc_c, Wj8RowV.Item("xxkbh"), lReadOnly, nOpenType_i, oWj1RowV.Row, Me)

    End Sub

    '将oWj1Row添加到wj1View中
    Public Sub z_AddRecord(ByVal oWj1Row As DataRow)
        If wj1View Is Nothing Then
            MessageBox.Show("调用当前项目的数据表 wj1_" & wj5RowV.Item("bmc").Trim & " 有误！" & _
                              "（可能是与结构记录表wj1b不一致）。", "forFileMana_.z_AddRecord --意外错误！", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' The new row is added before copying, then accepted, so it counts as existing data rather
        ' than an insert.
        Dim oWj1NewRow As DataRow = wj1View.Table.NewRow()
        wj1View.Table.Rows.Add(oWj1NewRow)
        DataBase.RowDataCopy(oWj1NewRow, oWj1Row, "")
        oWj1NewRow.AcceptChanges()

        zn_wj1ViewCount += 1
        ' The binding moves to row 0 and zn_RowPosition is -1, so the next cell event refreshes
        ' the preview.
        zn_RowPosition = -1

        BindingContext(wj1View).Position = 0
        If CjWj1Grid1.CurrentRow IsNot Nothing Then
            CjWj1Grid1.CurrentRow.Selected = False
        End If
    End Sub

    Public Sub SeleAll()
        CjWj1Grid1.SelectAll()
    End Sub

    Public Sub SeleReverse()
        Dim xRow As DataGridViewRow

        ' Inverts the selection of each grid row.
        For Each xRow In CjWj1Grid1.Rows
            xRow.Selected = Not xRow.Selected
        Next
    End Sub

    Public Function z_GetWjzy(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String) As String
        Dim cWjzy_w As String = ""
        Dim nWjnrQx_i As Integer    ' 文件内容权限:0、可修改；1、可读；2=只有检索

        ' Permission 0 queries with rqsj as given, 1 with the converted rqsj, and 2 or more
        ' returns an empty text without a query.
        nWjnrQx_i = DatumDea_.z_GetWjnrQx(cRqsj)
        If nWjnrQx_i <= 1 Then
            Dim cRqsj_op As String
            Dim cSql As String
            Dim cWj1Name As String = "wj1_" & cBmc
            If nWjnrQx_i = 0 Then
                cRqsj_op = cRqsj
            Else
                cRqsj_op = z_RqsjDecry(cRqsj)       'nWjnrQx_i = 1
            End If
            cSql = "Select wjzy from " & cWj1Name & " where rqsj='" & cRqsj_op.Replace("'", "''") & "'"
            cWjzy_w = claDatumBusi.GetXmTbScalar(oWj8RowV, cSql)
            ' A missing value also gives an empty text.
            If cWjzy_w Is Nothing Then
                cWjzy_w = ""
            End If
        End If

        Return cWjzy_w
    End Function

    '解密
    Protected Function z_RqsjDecry(ByVal cRqsj_jm As String) As String
        Dim cRqsj_qy As String      ' 区域码
        Dim cBm_hex As String        ' 后5位的16进制字符码
        Dim cBm_10 As String
        Dim nBm As Long
        Dim nBm1 As Long
        Dim nBm2 As Long
        Dim lJs As Long = 9     '解算值
        Dim cRs As String

        ' Keys whose third-to-last character is "_" only lose their last three characters:
        ' "XYZ_01" becomes "XYZ".
        If cRqsj_jm.Substring(cRqsj_jm.Length - 3, 1) = "_" Then    '素材采集数据，无需解密
            Return cRqsj_jm.Substring(0, cRqsj_jm.Length - 3)
        End If

        ' Drops the last two characters and takes the part after the first five as hexadecimal,
        ' then splits its decimal form into the last digit and the rest.
        cRqsj_qy = cRqsj_jm.Substring(0, cRqsj_jm.Length - 2)
        cBm_hex = cRqsj_qy.Substring(5)
        cBm_10 = Convert.ToInt64(cBm_hex, 16).ToString

        nBm1 = CLng(Val(cBm_10.Substring(cBm_10.Length - 1)))        '最后1位
        nBm2 = CLng(Val(cBm_10.Substring(0, cBm_10.Length - 1)))      '最前面
        ' Worked trace: for "ABCDE1F12" the hex part "1F" is 31, so 3*9+1 = 28, Hex gives "1C",
        ' and dropping its first character returns "ABCDE" & "C".
        nBm = nBm2 * lJs + nBm1
        cRs = Hex(nBm)      '转换为十六进制

        Return cRqsj_jm.Substring(0, 5) & cRs.Substring(1)
    End Function

    'nWinState:0=显示窗口；1=隐藏窗口
    Public Sub PreWinChange(ByVal nWinName As Integer, ByVal nWinState As Integer)
        ' Hiding also hides the grid side and one preview pane (pane 2 for nWinName 1, pane 1
        ' otherwise); showing restores the grid and reopens that pane only when both panes are in
        ' use.
        If nWinState = 1 Then
            SplCont12.Panel1Collapsed = True
            If nWinName = 1 Then
                SplCont122.Panel2Collapsed = True
            Else
                SplCont122.Panel1Collapsed = True
            End If
        Else
            SplCont12.Panel1Collapsed = False
            If zn_PreWinNum = 3 Then
                If nWinName = 1 Then
                    SplCont122.Panel2Collapsed = False
                Else
                    SplCont122.Panel1Collapsed = False
                End If
            End If
        End If
    End Sub

    '检查是否允许修改附件中的wjzy
    Public Function InFileManager(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer) As Boolean
        Dim lReturn As Boolean = False      '返回的逻辑值
        Dim cWjfl_ck As String
        Dim cWjfl_op As String

        If wj1View Is Nothing Then
            Return False
        End If

        ' The request must concern the open database; item "998" only allows nFlag 2.
        If Not (Wj8RowV Is Nothing) AndAlso nXxkbh = Wj8RowV.Item("xxkbh") Then
            If wj5RowV.Item("bmc").Trim = "998" Then
                If nFlag = 2 Then
                    lReturn = True
                End If
            Else
                ' Other items require the same bmc, or the open item to be "001".
                If cBmc = wj5RowV.Item("bmc").Trim OrElse wj5RowV.Item("bmc").Trim = "001" Then
                    ' With no classification filter every value except "zzzzzz" is allowed.
                    If zc_Wjfl = "" Then                       '检查是否有“all”权限        
                        If cWjfl <> "zzzzzz" Then
                            lReturn = True
                        End If
                    Else
                        ' Otherwise the filter must occur in the comma-prefixed value: filter "A1"
                        ' and value "B2,A1" give ",B2,A1", which contains ",A1".
                        cWjfl_ck = "," & zc_Wjfl
                        cWjfl_op = "," & cWjfl
                        If cWjfl_op.IndexOf(cWjfl_ck) >= 0 Then
                            lReturn = True
                        End If
                    End If
                End If
            End If
        End If

        Return lReturn
    End Function


    '同步刷新wj1View和相关附件库
    Public Sub z_FrashSq()
        Dim cBmc As String
        Dim oWj1Table As DataTable
        Dim oWj1RowV As DataRow
        Dim cWjzy_op As String
        Dim cSqlstr As String
        Dim cWj1Name_c As String
        Dim cWj1Name As String
        Dim cZdfw As String
        Dim cQdfw As String
        Dim oWj1aView As DataView
        Dim oWj1Table_c As DataTable
        Dim aBpbh() As String

        ' Only the list of item "998" is synchronised with its source tables.
        If wj1View Is Nothing Then
            Return
        ElseIf wj5RowV.Item("bmc").ToString.Trim <> "998" Then    '只是"998"的情况，列表和对应的附件库才需要同步
            Return
        End If

        cWj1Name_c = "wj1_" & Wj8RowV.Item("xxkbh").ToString
        oWj1Table = wj1View.Table
        aBpbh = Nothing
        For Each oWj1RowV In oWj1Table.Rows
            cBmc = oWj1RowV.Item("bmc").ToString.Trim
            cWjzy_op = oWj1RowV.Item("rqsj").ToString.Trim          '检查附件库记录有无
            ' Only rows with permission 0 are checked; the rest are left as listed.
            If DatumDea_.z_GetWjnrQx(cWjzy_op) = 0 Then
                cZdfw = wj5RowV.Item("Zdfw_m").Trim
                cSqlstr = "Select * From wj1b Where bmc='" & cBmc.Replace("'", "''") & "'"
                ' Rows whose own item has no field dictionary, or whose source query fails, are
                ' skipped.
                oWj1aView = claDatumBusi.GetWj1bView("wj1b", Wj8RowV, cSqlstr, cZdfw)  '先检查是否有当前的表结构
                If oWj1aView Is Nothing OrElse oWj1aView.Count = 0 Then
                    Continue For
                End If

                cWj1Name = "wj1_" & cBmc
                cQdfw = DataBase.Wj1FieldList(oWj1aView)
                cSqlstr = "Select " & cQdfw & " From " & cWj1Name & " Where rqsj='" & cWjzy_op.Replace("'", "''") & "'"   '检查附件数据库是否有记录
                oWj1Table_c = claDatumBusi.GetXxkTable(cWj1Name, Wj8RowV, cSqlstr)
                If oWj1Table_c Is Nothing Then
                    Continue For
                End If

                ' A record missing from its source table is deleted from the wj1_ table named
                ' after xxkbh, and its key is queued for removal from the grid.
                If oWj1Table_c.Rows.Count = 0 Then
                    cSqlstr = "Delete " & cWj1Name_c & " Where rqsj='" & cWjzy_op.Replace("'", "''") & "'"
                    Dim nQx As Integer = claDatumBusi.ChangeJlTable(cSqlstr)
                    Dim naLen As Integer
                    If aBpbh IsNot Nothing Then
                        naLen = aBpbh.Length
                    Else
                        naLen = 0
                    End If
                    ReDim Preserve aBpbh(naLen)
                    aBpbh(naLen) = cWjzy_op
                ElseIf oWj1Table_c.Rows(0).Item("wj1mtime") <> oWj1RowV.Item("wj1mtime") Then
                    claDatumBusi.UpdateRow_sq(cWj1Name_c, oWj1RowV, oWj1Table_c.Rows(0), cWjzy_op)
                End If
            End If
        Next

        ' With lRefresh False, DelSeleDtView removes the rows in place; the keys are passed in
        ' groups of at most 99 so it never reloads.
        If (Not (aBpbh Is Nothing OrElse aBpbh.Length = 0)) Then
            Dim nStart As Integer
            For nStart = 0 To aBpbh.Length - 1 Step 99
                ' Each part holds up to 99 keys: 250 keys give parts of 99, 99 and 52.
                Dim aPart(Math.Min(98, aBpbh.Length - 1 - nStart)) As String
                Array.Copy(aBpbh, nStart, aPart, 0, aPart.Length)
                DelSeleDtView(aPart, False)
            Next
        End If

        ' Accepting the changes keeps the synchronised values from appearing as pending edits.
        oWj1Table.AcceptChanges()
    End Sub

    'nFlag=0 表示为“数据检索窗”调用；nFlag=1 表示不是“数据检索窗”调用
    Public Sub z_FrashPreVie_1(ByVal oWj1Row As DataRow, ByVal nFlag As Integer)
        ' With the preview hidden or minimized, nothing is updated unless no manager form is
        ' current or the current one is the remind form.
        If ((wj5RowV IsNot Nothing) AndAlso wj5RowV.Item("ckpl") < 0) OrElse zl_YlcIsMin Then              '检查预览窗
            If zo_FileMana_cur IsNot Nothing AndAlso zo_FileMana_cur IsNot My.Forms.forFileManaRemind Then
                Return
            End If
        End If

        If zn_RowPosition < 0 Then
            Exit Sub
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Exit Sub
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If
        Dim oWj1RowV As DataRowView = wj1View.Item(zn_RowPosition)

        ' The update applies only when the passed row is the one currently shown.
        If oWj1Row.Item("rqsj") <> oWj1RowV.Item("rqsj") Then
            Exit Sub
        End If

        ' nFlag 1 refreshes the notes, 2 the child rows, and 3 both.
        If nFlag = 1 OrElse nFlag = 3 Then
            zo_DhtmlBrowse.z_init(oWj1Row.Item("wjzy"))       ' 设置要浏览的正文
        End If
        If zn_XxkPurpose <> Enums.XxkPurpose.临时文件 Then
            If nFlag = 2 OrElse nFlag = 3 Then
                If Not (zc_ChiBxm Is Nothing) AndAlso oWj1Row.Item("Tmp_ChiXm") IsNot DBNull.Value Then
                    Dim oChiXmView As DataView = oWj1Row.Item("Tmp_ChiXm")
                    zo_DhtmlBrowse.z_FrashChiXmGrid(oChiXmView, zc_ChiSortFD_jh)      ' 刷新子项目浏览
                End If

            End If
        End If
    End Sub

    Protected Sub CjWj1Grid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The drag starts once the mouse leaves a DragSize box centred where a row was pressed.
        If CjWj1Grid1.HitTest(e.X, e.Y).RowIndex >= 0 Then
            Dim oDragSize As Size = SystemInformation.DragSize
            ' With a drag size of 4x4, a press at (100,50) gives the box from (98,48) measuring
            ' 4x4.
            zre_dragBoxFromMouseDown = New Rectangle(New Point(e.X - oDragSize.Width \ 2, e.Y - oDragSize.Height \ 2), oDragSize)
        Else
            zre_dragBoxFromMouseDown = Rectangle.Empty
        End If
    End Sub
    ''' <summary>
    ''' Releasing the button cancels a pending drag.
    ''' </summary>
    Protected Sub CjWj1Grid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CjWj1Grid1.MouseUp
        zre_dragBoxFromMouseDown = Rectangle.Empty
    End Sub
    Protected Sub CjWj1Grid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles CjWj1Grid1.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Moves over the column headers never start a drag.
            If e.Location.Y > CjWj1Grid1.Top + CjWj1Grid1.ColumnHeadersHeight Then
                ' If the mouse moves outside the rectangle, start the drag.
                If (zre_dragBoxFromMouseDown <> Rectangle.Empty And ((Not zre_dragBoxFromMouseDown.Contains(e.X, e.Y)))) Then
                    ' Proceed with the drag and drop, passing in the list item.                    
                    Dim dropEffect As Windows.Forms.DragDropEffects = _
                        CjWj1Grid1.DoDragDrop("ci_Wj1GridDragDrop", Windows.Forms.DragDropEffects.Copy Or Windows.Forms.DragDropEffects.Move Or Windows.Forms.DragDropEffects.Link Or Windows.Forms.DragDropEffects.Scroll)
                End If
            End If
        End If
    End Sub

    Protected Sub z_ChiXmSet()
        If zo_DhtmlBrowse Is Nothing Then
            Return
        End If
        ' An empty bmc_c means no child item: the menu entry is hidden and the child tabs are
        ' removed.
        Dim cBmc_c As String = wj5RowV.Item("bmc_c").Trim
        If cBmc_c <> "" Then
            ' A child code whose item row cannot be loaded removes the child tabs and field list.
            Dim oCh_wj5RowV As DataRowView = claDatumBusi.GetWj5RowV(Wj8RowV, cBmc_c)
            If oCh_wj5RowV Is Nothing Then
                z_ChiXmDel()
                Return
            End If
            zc_ChiBxm = oCh_wj5RowV.Item("bxm").Trim
            ContextMenuStrip1.Items("OpenChildXm").Text = zc_ChiBxm
            ContextMenuStrip1.Items("OpenChildXm").Visible = True
            ' Child rows are prepared only when the item has a preview; without one, the child
            ' name and menu stay but the field list is cleared, so no child rows are fetched.
            If wj5RowV.Item("ckpl") >= 0 Then
                Dim cWhere As String
                Dim cBmc As String = oCh_wj5RowV.Item("Zdfw_m").Trim
                cWhere = "Select * From wj1b Where bmc='" & oCh_wj5RowV.Item("bmc").Trim.Replace("'", "''") & "'"
                Dim oWj1bView As DataView = claDatumBusi.GetWj1bView("wj1b", Wj8RowV, cWhere, cBmc)   '准备当前项目的字典准备wj1bView
                If oWj1bView Is Nothing Then
                    z_ChiXmDel()
                    Return
                End If
                If zn_XxkPurpose <> Enums.XxkPurpose.临时文件 Then
                    zo_DhtmlBrowse.z_TabPagesAdd(oWj1bView, oCh_wj5RowV.Item("bxm").Trim)
                End If
                ' The child sort and field list are used by z_FrashPreView and z_FrashPreVie_1 to
                ' load and order child rows.
                zc_ChiSortFD_jh = oCh_wj5RowV.Item("bpxzd").ToString.Trim        ' 构合排序 用于子项目的数据表的排序 
                zc_ChiFieldList = DataBase.Wj1FieldList(oWj1bView)  ' 当前子项目的显示字段列表
            Else
                z_ChiXmDel()
            End If
        Else
            zc_ChiBxm = Nothing
            ContextMenuStrip1.Items("OpenChildXm").Visible = False
            z_ChiXmDel()
        End If

    End Sub

    ''' <summary>
    ''' Requires the browser to exist; zc_ChiBxm is left unchanged.
    ''' </summary>
    Private Sub z_ChiXmDel()
        zo_DhtmlBrowse.z_TabPagesRemove()
        zc_ChiFieldList = Nothing
    End Sub

    Public Sub OpenChiFileMana()
        ' Opens the child manager for the current row, after moving the binding position onto it.
        If zn_RowPosition < 0 Then
            Return
        ElseIf zn_RowPosition > (wj1View.Count - 1) Then
            Return
        End If
        If BindingContext(wj1View).Position <> zn_RowPosition Then
            BindingContext(wj1View).Position = zn_RowPosition
        End If

        Dim oWj1RowV As DataRowView = wj1View.Item(zn_RowPosition)
        modFileManager.z_OpenChiFileMana(Wj8RowV, wj5RowV.Item("bmc_c").Trim, oWj1RowV.Row, wj1bView, Me)
    End Sub

    Private Sub SplCont12_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplCont12.SplitterMoved
        If wj5RowV Is Nothing Then
            Return
        End If

        ' A side-by-side layout, or the remind form, is measured against the width; otherwise
        ' against the height.
        If ((wj5RowV IsNot Nothing) AndAlso wj5RowV.Item("ckpl") = 0) OrElse _
            (zo_FileMana_cur IsNot Nothing AndAlso zo_FileMana_cur Is My.Forms.forFileManaRemind) Then
            GoTo fileV01
        End If

        ' Fewer than 37 pixels left for the preview counts as minimized, and the preview is
        ' cleared once on entering that state: a height of 800 with the splitter at 770 gives 807
        ' > 800.
        If SplCont12.SplitterDistance + conYlc_min > SplCont12.Height Then
            If Not (zl_YlcIsMin) Then
                zl_YlcIsMin = True
                z_FrashPreView(Nothing)
            End If
        Else
            zl_YlcIsMin = False
        End If
        GoTo checkSize

fileV01:
        If SplCont12.SplitterDistance + conYlc_min > SplCont12.Width Then
            If Not (zl_YlcIsMin) Then
                zl_YlcIsMin = True
                z_FrashPreView(Nothing)
            End If
        Else
            zl_YlcIsMin = False
        End If

checkSize:
        ' The grid size is saved after every move, so z_PreViewWinSet can restore it.
        zn_GridSize = SplCont12.SplitterDistance
    End Sub

End Class
