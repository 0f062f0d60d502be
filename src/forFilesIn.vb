' Imports records into a data table from one of three sources, chosen by the tab control: files in
' a folder stored as attachments (tab 0), a worksheet laid out as value columns plus a key column
' and written to table wj1_903 (tab 1), or a zipped package whose 001.xml holds main rows and
' whose Wj1c.xml holds child rows (tab 2). The form runs either standalone, where the
' base/table/category combo and the claPubuni2 globals pick the target, or embedded, where a
' forFileMana_ supplies the row views and parent keys. On Shown, z_NewLoad resolves the source row
' (Wj8), the table row with its permission values (Wj5) and the wj1b field view, and it enables
' the controls only when writing is allowed; butConfirm_Click then dispatches by tab. Every import
' stamps keys, modification times and running numbers from one server time and one UniqueLong base
' plus a running counter. Window size and combo widths are restored at construction and saved on
' close.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj.DatumDea_
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj2
Imports dllLihe_cj2.claPubuni2
Imports dllLihe_cj2.modGloba2
Imports dllCommon_cj
Imports System.IO

Public Class forFilesIn
    Inherits for_Mod1

    ''' <summary>
    ''' Wait-message label created on Load by modNoWaitMess.ShowMess and reused by every import to
    ''' show progress text; NoShow hides it again.
    ''' </summary>
    Private zo_WaitMess As Label

    '保存‘信息库’序号的变量
    Private zn_Xxkbh As Integer = -1
    ''' <summary>
    ''' Every import targets table "wj1_" &amp; this code, and child rows go to the same name
    ''' followed by "c".
    ''' </summary>
    Private zc_Bmc As String = "" '保存表名变量
    ''' <summary>
    ''' Category written into each new record; in z_InputLihe a blank value keeps the category that
    ''' comes with the package.
    ''' </summary>
    Private zc_Wjfl As String = ""
    ''' <summary>
    ''' Source row view of the selected base; its columns xxkbh, xxklj, Yhname and Tmp_nXxkFull feed
    ''' the data calls, the server-time lookup, the owner of new rows and the capacity check in
    ''' butConfirm_Click.
    ''' </summary>
    Public zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' Table row view: Xmqx_i is compared with XmAccessQx.写数据权 before any import, Fjgl_i = 1 blocks
    ''' tab 0, and Zdfw_m is passed along when wj1b is loaded.
    ''' </summary>
    Private zo_Wj5RowV As DataRowView
    ''' <summary>
    ''' Field-definition rows of wj1b for the current table; they are loaded into CjCheckGrid2,
    ''' where the user ticks the columns an Excel import fills.
    ''' </summary>
    Private zo_Wj1bView As DataView
    'Lihe压缩包 listView 目录变量
    Private zc_FileDir As String = ""
    ''' <summary>
    ''' Table code of the parent record in embedded mode; it is copied into bmc_p only if the target
    ''' table has that column and the value is not empty.
    ''' </summary>
    Private zc_Bmc_par As String = ""
    ''' <summary>
    ''' Key of the parent record in embedded mode, written to rqsj_p of every new record; it stays
    ''' empty in standalone use.
    ''' </summary>
    Private zc_rqsj_par As String = ""
    ''' <summary>
    ''' When it is 1, the selector combo is neither loaded nor wired, the target comes from
    ''' zo_forFileMana, and the window size is not saved on close.
    ''' </summary>
    Private zn_IsChiMana As Integer = 0 'zn_IsChiMana=1 表示被其它窗口调用

    ''' <summary>
    ''' Manager that supplies row views and parent keys. It is Nothing in standalone use when the
    ''' shared forFileManager has no selected rows, and the target then comes from the claPubuni2
    ''' globals.
    ''' </summary>
    Private zo_forFileMana As forFileMana_
    ''' <summary>
    ''' Compared with the size at close to decide whether settings are written back.
    ''' </summary>
    Private zn_Width As Integer = 0 '用于保存窗口宽度的变量 
    Private zn_Height As Integer = 0 '用于保存窗口高度的变量
    Private conDaAn As String = System.IO.Path.GetFileNameWithoutExtension("答案.doc")
    '退出时的处理
    Private Sub forFilesIn_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only a standalone form persists its layout; an embedded one leaves the stored settings
        ' untouched.
        If zn_IsChiMana = 0 Then
            Dim cCombWidthOft_arr() As String
            Dim lo_IsChan As Boolean = False
            ' z_GetCombWidthArr returns the combo widths and sets lo_IsChan by reference when any
            ' width changed, so resizing only a combo is also saved.
            cCombWidthOft_arr = CjXxk_FlCombo1.z_GetCombWidthArr(lo_IsChan)  '为了获取组合框宽度改变了的标志，加参数
            If zn_Width <> Me.Width OrElse zn_Height <> Me.Height OrElse lo_IsChan Then
                ' Five slots hold width, height and three combo widths; the loop copies combo
                ' entries 0 to 2 into slots 2 to 4. For example, 900 by 650 with widths 120, 150
                ' and 100 is stored as {"900","650","120","150","100"}, the layout z_IntWinSize
                ' reads back.
                Dim cStr_arr(4) As String
                Dim h As Integer
                cStr_arr(0) = Me.Width.ToString
                cStr_arr(1) = Me.Height.ToString
                For h = 0 To cStr_arr.Length - 1 - 2
                    cStr_arr(h + 2) = cCombWidthOft_arr(h)
                Next
                claPriPara.z_PutFilesIn(cStr_arr)
            End If
        End If
        Me.Dispose()
    End Sub
    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            zo_forFileMana = Nothing
        Else
            zo_forFileMana = forFileManager
        End If
        ' Applied after InitializeComponent so the saved size overrides the designer size.
        z_IntWinSize()
    End Sub
    ''' <summary>
    ''' Embedded constructor; the manager must not be Nothing, because its parent table code and key
    ''' are read at once.
    ''' </summary>
    Public Sub New(ByVal oforFileMana As forFileMana_)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zo_forFileMana = oforFileMana
        ' Marks embedded mode, which Load, Shown and the close handler test.
        zn_IsChiMana = 1
        ' The parent table and key are copied once here; every import writes them to bmc_p and
        ' rqsj_p of its new rows.
        zc_Bmc_par = zo_forFileMana.zc_Bmc_p '为记录添增加了与主窗体中不同的表名
        zc_rqsj_par = zo_forFileMana.zc_Rqsj_p
        ' In embedded mode the first panel of SpliForm1 is hidden and the target is fixed by the
        ' manager.
        SpliForm1.Panel1Collapsed = True
        z_IntWinSize()
    End Sub

    Private Sub forFilesIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Help keyword "29" is the same topic that forFilesIn_HelpButtonClicked opens.
        Me.HelpProvider1.SetHelpKeyword(Me, "29")
        ' Creates the wait-message label once; later calls pass it back to ShowMess and NoShow.
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)

        Panel21.BorderStyle = BorderStyle.None
        ' A minimum of 0 lets numRowNumber mean "no limit"; every import stops early only when the
        ' value is above 0.
        numRowNumber.Minimum = 0
        '按许可的功能增减
        If "10100000".Substring(4, 1) = "1" Then '‘查询串’功能
            butMultSel.Visible = False
            SpliXxkFl.Panel2Collapsed = True
        End If

        ' Copy is the default for tab 0; with Move selected, z_InputFj deletes each source file
        ' after its block has been stored.
        radi3Copy.Checked = True
        CjFileBrowser2.zl_IsOpenFile = True
        CjFileBrowser1.zl_IsOpenFile = True

        If zn_IsChiMana = 0 Then
            ' Only a standalone form receives selection changes from the combo; the delegate
            ' routes them into z_NewLoad through Xxk_FlComboValue.
            CjXxk_FlCombo1.DelegDeliver = New cjXmFlCombo_Deleg(AddressOf Xxk_FlComboValue)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the target once the form is visible and loads the field grid; the two modes differ
    ''' only in where base, table and category come from.
    ''' </summary>
    Private Sub forFilesIn_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        z_CtrlsBuju_bc() '由于窗体自动变化的控件大小变大后，有时不完全合适，可以用此子过程补充调整
        '
        Dim lo_Xxkbh As Integer
        Dim lc_Bmc As String
        Dim lc_Wjfl As String
        ' Without a manager the target comes from the claPubuni2 globals; otherwise it comes from
        ' the manager's row views and category.
        If zo_forFileMana Is Nothing Then
            lo_Xxkbh = claPubuni2.CurXxkbh
            lc_Bmc = claPubuni2.CurBmc
            lc_Wjfl = claPubuni2.Curwjfl
        Else
            lo_Xxkbh = zo_forFileMana.Wj8RowV("xxkbh")
            lc_Bmc = zo_forFileMana.wj5RowV("bmc").Trim
            lc_Wjfl = zo_forFileMana.zc_Wjfl
        End If
        ' Table codes 001, 998 and 999 are looked up with a trailing comma in "001,998,999,". A
        ' match, for example "998" finding "998,", is replaced by the code FindBmc returns for the
        ' same base.
        Dim lc_Bmc_full As String
        lc_Bmc_full = "001,998,999,"
        If lc_Bmc_full.IndexOf(lc_Bmc & ",") >= 0 Then
            lc_Bmc = modXxkCMStripAcce.FindBmc(2, lc_Bmc_full, lo_Xxkbh)
        End If
        If zn_IsChiMana = 0 Then
            ' z_Load2 fills the combo from the start values. The base and table it ends up on are
            ' read back below and can differ from those values.
            CjXxk_FlCombo1.z_Load2(lo_Xxkbh, lc_Bmc, lc_Wjfl, 4)
        End If

        If zn_IsChiMana = 0 Then
            ' No context menu means no base could be selected, so zn_Xxkbh stays -1 and z_NewLoad
            ' disables the controls.
            If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then
                zn_Xxkbh = -1
            Else
                zn_Xxkbh = CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh
                zc_Bmc = CjXxk_FlCombo1.Bmc
                ' The category is kept only when the combo landed on the same base and table;
                ' otherwise it is cleared, so new records do not take a category from another
                ' table.
                If zn_Xxkbh = lo_Xxkbh AndAlso zc_Bmc = lc_Bmc Then
                    zc_Wjfl = lc_Wjfl
                Else
                    zc_Wjfl = ""
                End If
            End If
            ' zn_Xxkbh and zc_Bmc already equal the arguments here, so on this first call
            ' z_NewLoad reloads only because zo_Wj8RowV is still Nothing.
            z_NewLoad(zn_Xxkbh, zc_Bmc, zc_Wjfl)
        Else
            ' Embedded mode stores the target directly and loads from the manager's cached views
            ' without querying.
            zn_Xxkbh = lo_Xxkbh
            zc_Bmc = lc_Bmc
            zc_Wjfl = lc_Wjfl
            z_NewLoad()
        End If
    End Sub

    '单击‘项目’‘信息库’‘分类’下拉框后，重新载入信息库数据
    Private Sub Xxk_FlComboValue(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' Every selection change from the combo goes through z_NewLoad, which queries again only
        ' if the base or table changed.
        z_NewLoad(nXxkbh, cBmc, cWjfl)
    End Sub

    ''' <summary>
    ''' Resolves the target in standalone mode. A base number of -1 disables everything. Otherwise
    ''' the source row is fetched again only when the base changed, the table row and field view are
    ''' fetched whenever base or table changed, and the controls are enabled only if the field grid
    ''' could be loaded with write permission. A change of category alone touches no data and only
    ''' updates zc_Wjfl.
    ''' </summary>
    Private Sub z_NewLoad(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        If nXxkbh = -1 Then
            z_CtrlEnabledSet(False)
            Return
        End If

        If zn_Xxkbh <> nXxkbh OrElse zc_Bmc <> cBmc OrElse zo_Wj8RowV Is Nothing Then
            ' The source row depends only on the base number, so a table change within the same
            ' base keeps it.
            If zn_Xxkbh <> nXxkbh OrElse zo_Wj8RowV Is Nothing Then
                zn_Xxkbh = nXxkbh
                zo_Wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
            End If

            If zc_Bmc <> cBmc Then zc_Bmc = cBmc

            ' The table row is looked up by base number and table code. A missing row or a
            ' permission below 写数据权 disables the form and returns before the category is updated.
            zo_Wj5RowV = modXxkCMStripAcce.GetWj5RowV(zo_Wj8RowV("xxkbh"), zc_Bmc)
            Dim lc_Zdfw As String
            If zo_Wj5RowV Is Nothing OrElse zo_Wj5RowV("Xmqx_i") < XmAccessQx.写数据权 Then
                z_CtrlEnabledSet(False)
                Return
            Else
                lc_Zdfw = zo_Wj5RowV("Zdfw_m").Trim
            End If
            Dim lc_filte As String
            ' The wj1b query holds the field definitions of the current table; Zdfw_m is passed
            ' along to GetWj1bView with it.
            lc_filte = "Select * From wj1b Where bmc='" & zc_Bmc & "'"
            zo_Wj1bView = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV, lc_filte, lc_Zdfw)
            ' A table without field definitions cannot be mapped, so the form stays disabled.
            If zo_Wj1bView Is Nothing OrElse zo_Wj1bView.Count <= 0 Then
                z_CtrlEnabledSet(False)
                Return
            End If

            Dim lb_IsSetedCp As Boolean
            lb_IsSetedCp = z_CheckGrid2Set(zo_Wj1bView)
            z_CtrlEnabledSet(lb_IsSetedCp)
        End If

        ' Reached after a reload or when only the category changed; the early returns above leave
        ' zc_Wjfl as it was.
        If zc_Wjfl <> cWjfl Then
            zc_Wjfl = cWjfl
        End If
    End Sub

    ''' <summary>
    ''' Embedded counterpart of z_NewLoad. It takes the source row, table row and field view the
    ''' manager already holds, without any query, and applies the same rules for a missing table row
    ''' and an empty view.
    ''' </summary>
    Private Sub z_NewLoad()
        zo_Wj8RowV = zo_forFileMana.Wj8RowV
        zo_Wj5RowV = zo_forFileMana.wj5RowV
        ' A manager without a table row disables the form; z_CheckGrid2Set below is the only
        ' permission check on this path.
        If zo_Wj5RowV Is Nothing Then
            z_CtrlEnabledSet(False)
            Return
        End If

        zo_Wj1bView = zo_forFileMana.wj1bView
        If zo_Wj1bView Is Nothing OrElse zo_Wj1bView.Count <= 0 Then
            z_CtrlEnabledSet(False)
            Return
        End If

        Dim lb_IsSetedCp As Boolean
        lb_IsSetedCp = z_CheckGrid2Set(zo_Wj1bView)
        z_CtrlEnabledSet(lb_IsSetedCp)
    End Sub

    ''' <summary>
    ''' Loads the field grid only when Xmqx_i reaches 写数据权 and reports whether it did. The result
    ''' drives z_CtrlEnabledSet, so a read-only user gets a disabled form and the grid is not
    ''' reloaded.
    ''' </summary>
    Private Function z_CheckGrid2Set(ByVal oWj1bView As DataView) As Boolean
        Dim lb_IsSetedCp As Boolean = False
        Dim lo_Xmqx_i As Integer
        lo_Xmqx_i = zo_Wj5RowV("Xmqx_i")
        If lo_Xmqx_i >= XmAccessQx.写数据权 Then
            CjCheckGrid2.z_Load(oWj1bView)
            lb_IsSetedCp = True
        End If
        Return lb_IsSetedCp
    End Function

    ''' <summary>
    ''' Enables or disables the tab control and the confirm button together. When enabling on tab 0,
    ''' it repeats the attachment checks of TabControl1_SelectedIndexChanged without a message box
    ''' and moves a blocked user to tab 1. Disabling skips these checks, and so never reads
    ''' zo_Wj5RowV when it may be Nothing.
    ''' </summary>
    Private Sub z_CtrlEnabledSet(ByVal l_Enable As Boolean)
        TabControl1.Enabled = l_Enable
        butConfirm.Enabled = l_Enable
        If l_Enable AndAlso TabControl1.SelectedIndex = 0 Then
            Dim lc_Tips As String = ""
            If zo_Wj5RowV("Fjgl_i") = 1 Then
                lc_Tips = "用户对本‘项目’没有‘附件管理’权限，故不能执行‘文件迁移’操作！"
            ElseIf "10100000".Substring(3, 1) = "1" Then '‘附件管理’功能
                lc_Tips = "当前版本的软件没有‘附件管理’功能，故不能执行‘文件迁移’操作！"
            End If
            If lc_Tips <> "" Then
                TabControl1.SelectedIndex = 1
            End If
        End If
    End Sub

#Region "0-XML文件"
    ''' <summary>
    ''' Imports a package. It unzips into its own folder, reads 001.xml as main rows and Wj1c.xml as
    ''' optional child rows, asks for the import mode and optionally drops repeated questions. It
    ''' then renumbers or collects keys row by row, applies overwrite or ignore against the
    ''' database, copies attachment folders, and writes main and then child rows. It returns -1 only
    ''' when unzipping fails, and otherwise the count of rows reported as added, or 0 on any other
    ''' stop. Every return after unzipping deletes the temporary folder and ends the progress
    ''' window.
    ''' </summary>
    Private Function z_InputLihe(ByVal cFile As String) As Integer
        Dim lo_Xmqx_i As Integer
        lo_Xmqx_i = zo_Wj5RowV("XmQx_i")
        If lo_Xmqx_i < XmAccessQx.写数据权 Then
            MessageBox.Show("用户对当前目标‘数据表’没有‘修改权限’，不能导入数据。！", "提示", MessageBoxButtons.OK)
            Return 0
        End If

        Dim lc_XxkFlName As String
        ' Display name of base, table and category, shown as the target in the progress window.
        lc_XxkFlName = modFilesIn.z_GetXxkFlName(zo_Wj8RowV, zc_Bmc, zc_Wjfl, False)

        Dim lc_Tit, lc_Note, lc_UniPath As String
        lc_Tit = "输入‘Lihe压缩包’"
        forThreadMdi.Show()
        forThreadMdi.Text = lc_Tit
        lc_Note = "源文件: " & cFile & Chr(13) & Chr(10) & "  目标: " & lc_XxkFlName
        forThreadMdi.z_AddNote(lc_Note, False)

        '
        lc_Note = "    解压缩文件 …"
        forThreadMdi.z_AddNote(lc_Note, True)
        ' Each run unpacks into a new folder under shaDataConllPath named by UniqueStr, so
        ' attachment folders are looked up only among this package's files.
        lc_UniPath = shaDataConllPath & "/" & modUniqueId.UniqueStr()
        Dim nUnZip As Integer
        nUnZip = modPkzip.DeCompress(cFile, lc_UniPath, 0)
        If nUnZip <= -1 Then
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "解压缩过程有误！", "提示")
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return -1
        End If
        Dim nIsCom As Integer
        Dim k_Blob As DataTable = Nothing
        Dim k_Blob_1c As DataTable = Nothing
        ' 001.xml must exist and hold at least one row; a missing or empty table is treated as a
        ' file that is not a package.
        Dim xmlFile As String = lc_UniPath & "/" & "001.xml"
        If File.Exists(xmlFile) Then
            k_Blob = modXmlFile.XmlToTable(xmlFile)
        End If

        If k_Blob Is Nothing OrElse k_Blob.Rows.Count <= 0 Then
            '非法文件
            MessageBox.Show("当前选择的文件不是‘Lihe压缩包’，不能执行输入操作！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return 0
        End If
        ' z_CanBatchAdd is asked about the full row count before anything is written; when it
        ' returns False, the import stops here.
        If Not modFilesIn.z_CanBatchAdd(zo_Wj8RowV, k_Blob.Rows.Count) Then
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return 0
        End If
        ' Wj1c.xml is optional; when it is absent, k_Blob_1c stays Nothing and the child-row steps
        ' in the loop are skipped.
        xmlFile = lc_UniPath & "/" & "Wj1c.xml"
        If File.Exists(xmlFile) Then
            k_Blob_1c = modXmlFile.XmlToTable(xmlFile)
        End If

        Dim lc_tbName As String, lc_nWj1b_c As String
        lc_tbName = "wj1_" & zc_Bmc
        lc_nWj1b_c = "wj1b"
        Dim lc_SqlComm() As String
        Dim nIndex As Integer
        ReDim lc_SqlComm(1)
        ' "Where 1=2" returns no rows, only the column layout of wj1_<bmc>, so lk_Wj1_c starts
        ' empty and collects the new rows. The second query loads the wj1b rows later handed to
        ' z_ChecFdLen_wj1.
        lc_SqlComm(nIndex) = "Select * From " & lc_tbName & " Where 1=2"
        nIndex += 1
        lc_SqlComm(nIndex) = "Select * From " & lc_nWj1b_c & " Where bmc='" & zc_Bmc & "'"
        Dim k_DataSet As DataSet
        k_DataSet = claDatumBusi.GetDataSet(zo_Wj8RowV, lc_SqlComm)
        ' Both tables must come back; a missing one is reported as an unreachable data source.
        If k_DataSet.Tables.Contains(lc_tbName) = False OrElse k_DataSet.Tables.Contains(lc_nWj1b_c) = False Then
            MessageBox.Show("不能连接数据源，可能是线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return 0
        End If

        Dim lk_Wj1_c As DataTable
        lk_Wj1_c = k_DataSet.Tables(lc_tbName)
        Dim lb_IsBmc_p As Boolean
        ' bmc_p is written only when the table has that column and a parent table code exists.
        If lk_Wj1_c.Columns.Contains("bmc_p") AndAlso zc_Bmc_par IsNot Nothing AndAlso zc_Bmc_par <> "" Then
            lb_IsBmc_p = True
        Else
            lb_IsBmc_p = False
        End If

        Dim lc_Xzfsfj_xxInRqsj As String = ""
        '判断是添加新记录，还是忽略
        Dim lArrXzfs(2) As String
        lArrXzfs(0) = "全新添加"
        lArrXzfs(1) = "覆盖记录标识相同的记录"
        lArrXzfs(2) = "忽略记录标识相同的记录"
        Dim lo_ForCommRadio As New forCommRadio(lArrXzfs, "提示", "请选择导入数据的方式：", 2)
        lo_ForCommRadio.ShowDialog()
        Dim l_Xzfs As Integer = lo_ForCommRadio.zn_Index
        If l_Xzfs < 0 Then
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return 0
        End If

        ' One UniqueLong base per import; adding the running row count gives distinct new keys,
        ' such as base+1 and base+2 for the first two rows.
        Dim lo_MaxRqsj As Long = namEnvironment.UniqueLong()
        Dim k_ColumnN As Integer = lk_Wj1_c.Columns.Count
        Dim lc_Zdgz_m As String
        '
        lc_Zdgz_m = ""
        ' Field list handed to RowDataCopy together with each package row; bmc is set on the new
        ' row just before the copy.
        lc_Zdgz_m = "BMC,"
        Dim l_MaxZdbh As Integer
        ' WJ1_I99 gets a running number, the current maximum plus the row's position: with a
        ' maximum of 40, the third processed row gets 43. The value -1001 marks a table without
        ' that column.
        If lk_Wj1_c.Columns.Contains("WJ1_I99") Then
            l_MaxZdbh = claDatumBusi.GetMaxZdbh(zo_Wj8RowV, zc_Bmc)
        Else
            l_MaxZdbh = -1001
        End If
        '-----
        Dim lc_TadZd As String
        If lk_Wj1_c.Columns.Contains("WJ1_Tad") Then
            lc_TadZd = "WJ1_Tad"
        Else
            lc_TadZd = ""
        End If

        ' Server time is the base for wj1mtime and WJ1_Tad; each row adds its position in
        ' milliseconds, so rows keep their package order in time. A Nothing result means the
        ' server could not be asked.
        Dim lc_Mtime As String = claDatumBusi.GetServPara(zo_Wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lc_Mtime Is Nothing Then
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            MessageBox.Show("可能是数据源网络不通。", "操作有误2！", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
            forThreadMdi.z_close()
            Return 0
        End If
        Dim lo_Mtime As DateTime = lc_Mtime
        Dim lb_IsDelRqsjp As Boolean = False
        Dim lc_Yhname As String
        lc_Yhname = zo_Wj8RowV("Yhname").Trim

        lc_Note = "    整理导入数据 …"
        forThreadMdi.z_AddNote(lc_Note, True)
        Dim k_RowVar_o As DataRow
        Dim lArrChecHf_de() As String = Nothing
        '
        Dim xxPurpose As XxkPurpose = modXxkCMStripAcce.GetXxPurpose(zo_Wj8RowV("xxkbh"))
        Dim k_MsgRe As DialogResult
        If xxPurpose = XxkPurpose.库_试题库 Then
            If modLiheJudge.IsWebPath(zo_Wj8RowV("Xxklj")) Then
                k_MsgRe = DialogResult.Yes
                MessageBox.Show("本操作将核查‘重复试题’，并取消添加‘重复试题’的记录。", "提示")
            Else
                k_MsgRe = MessageBox.Show("是否核查‘重复试题’，并取消添加‘重复试题’的记录。", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If k_MsgRe = DialogResult.Yes Then
                lc_Note = "    核查‘重复试题’…"
                forThreadMdi.z_AddNote(lc_Note, True)
                Dim cErrMess As String = ""
                ' z_RepeTiCheck returns the keys to drop; an error text aborts the whole import.
                lArrChecHf_de = z_RepeTiCheck(k_Blob, k_Blob_1c, cErrMess)
                If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then
                    MessageBox.Show(cErrMess, "提示")
                    modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
                    forThreadMdi.z_close()
                    Return 0
                Else
                    If lArrChecHf_de IsNot Nothing AndAlso lArrChecHf_de.Length > 0 Then '有重复的‘重复试题’
                        If lArrChecHf_de IsNot Nothing AndAlso lArrChecHf_de.Length > 0 Then
                            ' The listed rows are removed before the main loop, so the loop and
                            ' its counters see only the remaining rows; if none remain, the import
                            ' stops.
                            z_DelRepeaRows(k_Blob, k_Blob_1c, lArrChecHf_de)
                            '如果全部数据都是试题库的重复试题，没有可以输入的，取消操作
                            If k_Blob.Rows.Count <= 0 Then
                                MessageBox.Show("全部数据都是‘重复试题’，或者不是题文件，故取消操作。", "提示", MessageBoxButtons.OK)
                                modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
                                forThreadMdi.z_close()
                                Return 0
                            End If
                        End If
                    End If
                End If
            End If
        End If

        '为增加的记录准备存盘
        Dim lc_Xz_InRqsj As String = "" '用于‘覆盖记录标识相同的记录’操作
        Dim lL_Xz_inCount As Integer = 0 'lc_Xz_InRqsj中的记录数量
        Dim l_CRqsj_in As String = "" '用于‘覆盖记录标识相同的记录’操作
        Dim lL_CXz_inCount As Integer = 0 'l_CRqsj_in中的记录数量
        Dim lL_AlreWj1Count_ificheck As Integer = 0  '附件没有‘记录内容权限’的记录数量
        Dim lL_AlreWj1Count As Integer = 0  '已处理的记录数量
        ' Counter for child rows renumbered in mode 0. It is kept apart from the row counter so
        ' each child gets its own uniquekey.
        Dim lL_Wj1c_StandCount As Integer = 0
        Dim nn As Integer
        ' Rows failing z_CheckWjnrQx are deleted from the package table and counted; every other
        ' row becomes a new row of lk_Wj1_c. lL_AlreWj1Count counts both kinds, so it is the
        ' position used for keys, times and running numbers.
        For Each k_RowVar_o In k_Blob.Rows
            lL_AlreWj1Count += 1
            Dim lA_isChecWjnr_Qx As Integer = modFileManager.z_CheckWjnrQx(k_RowVar_o, False)
            If lA_isChecWjnr_Qx > 0 Then
                lL_AlreWj1Count_ificheck += 1
                k_RowVar_o.Delete()
            Else
                Dim k_RowVar As DataRow
                k_RowVar = DataBase.Wj1NewRow(lk_Wj1_c, lc_Yhname)
                k_RowVar.Item("bmc") = zc_Bmc

                DataBase.RowDataCopy(k_RowVar, k_RowVar_o, lc_Zdgz_m)
                z_ChecFdLen_wj1(k_RowVar, k_DataSet.Tables(lc_nWj1b_c))

                Dim lc_Rqsj_1 As String
                ' The key the row had in the package. It names the row's attachment folder and
                ' links its child rows, whatever key the row gets in the database.
                lc_Rqsj_1 = k_RowVar.Item("rqsj").Trim
                Dim lc_Rqsj_2 As String
                If l_Xzfs = 0 Then
                    ' Mode 0: the fifth row, for example, gets key UniqueStr2(base + 5), the
                    ' parent links and a time of server time + 5 ms.
                    lc_Rqsj_2 = modUniqueId.UniqueStr2(lo_MaxRqsj + lL_AlreWj1Count)
                    If lb_IsBmc_p Then
                        k_RowVar.Item("bmc_p") = zc_Bmc_par
                    End If
                    k_RowVar.Item("rqsj_p") = zc_rqsj_par
                    k_RowVar.Item("rqsj") = lc_Rqsj_2
                    If lb_IsDelRqsjp = True Then
                        k_RowVar.Item("WJ1_C98") = k_RowVar.Item("rqsj")
                    End If
                    k_RowVar.Item("wj1mtime") = lo_Mtime.AddMilliseconds(lL_AlreWj1Count)
                Else
                    ' Modes 1 and 2 keep the package key and add it to a quoted IN list with
                    ' single quotes doubled: keys A1 and B'2 give 'A1','B''2'.
                    lc_Rqsj_2 = lc_Rqsj_1
                    If lc_Xz_InRqsj = "" Then
                        lc_Xz_InRqsj = "'" & lc_Rqsj_1.Replace("'", "''") & "'"
                    Else
                        lc_Xz_InRqsj = lc_Xz_InRqsj & ",'" & lc_Rqsj_1.Replace("'", "''") & "'"
                    End If
                    lL_Xz_inCount += 1
                End If
                ' A blank current category keeps the category copied from the package.
                If zc_Wjfl.Trim <> "" Then
                    k_RowVar.Item("wjfl") = zc_Wjfl
                End If
                If l_MaxZdbh <> -1001 Then
                    k_RowVar.Item("wj1_i99") = l_MaxZdbh + lL_AlreWj1Count
                End If
                If lc_TadZd <> "" Then
                    k_RowVar.Item(lc_TadZd) = lo_Mtime.AddMilliseconds(lL_AlreWj1Count)
                End If
                '如果信息库包含附件，添加相应的附件文件夹
                If k_RowVar.Item("filenames").Length > 0 Then
                    ' In mode 2, attachments are copied only after the database check below, so
                    ' only rows that survive it get files.
                    If l_Xzfs <> 2 Then
                        Dim FileDir As String
                        FileDir = lc_UniPath & "/" & lc_Rqsj_1
                        ' The folder <temp>/<package key> is used only when z_IsInsideDir confirms
                        ' it lies under the temporary folder and it exists. LocaltoLjwjJ stores it
                        ' under the row's final key and returns error text, which is collected for
                        ' the closing message.
                        If z_IsInsideDir(lc_UniPath, FileDir) AndAlso Directory.Exists(FileDir) Then
                            Dim lc_0TiTip As String
                            lc_0TiTip = claDatumBusi.LocaltoLjwjJ(FileDir, zo_Wj8RowV, zc_Bmc, lc_Rqsj_2)
                            If lc_0TiTip <> "" Then
                                lc_Xzfsfj_xxInRqsj = lc_Xzfsfj_xxInRqsj & lc_0TiTip & vbCrLf
                            End If
                        End If
                    End If

                    ' In mode 0, child rows follow their parent: rows of Wj1c.xml whose rqsj_1c is
                    ' the old key get the new key and a fresh uniquekey built from the shared base
                    ' and lL_Wj1c_StandCount. This is done only for parents that have attachments.
                    If l_Xzfs = 0 AndAlso k_Blob_1c IsNot Nothing Then
                        Dim lc_Where As String
                        lc_Where = "rqsj_1c='" & lc_Rqsj_1 & "'"
                        Dim k_RowsArr() As DataRow
                        k_RowsArr = k_Blob_1c.Select(lc_Where)
                        If k_RowsArr IsNot Nothing AndAlso k_RowsArr.Length > 0 Then
                            For nn = 0 To k_RowsArr.Length - 1
                                lL_Wj1c_StandCount += 1
                                k_RowsArr(nn)("rqsj_1c") = lc_Rqsj_2
                                k_RowsArr(nn)("uniquekey") = modUniqueId.UniqueStr2(lo_MaxRqsj + lL_Wj1c_StandCount)
                            Next
                        End If
                    End If

                    ' Modes 1 and 2 also collect the keys of rows with attachments; this second
                    ' list drives the child-table deletion or filtering below.
                    If l_Xzfs <> 0 Then
                        If l_CRqsj_in = "" Then
                            l_CRqsj_in = "'" & lc_Rqsj_1.Replace("'", "''") & "'"
                        Else
                            l_CRqsj_in = l_CRqsj_in & ",'" & lc_Rqsj_1.Replace("'", "''") & "'"
                        End If
                        lL_CXz_inCount += 1
                    End If
                End If
            End If
        Next

        '整理输入数据完毕
        lc_Note = "    导入数据 …"
        forThreadMdi.z_AddNote(lc_Note, True)
        '如果是‘覆盖重复记录’操作，先删除重复的记录
        Dim l_De_W1 As Integer = 0
        Dim l_Ig_W1 As Integer = 0
        Dim k_Wj1c As DataTable = Nothing
        Dim k_Wj1 As DataTable = Nothing
        Dim l_De_wj1c As Integer = 0
        Dim k_RowVar_a As DataRow
        If l_Xzfs <> 0 Then
            If l_Xzfs = 1 Then
                ' Mode 1 deletes database records whose key is in the list, then child records
                ' whose rqsj_1c is in the attachment-key list; the new rows are inserted
                ' afterwards under the same keys.
                l_De_W1 = z_DelFromRqsjIn(zo_Wj8RowV, "Wj1_" & zc_Bmc, lc_Xz_InRqsj)
                If l_CRqsj_in <> "" Then
                    l_De_wj1c = z_DelFromRqsjIn(zo_Wj8RowV, "Wj1_" & zc_Bmc & "c", l_CRqsj_in)
                End If
            ElseIf l_Xzfs = 2 Then
                ' Mode 2 removes from lk_Wj1_c every row whose key already exists in the database,
                ' and does the same for child rows already stored.
                l_Ig_W1 = z_DelSameRqsj(zo_Wj8RowV, "Wj1_" & zc_Bmc, lc_Xz_InRqsj, lk_Wj1_c)
                If l_CRqsj_in <> "" Then
                    l_De_wj1c = z_DelSameRqsj(zo_Wj8RowV, "Wj1_" & zc_Bmc & "c", l_CRqsj_in, k_Blob_1c)
                End If
                ' Child rows of the ignored records are dropped as well.
                If k_Blob_1c IsNot Nothing AndAlso l_Ig_W1 > 0 Then
                    ' A child row is dropped when its parent key was part of this import and the
                    ' parent is no longer in lk_Wj1_c, that is, the parent was ignored. Keys are
                    ' compared in the quote-doubled form used in the list.
                    For Each k_RowC As DataRow In k_Blob_1c.Select()
                        Dim lc_Rqsj_c As String = k_RowC("rqsj_1c").ToString.Trim.Replace("'", "''")
                        If lc_Xz_InRqsj.Contains("'" & lc_Rqsj_c & "'") AndAlso lk_Wj1_c.Select("rqsj='" & lc_Rqsj_c & "'").Length = 0 Then
                            k_RowC.Delete()
                        End If
                    Next
                    ' AcceptChanges removes the deleted child rows from the table before it is
                    ' stored.
                    k_Blob_1c.AcceptChanges()
                End If

                ' Attachment folders for mode 2 are copied only now, for rows still present after
                ' the check; here the package key is also the final key.
                For Each k_RowVar_a In lk_Wj1_c.Rows
                    Dim lc_Rqsj As String
                    lc_Rqsj = k_RowVar_a("rqsj").Trim
                    If k_RowVar_a("filenames").Length > 0 Then
                        Dim FileDir As String
                        FileDir = lc_UniPath & "/" & lc_Rqsj
                        If z_IsInsideDir(lc_UniPath, FileDir) AndAlso Directory.Exists(FileDir) Then
                            Dim lc_0TiTip As String
                            lc_0TiTip = claDatumBusi.LocaltoLjwjJ(FileDir, zo_Wj8RowV, zc_Bmc, lc_Rqsj)
                            If lc_0TiTip <> "" Then
                                lc_Xzfsfj_xxInRqsj = lc_Xzfsfj_xxInRqsj & lc_0TiTip & vbCrLf
                            End If
                        End If
                    End If
                Next
            End If
        End If

        '添加记录
        Dim lc_Hf As String
        ' Wj1AddFromTb returns an empty string on success, and only then are child rows stored.
        ' Any error text goes into the closing message and marks the run as failed.
        lc_Hf = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, lk_Wj1_c, zo_WaitMess)
        If lc_Hf = "" Then
            claDatumBusi.Wj1cAddFromTb(zo_Wj8RowV, zc_Bmc, k_Blob_1c)
        Else
            lc_Xzfsfj_xxInRqsj = lc_Xzfsfj_xxInRqsj & lc_Hf & vbCrLf
            nIsCom = -1
        End If
        ' The temporary folder is deleted whether or not adding succeeded.
        modFileSystem.FileSysOperation(lc_UniPath, "", DatumOperDetail.删除文件夹, False)
        '
        If nIsCom <> -1 Then
            ' Rows prepared = rows processed + keys listed as repeated questions; rows added =
            ' processed − rows failing the content check − rows ignored in mode 2. With 10 package
            ' rows, 2 repeated questions, 1 failing the check and 3 already present, 8 are
            ' processed and 4 are added, and the note says 10 were contained and 4 added.
            Dim lL_DePrepEadd As Integer
            If lArrChecHf_de Is Nothing Then
                lL_DePrepEadd = 0
            Else
                lL_DePrepEadd = lArrChecHf_de.Length
            End If
            Dim l_PrepAdd As Integer '记录中准备添加的记录数量
            l_PrepAdd = lL_AlreWj1Count + lL_DePrepEadd
            nIsCom = lL_AlreWj1Count - lL_AlreWj1Count_ificheck - l_Ig_W1
            lc_Note = lc_Tit & "--操作完毕！"
            If nIsCom = l_PrepAdd Then
                lc_Note = lc_Note & Chr(13) & Chr(10) & "添加了 " & nIsCom.ToString & " 条记录。"
            Else
                lc_Note = lc_Note & Chr(13) & Chr(10) & "‘Lihe压缩包’中包含 " & l_PrepAdd.ToString & " 条记录，添加了 " & nIsCom.ToString & " 条记录。"
            End If
            If lL_DePrepEadd > 0 Then
                lc_Note = lc_Note & Chr(13) & Chr(10) & "有 " & lL_DePrepEadd.ToString & "条‘重复试题’或不包含""题.doc""文件的记录被忽略。"
            End If
            If lL_AlreWj1Count_ificheck > 0 Then
                lc_Note = lc_Note & Chr(13) & Chr(10) & "有 " & lL_AlreWj1Count_ificheck.ToString & "条‘无文件内容’的记录被忽略。"
            End If
            If l_De_W1 > 0 Then
                lc_Note = lc_Note & Chr(13) & Chr(10) & "有 " & l_De_W1.ToString & "条相同的记录被覆盖。"
            ElseIf l_Ig_W1 > 0 Then
                lc_Note = lc_Note & Chr(13) & Chr(10) & "有 " & l_Ig_W1.ToString & "条相同的记录被忽略。"
            End If
            ' z_EndShowDia shows the note in the progress window; 0 here goes with success, while
            ' the other imports pass 1 on error.
            modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_Note, 0)
        Else
            ' A failed add returns 0, not -1, so butConfirm_Click keeps the form open.
            forThreadMdi.z_close()
            nIsCom = 0
        End If
        '
        If lc_Xzfsfj_xxInRqsj <> "" Then
            Dim lo_ForCommMess As forCommMess
            lo_ForCommMess = New forCommMess("提示", "错误信息记录：" & Chr(13) & Chr(10) & lc_Xzfsfj_xxInRqsj, 1)
            lo_ForCommMess.ShowDialog()
        End If
        Return nIsCom
    End Function

    ''' <summary>
    ''' Collects the keys of package rows to drop. These are first the rows whose filenames do not
    ''' include the question file according to z_InCludeTi, then the keys z_RepeTiChec2 returns for
    ''' the child rows against the target table, all joined by CR LF and split into an array.
    ''' Returns Nothing when there are no rows or no matches, or when cErrMess2 carries an error.
    ''' </summary>
    Private Function z_RepeTiCheck(ByVal oWj1Tb_xml As DataTable, ByVal oWj1cTb_xml As DataTable, ByRef cErrMess2 As String) As String()
        Dim aRqsj As String() = Nothing
        If oWj1Tb_xml Is Nothing OrElse oWj1Tb_xml.Rows.Count <= 0 Then
            Return aRqsj
        End If

        Dim lc_Rqsj As String = ""
        For Each k_Row As DataRow In oWj1Tb_xml.Rows
            ' Rows without the question file are dropped like repeated questions, and the closing
            ' message of z_InputLihe reports both together.
            If modFilesOut.z_InCludeTi(k_Row("filenames").ToString.Trim) = False Then
                If lc_Rqsj = "" Then
                    lc_Rqsj = k_Row("rqsj").Trim
                Else
                    lc_Rqsj = lc_Rqsj & Chr(13) & Chr(10) & k_Row("rqsj").Trim
                End If
            End If
        Next

        '核查是否有重复的‘重复试题’
        Dim lc_Rqsj_xc As String
        ' An error text from this check makes the function return Nothing; the caller tests
        ' cErrMess2 first.
        lc_Rqsj_xc = modFilesOut.z_RepeTiChec2(zo_Wj8RowV, zc_Bmc, oWj1cTb_xml, 0, cErrMess2)
        If cErrMess2 IsNot Nothing AndAlso cErrMess2 <> "" Then
            Return Nothing
        Else
            If lc_Rqsj_xc IsNot Nothing AndAlso lc_Rqsj_xc <> "" Then
                If lc_Rqsj Is Nothing OrElse lc_Rqsj = "" Then
                    lc_Rqsj = lc_Rqsj_xc
                Else
                    lc_Rqsj = lc_Rqsj & Chr(13) & Chr(10) & lc_Rqsj_xc
                End If
            End If
        End If

        If lc_Rqsj IsNot Nothing AndAlso lc_Rqsj <> "" Then
            Dim cRqsj_arr() As String
            ' The CR LF separated text becomes one array entry per key.
            cRqsj_arr = namArrays.StrToArr(lc_Rqsj, False) '以chr(13)+chr(10)分隔了的串转换成数组
            aRqsj = cRqsj_arr
        End If

        Return aRqsj
    End Function

    ''' <summary>
    ''' For each listed key, removes the first matching row in the main table (rqsj) and the first
    ''' in the child table (rqsj_1c); keys without a match are passed over. AcceptChanges then drops
    ''' the deleted rows, so Rows.Count shows what remains, which z_InputLihe tests right after.
    ''' </summary>
    Private Sub z_DelRepeaRows(ByVal oWj1Table As DataTable, ByVal oWj1cTable As DataTable, ByVal aRqsj() As String)
        Dim n As Integer
        Dim lc_Where As String
        Dim k_RowsArr() As DataRow
        If oWj1Table IsNot Nothing AndAlso oWj1Table.Rows.Count > 0 Then
            For n = 0 To aRqsj.Length - 1
                lc_Where = "rqsj = '" & aRqsj(n) & "'"
                k_RowsArr = oWj1Table.Select(lc_Where)
                If k_RowsArr IsNot Nothing AndAlso k_RowsArr.Length > 0 Then
                    k_RowsArr(0).Delete()
                End If
            Next
            oWj1Table.AcceptChanges()
        End If

        If oWj1cTable IsNot Nothing AndAlso oWj1cTable.Rows.Count > 0 Then
            For n = 0 To aRqsj.Length - 1
                lc_Where = "rqsj_1c = '" & aRqsj(n) & "'"
                k_RowsArr = oWj1cTable.Select(lc_Where)
                If k_RowsArr IsNot Nothing AndAlso k_RowsArr.Length > 0 Then
                    k_RowsArr(0).Delete()
                End If
            Next
            oWj1cTable.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Deletes database records whose key is in the prepared IN list and returns the count from
    ''' ChangeTable, which is reported as overwritten records. A table name ending in "c" in any
    ''' case is matched on rqsj_1c, others on rqsj. An empty list returns 0 without a call.
    ''' </summary>
    Private Function z_DelFromRqsjIn(ByVal oWj8RowV As DataRowView, ByVal cTbName As String, ByVal cRqsj_IN As String) As Integer
        If cRqsj_IN Is Nothing OrElse cRqsj_IN = "" Then
            Return 0
        End If
        Dim cZd As String
        If cTbName.Substring(cTbName.Length - 1).ToLower = "c" Then
            cZd = "rqsj_1c"
        Else
            cZd = "rqsj"
        End If
        Dim lc_Sql As String
        lc_Sql = "Delete From " & cTbName & " Where " & cZd & " IN (" & cRqsj_IN & ")"
        '
        Return claDatumBusi.ChangeTable(oWj8RowV, lc_Sql)
    End Function

    ''' <summary>
    ''' Checks that a path resolves below a base folder. Both are made absolute, the base gets one
    ''' trailing "/", and True is returned only when the full path is longer than that base and
    ''' starts with it, ignoring case. Any exception from GetFullPath, such as one caused by invalid
    ''' characters, gives False.
    ''' </summary>
    Private Function z_IsInsideDir(ByVal cBase As String, ByVal cPath As String) As Boolean
        Try
            Dim lc_Base As String = Path.GetFullPath(cBase).TrimEnd("/"c) & "/"
            Dim lc_Full As String = Path.GetFullPath(cPath)
            Return lc_Full.Length > lc_Base.Length AndAlso lc_Full.StartsWith(lc_Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <param name="oTable0">包括了要添加了的记录</param>
    Private Function z_DelSameRqsj(ByVal oWj8RowV As DataRowView, ByVal cTbName As String, ByVal cRqsj_IN As String, ByVal oTable0 As DataTable) As Integer
        If cRqsj_IN Is Nothing OrElse cRqsj_IN = "" OrElse oTable0 Is Nothing OrElse oTable0.Rows.Count <= 0 Then
            Return 0
        End If

        Dim cZd As String
        If cTbName.Substring(cTbName.Length - 1).ToLower = "c" Then
            cZd = "rqsj_1c"
        Else
            cZd = "rqsj"
        End If
        Dim lc_Sql As String
        '判断有没有在数据库中但不在本表中的记录标识的记录，如果有 则不删除 （专门用于表4的‘分数’、8的‘解答’、cw的‘解答’）
        lc_Sql = "Select * From " & cTbName & " Where " & cZd & " IN (" & cRqsj_IN & ")"
        Dim k_Table As DataTable
        k_Table = claDatumBusi.GetXxkTable(cTbName, oWj8RowV, lc_Sql)
        If k_Table Is Nothing OrElse k_Table.Rows.Count <= 0 Then
            Return 0
        ElseIf cZd = "rqsj" AndAlso k_Table.Rows.Count >= oTable0.Rows.Count Then
            oTable0.Rows.Clear()
            oTable0.AcceptChanges()
            Return k_Table.Rows.Count
        End If

        Dim lc_Rqsj_pre As String = ""
        Dim k_Filte As String
        Dim k_Rows() As DataRow
        Dim lL_DeRowCount As Integer = 0

        For Each k_Row As DataRow In k_Table.Rows
            ' Each row is compared only with the previous one, so a key is looked up once only
            ' when its repeats are adjacent in the result.
            If lc_Rqsj_pre = k_Row(cZd).Trim Then
                Continue For
            Else
                lc_Rqsj_pre = k_Row(cZd).Trim
            End If

            k_Filte = cZd & "='" & lc_Rqsj_pre & "'"
            k_Rows = oTable0.Select(k_Filte)
            If k_Rows IsNot Nothing AndAlso k_Rows.Length > 0 Then
                Dim nn As Integer
                For nn = 0 To k_Rows.Length - 1
                    k_Rows(nn).Delete()
                    lL_DeRowCount += 1
                Next
            End If
        Next
        oTable0.AcceptChanges()
        Return lL_DeRowCount
    End Function


    ''' <summary>
    ''' Imports rows from the first worksheet through Excel automation. Each sheet row from
    ''' numRowStart is mapped column by column onto the fields ticked in CjCheckGrid2, each new row
    ''' is stamped with key, times and running number, and the table is written in blocks of 100.
    ''' Returns the number of new records, or -1 when a write failed or an error occurred with the
    ''' workbook open.
    ''' </summary>
    Private Function z_InputExcel(ByVal cFile As String) As Integer
        Dim cXxk_Full As Boolean = False
        If zo_forFileMana IsNot Nothing AndAlso zo_forFileMana.Wj8RowV IsNot Nothing Then
            cXxk_Full = zo_forFileMana.InFileManager(zn_Xxkbh, zc_Bmc, zc_Wjfl, 1)
        End If

        Dim ZdMc_arr As Array
        ' The selected fields come as a two-dimensional array: column 1 holds the field name and
        ' column 2 its length, and row i maps to worksheet column i+1.
        ZdMc_arr = CjCheckGrid2.z_GetSxZdmc()
        If ZdMc_arr Is Nothing Then
            MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If

        Dim lb_IsOk As Boolean
        '查表1的各个字段
        Dim k_TableName As String
        Dim lc_Filte As String
        Dim k_dataTable1 As DataTable
        Dim lL_Wj1_Max As Long
        Dim l_FileCol_1 As Integer
        l_FileCol_1 = ZdMc_arr.GetLength(0)
        k_TableName = "wj1_" & zc_Bmc
        lc_Filte = "Select * From " & k_TableName & " Where 1=2"
        k_dataTable1 = claDatumBusi.GetXxkTable(k_TableName, zo_Wj8RowV, lc_Filte)
        If k_dataTable1 Is Nothing Then
            MessageBox.Show("不能连接数据源，可能是线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        Dim lb_IsBmc_p As Boolean
        If k_dataTable1.Columns.Contains("bmc_p") AndAlso zc_Bmc_par IsNot Nothing AndAlso zc_Bmc_par <> "" Then
            lb_IsBmc_p = True
        Else
            lb_IsBmc_p = False
        End If

        Dim lc_TitF As String

        ' Only files that GetFileType recognises as Excel worksheets are accepted.
        lc_TitF = System.IO.Path.GetExtension(cFile)
        Dim nFileTyp As FileType
        nFileTyp = modLiheFunc.GetFileType(lc_TitF)
        If nFileTyp <> FileType.文件_Excel工作表 Then
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "当前选中的文件不是 Excel文件！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        modNoWaitMess.ShowMess("提取Excel文档数据 ...", zo_WaitMess)
        Dim lo_ExTex As claExtractTex
        lo_ExTex = New claExtractTex
        Dim l_App As Object
        ' A Nothing result from z_GetSourceApp stops the import before any file is opened.
        l_App = lo_ExTex.z_GetSourceApp(FileType.文件_Excel工作表)
        If l_App Is Nothing Then
            MessageBox.Show("没有安装 Excel 软件，不能生成报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End If

        Dim l_Book As Object
        Try
            ' The third argument of Workbooks.Open opens the workbook read-only, so the source
            ' file is not changed.
            l_App.WorkBooks.Open(cFile, , True)
            l_Book = l_App.ActiveWorkbook
        Catch _Err As Exception
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "调用文件报错！，可能是该文件正在被其它程序使用。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End Try

        Dim l_MaxZdbh As Integer
        If k_dataTable1.Columns.Contains("WJ1_I99") Then
            l_MaxZdbh = claDatumBusi.GetMaxZdbh(zo_Wj8RowV, zc_Bmc)
        Else
            l_MaxZdbh = -1001
        End If
        Dim lc_TadZd As String
        If k_dataTable1.Columns.Contains("WJ1_Tad") Then
            lc_TadZd = "WJ1_Tad"
        Else
            lc_TadZd = ""
        End If

        Dim lc_En_S As Boolean
        lc_En_S = False
        Dim lc_Mtime As String = claDatumBusi.GetServPara(zo_Wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lc_Mtime Is Nothing Then
            modNoWaitMess.NoShow(zo_WaitMess)
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "操作有误：可能是数据源网络不通！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        Dim lo_Mtime As DateTime = lc_Mtime
        lL_Wj1_Max = namEnvironment.UniqueLong()

        Dim lc_Yhname As String
        lc_Yhname = zo_Wj8RowV("Yhname").Trim

        Dim lL_Index_y As Integer '行序号
        ' Starts one below numRowStart because the loop increments first; with numRowStart 2, the
        ' first row read is row 2.
        lL_Index_y = System.Convert.ToInt32(numRowStart.Value - 1)
        Dim lL_1000_strNo As Integer '新增记录数量
        lL_1000_strNo = 0
        Dim lc_Sjcl_dw As String '处理数据时的单位
        lc_Sjcl_dw = "输入Excel文件"
        Dim lc_Note As String
        Dim ccXxkFlName As String
        ccXxkFlName = modFilesIn.z_GetXxkFlName(zo_Wj8RowV, zc_Bmc, zc_Wjfl, False)
        Dim lc_H As String
        lc_H = ""
        Dim l_Sheet As Object
        Dim lA_Row_i As Integer '连续的空行数量
        Dim k_RowVar As DataRow
        Try
            l_Book.sheets(1).Activate()
            l_Sheet = l_App.activesheet

            modNoWaitMess.ShowMess("          提取数据 ... ", zo_WaitMess)
            lA_Row_i = 0
            k_RowVar = Nothing
            Do
                lL_Index_y += 1

                ' A new DataRow is made only when the previous sheet row held data; blank rows
                ' reuse the pending row, so they use neither a key nor a position.
                If lA_Row_i = 0 Then
                    ' From the 1000th record on, z_CanBatchAdd is asked before every further row.
                    ' A refusal stops reading, and the rows still in the table are written below.
                    If lL_1000_strNo >= 1000 Then
                        If modFilesIn.z_CanBatchAdd(zo_Wj8RowV, lL_1000_strNo + 1) = False Then
                            k_dataTable1.AcceptChanges()
                            Exit Do
                        End If
                    End If
                    lL_1000_strNo += 1

                    k_RowVar = DataBase.Wj1NewRow(k_dataTable1, lc_Yhname)
                    k_RowVar.Item("bmc") = zc_Bmc
                    k_RowVar.Item("wjfl") = zc_Wjfl
                    If lb_IsBmc_p = True Then
                        k_RowVar.Item("bmc_p") = zc_Bmc_par
                    End If
                    k_RowVar.Item("rqsj_p") = zc_rqsj_par
                    ' Key, time and running number come from lL_1000_strNo: record 7 gets
                    ' UniqueStr2(base + 7), server time + 7 ms and maximum + 7.
                    k_RowVar.Item("rqsj") = modUniqueId.UniqueStr2(lL_Wj1_Max + lL_1000_strNo)
                    If lc_En_S = True Then
                        k_RowVar.Item("WJ1_C98") = k_RowVar.Item("rqsj")
                    End If
                    k_RowVar.Item("wj1mtime") = lo_Mtime.AddMilliseconds(lL_1000_strNo)

                    If l_MaxZdbh <> -1001 Then
                        k_RowVar.Item("wj1_i99") = l_MaxZdbh + lL_1000_strNo
                    End If

                    If lc_TadZd <> "" Then
                        k_RowVar.Item(lc_TadZd) = lo_Mtime.AddMilliseconds(lL_1000_strNo)
                    End If
                End If
                ' z_PutRowVal reports False for a row with no value in any selected column.
                lb_IsOk = z_PutRowVal(l_Sheet, lL_Index_y, k_RowVar, ZdMc_arr)
                If lb_IsOk Then
                    If lA_Row_i <> 0 Then
                        lA_Row_i = 0
                    End If
                Else
                    ' Up to three blank rows in a row are passed over; the fourth ends the import,
                    ' and the unused pending row is deleted and not counted. If rows 10 to 13 are
                    ' blank, reading ends at row 13. Continue Do also skips the limit and block
                    ' checks below.
                    lA_Row_i += 1
                    If lA_Row_i < 4 Then
                        Continue Do
                    End If
                    lL_1000_strNo -= 1
                    k_RowVar.Delete()
                    k_dataTable1.AcceptChanges()
                    Exit Do
                End If
                ' A value of 0 in numRowNumber means no limit.
                If numRowNumber.Value > 0 AndAlso lL_1000_strNo >= numRowNumber.Value Then
                    Exit Do
                End If
                ' Writes and clears the table every 100 rows, so it never holds more; an error
                ' text from Wj1AddFromTb stops the import.
                If k_dataTable1.Rows.Count >= 100 Then
                    modNoWaitMess.ShowMess("          添加记录 " & lL_1000_strNo.ToString & " ", zo_WaitMess)
                    lc_H = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, k_dataTable1, zo_WaitMess)
                    k_dataTable1.Clear()
                    k_dataTable1.AcceptChanges()
                    If lc_H <> "" Then
                        Exit Do
                    Else
                        modNoWaitMess.ShowMess("          提取数据 ... ", zo_WaitMess)
                    End If
                End If
            Loop
            ' Writes the rows left over from the last incomplete block.
            If k_dataTable1.Rows.Count > 0 Then
                modNoWaitMess.ShowMess("          添加记录 " & lL_1000_strNo.ToString & " ", zo_WaitMess)
                lc_H = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, k_dataTable1, zo_WaitMess)
            End If
            If l_Book IsNot Nothing Then
                ' The workbook is closed without saving.
                l_Book.close(False, , )
                l_Book = Nothing
            End If
            If lc_H = "" Then
                lc_Note = lc_Sjcl_dw & " --操作完毕！" & Chr(13) & Chr(10) & "新增记录数： " & lL_1000_strNo.ToString & _
                                Chr(13) & Chr(10) & "目标: " & ccXxkFlName
            Else
                lc_Note = "forFilesIn.z_InputExcel --添加数据有误！，录入操作被取消。"
                lL_1000_strNo = -1
            End If
        Catch _Err As Exception
            If l_Book IsNot Nothing Then
                l_Book.close(False, , )
                l_Book = Nothing
                lL_1000_strNo = -1
            End If
            lc_Note = "forFilesIn.z_InputExcel 有误！，录入操作被取消。"
        End Try

        MessageBox.Show(lc_Note, "提示", MessageBoxButtons.OK)
        modNoWaitMess.NoShow(zo_WaitMess)

        Return lL_1000_strNo
    End Function

    ''' <summary>
    ''' Copies one sheet row into oWj1Row. For each selected field i it reads cell (nRowNum, i+1): a
    ''' blank cell sets the default for the field prefix (WJ1_C empty text, WJ1_I 0, WJ1_T
    ''' 12/30/1899), and a filled cell is converted by the same prefix. The result is True once any
    ''' field gets non-empty text, a non-zero number or a date other than the default, so a row of
    ''' defaults counts as blank. An error shows the failing cell and gives False.
    ''' </summary>
    Private Function z_PutRowVal(ByVal oExlsheet As Object, ByVal nRowNum As Integer, ByVal oWj1Row As DataRow, ByVal aSxZdmc(,) As String) As Boolean
        Dim i As Integer
        z_PutRowVal = False
        Dim lc_Zd_c As String
        Dim lc_Val As String
        Dim lL_Len As Integer
        Try
            For i = 0 To aSxZdmc.GetLength(0) - 1
                lc_Zd_c = aSxZdmc(i, 1) 'aSxZdmc内容是表wj1或wj1c的(shai选中了的)字段名称
                '2007-0104- 需要调整:允许excel的指定列没有数据
                If oExlsheet.cells(nRowNum, i + 1).value Is Nothing OrElse oExlsheet.cells(nRowNum, i + 1).value Is DBNull.Value Then
                    ' Fields whose name starts with none of the three prefixes are left untouched.
                    If lc_Zd_c.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                        oWj1Row(lc_Zd_c) = ""
                    ElseIf lc_Zd_c.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                        oWj1Row(lc_Zd_c) = 0
                    ElseIf lc_Zd_c.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                        oWj1Row(lc_Zd_c) = #12/30/1899#
                    End If
                Else
                    lc_Val = oExlsheet.cells(nRowNum, i + 1).value.ToString.Trim

                    If lc_Zd_c.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                        ' After CheckChar, the text is cut to the length in column 2: with length
                        ' "10", a 15-character value keeps its first 10 characters. A length that
                        ' Val reads as 0 cuts the value to empty.
                        CheckChar(lc_Val, 0)

                        lL_Len = CInt(Val(aSxZdmc(i, 2)))
                        If lc_Val.Length > lL_Len Then
                            lc_Val = lc_Val.Substring(0, lL_Len)
                        End If
                        oWj1Row(lc_Zd_c) = lc_Val
                        If z_PutRowVal = False AndAlso oWj1Row(lc_Zd_c) <> "" Then
                            z_PutRowVal = True
                        End If
                    ElseIf lc_Zd_c.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                        ' Val takes the leading number of the text, so "12abc" becomes 12 and text
                        ' without a leading number becomes 0.
                        oWj1Row(lc_Zd_c) = Val(lc_Val)
                        If z_PutRowVal = False AndAlso oWj1Row(lc_Zd_c) <> 0 Then
                            z_PutRowVal = True
                        End If
                    ElseIf lc_Zd_c.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                        oWj1Row(lc_Zd_c) = dllCommon_cj.namDates.StrToDate(lc_Val)
                        ' A text that StrToDate turns into the default date does not count as
                        ' data.
                        If z_PutRowVal = False AndAlso oWj1Row(lc_Zd_c) <> #12/30/1899# Then
                            z_PutRowVal = True
                        End If
                    End If
                End If
            Next
        Catch _Err As Exception
            MessageBox.Show("提取单元格（" & nRowNum.ToString & ", " & (i + 1).ToString & "）的数据有误！" & Chr(13) & Chr(10), "提示：forFilesIn.z_PutRowVal")
            z_PutRowVal = False
        End Try
        Return z_PutRowVal
    End Function

    ''' <summary>
    ''' Stores the files selected in ListView3 as attachments. AddFileToLjwj copies or uploads each
    ''' file under a new key, and a record is built with the file's name, times and information from
    ''' FInfoToFilenames. For every block of 100 records, the rows are written, child entries are
    ''' made from the files, and with Move selected the source files are deleted. Returns the number
    ''' of files added, 0 when a block write failed, or -1 when the first file cannot be stored.
    ''' </summary>
    Private Function z_InputFj() As Integer
        Dim k_RowVar As DataRow

        Dim nXi As Integer '文件列表中的序号

        Dim lc_H As String
        '
        If ListView3.Items.Count = 0 OrElse ListView3.SelectedItems.Count = 0 Then
            MessageBox.Show("没有选择要输入的文件！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If
        ' Asks for room for all selected files before anything is copied.
        If modFilesIn.z_CanBatchAdd(zo_Wj8RowV, ListView3.SelectedItems.Count) = False Then
            Return 0
        End If

        Dim k_TableName As String
        Dim lc_Filte As String
        Dim k_dataTable1 As DataTable
        k_TableName = "wj1_" & zc_Bmc
        lc_Filte = "Select * From " & k_TableName & " Where 1=2"
        k_dataTable1 = claDatumBusi.GetXxkTable(k_TableName, zo_Wj8RowV, lc_Filte)
        If k_dataTable1 Is Nothing Then
            MessageBox.Show("不能连接数据源，可能是线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        '开始处理输入文件
        Dim nCount As Integer

        Dim lb_IsBmc_p As Boolean
        If k_dataTable1.Columns.Contains("bmc_p") AndAlso zc_Bmc_par IsNot Nothing AndAlso zc_Bmc_par <> "" Then
            lb_IsBmc_p = True
        Else
            lb_IsBmc_p = False
        End If

        Dim lb_IsWj1i99 As Integer
        If k_dataTable1.Columns.Contains("WJ1_I99") Then
            lb_IsWj1i99 = claDatumBusi.GetMaxZdbh(zo_Wj8RowV, zc_Bmc)
        Else
            lb_IsWj1i99 = -1001
        End If

        Dim lc_TadZd As String
        If k_dataTable1.Columns.Contains("WJ1_Tad") Then
            lc_TadZd = "WJ1_Tad"
        Else
            lc_TadZd = ""
        End If

        Dim lc_Mtime As String = claDatumBusi.GetServPara(zo_Wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lc_Mtime Is Nothing Then
            MessageBox.Show("可能是数据源网络不通。", "操作有误2！", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If
        Dim lo_Mtime As DateTime = lc_Mtime
        '

        Dim lc_WjccZd As String
        ' The optional auto-value fields (file content and last-modified time) and the title field
        ' wj1_c01 are filled only when the table has them; an empty name marks a field the table
        ' lacks.
        lc_WjccZd = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.附件的文件内容, Nothing)
        If Not k_dataTable1.Columns.Contains(lc_WjccZd) Then
            lc_WjccZd = ""
        End If

        Dim lc_FjSxZdMChc As String
        lc_FjSxZdMChc = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.文件最后修改时间, Nothing)
        If Not k_dataTable1.Columns.Contains(lc_FjSxZdMChc) Then
            lc_FjSxZdMChc = ""
        End If

        Dim lc_TitleZd As String = "wj1_c01"
        If Not k_dataTable1.Columns.Contains(lc_TitleZd) Then lc_TitleZd = ""

        Dim lb_IsBMc_98 As Boolean = False
        Dim lc_FileDir As String
        lc_FileDir = tex3Dire.Text.Trim
        ' A trailing "/" is removed, so joining with "/" and the file name gives exactly one
        ' separator.
        If lc_FileDir.Substring(lc_FileDir.Length - 1) = "/" Then
            lc_FileDir = lc_FileDir.Substring(0, lc_FileDir.Length - 1)
        End If

        Dim lc_Yrname As String = zo_Wj8RowV("Yhname").Trim
        ' Shared key base: each file gets UniqueStr2(base + n), where n counts the files already
        ' stored.
        Dim lL_Max As Long = namEnvironment.UniqueLong()

        Dim lc_Xzfs As String

        Dim lo_Item As ListViewItem
        Dim lo_ClaExtract As claExtractTex
        If radi3Move.Checked = True Then
            lc_Xzfs = "移动文件"
        Else
            lc_Xzfs = "复制文件"
        End If
        Dim ccXxkFlName As String
        ccXxkFlName = modFilesIn.z_GetXxkFlName(zo_Wj8RowV, zc_Bmc, zc_Wjfl, False)
        forThreadMdi.Show()
        forThreadMdi.Text = "文件迁移"
        Dim lc_Note As String = lc_Xzfs & Chr(13) & Chr(10) & "目标: " & ccXxkFlName
        forThreadMdi.z_AddNote(lc_Note, False)

        Dim lc_Wjnr As String
        Dim lc_FileTitle As String
        Dim conWjxm As String
        Dim lc_UniKey As String
        Dim lc_Wjcc As String

        Dim ConFiles() As String
        Dim lC_FilesTem() As String
        ConFiles = Nothing
        lC_FilesTem = Nothing
        lo_ClaExtract = New claExtractTex
        lc_H = ""
        Dim lc_TmpConName As String
        lc_TmpConName = shaDataConllPath & "/Temp/答案.doc"

        nCount = 0
        For Each lo_Item In ListView3.SelectedItems
            ' Before the next file, a full block of 100 rows is written. Only after that succeeds
            ' are child entries added for the same files and, for Move, the sources deleted, so a
            ' failed write leaves the originals in place.
            If k_dataTable1.Rows.Count >= 100 Then
                lc_Note = Chr(13) & Chr(10) & "向数据库添加记录 " & (nCount - k_dataTable1.Rows.Count).ToString & "～" & nCount.ToString
                forThreadMdi.z_AddNote(lc_Note, True)
                lc_H = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, k_dataTable1, zo_WaitMess)
                k_dataTable1.Clear()
                k_dataTable1.AcceptChanges()
                If lc_H <> "" Then
                    Exit For
                Else
                    claDatumBusi.Wj1cAddFromFiles(zo_Wj8RowV, zc_Bmc, ConFiles, lC_FilesTem, lo_ClaExtract)
                    If radi3Move.Checked Then '移动文件
                        Dim kFile As String
                        For Each kFile In lC_FilesTem
                            modFileSystem.FileSysOperation(kFile, "", DatumOperDetail.删除文件, True)
                        Next
                    End If
                    ConFiles = Nothing : lC_FilesTem = Nothing
                End If
            End If
            conWjxm = lo_Item.Text
            lc_Wjnr = lc_FileDir & "/" & conWjxm
            lc_FileTitle = System.IO.Path.GetFileNameWithoutExtension(conWjxm)
            lc_UniKey = modUniqueId.UniqueStr2(lL_Max + nCount)
            ' File names containing a single quote are skipped with a note; they get no record and
            ' do not advance the counter.
            If conWjxm.IndexOf("'") >= 0 Then
                lc_Note = Chr(13) & Chr(10) & "本软件禁用文件名包含字符 '，下行文件被忽略：" & Chr(13) & Chr(10) & lc_Wjnr
                forThreadMdi.z_AddNote(lc_Note, True, True)
            Else
                lc_Note = Chr(13) & Chr(10) & lc_Xzfs & ": " & lc_Wjnr
                forThreadMdi.z_AddNote(lc_Note, True)
                ' AddFileToLjwj returns empty text on success. The key and source path are then
                ' queued in ConFiles and lC_FilesTem at the same index for the child step.
                lc_H = claDatumBusi.AddFileToLjwj(zo_Wj8RowV, zc_Bmc, lc_UniKey, conWjxm, lc_Wjnr)
                If lc_H = "" Then
                    nCount += 1
                    '添加文件到‘待向Wj1c表添加的文件的数组’
                    If ConFiles Is Nothing Then
                        nXi = 0
                    Else
                        nXi = ConFiles.Length
                    End If
                    ReDim Preserve ConFiles(nXi)
                    ConFiles(nXi) = lc_UniKey
                    ReDim Preserve lC_FilesTem(nXi)
                    lC_FilesTem(nXi) = lc_Wjnr
                    '
                Else
                    ' A failure after at least one success only skips that file. A failure on the
                    ' first file ends the operation and returns -1, which makes butConfirm_Click
                    ' close the form.
                    If nCount > 0 Then
                        lc_Note = Chr(13) & Chr(10) & "复制（或上传）文件有误，该文件被忽略。" & Chr(13) & Chr(10) & lc_Wjnr & Chr(13) & Chr(10) & lc_H
                        forThreadMdi.z_AddNote(lc_Note, True)
                        ' Clearing lc_H keeps the skipped file from marking the whole run as
                        ' failed.
                        lc_H = ""
                        Continue For
                    Else
                        lc_Note = Chr(13) & Chr(10) & "复制（或上传）文件有误，操作无效！" & Chr(13) & Chr(10) & lc_Wjnr & Chr(13) & Chr(10) & lc_H
                        modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_Note, 1)
                        Return -1
                    End If
                End If
                k_RowVar = DataBase.Wj1NewRow(k_dataTable1, lc_Yrname)
                k_RowVar.Item("bmc") = zc_Bmc
                k_RowVar.Item("wjfl") = zc_Wjfl
                If lb_IsBmc_p = True Then
                    k_RowVar.Item("bmc_p") = zc_Bmc_par
                End If
                k_RowVar.Item("rqsj_p") = zc_rqsj_par
                k_RowVar.Item("rqsj") = lc_UniKey
                If lb_IsBMc_98 = True Then
                    k_RowVar.Item("WJ1_C98") = k_RowVar.Item("rqsj")
                End If
                ' Time and running number use nCount after it was raised for this file: the third
                ' stored file gets server time + 3 ms.
                k_RowVar.Item("wj1mtime") = lo_Mtime.AddMilliseconds(nCount)
                '再设置自动值字段的值
                If lb_IsWj1i99 <> -1001 Then
                    k_RowVar.Item("wj1_i99") = lb_IsWj1i99 + nCount
                End If
                If lc_TadZd <> "" Then
                    k_RowVar.Item(lc_TadZd) = lo_Mtime.AddMilliseconds(nCount)
                End If
                If lc_FjSxZdMChc.Length > 0 Then
                    k_RowVar.Item(lc_FjSxZdMChc) = (New FileInfo(lc_Wjnr)).LastWriteTime
                End If
                ' filenames is built from the file information, and the file-content field is
                ' derived from that text.
                lc_Wjcc = modLiheFunc.FInfoToFilenames(New FileInfo(lc_Wjnr), "")
                k_RowVar.Item("filenames") = lc_Wjcc
                If lc_WjccZd.Length > 0 Then
                    k_RowVar.Item(lc_WjccZd) = modLiheFunc.FilenamesToWjcc(lc_Wjcc)
                End If
                If lc_TitleZd.Length > 0 Then
                    k_RowVar.Item(lc_TitleZd) = lc_FileTitle
                End If
            End If
        Next
        ' Writes the last partial block in the same way as inside the loop, including child
        ' entries and deletion on Move.
        If k_dataTable1.Rows.Count > 0 Then
            lc_Note = Chr(13) & Chr(10) & "向数据库添加记录 " & (nCount - k_dataTable1.Rows.Count).ToString & "～" & nCount.ToString
            forThreadMdi.z_AddNote(lc_Note, True)
            lc_H = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, k_dataTable1, zo_WaitMess)
            If lc_H = "" Then
                claDatumBusi.Wj1cAddFromFiles(zo_Wj8RowV, zc_Bmc, ConFiles, lC_FilesTem, lo_ClaExtract)
                If radi3Move.Checked Then '移动文件
                    Dim kFile As String
                    For Each kFile In lC_FilesTem
                        modFileSystem.FileSysOperation(kFile, "", DatumOperDetail.删除文件, True)
                    Next
                End If
            End If
        End If
        Dim lL_AddCount As Integer = 0
        Dim l_ComDone As Integer
        ' lc_H is still set only if a block write failed; in that case 0 files are reported and
        ' the progress window ends with flag 1.
        If lc_H = "" Then
            lL_AddCount = nCount
            l_ComDone = 0
            lc_Note = lc_Xzfs & " --操作完毕！" & Chr(13) & Chr(10) & "新增记录数： " & lL_AddCount.ToString & _
                            Chr(13) & Chr(10) & "目标: " & ccXxkFlName
        Else
            l_ComDone = 1
            lc_Note = lc_Xzfs & " --操作有误！" & Chr(13) & Chr(10) & lc_H
        End If
        modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_Note, l_ComDone)
        Return lL_AddCount
    End Function

    ''' <summary>
    ''' Returns cFile when it exists. Otherwise it copies the template named by z_GetFjybFName from
    ''' the attachment template folder to cFile and returns it, or returns Nothing when the template
    ''' path is empty or the copy reports an error. The parameter has no declared type, so it is an
    ''' Object.
    ''' </summary>
    Private Function z_CreaTmpDaFile(ByVal cFile) As String
        If File.Exists(cFile) = False Then
            Dim ConDaFileName As String
            Dim lc_TmpConDaName As String
            ConDaFileName = modLjwjManager.z_GetFjybFName("Word文档.doc")
            lc_TmpConDaName = modLjwjManager.z_GetFjybPath() & "/" & ConDaFileName
            If lc_TmpConDaName IsNot Nothing AndAlso lc_TmpConDaName <> "" Then
                Dim lc_err As String
                lc_err = dllLihe_cj.modFileSystem.FileSysOperation(lc_TmpConDaName, cFile, dllLihe_cj.Enums.DatumOperDetail.复制文件, False)
                If lc_err <> "" Then
                    cFile = Nothing
                End If
            Else
                cFile = Nothing
            End If
        End If
        Return cFile
    End Function

    ''' <summary>
    ''' Lists a folder's files in ListView3 with a "File" type column and the last write date;
    ''' hidden and system files are left out. An invalid folder clears the list and shows a message.
    ''' </summary>
    Private Sub z_RefreshFileList(ByVal cDirectory As String)
        Dim lo_ListItem As ListViewItem
        ListView3.Items.Clear()
        If Directory.Exists(cDirectory) = False Then
            MessageBox.Show(cDirectory & Chr(13) & Chr(10) & "该文件夹路径有误！", "提示")
            Exit Sub
        End If
        Dim lo_DirInfo As DirectoryInfo
        lo_DirInfo = New DirectoryInfo(cDirectory)
        lo_ListItem = Nothing
        Dim kFInfo As FileInfo
        For Each kFInfo In lo_DirInfo.GetFiles
            If modLiheJudge.IsFileAttri(kFInfo, IO.FileAttributes.Hidden Or IO.FileAttributes.System) = False Then
                lo_ListItem = New ListViewItem(kFInfo.Name, 1)
                Dim lo_ListViewTypeSub() As ListViewItem.ListViewSubItem = _
                    {New ListViewItem.ListViewSubItem(lo_ListItem, "File"), _
                    New ListViewItem.ListViewSubItem(lo_ListItem, _
                    dllCommon_cj.namDates.DateToStr_d(kFInfo.LastWriteTime))}
                lo_ListItem.SubItems.AddRange(lo_ListViewTypeSub)
                ListView3.Items.Add(lo_ListItem)
            End If
        Next
        ' Columns are sized to their headers after all items are added.
        ListView3.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    ''' <summary>
    ''' Restores the layout saved by the close handler: entries 0 and 1 are width and height, and
    ''' when at least five entries exist, those from index 2 on are the combo widths, so
    ''' {"900","650","120","150","100"} gives 900 by 650 with widths 120, 150 and 100. Without saved
    ''' values, the current size is remembered, so the close handler finds no change unless the user
    ''' resizes.
    ''' </summary>
    Private Sub z_IntWinSize()
        Dim cStr_arr() As String = claPriPara.z_GetFilesIn()
        If claPriPara.z_GetFormSize(cStr_arr, zn_Width, zn_Height) Then
            Me.Width = zn_Width
            Me.Height = zn_Height
            If cStr_arr.Length >= 5 Then
                Dim cCombWidth_arr(cStr_arr.Length - 1 - 2) As String
                Dim h As Integer
                For h = 0 To cCombWidth_arr.Length - 1
                    cCombWidth_arr(h) = cStr_arr(h + 2)
                Next
                CjXxk_FlCombo1.z_CombWidthInit(cCombWidth_arr, Nothing)
            End If
        Else
            zn_Width = Me.Width
            zn_Height = Me.Height
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 由于对话框自动调整后控件可能没完全调但好，本子过程作最后手工调整
    ''' </summary>    
    Private Sub z_CtrlsBuju_bc()
        ' Runs only for a display scale of 110 or more; shaSysSizeLarge is divided by 100 as a
        ' percentage below.
        If modGlobal.shaSysSizeLarge < 110 Then
            Exit Sub
        End If

        Dim l_LeftWid As Integer
        l_LeftWid = SpliForm1.SplitterDistance
        Dim li_WidthAdd As Integer
        ' The left splitter moves right by 70 % of the extra scale: at 125 and a distance of 200,
        ' it moves by 200 × 0.25 × 0.7 = 35.
        li_WidthAdd = l_LeftWid * (modGlobal.shaSysSizeLarge / 100 - 1) * 0.7
        '
        Dim lo_MoveSplitWid As Integer
        SpliForm1.SplitterDistance += li_WidthAdd
        Dim l_RightWid As Integer
        l_RightWid = SpliXxkFl.Width - SpliXxkFl.SplitterDistance '= 设计时的 SpliXxkFl.Panel2.Width
        ' The inner splitter moves left by the full extra scale of the right panel width: 150 at a
        ' scale of 125 gives 37.5, which is stored in an Integer as 38.
        lo_MoveSplitWid = l_RightWid * (modGlobal.shaSysSizeLarge / 100 - 1)
        SpliXxkFl.SplitterDistance -= lo_MoveSplitWid

        butMultSel.Top = SpliXxkFl.Height - butMultSel.Height - 1
        ' Calls the resize handler directly, so the dependent controls follow the new splitter
        ' positions.
        forFilesIn_SizeChanged(New Object, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Imports Excel data through text extraction. ExtractTex turns the file into tab-separated
    ''' lines, and each non-blank line from numRowStart on fills one DataRow field by field and is
    ''' stored at once with Wj1AddJl. Lines that fail are listed by line number in the closing note,
    ''' and successes are also added to the manager's list when InFileManager returned True. Returns
    ''' the number of stored lines.
    ''' </summary>
    Private Function z_InputExce_o(ByVal cFile As String) As Integer
        Dim lL_SuccCount As Integer = 0
        Dim cXxk_Full As Boolean = False
        If zo_forFileMana IsNot Nothing AndAlso zo_forFileMana.Wj8RowV IsNot Nothing Then
            cXxk_Full = zo_forFileMana.InFileManager(zn_Xxkbh, zc_Bmc, zc_Wjfl, 1)
        End If

        Dim ZdMc_arr As Array
        ZdMc_arr = CjCheckGrid2.z_GetSxZdmc()
        If ZdMc_arr Is Nothing Then
            MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return lL_SuccCount
        End If

        '查表1的各个字段
        Dim lL_FieldCount As Integer
        lL_FieldCount = ZdMc_arr.GetLength(0)
        Dim k_TableName As String
        Dim lc_Filte As String
        Dim k_dataTable1 As DataTable
        k_TableName = "wj1_" & zc_Bmc
        lc_Filte = "Select * From " & k_TableName & " Where 1=2"
        k_dataTable1 = claDatumBusi.GetXxkTable(k_TableName, zo_Wj8RowV, lc_Filte)
        If k_dataTable1 Is Nothing Then
            MessageBox.Show("不能连接数据源，可能是线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        Dim lc_En_S As Boolean
        lc_En_S = False
        Dim lL_allRowCount As Integer = 0
        Dim lL_RowCount As Integer = 0
        Dim lC_FjTup() As String = Nothing

        Dim lc_TitF As String

        lc_TitF = System.IO.Path.GetExtension(cFile)
        Dim nFileTyp As FileType
        nFileTyp = modLiheFunc.GetFileType(lc_TitF)
        If nFileTyp <> FileType.文件_Excel工作表 Then
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "当前选中的文件不是 Excel文件！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        modNoWaitMess.ShowMess("正在打开Excel文档，并添加数据 ...", zo_WaitMess)

        Dim lc_NoteTitle As String
        Dim lc_Note As String
        Dim lc_H As String
        lc_NoteTitle = "输入Excel文件"
        Dim lc_XxkFlName As String
        lc_XxkFlName = modFilesIn.z_GetXxkFlName(zo_Wj8RowV, zc_Bmc, zc_Wjfl, False)

        forThreadMdi.Show()
        forThreadMdi.Text = "输入Excel文件"
        lc_Note = "源文件: " & cFile & Chr(13) & Chr(10) & "  目标: " & lc_XxkFlName
        forThreadMdi.z_AddNote(lc_Note, False)

        Dim o_claExtractTex As claExtractTex
        o_claExtractTex = New claExtractTex
        lc_H = o_claExtractTex.ExtractTex(cFile)
        If lc_H Is Nothing Then
            Dim lc_ErrTip0 As String
            lc_ErrTip0 = "操作有误：当前选中的文件不是 Excel文件，或已损坏！"
            modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_ErrTip0, 1)
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End If

        Dim l_MaxZdbh As Integer
        If k_dataTable1.Columns.Contains("WJ1_I99") Then
            l_MaxZdbh = claDatumBusi.GetMaxZdbh(zo_Wj8RowV, zc_Bmc)
        Else
            l_MaxZdbh = -1001
        End If
        '-----
        Dim lc_TadZd As String
        If k_dataTable1.Columns.Contains("WJ1_Tad") Then
            lc_TadZd = "WJ1_Tad"
        Else
            lc_TadZd = ""
        End If

        Dim lc_Mtime As String = claDatumBusi.GetServPara(zo_Wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lc_Mtime Is Nothing Then
            Dim lc_ErrTip1 As String
            lc_ErrTip1 = "操作有误：可能是数据源网络不通！"
            modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_ErrTip1, 1)
            Return 0
        End If
        Dim lo_Mtime As DateTime = lc_Mtime

        Dim lc_0Tab As String
        lc_0Tab = vbTab
        Dim lL_MaxRqsj As Long
        lL_MaxRqsj = namEnvironment.UniqueLong()

        Dim lc_Yhname As String
        lc_Yhname = zo_Wj8RowV("Yhname").Trim
        Dim lC_InRow As DataRow
        ' One DataRow is built once and refilled for each line before Wj1AddJl stores it.
        lC_InRow = DataBase.Wj1NewRow(k_dataTable1, lc_Yhname)
        lC_InRow.Item("bmc") = zc_Bmc
        lC_InRow.Item("wjfl") = zc_Wjfl

        Dim sr As StringReader
        sr = New StringReader(lc_H)
        Dim lc_Line As String
        lc_Line = sr.ReadLine()
        Dim lc_RowStr As String
        Dim lc_RowStr_index_go As String
        Dim lc_FieldVal As String
        Dim lc_Child As String
        Dim lL_TabFieldIndex As Integer
        Dim lL_w As Integer
        Dim lL_len1 As Integer

        Do Until lc_Line Is Nothing
            lL_allRowCount = lL_allRowCount + 1
            ' Line numbers count from 1, so with numRowStart 3 the first two lines are skipped;
            ' blank lines are skipped without counting toward the limit.
            If lL_allRowCount >= numRowStart.Value Then
                lc_RowStr_index_go = lc_Line.TrimEnd()
                If lc_RowStr_index_go.Length > 0 Then
                    ' The limit is checked before counting, so at most numRowNumber lines are
                    ' stored.
                    If numRowNumber.Value > 0 AndAlso lL_RowCount >= numRowNumber.Value Then
                        Exit Do
                    End If
                    lc_RowStr = lc_Line
                    lc_Note = Chr(13) & Chr(10) & "添加行数据: " & lc_RowStr
                    forThreadMdi.z_AddNote(lc_Note, True)

                    lL_RowCount = lL_RowCount + 1
                    '
                    lC_InRow.Item("bmc_p") = zc_Bmc_par
                    lC_InRow.Item("rqsj_p") = zc_rqsj_par
                    lC_InRow.Item("rqsj") = modUniqueId.UniqueStr2(lL_MaxRqsj + lL_RowCount)

                    If lc_En_S = True Then
                        lC_InRow.Item("WJ1_C98") = lC_InRow.Item("rqsj")
                    End If
                    lC_InRow.Item("wj1mtime") = lo_Mtime.AddMilliseconds(lL_RowCount)

                    If l_MaxZdbh <> -1001 Then
                        lC_InRow.Item("wj1_i99") = l_MaxZdbh + lL_RowCount
                    End If

                    If lc_TadZd <> "" Then
                        lC_InRow.Item(lc_TadZd) = lo_Mtime.AddMilliseconds(lL_RowCount)
                    End If
                    '
                    For lL_w = 0 To lL_FieldCount - 1
                        lL_TabFieldIndex = lc_RowStr_index_go.IndexOf(lc_0Tab)

                        If lL_TabFieldIndex >= 0 Then
                            lc_FieldVal = lc_RowStr_index_go.Substring(0, lL_TabFieldIndex).Trim
                            lc_RowStr_index_go = namStrings.GetFgfRight(lc_RowStr_index_go, lc_0Tab).TrimEnd()
                        Else
                            lc_FieldVal = lc_RowStr_index_go.Trim
                            lc_RowStr_index_go = ""
                        End If
                        lc_Child = ZdMc_arr(lL_w, 1)
                        If lc_Child.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                            lC_InRow.Item(lc_Child) = lc_FieldVal
                        ElseIf lc_Child.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                            lC_InRow.Item(lc_Child) = Val(lc_FieldVal)
                        ElseIf lc_Child.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                            lC_InRow.Item(lc_Child) = dllCommon_cj.namDates.StrToDate(lc_FieldVal, CDate(lC_InRow.Item(lc_Child)), 1)
                        End If
                        If lc_RowStr_index_go.Length = 0 Then Exit For
                    Next
                    ' Wj1AddJl returns the number stored; 0 or less records the sheet line number
                    ' as failed.
                    lL_SuccCount = claDatumBusi.Wj1AddJl(zo_Wj8RowV, lC_InRow)
                    If lL_SuccCount <= 0 Then
                        If lC_FjTup Is Nothing Then
                            lL_len1 = 0
                        Else
                            lL_len1 = lC_FjTup.Length
                        End If
                        ReDim Preserve lC_FjTup(lL_len1)
                        lC_FjTup(lL_len1) = lL_allRowCount.ToString
                    ElseIf cXxk_Full = True Then
                        zo_forFileMana.z_AddRecord(lC_InRow)
                    End If
                End If
            End If
            lc_Line = sr.ReadLine()
        Loop
        sr.Close()
        sr.Dispose()
        Dim kk As Integer
        If lC_FjTup Is Nothing Then
            kk = 0
        Else
            kk = lC_FjTup.Length
        End If
        ' Successes are the lines read minus the failed lines. When nothing was added because the
        ' file is shorter than numRowStart, a separate note is shown.
        lL_SuccCount = lL_RowCount - kk
        If lL_SuccCount > 0 Then
            Dim lc_Tip As String
            lc_Tip = lc_NoteTitle & " --操作完毕！" & Chr(13) & Chr(10) & "新增记录数： " & lL_SuccCount.ToString & _
                            Chr(13) & Chr(10) & "目标: " & lc_XxkFlName
            If kk > 0 Then
                lc_Tip = lc_Tip & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "注：" & Chr(13) & Chr(10) _
                    & "Excel表中行号是 " & namArrays.ArraToStri(lC_FjTup, ", ") & " 的数据没有添加进来！" & Chr(13) & Chr(10) _
                    & "可能是该行中某一个单元的数据长度大于数据库中对应字段的字段长度。" & Chr(13) & Chr(10) _
                    & "解决办法：" & Chr(13) & Chr(10) & "打开该项目的‘字段设置’对话框，增大该字段的字段长度。"
            End If
            modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_Tip, 0)
        ElseIf lL_SuccCount = 0 AndAlso lL_allRowCount < numRowStart.Value Then
            Dim lc_ErrTip As String
            lc_ErrTip = "文件是空的，或‘起始行’值过大！，没有添加记录。"
            modThreadMdi.z_EndShowDia(Chr(13) & Chr(10) & lc_ErrTip, 1)
        End If
        '
        modNoWaitMess.NoShow(zo_WaitMess)
        Return lL_SuccCount
    End Function

    ''' <summary>
    ''' Imports a worksheet into table wj1_903 as one record per value cell. The row at numRowStart
    ''' holds up to 100 column names ending at a cell reading "记录标识"; each later row holds values
    ''' under those names and its parent key in the next column. For every data row and name, a
    ''' record gets the name in wj1_c01, the cell value in wj1_i02, the current table in Bmc_p and
    ''' the key in rqsj_p. Returns the number of sheet rows processed.
    ''' </summary>
    Private Function z_InputExce_903(ByVal cFile As String) As Integer
        '查表1的各个字段
        Dim lc_Bmc_903 As String
        Dim lc_tbName, lc_Filte As String
        Dim k_Wj1c_tb As DataTable
        lc_Bmc_903 = "903"
        lc_tbName = "wj1_" & lc_Bmc_903
        lc_Filte = "Select * From " & lc_tbName & " Where 1=2"
        k_Wj1c_tb = claDatumBusi.GetXxkTable(lc_tbName, zo_Wj8RowV, lc_Filte)
        If k_Wj1c_tb Is Nothing Then
            MessageBox.Show("不能连接数据源 " & lc_tbName & "，可能是源表不存在。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        Dim lc_TitF As String
        lc_TitF = System.IO.Path.GetExtension(cFile)
        Dim nFileTyp As FileType
        nFileTyp = modLiheFunc.GetFileType(lc_TitF)
        If nFileTyp <> FileType.文件_Excel工作表 Then
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "当前选中的文件不是 Excel文件！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        modNoWaitMess.ShowMess("提取Excel文档数据 ...", zo_WaitMess)
        Dim lo_ExTex As claExtractTex
        lo_ExTex = New claExtractTex
        Dim l_App As Object
        l_App = lo_ExTex.z_GetSourceApp(FileType.文件_Excel工作表)
        If l_App Is Nothing Then
            MessageBox.Show("没有安装 Excel 软件，不能生成报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End If

        Dim l_Book As Object
        Dim l_Sheet As Object
        Try
            l_App.WorkBooks.Open(cFile, , True)
            l_Book = l_App.ActiveWorkbook
        Catch _Err As Exception
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "调用文件报错！，可能是该文件正在被其它程序使用。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End Try

        Dim lc_Mtime As String = claDatumBusi.GetServPara(zo_Wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lc_Mtime Is Nothing Then
            If Not l_Book Is Nothing Then
                l_Book.close(False, , )
                l_Book = Nothing
            End If
            modNoWaitMess.NoShow(zo_WaitMess)
            MessageBox.Show(cFile & Chr(13) & Chr(10) & "操作有误：可能是数据源网络不通！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        Dim lo_Mtime As DateTime = lc_Mtime
        '
        Dim lL_MaxRqsj As Long
        lL_MaxRqsj = namEnvironment.UniqueLong()
        Dim lc_Yhname As String
        lc_Yhname = zo_Wj8RowV("Yhname").Trim

        Dim lc_NoteTitle As String
        lc_NoteTitle = "输入Excel文件"
        '开始处理输入文件
        Dim lL_successCount As Integer = 0
        Try
            l_Book.sheets(1).Activate()
            l_Sheet = l_App.activesheet

            modNoWaitMess.ShowMess("          提取数据 ... ", zo_WaitMess)

            Dim k_InRow As DataRow = Nothing
            Dim lL_be_3 As Integer = System.Convert.ToInt32(numRowStart.Value)
            Dim lc_Wj1c_c() As String = Nothing, lC_wj1cc_no As Integer = 0
            Dim k_HasKeyCell As Boolean = False
            Dim lL_uniRow As Integer
            ' Header reading stops at the first empty cell. Without the key header the file is
            ' rejected, since value columns and key column could not be told apart.
            For lL_uniRow = 0 To 99
                If l_Sheet.cells(lL_be_3, lL_uniRow + 1).value Is Nothing OrElse _
                        l_Sheet.cells(lL_be_3, lL_uniRow + 1).value Is DBNull.Value Then Exit For
                If l_Sheet.cells(lL_be_3, lL_uniRow + 1).value.ToString.Trim() = "" Then Exit For
                If l_Sheet.cells(lL_be_3, lL_uniRow + 1).value.ToString.Trim() = "记录标识" Then
                    k_HasKeyCell = True
                    Exit For
                End If
                ReDim Preserve lc_Wj1c_c(lC_wj1cc_no)
                lc_Wj1c_c(lC_wj1cc_no) = l_Sheet.cells(lL_be_3, lL_uniRow + 1).value.ToString.Trim()
                lC_wj1cc_no += 1
            Next

            If k_HasKeyCell = False Then
                MessageBox.Show(cFile & Chr(13) & Chr(10) & "没有找到‘记录标识’单元，可能是起始行有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                l_Book.close(False, , )
                l_Book = Nothing
                Return 0
            End If

            Dim lc_H As String = ""
            Dim lC_Sj_ifo_datum_pk As String
            Dim nJun As Integer
            Do
                lL_be_3 = lL_be_3 + 1
                ' A blank key cell ends the data.
                If l_Sheet.cells(lL_be_3, lC_wj1cc_no + 1).value Is Nothing OrElse _
                        l_Sheet.cells(lL_be_3, lC_wj1cc_no + 1).value Is DBNull.Value OrElse _
                        l_Sheet.cells(lL_be_3, lC_wj1cc_no + 1).value.ToString().Trim() = "" Then
                    k_Wj1c_tb.AcceptChanges()
                    Exit Do
                End If

                lC_Sj_ifo_datum_pk = l_Sheet.cells(lL_be_3, lC_wj1cc_no + 1).value.ToString().Trim()
                ' A header "A", "B", "记录标识" and a row 90, 85, K1 give two records: (A, 90, K1) and
                ' (B, 85, K1).
                For nJun = 0 To lC_wj1cc_no - 1
                    k_InRow = DataBase.Wj1NewRow(k_Wj1c_tb, lc_Yhname)
                    k_InRow.Item("bmc") = lc_Bmc_903
                    k_InRow.Item("wjfl") = ""
                    k_InRow.Item("Bmc_p") = zc_Bmc
                    k_InRow.Item("rqsj_p") = lC_Sj_ifo_datum_pk
                    lL_MaxRqsj = lL_MaxRqsj + 1
                    k_InRow.Item("rqsj") = modUniqueId.UniqueStr2(lL_MaxRqsj)
                    ' Times stay distinct across rows and columns: with 2 columns, the third data
                    ' row (count 2) uses +4 and +5 ms.
                    k_InRow.Item("wj1mtime") = lo_Mtime.AddMilliseconds(lL_successCount * lC_wj1cc_no + nJun)
                    k_InRow.Item("wj1_c01") = lc_Wj1c_c(nJun)
                    k_InRow.Item("wj1_i02") = l_Sheet.cells(lL_be_3, nJun + 1).value
                Next

                lL_successCount = lL_successCount + 1
                modNoWaitMess.ShowMess("          添加记录 " & lL_successCount.ToString & " ", zo_WaitMess)

                k_Wj1c_tb.AcceptChanges()
                ' Each sheet row is written on its own, and the table is cleared after each write;
                ' an error text stops the loop.
                lc_H = claDatumBusi.Wj1AddFromTb(zo_Wj8RowV, k_Wj1c_tb, Nothing)
                k_Wj1c_tb.Clear()
                k_Wj1c_tb.AcceptChanges()
                If lc_H <> "" Then
                    Exit Do
                End If

                ' Here numRowNumber counts sheet rows, not records.
                If numRowNumber.Value > 0 AndAlso lL_successCount >= numRowNumber.Value Then
                    Exit Do
                End If
            Loop
            If Not l_Book Is Nothing Then
                l_Book.close(False, , )
                l_Book = Nothing
            End If

            Dim lc_Tip As String = ""
            If lc_H = "" Then
                lc_Tip = lc_NoteTitle & " --操作完毕！" & Chr(13) & Chr(10) & "新增‘子项目’数： " & lL_successCount.ToString
            Else
                lc_Tip = "forFilesIn.z_InputExce_903 --添加数据有误！" & Chr(13) & Chr(10) & lc_H
            End If
            MessageBox.Show(lc_Tip, "提示", MessageBoxButtons.OK)
        Catch _Err As Exception
            If Not l_Book Is Nothing Then
                l_Book.close(False, , )
                l_Book = Nothing
            End If
            MessageBox.Show("forFilesIn.z_InputExce_903 --报错！" & Chr(13) & Chr(10) & _Err.Message, "提示", MessageBoxButtons.OK)
        End Try
        '
        modNoWaitMess.NoShow(zo_WaitMess)
        Return lL_successCount
    End Function
#Region "-----Help-------2010-11-05-----"
    Private Sub forFilesIn_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Opens topic 29 of SlwlHelp.chm when the title-bar help button is pressed.
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "29")
    End Sub
#End Region

    ''' <summary>
    ''' Runs the import for the current tab: 0 attachments, 1 Excel into wj1_903, 2 package. The
    ''' confirm button stays disabled during the run. A result of -1 closes the form, 1 or more asks
    ''' whether to close, and 0 leaves the form open.
    ''' </summary>
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim lL_Add_g As Integer = 0
        ' A base whose Tmp_nXxkFull reaches 正式版试用全满 gets RegiNote instead of an import.
        If zo_Wj8RowV("Tmp_nXxkFull") IsNot DBNull.Value AndAlso zo_Wj8RowV("Tmp_nXxkFull") >= XxkIsFull.正式版试用全满 Then
            claDatumBusi.RegiNote(zo_Wj8RowV, zo_Wj8RowV("Tmp_nXxkFull"))
            Exit Sub
        End If
        butConfirm.Enabled = False
        modNoWaitMess.ShowMess("正在输入文件 ...", zo_WaitMess)
        '根据选择的标签页做不同的处理
        Dim n As Integer

        n = TabControl1.SelectedIndex
        Select Case n
            Case 0
                lL_Add_g = z_InputFj() '添加附件
            Case 1
                Dim cFile As String
                cFile = CjFileBrowser2.texFile.Text.Trim
                If cFile.Length = 0 OrElse File.Exists(cFile) = False Then
                    MessageBox.Show("没有选择输入文件，或该文件不存在！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lL_Add_g = z_InputExce_903(cFile) 'Excel表
                End If

            Case 2
                Dim cFile As String
                cFile = CjFileBrowser1.texFile.Text.Trim
                If cFile.Length = 0 OrElse File.Exists(cFile) = False Then
                    MessageBox.Show("没有选择输入文件，或该文件不存在！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lL_Add_g = z_InputLihe(cFile) 'Lihe压缩包
                End If
        End Select
        modNoWaitMess.NoShow(zo_WaitMess)
        butConfirm.Enabled = True
        If lL_Add_g = -1 Then
            '应用环境不正确退出窗口。
            Me.Close()
        ElseIf lL_Add_g >= 1 Then
            Dim lF_Confirm As DialogResult
            lF_Confirm = MessageBox.Show("操作完毕" & Chr(13) & Chr(10) & "是否退出本对话框？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If lF_Confirm = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tex3Dire_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tex3Dire.KeyPress
        ' Enter moves focus to the next control, which fires LostFocus and so refreshes the file
        ' list.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            Me.SelectNextControl(Me, True, False, False, False) '按一下回车键，光标前移一个控件
        End If
    End Sub

    Private Sub tex3Dire_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tex3Dire.LostFocus
        ' zc_FileDir holds the folder last listed, so the list is rebuilt only when the path text
        ' changed.
        If zc_FileDir <> tex3Dire.Text.Trim Then
            zc_FileDir = tex3Dire.Text.Trim
            z_RefreshFileList(zc_FileDir)
        End If
    End Sub

    ''' <summary>浏览后自动刷新listview3中的文件列表 </summary>
    ''' <remarks>对话框 = tab3</remarks>
    Private Sub but3Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but3Browse.Click
        Dim BrowserDig As FolderBrowserDialog
        BrowserDig = New FolderBrowserDialog
        Dim cFileDir As String
        cFileDir = tex3Dire.Text.Trim
        ' The dialog starts at the typed folder when it exists.
        If Directory.Exists(cFileDir) Then
            BrowserDig.SelectedPath = cFileDir
        End If
        BrowserDig.ShowNewFolderButton = False
        If BrowserDig.ShowDialog = Windows.Forms.DialogResult.OK Then
            tex3Dire.Text = BrowserDig.SelectedPath
            If zc_FileDir <> tex3Dire.Text.Trim Then
                zc_FileDir = tex3Dire.Text.Trim
                z_RefreshFileList(zc_FileDir)
            End If
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab 0 needs attachment management: with Fjgl_i = 1, the user is told why and moved to
        ' tab 1.
        If TabControl1.SelectedIndex = 0 Then '‘添加附件’功能
            Dim lc_Tips As String = ""
            If zo_Wj5RowV("Fjgl_i") = 1 Then
                lc_Tips = "用户对本‘项目’没有‘附件管理’权限，故不能执行‘文件迁移’操作！"
            ElseIf "10100000".Substring(3, 1) = "1" Then '‘附件管理’功能
                lc_Tips = "当前版本的软件没有‘附件管理’功能，故不能执行‘文件迁移’操作！"
            End If
            If lc_Tips <> "" Then
                MessageBox.Show(lc_Tips, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                TabControl1.SelectedIndex = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' 复选几个‘分类’及‘改分类’下的记录的输入操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub butMultSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMultSel.Click
        Dim nDlgResult As DialogResult
        Dim lFlTreeview As forFlMult
        Dim Wj2View As DataView
        ' Lets the user tick several categories of the current table. z_GetCheckedWjfl returns
        ' display text at index 0 and the category value at index 1; the text replaces item 0 of
        ' the category combo, and the value becomes zc_Wjfl for the next import.
        Wj2View = modXxkCMStripAcce.GetWj2View(CjXxk_FlCombo1.XmFl_CMStrip, zc_Bmc)
        lFlTreeview = New forFlMult(Wj2View, zc_Wjfl)
        nDlgResult = lFlTreeview.ShowDialog
        If nDlgResult = Windows.Forms.DialogResult.OK Then
            Dim lc_WjflInfo As String()
            lc_WjflInfo = lFlTreeview.FlTreeMult.z_GetCheckedWjfl()
            '更改窗口 CjXxk_FlCombo 中的‘分类’下拉框的下标 0 处的内容，改为复选的分类
            If CjXxk_FlCombo1.Wjfl <> lc_WjflInfo(1) Then
                CjXxk_FlCombo1.CjComboBox2.Items(0) = CjXxk_FlCombo1.z_Combo2Text(lc_WjflInfo(0), lc_WjflInfo(1))
                CjXxk_FlCombo1.Wjfl = lc_WjflInfo(1)
                zc_Wjfl = CjXxk_FlCombo1.Wjfl
            End If
        End If
        lFlTreeview.Dispose()
    End Sub
    ''' <summary>
    ''' 窗体大小变化时相应的调整各控件的大小
    ''' </summary>
    Private Sub forFilesIn_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Fixed pixel margins tie the lists, edit boxes and panels to the tab control, and any
        ' exception during layout is ignored. z_CtrlsBuju_bc also calls this handler.
        Try
            ListView3.Width = TabControl1.Width - ListView3.Left - 24 - 3
            ListView3.Height = TabControl1.Height - ListView3.Top - 46 - 3
            CjEditBox3.Height = TabControl1.Height - CjEditBox3.Top - 82
            radi3Panel.Top = CjEditBox3.Top + CjEditBox3.Height + 11
            CjEditBox2.Height = TabControl1.Height - CjEditBox2.Top - 47
            Panel2.Height = TabControl1.Height - Panel2.Top - 47
            CjCheckGrid2.Height = Panel2.Height - CjCheckGrid2.Top - 34
            Panel21.Top = CjCheckGrid2.Top + CjCheckGrid2.Height + 1
            CjEditBox1.Height = TabControl1.Height - CjEditBox1.Top - 47
        Catch ex As Exception

        End Try
    End Sub

    Private Sub numRowNumber_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRowNumber.ValueChanged
        ' pan2RowNumber is shown while the row limit is 0, the value every import reads as no
        ' limit.
        If numRowNumber.Value = 0 Then
            pan2RowNumber.Visible = True
        Else
            pan2RowNumber.Visible = False
        End If
    End Sub
End Class
