' Backs up and restores information libraries from a two-tab dialog: the first tab copies the
' library selected in zo_Wj8RowV1 into a backup folder, and the second replaces the library
' selected in zo_Wj8RowV2 with the contents of a backup folder. The Load handler fills both tabs.
' The button handlers route through z_Confirm to z_BackUp or z_Restore according to the selected
' tab. Each operation checks the inputs and permissions, asks the user to confirm, shows progress
' in forThreadMdi, and then writes the changed wj8 fields back to the database through an UPDATE
' statement built from only the columns that changed. Restores that go through the restore-log
' path keep a per-library checkpoint file, so an interrupted restore can later be resumed.
Option Explicit On
Imports System.IO
Imports namFiles = dllCommon_cj.namFiles
Imports namDates = dllCommon_cj.namDates
Imports namArrays = dllCommon_cj.namArrays
Imports namEnvironment = dllCommon_cj.namEnvironment
Imports modLiheJudge = dllLihe_cj.modLiheJudge
Imports modGloba2 = dllLihe_cj2.modGloba2
Imports claPubuni2 = dllLihe_cj2.claPubuni2
Imports modMsgBox = dllLihe_cj2.modMsgBox
Imports modNoWaitMess = dllLihe_cj.modNoWaitMess
Imports modFileSystem = dllLihe_cj.modFileSystem

Public Class forBakAndRes
    Inherits dllLihe_cj2.for_Mod1
    ''' <summary>
    ''' The wait-message label is created once in Load and then reused by every ShowMess and NoShow
    ''' call in both operations.
    ''' </summary>
    Dim zo_WaitMess As Label
    ''' <summary>
    ''' Set by z_XxkComboDeleg1 when the backup-tab combo changes. It is Nothing when no wj8 row
    ''' matches, and every backup step checks it before reading columns.
    ''' </summary>
    Dim zo_Wj8RowV1 As DataRowView = Nothing  ' 备份 页 选中项
    ''' <summary>
    ''' The restore-tab target, set from combXxkMc2 by position in shaWJ8_v or by z_XxkComboDeleg2.
    ''' </summary>
    Dim zo_Wj8RowV2 As DataRowView = Nothing

    ''' <summary>
    ''' On close, it saves the current backup path and auto-backup flag with nFlag 0. z_Wj8SetUpdate
    ''' writes nothing when no row is selected, when the path fails FNameOk, or when nothing differs
    ''' from the row.
    ''' </summary>
    Private Sub forBakAndRes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cBfklj As String
        '窗体关闭前，对可处理的历未处理的，存盘

        cBfklj = CjFolderBrowser11.texDirectory.Text.Trim
        z_Wj8SetUpdate(cBfklj, 0)

    End Sub

    Private Sub forBakAndRes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bOk As Boolean
        Dim nXxkbh As Integer

        ' The same topic "27" is opened by the help-button handler, so the F1 help and the help
        ' button stay consistent.
        Me.HelpProvider1.SetHelpKeyword(Me, "27")

        ' The branch depends on character 0 of a fixed string literal; that character is "1", so
        ' the backup-time box keeps its designer ReadOnly setting.
        If "10100000".Substring(0, 1) = "0" Then
            Me.tex1BackTime.ReadOnly = False        '调试用或客户进行工程维护时用
        End If

        ' It starts on the library open in forFileManager only when both its wj8 and wj5 row views
        ' are set; otherwise it uses claPubuni2.CurXxkbh.
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            nXxkbh = claPubuni2.CurXxkbh

        Else
            nXxkbh = CInt(forFileManager.Wj8RowV("xxkbh"))

        End If
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)

        ' The delegate is assigned before z_Load, so later selection changes refresh the backup
        ' tab. The explicit call after a successful load fills the tab for the initial library.
        Me.CjXxkCombo1.DelegDeliver = _
            AddressOf Me.z_XxkComboDeleg1
        bOk = CjXxkCombo1.z_Load(nXxkbh)
        If bOk = True Then
            Call Me.z_XxkComboDeleg1(nXxkbh)  '刷新备份页页面
        End If

        ' Incremental backup is the default mode; z_BackUp still switches to a full backup when
        ' the target folder has no Slwl_wj.sdf.
        Radi11Add.Checked = True

        ' Character 3 of the literal is "0", so the else branch runs and the checkbox is shown
        ' only while Radi11All is checked. Radi11All_CheckedChanged repeats this same test.
        If "10100000".Substring(3, 1) = "1" Then
            '功能需要隐藏时
            Me.checInclFj1.Visible = False

        Else
            Me.checInclFj1.Visible = Radi11All.Checked
        End If

        '恢复页
        Call z_combXxkMc2Int()

        CjXxkCombo3.DelegDeliver = _
            AddressOf Me.z_XxkComboDeleg3
        ' The third combo picks a library whose path serves as the restore source when radiBfklj
        ' is unchecked (see z_XxkCombo3_Xxklj).
        CjXxkCombo3.z_Load(-1, 1)

        CjXxkCombo3.z_DisEnableSet(modGloba2.shaWJ8_v, 0)       ''无效原status方法

        If "10100000".Substring(3, 1) = "1" Then
            '功能需要隐藏时
            Me.checInclFj2.Visible = False

        End If

    End Sub

    Private Sub forBakAndRes_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

#Region "备份"
    ''' <summary>
    ''' It copies zdbf, bfrq and bfklj from the selected wj8 row into the backup tab, and clears all
    ''' three controls when the library number has no row.
    ''' </summary>
    Private Sub z_XxkComboDeleg1(ByVal nXxkbh As Integer)
        '备份 页 切换 信息库 时， 刷新备份页页面

        zo_Wj8RowV1 = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)

        If zo_Wj8RowV1 IsNot Nothing Then
            Me.checZdbf.Checked = CBool(zo_Wj8RowV1("zdbf"))
            Me.tex1BackTime.Text = namDates.DateToStr_s(CDate(zo_Wj8RowV1("bfrq")))

            Dim cBfklj As String
            cBfklj = zo_Wj8RowV1("bfklj").trim
            ' With no stored backup path, it derives a default. For a web library it is the shared
            ' data path plus "/" plus the library name plus "_BackUp"; otherwise it is the library
            ' path plus "_BackUp". For example, xxklj "D:\Lib1" gives "D:\Lib1_BackUp".
            If cBfklj.Length = 0 Then
                Dim cXxklj As String = zo_Wj8RowV1("xxklj").trim
                If modLiheJudge.IsWebPath(cXxklj) Then
                    cBfklj = (dllLihe_cj.modGlobal.shaDataConllPath + "/" + zo_Wj8RowV1("xxkmc").Trim() + "_BackUp")
                Else
                    cBfklj = (zo_Wj8RowV1("xxklj").trim() + "_BackUp")  '赋默认值
                End If

            End If

            Me.CjFolderBrowser11.texDirectory.Text = cBfklj

        Else
            Me.checZdbf.Checked = False
            Me.tex1BackTime.Text = ""
            Me.CjFolderBrowser11.texDirectory.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Checks, in order, that a library is selected, that a backup path is entered, that the folder
    ''' is writable, and that the user has full access to the library. The first failure returns
    ''' False, and most failures show a message box. Both z_BackUp and z_ZdbfSet require this check
    ''' to pass.
    ''' </summary>
    Private Function z_IsCanBack() As Boolean
        Dim cBfklj As String
        Dim bOk As Boolean

        If zo_Wj8RowV1 Is Nothing Then
            MessageBox.Show("没有选择要备份的‘信息库’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        cBfklj = CjFolderBrowser11.texDirectory.Text.Trim()
        If cBfklj.Length = 0 Then
            MessageBox.Show("没有选择‘备份库路径’，不能执行‘备份数据’操作！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        bOk = namEnvironment.DirWriteOk(cBfklj, True)
        If bOk = False Then
            Return False
        End If

        If modXxkCMStripAcce.GetXxkQx(CInt(zo_Wj8RowV1("xxkbh"))) _
         <> dllLihe_cj.Enums.XxkAccessQx.All Then
            MessageBox.Show("对当前‘信息库’没有‘完全’操作权限，不能执行备份操作！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only 0 and 1 are returned here. It returns 1 only when the backup finished with an empty
    ''' error string; every validation failure, cancel, or error returns 0, so z_Confirm leaves the
    ''' form open.
    ''' </summary>
    Private Function z_BackUp() As Integer
        '从winform调用 和 本窗体按钮调用，最后显示，可耗时间
        ' Return 0 --需要重新调用，不用报错误 或无错误； 1--调用有效，无错误； 
        ' -1 --调用无效，不用报错误
        Dim bOk As Boolean
        Dim cInfo As String
        Dim cErrMess As String
        Dim rdResu As DialogResult

        Dim cXxklj As String
        Dim cBfklj As String
        Dim cBfklj_mdf As String
        Dim nBfklj_IsExist As String '=1 备份库目录已存在： = 2  备份库内已有备份文件

        Dim cNote1 As String
        Dim cTitle As String
        Dim nFlag_ZjBf As Integer = 1    '是不是追加备份

        bOk = z_IsCanBack()
        If bOk = False Then
            Return 0
        End If
        cXxklj = zo_Wj8RowV1("xxklj").Trim   '源信息库路径

        cErrMess = ""
        cInfo = ""
        cBfklj = CjFolderBrowser11.texDirectory.Text.Trim()
        cBfklj_mdf = cBfklj & "/Slwl_wj.sdf"
        ' Slwl_wj.sdf inside the backup folder marks an existing backup. Its presence decides
        ' below whether an incremental backup is possible.
        nBfklj_IsExist = namFiles.GetFileId(cBfklj_mdf)

        ' If forFileManager is showing the same library, its attachment window is cleared before
        ' any files are copied.
        If forFileManager.Wj8RowV IsNot Nothing AndAlso forFileManager.wj5RowV IsNot Nothing Then
            If forFileManager.Wj8RowV("xxkbh") = zo_Wj8RowV1("xxkbh") Then

                forFileManager.zo_FjTextView.z_FjWindowClea2()

            End If
        End If

        modNoWaitMess.ShowMess("正在核查修改过的附件，并更新附件索引 ...", zo_WaitMess)
        ' Open attachments are checked and the index updated before either kind of backup, and
        ' DoEvents lets the wait message repaint first.
        modCheckOpenFj.CheckOpenFj(zo_Wj8RowV1, "")
        Application.DoEvents()

        ' A full backup runs when the user picked it, or when the folder lacks Slwl_wj.sdf even
        ' though incremental was picked. In the second case the prompt explains why the mode
        ' changed.
        If Me.Radi11All.Checked = True OrElse System.IO.File.Exists(cBfklj_mdf) = False Then

            If Me.Radi11All.Checked = False Then
                If System.IO.File.Exists(cBfklj_mdf) = True Then
                    cInfo = cInfo & "由于当前的备份库文件与源信息库不匹配，故"
                Else
                    cInfo = cInfo & "由于当前的备份库路径中没有备份数据，故"
                End If

            End If

            cInfo = cInfo & "当前将执行的是‘全部备份’，即将信息库数据及附件文件夹复制到备份库路径中：" _
                        & vbCrLf & vbCrLf & claPubuni2.cMc_Xxk & "路径： " & cXxklj _
                        & vbCrLf & "备份库路径： " & cBfklj
            cInfo = cInfo & vbCrLf & vbCrLf & "注：‘备份库路径’中原有数据（包括附件）将被覆盖。"
            rdResu = MessageBox.Show(cInfo, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If rdResu <> DialogResult.OK Then
                modNoWaitMess.NoShow(zo_WaitMess)
                Return 0
            End If
            modNoWaitMess.ShowMess("正在执行‘完全备份’操作 ...", zo_WaitMess)
            forThreadMdi.Show()
            forThreadMdi.Text = claPubuni2.cMc_Xxk & "‘备份’操作"

            cNote1 = "源信息库路径：" + zo_Wj8RowV1("xxklj").Trim + vbCrLf _
                + "  备份库路径：" + cBfklj
            forThreadMdi.z_AddNote(cNote1, False)

            ' The attachments checkbox maps to 0 when checked and 1 when unchecked; that integer
            ' is what z_BackUpAll receives.
            Dim nFlag_hzOk As Integer
            If Me.checInclFj1.Checked = True Then
                nFlag_hzOk = 0
            Else
                nFlag_hzOk = 1
            End If
            cErrMess = modBackup.z_BackUpAll(zo_Wj8RowV1, cBfklj, nFlag_hzOk)

            If cErrMess.Length > 0 Then
            End If

        Else
            cInfo = "当前将选择的是‘追加备份’，只将‘信息库路径’内新增或修改过的文件复制到‘备份库路径’中。" _
                        & vbCrLf & vbCrLf & claPubuni2.cMc_Xxk & "路径： " & cXxklj _
                        & vbCrLf & "备份库路径： " & cBfklj
            rdResu = MessageBox.Show(cInfo, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If rdResu <> DialogResult.OK Then
                modNoWaitMess.NoShow(zo_WaitMess)
                Return 0

            End If
            ' For web libraries, the incremental backup is gated on the change-log row count since
            ' the last backup. Zero changes cancels it, and 10000 or more cancels it with a
            ' suggestion to run a full backup.
            If modLiheJudge.IsWebPath(cXxklj) = True Then
                Dim nCount As Integer
                nCount = z_GetDiffCount()

                If nCount <= 0 Then
                    MessageBox.Show("距上次备份操作后，没有新变更数据，‘追加备份’操作被取消。" _
                                    & vbCrLf & vbCrLf & "注：‘Web服务’端启动了‘修改记录’功能后‘追加备份’操作才有效。", "提示")
                    modNoWaitMess.NoShow(zo_WaitMess)
                    Return 0

                ElseIf nCount >= 10000 Then
                    MessageBox.Show("本次追加备份，需要变更的数据太多，容易出错，建议执行‘完全备份’操作！。", "提示")
                    modNoWaitMess.NoShow(zo_WaitMess)
                    Return 0

                End If

            End If

            modNoWaitMess.ShowMess("正在执行‘追加备份’操作 ...", zo_WaitMess)

            Application.DoEvents()

            forThreadMdi.Show()
            forThreadMdi.Text = claPubuni2.cMc_Xxk & "‘追加备份’操作"
            cNote1 = "源信息库路径：" + zo_Wj8RowV1("xxklj").Trim + vbCrLf _
                    + "  备份库路径：" + cBfklj
            forThreadMdi.z_AddNote(cNote1, False)

            cErrMess = modBackup.z_BackUpDiff(zo_Wj8RowV1, cBfklj)

            If cErrMess.Length > 0 Then
                '出错处理
            End If

        End If

        modNoWaitMess.NoShow(zo_WaitMess)

        Dim nResult As Integer
        ' The flag passed to z_EndShowDia is inverted relative to this function's return value: 1
        ' there means an error occurred, 0 means success.
        If cErrMess <> "" Then
            cTitle = cErrMess
            nResult = 1

        Else
            cTitle = "操作完毕！"
            nResult = 0

        End If

        modThreadMdi.z_EndShowDia(vbCrLf & cTitle, nResult)

        ' On success, the backup time is re-read from the row's bfrq, and the path is saved with
        ' nFlag 0 so both bfklj and zdbf are persisted.
        If cErrMess = "" Then
            Me.tex1BackTime.Text = namDates.DateToStr_s(CDate(zo_Wj8RowV1("bfrq")))
            z_Wj8SetUpdate(cBfklj, 0)

            Return 1      ' 1 -- 操作有效

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Counts XxkModiLog rows whose CreaTime_t is later than the row's bfrq, using the text form
    ''' from DateToStr_s in the comparison. The query runs against the selected library through
    ''' GetXmTbScalar.
    ''' </summary>
    Private Function z_GetDiffCount() As Integer
        Dim cXxkSjkModiLogBak As String = "XxkModiLog"
        Dim dLastBack As Date = CDate(Me.zo_Wj8RowV1("bfrq"))
        Dim cSql_SjkModiLogBak As String
        cSql_SjkModiLogBak = "Select Count(*) From " & cXxkSjkModiLogBak _
        & " Where CreaTime_t > '" & namDates.DateToStr_s(dLastBack) & "'"
        Dim nCount As Integer = CInt(claDatumBusi.GetXmTbScalar(Me.zo_Wj8RowV1, cSql_SjkModiLogBak))
        Return nCount
    End Function

    ''' <summary>
    ''' Called from checZdbf_Click after the click has already toggled Checked, so Checked holds the
    ''' requested state. A False return makes the click handler uncheck the box.
    ''' </summary>
    Private Function z_ZdbfSet() As Boolean
        '检查选中复选框的合法性
        Dim cBfklj As String
        Dim cBfklj_mdf As String
        Dim nBfklj_IsExist As String '=1 备份库目录已存在： = 2  备份库内已有备份文件
        Dim nHz As Integer

        cBfklj = Me.CjFolderBrowser11.texDirectory.Text.Trim()
        If Me.checZdbf.Checked = True Then
            ' If validation fails while enabling, the box is toggled back here as well as in the
            ' caller.
            If z_IsCanBack() = False Then       '完成三剑客：目标确定，可操作，有权限
                Me.checZdbf.Checked = Not Me.checZdbf.Checked
                Return False
            End If

            ' A web library can be switched to auto-backup only when the server parameter
            ' LogsTerm_n is greater than 0; otherwise enabling is refused.
            If modLiheJudge.IsWebPath(CStr(zo_Wj8RowV1("xxklj"))) = True Then
                Dim nLogsTerm As Integer
                nLogsTerm = CType(claDatumBusi.GetServPara(CStr(zo_Wj8RowV1("xxklj")), dllLihe_cj.Enums.ServerPara.LogsTerm_n), Integer)
                If nLogsTerm <= 0 Then
                    MessageBox.Show("当前选中的信息库是‘网络信息库’，启用该信息库的自动备份功能前，须由‘网络信息库辅助管理程序’设置启用该信息库的‘修改数据记录表’，并设置保留天数 >0 。", "提示", MessageBoxButtons.OK)
                    Return False
                End If
                Dim cNote As String = "当前选中的信息库是‘网络信息库’，该信息库与本地信息库的自动备份方式不同：" & vbCrLf & _
                "  本地信息库是供单用户使用的，每次修改操作时，会同步执行备份；" & vbCrLf & _
                "  网络信息库是共多用户共享使用的，设置自动备份后，只在关闭本软件时，追加备份此段时间所有变更。"
                Call modMsgBox.z_ShowMsgBox(modMsgBox.zen_TsBh.ZC_23, cNote, True)
            End If

            cBfklj_mdf = cBfklj & "/Slwl_wj.sdf"
            nBfklj_IsExist = namFiles.GetFileId(cBfklj_mdf)

            ' Enabling auto-backup requires an existing Slwl_wj.sdf in the backup folder. If it is
            ' missing, the user is offered a backup, which z_BackUp forces to be full because the
            ' file is absent, and only a return of 1 counts as success.
            If System.IO.File.Exists(cBfklj_mdf) = False Then
                Dim messRe As DialogResult

                messRe = MessageBox.Show("启动‘自动备份’功能：" & vbCrLf _
                & "在设置‘自动备份’前，需完整备份当前的信息库。" & vbCrLf _
                & "是否执行‘备份’操作？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If messRe = DialogResult.Yes Then
                    nHz = z_BackUp()
                    If nHz <> 1 Then
                        Return False
                    Else
                        '进行了 完整备份 操作

                        MessageBox.Show("已经完成‘备份’操作。", "提示")
                    End If

                Else
                    Return False
                End If
            Else
                ' With nFlag 1, only the zdbf column can change; the path in the textbox is not
                ' written to bfklj.
                z_Wj8SetUpdate(cBfklj, 1)    '只修改 zdbf 为“是”

            End If
        Else
            z_Wj8SetUpdate(cBfklj, 1)    '只修改 zdbf 为“否”

        End If

        Return True
    End Function

    ''' <summary>
    ''' Updates the in-memory row first and then issues one UPDATE for the changed columns. The row
    ''' exits early when no row is selected or when the path fails namFiles.FNameOk.
    ''' </summary>
    Private Sub z_Wj8SetUpdate(ByVal cBfklj1 As String, ByVal nFlag As Integer)
        '操作完成后，更新内存中的本描述对应的wj8内容，再调用本程序，更新数据库中
        '数据，最后更新wj8view
        '  nFlag = 0  有备份 处 调用，不仅保存zdbf 还保存bfklj，如果查找到，也更新bfrq
        '   = 1 zdbf 点击处  调用
        Dim cSetfild As String = ""
        If zo_Wj8RowV1 Is Nothing Then
            Exit Sub
        End If
        If namFiles.FNameOk(cBfklj1, 1, False) = False Then
            Exit Sub
        End If
        '只保存修改部分，绝对路径，变为 相对于文件管理文件夹
        If zo_Wj8RowV1("zdbf") <> Me.checZdbf.Checked Then
            Dim nZdbf As Integer
            nZdbf = CType(IIf(checZdbf.Checked = True, 1, 0), Integer)
            zo_Wj8RowV1("zdbf") = nZdbf
            cSetfild &= "zdbf=" & nZdbf.ToString & ", "
        End If

        ' bfklj is saved only with nFlag 0. The database receives the value produced by
        ' GetXxkljInit with single quotes doubled, while the in-memory row keeps the path as
        ' typed.
        If nFlag = 0 AndAlso zo_Wj8RowV1("bfklj").Trim() <> cBfklj1 Then
            zo_Wj8RowV1("bfklj") = cBfklj1      '值已变化
            cSetfild &= "bfklj='" & claDatumBusi.GetXxkljInit(cBfklj1).Replace("'", "''") & "', "

        End If

        '如果函数内有变化，再调用更新函数 
        ''没有 确认键处理 时，调用保存
        If cSetfild <> "" Then
            Dim nErr As Integer
            Dim cSql As String
            Dim nXxkbh As Integer

            ' Each piece ends with ", ", so the last two characters are dropped. For example,
            ' "zdbf=1, bfklj='x', " becomes "zdbf=1, bfklj='x'".
            cSetfild = cSetfild.Substring(0, cSetfild.Length - 2)

            nXxkbh = CType(zo_Wj8RowV1("xxkbh"), Integer)
            cSql = "Update wj8 Set " & cSetfild _
               & " Where xxkbh=" & nXxkbh.ToString
            nErr = claDatumBusi.ChangeJlTable(cSql)
            ' AcceptChanges marks the row edits as committed in the dataset after the SQL update;
            ' the return value of ChangeJlTable is not examined.
            zo_Wj8RowV1.Row.AcceptChanges()       '更新 数据集

        End If

    End Sub

#End Region

#Region "恢复"

    ''' <summary>
    ''' Items are added in shaWJ8_v order with no selection, so combXxkMc2_SelectedIndexChanged can
    ''' map an item index straight to the same index in the view. The two orders must stay in step.
    ''' </summary>
    Private Sub z_combXxkMc2Int()
        ''组合框g_Wj8view化

        Me.combXxkMc2.Font = New Font(dllLihe_cj.claPubunit.cjFontType, dllLihe_cj.claPubunit.cjFontSize)

        '加载信息库名称
        For Each oWj8row As DataRowView In modGloba2.shaWJ8_v
            Me.combXxkMc2.Items.Add(oWj8row("xxkmc").Trim())
        Next

        Me.combXxkMc2.SelectedIndex = -1

    End Sub
    ''' <summary>
    ''' Loads the restore-tab fields from the wj8 row for a library number; when no row matches, the
    ''' previous field values are left in place.
    ''' </summary>
    Private Sub z_XxkComboDeleg2(ByVal nXxkbh As Integer)
        '包括 信息库combo变化通知和 备份按钮中，需要用到

        zo_Wj8RowV2 = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)

        If zo_Wj8RowV2 IsNot Nothing Then
            Me.tex2Dire.Text = zo_Wj8RowV2("bfklj").Trim
            Me.tex2Yhmc.Text = zo_Wj8RowV2("yhname").Trim
            Me.tex2Fwmm.Text = zo_Wj8RowV2("AccessMm").Trim
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 only when z_RestoreXxk reports no error; all checks, cancels and failures return
    ''' 0.
    ''' </summary>
    Private Function z_Restore() As Integer
        ' 恢复功能
        Dim cNote1 As String
        Dim cXxklj, cBfklj As String
        Dim cBfklj_Mr As String      '目标信息库的默认备份库路径
        Dim cErrInfo As String
        Dim rdResu As DialogResult
        Dim cWj8mdf As String
        Dim nDaType_n As Integer
        Dim nResult As Integer
        Dim nFlag_hzOk As Integer = 1        '是否恢复选中

        If zo_Wj8RowV2 Is Nothing Then
            MessageBox.Show("没有选择被恢复的‘信息库’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If

        ' The restore source is either the typed or browsed folder or the path of the library
        ' picked in CjXxkCombo3, depending on radiBfklj.
        If Me.radiBfklj.Checked = True Then
            cBfklj = tex2Dire.Text.Trim()

        Else
            cBfklj = z_XxkCombo3_Xxklj()

        End If
        If cBfklj.Length = 0 Then
            MessageBox.Show("没有选择备份库‘路径’，不能执行‘恢复数据’操作！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If
        cXxklj = zo_Wj8RowV2("xxklj").Trim   '目标信息库路径
        cBfklj_Mr = zo_Wj8RowV2("bfklj").Trim()
        nDaType_n = CInt(zo_Wj8RowV2("DaType_n"))

        ' For DaType_n 0, a missing Slwl_wj.sdf in the target's default backup folder falls back
        ' to Slwl_wj.Bakmdf.
        cWj8mdf = cBfklj_Mr & "/Slwl_wj.sdf"
        If nDaType_n = 0 AndAlso File.Exists(cWj8mdf) = False Then  ''mssql 方式时备份库后缀可能是mdf
            cWj8mdf = cBfklj_Mr & "/Slwl_wj.Bakmdf"
        End If

        Dim bShanchu As Boolean = True

        ' The comparison is case-insensitive, so restoring a library from its own folder is
        ' refused even when the letter case differs.
        If cBfklj.ToUpper() = cXxklj.ToUpper() Then
            MessageBox.Show("当前选择的‘备份库’和要恢复操作的目标相同，需重新选择！。", "提示")
            Return 0
        End If


        ' A warning appears only when the default backup file exists and the chosen source differs
        ' from the target's default backup path.
        If File.Exists(cWj8mdf) = True AndAlso cBfklj_Mr.ToUpper() <> cBfklj.ToUpper() Then
            rdResu = MessageBox.Show("目标信息库（即将被覆盖的信息库）的默认备份库路径是：" & vbCrLf _
                & cBfklj_Mr & vbCrLf & "与当前要执行恢复操作的备份库路径不符，是否继续执行‘恢复操作’？", "提示", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If rdResu <> Windows.Forms.DialogResult.Yes Then
                Return 0
            End If
            bShanchu = False

        End If

        cNote1 = "当前将执行的是‘恢复信息库’，即用备份库路径中的数据替换当前信息库：" _
                    & vbCrLf & vbCrLf & "来源（备份库文件夹）： " & cBfklj _
                    & vbCrLf & "目标（信息库文件夹）： " & cXxklj & vbCrLf

        rdResu = MessageBox.Show(cNote1, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        If rdResu <> DialogResult.OK Then
            Return 0
        End If

        ' As in z_BackUp, an attachment window in forFileManager that shows the target library is
        ' cleared before its data is replaced.
        If forFileManager.Wj8RowV IsNot Nothing AndAlso forFileManager.wj5RowV IsNot Nothing Then
            If forFileManager.Wj8RowV("xxkbh") = zo_Wj8RowV2("xxkbh") Then

                forFileManager.zo_FjTextView.z_FjWindowClea2()

            End If
        End If

        modNoWaitMess.ShowMess("正在执行‘恢复信息库’操作 ...", zo_WaitMess)

        Application.DoEvents()

        Dim cTitle As String
        cTitle = claPubuni2.cMc_Xxk & "‘恢复’操作"
        forThreadMdi.Show()
        forThreadMdi.Text = cTitle
        cNote1 = "  源信息库路径：" & cBfklj _
                & vbCrLf & "目标信息库路径：" + zo_Wj8RowV2("xxklj").Trim

        forThreadMdi.z_AddNote(cNote1, False)
        cErrInfo = z_RestoreXxk(zo_Wj8RowV2, cBfklj)

        Dim cTitle_z As String
        If cErrInfo <> "" Then
            cTitle_z = cErrInfo
            nResult = 1

        Else
            cTitle_z = cTitle & " --操作完毕！"
            nResult = 0

        End If

        modThreadMdi.z_EndShowDia(vbCrLf & cTitle_z, nResult)

        ' On failure, the main menu is not reloaded. After success, MainMdiForm.z_ShowXxkNew
        ' rebuilds the library and workroom menus.
        If cErrInfo.Length > 0 Then
            modNoWaitMess.NoShow(zo_WaitMess)
            Return 0
        End If

        MainMdiForm.z_ShowXxkNew()    '恢复完成后，重新加载 ‘信息库’、及‘工作室’主选单

        modNoWaitMess.NoShow(zo_WaitMess)

        Return 1      ' 1 -- 操作有效


    End Function

    ''' <summary>
    ''' There are three paths. Without Slwl_wj.sdf, an SQLeTabl library is restored from
    ''' Slwl_wj.Bakmdf with RESTORE DATABASE. With the .sdf present, an SQLeTabl or web library goes
    ''' through RestoreMdfSjk using the resumable log. Any other library has its .sdf copied over
    ''' the target's file. An empty return string means success.
    ''' </summary>
    Private Function z_RestoreXxk(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String) As String
        '恢复库
        ' Return ""   成功
        Dim arrRestLog() As String
        Dim cMdfLj, cTemp, cInfo As String
        Dim cCommand As String
        Dim nBackTimes, i, nErr As Integer
        Dim cDbName As String
        Dim cRestQx, cToMdf As String
        Dim cXxkSdf As String


        cInfo = ""

        cTemp = vbCrLf & "正在恢复数据库 ..."
        forThreadMdi.z_AddNote(cTemp, True)

        arrRestLog = Nothing

        cMdfLj = cBfklj & "/Slwl_wj.sdf"

        ' Reaching the RESTORE branch needs both a missing .sdf and an SQLeTabl library with a
        ' .Bakmdf present; every other missing-file case returns an error.
        If File.Exists(cMdfLj) = False Then
            If oWj8RowV("DaType_n") = dllLihe_cj.Enums.SjkTYpe.SQLeTabl Then
                cMdfLj = cBfklj & "/Slwl_wj.Bakmdf"
                '搜索一下
                If File.Exists(cMdfLj) = False Then
                    Return "备份库不存在！"
                End If
            Else

                Return "备份库不存在！"

            End If

            ' DB_NAME() is read on the target connection before the batch switches to master, so
            ' the restore addresses the library's own database.
            cDbName = CStr(claDatumBusi.GetXmTbScalar(oWj8RowV, "SELECT DB_NAME()"))
            nBackTimes = modBackup.z_GetBackTimes(oWj8RowV, cMdfLj)
            If nBackTimes <= 0 Then
                Return "备份库有误！"
            End If

            ''安全性检测
            If claDatumBusi.GetXxkQx(oWj8RowV) <> dllLihe_cj.Enums.XxkAccessQx.All Then
                '不是完全操作权限
                Return "对目标‘信息库’没有‘完全’操作权限，不能执行恢复操作！"
            End If

            ' The user must hold CREATE DATABASE on the database; a null or different result stops
            ' the restore before anything runs.
            cCommand = "SELECT Permission_name FROM fn_my_permissions (NULL, 'DATABASE')" _
                         & " Where Permission_name='CREATE DATABASE'"
            cRestQx = CStr(claDatumBusi.GetXmTbScalar(oWj8RowV, cCommand))
            If cRestQx Is Nothing OrElse cRestQx.Trim <> "CREATE DATABASE" Then
                cInfo = "恢复操作无效！" & vbCrLf & "没有‘创建数据库’的权限。（此权限需 SQL Server 服务器管理员来设置）"
                Return cInfo
            End If
            ' The database name is bracket-quoted with "]" doubled, and the file path is
            ' single-quoted with "'" doubled, so these values cannot close the identifier or
            ' literal.
            cCommand = ("USE master; " & "ALTER DATABASE [" & cDbName.Replace("]", "]]") & "]" _
                                    & " SET RECOVERY SIMPLE; "
                                    )

            ' Backup sets 1 to n-1 are restored WITH NORECOVERY and set n WITH RECOVERY. For
            ' example, nBackTimes 3 yields FILE=1 and FILE=2 NORECOVERY, then FILE=3 RECOVERY;
            ' nBackTimes 1 yields only FILE=1 RECOVERY.
            If nBackTimes >= 2 Then
                For i = 1 To nBackTimes - 1
                    cCommand = cCommand & vbCrLf & _
                    "RESTORE DATABASE [" & cDbName.Replace("]", "]]") & "] FROM DISK =" _
                    & " '" & cMdfLj.Replace("'", "''") & "' WITH REPLACE, FILE=" & i.ToString & ", NORECOVERY; "

                Next
            End If

            cCommand = cCommand & vbCrLf & "RESTORE DATABASE [" & cDbName.Replace("]", "]]") & "] FROM DISK =" _
                                & " '" & cMdfLj.Replace("'", "''") & "' WITH REPLACE, FILE=" & nBackTimes.ToString & ", RECOVERY; "
            nErr = claDatumBusi.ChangeTable(oWj8RowV, cCommand)
            ' Error code -1001 from ChangeTable is reported as the missing create-database
            ' permission; other codes fall through with cInfo still empty.
            If nErr = -1001 Then
                cInfo = "恢复操作无效！" & vbCrLf & "没有‘创建数据库’的权限。（此权限需 SQL Server 服务器管理员来设置）"
                Return cInfo
            End If
        ElseIf oWj8RowV("DaType_n") = dllLihe_cj.Enums.SjkTYpe.SQLeTabl _
            OrElse modLiheJudge.IsWebPath(CStr(oWj8RowV("xxklj"))) = True Then
            ' A Nothing array means the user cancelled the resume prompt; an array of four empty
            ' strings means a fresh restore.
            arrRestLog = z_GetRestLogArr(oWj8RowV, cBfklj)
            If arrRestLog Is Nothing Then
                Return "‘恢复操作’被取消。"
            End If

            cInfo = claDatumBusi.RestoreMdfSjk(oWj8RowV, cBfklj, arrRestLog, Me.checInclFj2.Checked)

        Else
            If claDatumBusi.GetXxkQx(oWj8RowV) <> dllLihe_cj.Enums.XxkAccessQx.All Then
                Return "对目标‘信息库’没有‘完全’操作权限，不能执行恢复操作！"
            End If

            ' Locally, the backup .sdf overwrites the library's own Slwl_wj.sdf; attachments are
            ' restored only when checInclFj2 is checked. In this branch arrRestLog is still
            ' Nothing.
            cXxkSdf = oWj8RowV("xxklj").ToString().Trim() & "/Slwl_wj.sdf"
            cInfo = dllLihe_cj.modFileSystem.FileSysOperation(cMdfLj, cXxkSdf, dllLihe_cj.Enums.DatumOperDetail.CopyFile, True)
            If cInfo <> "" Then
                Return cInfo
            End If
            claDatumBusi.z_UpdateQx(oWj8RowV, cBfklj)
            If cInfo = "" AndAlso Me.checInclFj2.Checked Then
                cInfo = claDatumBusi.z_RestorFj(oWj8RowV, cBfklj, arrRestLog)
            End If

        End If
        ' After success, a stored checkpoint is deleted and the wj8 row and server state are
        ' updated. After failure with element 1 set, the checkpoint is written so the next restore
        ' can offer to resume.
        If cInfo = "" Then
            If arrRestLog IsNot Nothing AndAlso arrRestLog(1) <> "" Then
                cToMdf = z_GetRestLogFile(oWj8RowV)
                File.Delete(cToMdf)
            End If
            z_Wj8Update2(oWj8RowV, cBfklj)
            claDatumBusi.ServXxkSyncBack(oWj8RowV)

        Else
            If arrRestLog IsNot Nothing AndAlso arrRestLog(1) <> "" Then
                z_SaveRestLog(oWj8RowV, cBfklj, arrRestLog)

            End If

        End If
        '恢复完成
        Return cInfo
    End Function

    ''' <summary>
    ''' The checkpoint path depends only on the library number. For example, xxkbh 5 gives
    ''' PriPara/RestLog_5.txt under the shared data path.
    ''' </summary>
    Private Function z_GetRestLogFile(ByVal oWj8RowV As DataRowView) As String
        Dim cToMdf As String
        '文件内容，第一行 同一数据库标识路径 如c:\b1\Slwl_wj.sdf；第二行 写前 wj1xx 表名；
        '第三行 写前  已恢复的 记录数量（上次已恢复的，续保存时 取 数量 0位置）;第四行 附件恢复标识
        cToMdf = dllLihe_cj.modGlobal.shaDataConllPath & "/PriPara/" _
                & "RestLog_" & oWj8RowV("xxkbh").ToString & ".txt"

        Return cToMdf

    End Function

    Private Function z_GetRestLogArr(ByVal oWj8RowV As DataRowView, _
                ByVal cBfklj As String) As String()
        'After用户交互，调用本函数后，工作日志已初步写入（无信息库表名）
        '因用户可能选择取消，所以不在此进行写文件，由函数返回处理
        Dim arrRadio() As String, arrRestLog() As String, arrRestLog_o(3) As String
        Dim cToMdf, cInfo As String
        Dim rdResu As DialogResult
        Dim oForCR As dllLihe_cj2.forCommRadio
        Dim i As Integer

        ' The four slots are path, table name, rows already restored, and attachment flag. All
        ' four start empty so a fresh restore carries no checkpoint.
        ReDim arrRestLog(3)
        arrRestLog(0) = ""
        arrRestLog(1) = ""
        arrRestLog(2) = ""
        arrRestLog(3) = ""

        ' arrRestLog_o keeps the empty four-slot array, because arrRestLog is reassigned below to
        ' the array read from the file.
        arrRestLog_o = arrRestLog

        cToMdf = z_GetRestLogFile(oWj8RowV)

        arrRestLog = namArrays.FileToArr(cToMdf, True)

        ' A missing or short log file, or one written for a different backup path (compared
        ' case-insensitively), is ignored and a fresh restore is returned without asking.
        If arrRestLog Is Nothing OrElse arrRestLog.Length < 3 Then
            Return arrRestLog_o
        End If

        cInfo = arrRestLog(0).Trim()
        If cInfo.ToUpper() <> cBfklj.ToUpper() Then
            Return arrRestLog_o
        End If

        ReDim arrRadio(1)
        arrRadio(0) = "从上次中断点起，继续恢复操作。"
        arrRadio(1) = "执行完全恢复操作。"


        oForCR = New dllLihe_cj2.forCommRadio(arrRadio, "提示", "选择‘恢复’操作方式：", 0)

        rdResu = oForCR.ShowDialog()

        If rdResu = Windows.Forms.DialogResult.OK Then
            ' Option 0 resumes by copying the logged lines. Option 1 deletes the log file and
            ' returns empty slots, and closing the dialog returns Nothing to cancel.
            If oForCR.zn_Index = 0 Then
                For i = 0 To arrRestLog.Length - 1
                    arrRestLog_o(i) = arrRestLog(i)
                Next

            Else
                'radio(1) 全部恢复
                File.Delete(cToMdf)

            End If

        Else
            arrRestLog_o = Nothing

        End If
        oForCR.Dispose()

        Return arrRestLog_o

    End Function

    ''' <summary>
    ''' Slot 0 is always set to the current backup path before writing, so z_GetRestLogArr will
    ''' match it on the next attempt.
    ''' </summary>
    Private Sub z_SaveRestLog(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, _
            ByVal arrRestLog As String())
        Dim cToMdf As String

        If arrRestLog(0) <> cBfklj Then
            arrRestLog(0) = cBfklj
        End If

        cToMdf = z_GetRestLogFile(oWj8RowV)

        namArrays.ArrToFile(arrRestLog, cToMdf, False)

    End Sub

    ''' <summary>
    ''' When the restore source is the target's default backup folder, bfrq is reset from the
    ''' server's JdBackDate_d. Otherwise, auto-backup is switched off and the user is offered to
    ''' move the old backup folder to the recycle bin, since it no longer matches the library.
    ''' </summary>
    Private Sub z_Wj8Update2(ByVal oWj8RowV As DataRowView, ByVal cBfklj1 As String)
        '操作完成后，更新内存中的本描述对应的wj8内容，再调用本程序，更新数据库中
        '数据，最后更新wj8view
        Dim cSetfild As String = ""
        Dim dNewXxkbfrq As Date
        Dim cBfklj_mdf As String

        cBfklj_mdf = cBfklj1 & "/Slwl_wj.sdf"

        '只保存修改部分，绝对路径，变为 相对于文件管理文件夹
        If oWj8RowV("bfklj").Trim().ToUpper() = cBfklj1.ToUpper() Then
            Dim cXxklj As String
            cXxklj = oWj8RowV("xxklj").ToString().Trim()
            dNewXxkbfrq = CDate(claDatumBusi.GetServPara(cXxklj, dllLihe_cj.Enums.ServerPara.JdBackDate_d))
            oWj8RowV("bfrq") = dNewXxkbfrq
            cSetfild &= "bfrq='" & namDates.DateToStr_s(dNewXxkbfrq) & "', "

            ' If the restored library is also selected on the backup tab, that row and its time
            ' box are updated so both tabs show the same date.
            If Me.zo_Wj8RowV1 IsNot Nothing AndAlso (oWj8RowV("xxkbh") = Me.zo_Wj8RowV1("xxkbh")) Then
                '顺便更新 主选单中的对话框的值
                Me.zo_Wj8RowV1("bfrq") = dNewXxkbfrq

                Me.tex1BackTime.Text = namDates.DateToStr_s(CDate(Me.zo_Wj8RowV1("bfrq")))
            End If
        Else
            '修改了备份库
            If CBool(oWj8RowV("zdbf")) Then     ' a bit column: True = 1 is False in VB (True is -1)
                oWj8RowV("zdbf") = 0
                cSetfild &= "zdbf=0, "

                '更新完库，本机工作库、源工作库等一系列处理
                If (Me.zo_Wj8RowV1 IsNot Nothing) AndAlso _
                    oWj8RowV("xxkbh") = Me.zo_Wj8RowV1("xxkbh") Then
                    Me.zo_Wj8RowV1("zdbf") = 0

                    If Me.checZdbf.Checked = True Then
                        Me.checZdbf.Checked = False

                    End If
                End If
            End If

            Dim cBfklj As String = oWj8RowV("bfklj").Trim()

            If System.IO.Directory.Exists(cBfklj) Then
                Dim cInfo2 As String
                Dim rdResu As DialogResult
                cInfo2 = "由于原默认的备份库与当前恢复操作的信息库不符，需重新进行完全备份。" _
                        & vbCrLf & "为避免以后混淆，建议现在删除原有的备份库：" _
                        & vbCrLf & cBfklj _
                        & vbCrLf & vbCrLf & "按【是】键删除；按【否】键忽略。"

                rdResu = MessageBox.Show(cInfo2, "提示2", MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Information)

                If rdResu = DialogResult.Yes Then
                    Call z_DeleDir(cBfklj)
                End If
            End If

        End If

        '如果函数内有变化，再调用更新函数 
        ''没有 确认键处理 时，调用保存
        If cSetfild <> "" Then
            Dim nErr As Integer
            Dim cSql As String
            Dim nXxkbh As Integer

            ' Same SET-clause trimming and single UPDATE as in z_Wj8SetUpdate.
            cSetfild = cSetfild.Substring(0, cSetfild.Length - 2)

            nXxkbh = CType(oWj8RowV("xxkbh"), Integer)
            cSql = "Update wj8 Set " & cSetfild _
               & " Where xxkbh=" & nXxkbh.ToString
            nErr = claDatumBusi.ChangeJlTable(cSql)
            oWj8RowV.Row.AcceptChanges()       '更新 数据集

        End If
    End Sub


    ''' <summary>
    ''' Copies attachments for each wj5 entry in the list GetWj5View returns for the codes shown. A
    ''' connection failure is inferred when the view is empty. Progress is checkpointed through
    ''' arrRestLog, and a failure stops the loop after saving where it stopped.
    ''' </summary>
    Private Function z_RestorFj_o(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, _
            ByVal arrRestLog As String()) As String
        ' 越分 恢复文件夹
        Dim cSrcFolder, cTbModi, cSql, cNote As String
        Dim rowv As DataRowView
        Dim cMc_Tab As String
        Dim cInfo As String = ""
        Dim oWj5V As DataView, oTbModi As DataTable
        Dim oModiRow As DataRow, nLine As Integer, nRecord As Integer
        Dim i As Integer


        oWj5V = claDatumBusi.GetWj5View(oWj8RowV, "'001','998','999'")
        If oWj5V Is Nothing OrElse oWj5V.Count = 0 Then
            cInfo = "不能连接目标信息库，可能是网络不通！"
            Return cInfo
        End If

        ' The attachment folder is emptied first unless the checkpoint flag in slot 3 is "1", in
        ' which case copying resumes on top of what is already there.
        If arrRestLog IsNot Nothing AndAlso arrRestLog(3) = "1" Then
        Else

            '先清空 附件文件夹，再开始复制附件
            cNote = vbCrLf & "删除目标信息库内的附件 ..."
            forThreadMdi.z_AddNote(cNote, True)
            claDatumBusi.DeleFjFolder(oWj8RowV)

        End If

        cNote = vbCrLf & "正在复制附件 ..."
        forThreadMdi.z_AddNote(cNote, True)
        Dim arrFileNam() As String
        For Each rowv In oWj5V
            cMc_Tab = rowv("bmc").Trim              ' "08"
            ' Each bmc value becomes a table name of the form "wj1_" followed by bmc, and
            ' BmcToLjwjPath maps it to the source folder.
            cTbModi = "wj1_" & cMc_Tab          '"wj1_08" 表名

            cSrcFolder = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(cBfklj, cMc_Tab)

            '先添加原有的  getfile-
            arrFileNam = dllLihe_cj.modFileSystem.GetRelaFiles(cSrcFolder, "*.*", SearchOption.TopDirectoryOnly)

            Dim cItemFullName As String
            If arrFileNam IsNot Nothing AndAlso arrFileNam.Length > 0 Then
                For i = 0 To arrFileNam.Length - 1
                    cItemFullName = cSrcFolder & "/" & arrFileNam(i)
                    claDatumBusi.AddFileToXmlj(cItemFullName, oWj8RowV, cMc_Tab, False)
                Next

            End If

            cSql = "Select rqsj, filenames From " & cTbModi
            oTbModi = claDatumBusi.GetXxkTable(cTbModi, oWj8RowV, cSql)

            ' When the table cannot be read, it saves a checkpoint at row 0 of that table with the
            ' flag set, then returns the message.
            If oTbModi Is Nothing Then
                If arrRestLog IsNot Nothing Then
                    arrRestLog(1) = cTbModi
                    arrRestLog(2) = "0"
                    arrRestLog(3) = "1"

                    z_SaveRestLog(oWj8RowV, cBfklj, arrRestLog)
                End If

                cInfo = "不能访问‘恢复操作’后的项目：" + rowv("bxm").Trim _
                        + vbCrLf + "可能是当前信息库的‘用户名称和密码’没有访问该项目的权限！，" _
                        + "也没有执行该项目的附件恢复操作。 "

                Return cInfo
            End If

            '查询成功
            If oTbModi.Rows.Count > 0 Then
                Dim cFromMdf, cRqsj As String
                If arrRestLog IsNot Nothing Then
                    ' The saved row count is honoured only for the table named in the checkpoint;
                    ' every other table starts again at row 0. For example, a checkpoint of wj1_08
                    ' with 120 skips rows 0 to 119 of wj1_08 only.
                    If arrRestLog(3) = "1" AndAlso cTbModi.ToUpper = arrRestLog(1).ToUpper() Then
                        '表名相同才取行数， 不一定match
                        nRecord = CType(Val(arrRestLog(2)), Integer)
                    Else
                        nRecord = 0
                    End If

                Else
                    nRecord = 0

                End If

                nLine = -1
                For Each oModiRow In oTbModi.Rows
                    nLine += 1
                    ' Rows with an empty filenames value are skipped; the file copied is the one
                    ' named by rqsj inside the source folder.
                    If nLine >= nRecord AndAlso oModiRow("filenames").ToString().Length > 0 Then

                        cFromMdf = cSrcFolder & "/" + oModiRow("rqsj").Trim()
                        cRqsj = oModiRow("Rqsj").Trim
                        cInfo = claDatumBusi.LocaltoLjwjJ(cFromMdf, oWj8RowV, cMc_Tab, cRqsj)

                        ' On a copy error, the failing row index is stored, so a resume restarts
                        ' at that same row.
                        If cInfo <> "" Then
                            If arrRestLog IsNot Nothing Then
                                arrRestLog(1) = cTbModi
                                arrRestLog(2) = nLine.ToString
                                arrRestLog(3) = "1"

                                z_SaveRestLog(oWj8RowV, cBfklj, arrRestLog)
                            End If
                            Return cInfo
                        End If
                    End If
                Next

            End If

        Next

        Return cInfo

    End Function


#End Region

#Region "恢复页 备份库的选择"
    Private Function z_XxkCombo3_Xxklj() As String
        ' A negative library number from the combo means nothing is selected and yields an empty
        ' path, which z_Restore rejects.
        If Me.CjXxkCombo3.zn_Xxkbh < 0 Then
            Return ""
        End If

        Dim arrRow() As DataRow
        Dim strWhere As String, cXxklj As String

        strWhere = "xxkbh=" & CjXxkCombo3.zn_Xxkbh.ToString
        ' Select runs on the view's underlying table, so it searches every wj8 row regardless of
        ' the view's filter.
        arrRow = modGloba2.shaWJ8_v.Table.Select(strWhere)
        If arrRow IsNot Nothing AndAlso arrRow.Length > 0 Then
            cXxklj = CType(arrRow(0)("xxklj"), String)

        Else
            cXxklj = ""
        End If

        Return cXxklj

    End Function
    Private Sub z_XxkComboDeleg3(ByVal nXxkbh As Integer)

        '此处 程序暂不加入内容，手动ACCESS方式备份，和恢复时的 备份路径 通过其它方式选择

    End Sub

    ''' <summary>
    ''' Sends the folder to the recycle bin, with only error dialogs shown. Any exception shows a
    ''' message and returns False; a folder that does not exist counts as success.
    ''' </summary>
    Private Function z_DeleDir(ByVal cFolderPath As String) As Boolean
        Try
            If Directory.Exists(cFolderPath) Then
                My.Computer.FileSystem.DeleteDirectory(cFolderPath, _
                                                       FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            End If
        Catch ex As Exception
            MessageBox.Show(cFolderPath _
                             & vbCrLf & "删除该文件夹到‘回收站’时出现错误！，可能是该文件夹已被打开，或文件夹内有正在打开的文件。" + vbCrLf, _
                             "提示", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function


#End Region

#Region "  确定按钮  "
    ''' <summary>
    ''' Tab index 0 runs a backup and any other tab runs a restore. The form closes on any nonzero
    ''' result, and -1 also shows an error box first.
    ''' </summary>
    Private Sub z_Confirm()
        Dim nHz As Integer = 0
        If Me.TabControl1.SelectedIndex = 0 Then
            nHz = z_BackUp()
        Else
            nHz = z_Restore()
        End If

        If nHz <> 0 Then
            If nHz = -1 Then
                MessageBox.Show("意外错误，操作被取消！", "提示", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Me.Close()
        End If

    End Sub
#End Region

#Region "备份页的 控件事件"
    Private Sub Radi11All_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Radi11All.CheckedChanged
        If "10100000".Substring(3, 1) = "1" Then
            '功能需要隐藏时 
        Else
            Me.checInclFj1.Visible = Radi11All.Checked
        End If

    End Sub

    Private Sub checZdbf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles checZdbf.Click
        Dim bOk As Boolean

        bOk = z_ZdbfSet()
        If bOk = False Then
            Me.checZdbf.Checked = False
        End If

    End Sub

    Private Sub butBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBack.Click

        Me.butBack.Enabled = False  '防止多次点击

        z_Confirm()

        Me.butBack.Enabled = True

    End Sub

#End Region

#Region "恢复页的 控件事件"
    ''' <summary>
    ''' An index outside the item range clears the target and its fields. Otherwise, the same index
    ''' is read from shaWJ8_v, which depends on the item order set in z_combXxkMc2Int.
    ''' </summary>
    Private Sub combXxkMc2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combXxkMc2.SelectedIndexChanged
        Dim nSelect As Integer

        nSelect = Me.combXxkMc2.SelectedIndex
        If nSelect < 0 OrElse nSelect > Me.combXxkMc2.Items.Count - 1 Then
            zo_Wj8RowV2 = Nothing
            Me.tex2Dire.Text = ""
            Me.tex2Yhmc.Text = ""
            Me.tex2Fwmm.Text = ""
            Exit Sub
        End If

        zo_Wj8RowV2 = modGloba2.shaWJ8_v(nSelect)

        Me.tex2Dire.Text = zo_Wj8RowV2("bfklj").Trim()
        Me.tex2Yhmc.Text = zo_Wj8RowV2("yhname").Trim
        Me.tex2Fwmm.Text = zo_Wj8RowV2("AccessMm").Trim

    End Sub

    Private Sub Radi21Xxk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub but2Browse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but2Browse.Click
        Dim cPath As String
        Dim oFolderDialog As FolderBrowserDialog

        ' The dialog starts in the current source folder when that folder exists and cannot create
        ' new folders, so only existing backups can be picked.
        oFolderDialog = New FolderBrowserDialog()
        cPath = Me.tex2Dire.Text.Trim()

        If System.IO.Directory.Exists(cPath) Then
            oFolderDialog.SelectedPath = cPath
        End If

        oFolderDialog.ShowNewFolderButton = False
        If oFolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.tex2Dire.Text = oFolderDialog.SelectedPath
        End If

    End Sub

    Private Sub butRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butRestore.Click

        Me.butRestore.Enabled = False  '防止多次点击

        z_Confirm()

        Me.butRestore.Enabled = True

    End Sub

    ''' <summary>
    ''' Shows either the folder box with its browse button or the library combo. z_Restore reads its
    ''' source from whichever of the two the radio button selects.
    ''' </summary>
    Private Sub radiBfklj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radiBfklj.CheckedChanged
        If Me.radiBfklj.Checked = True Then
            Me.tex2Dire.Visible = True
            Me.but2Browse.Visible = True
            Me.CjXxkCombo3.Visible = False
        Else
            Me.tex2Dire.Visible = False
            Me.but2Browse.Visible = False
            Me.CjXxkCombo3.Visible = True
        End If

    End Sub
#End Region

#Region "页面本身的控制：帮助按钮、'撤消改变'渐变/关闭"

    Private Sub forBakAndRes_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", System.Windows.Forms.HelpNavigator.TopicId, "27")
        '软件帮助

    End Sub

#End Region

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub
End Class
