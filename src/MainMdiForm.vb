' Drives the application's main MDI window: the startup checks, the menu and toolbar commands, the
' library list on Panel1, the reminder timer and shutdown. Load reads the data-set connection and
' the layout settings. Shown then loads the wj8 library view, trying one repair of JL.sdf if that
' fails, and starts a background thread that connects each listed library and builds its menu,
' sending every control change back through Invoke. zl_AsyncXxkLink is False while that thread
' runs, and Timer1_Tick does no reminder work until it is True again. Closing asks for
' confirmation, saves the window state and settings, runs the automatic backup for each library
' row and closes the shared connection.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.IO
Imports Microsoft.Win32
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class MainMdiForm
    ''' <summary>
    ''' Starts True and is False only while the z_ShowXxkAddLink thread runs. Shared, so it is one
    ''' flag for the process. Timer1_Tick reads it to hold back reminders until every library has
    ''' been linked.
    ''' </summary>
    Private Shared zl_AsyncXxkLink As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The pack-table, word-test and report menus are always hidden here, whatever the flag
        ' string below holds.
        M3PackTable.Visible = False
        TB3PackTable.Visible = False
        M1WordTest.Visible = False
        TB1WordTest.Visible = False

        M4Report.Visible = False

        ToolStripSeparator7.Visible = False

        ' Each character of this flag string switches off one feature when it is "1". Positions 3,
        ' 5 and 6 are checked below. In "10100000" all three are "0", so the linked-files,
        ' library-tools and bookmark commands stay visible.
        Dim yoLmtGn As String = "10100000"

        If yoLmtGn.Substring(3, 1) = "1" Then
            M2LJWJ.Visible = False
            TB2LJWJ.Visible = False
        End If

        If yoLmtGn.Substring(5, 1) = "1" Then
            M3XxkTools.Visible = False
            TB3XxkTools.Visible = False
        End If

        If yoLmtGn.Substring(6, 1) = "1" Then
            M2BookMark.Visible = False
            TB2BookMark.Visible = False
        End If

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub MainMdiForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        dllLihe_cj2.modGloba2.shaInsideVersion = dllLihe_cj.Enums.InsideVersion.stud

        ' Stores a size factor taken from butClose. z_CtrlsBuju_bc later shrinks the toolbar font
        ' when the factor is 110 or more.
        dllLihe_cj.modGlobal.shaSysSizeLarge = z_SysSizeLarge(butClose, 30)

        ' If the data-set connection cannot be read, the form closes before anything else is set
        ' up. FormClosing then returns at once, because shaWJ8_v and zo_WaitMess are still
        ' Nothing.
        Dim lResul As Boolean = GetDataConll()
        If lResul = False Then
            Me.Close()
            Exit Sub
        End If

        ' Takes the part of OSVersion before the first dot, for example "6.1.7601" gives 6. The
        ' administrator warning applies only below 6.
        Dim lWindoVers As Integer = Val(My.Computer.Info.OSVersion.Split("."c)(0))
        Dim lRoleBuiltIn As ApplicationServices.BuiltInRole
        If lWindoVers < 6 AndAlso My.User.IsInRole(lRoleBuiltIn.Administrator) = False Then
            Dim ldRes As System.Windows.Forms.DialogResult = MessageBox.Show("当前操作系统的用户，不是具有完全操作权限的‘管理员组’用户，操作本软件时可能由于‘权限’不够而出现故障，建议更换到‘管理员’用户后，再启动本软件！" & vbCrLf & vbCrLf & "是否退出（关闭）本软件？", "提示：", MessageBoxButtons.YesNo)
            If ldRes = DialogResult.Yes Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' Runs z_Load before z_CtrlsBuju_bc, because z_Load applies the saved toolbar setup whose
        ' font the second call then adjusts.
        Call z_Load()
        Call z_CtrlsBuju_bc()
    End Sub

    Public Sub z_Load()
        ' The saved settings must be loaded first. Every value read below (caption, toolbar
        ' layout, window size, background picture) comes from them.
        dllLihe_cj2.claPubuni2.InitPropValue()
        z_XxkFl_mc()
        Me.Text = dllLihe_cj2.claPubuni2.MainCaption & " - [" & dllLihe_cj.modGlobal.shaDataConllName & "]"

        ToolStripSet1(ToolStrip1, dllLihe_cj2.claPubuni2.MainToolStrip)

        If dllLihe_cj2.claPubuni2.MainWindowState = FormWindowState.Normal Then
            Me.Width = dllLihe_cj2.claPubuni2.MainWidth
            Me.Height = dllLihe_cj2.claPubuni2.MainHeight

            ' Centres the window on the working area of the screen holding point (0,0). For
            ' example, a 1920x1040 area and a 1000x700 window give Top = Int(340/2) = 170 and Left
            ' = 460. A window larger than the area is pinned at 0 instead.
            Dim lRect As Rectangle = Screen.GetWorkingArea(New Point(0, 0))
            If lRect.Height > Me.Height Then
                Me.Top = Int((lRect.Height - Me.Height) / 2)
            Else
                Me.Top = 0
            End If
            If lRect.Width > Me.Width Then
                Me.Left = Int((lRect.Width - Me.Width) / 2)
            Else
                Me.Left = 0
            End If
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
        z_ContrResize()

        ' A missing or empty picture setting falls back to bjta.jpg in the default path. The
        ' setting is overwritten, so the fallback is what SavePubunit writes at exit.
        If dllLihe_cj2.claPubuni2.MainPicFile = "" OrElse IO.File.Exists(dllLihe_cj2.claPubuni2.MainPicFile) = False Then
            dllLihe_cj2.claPubuni2.MainPicFile = dllLihe_cj.modGlobal.shaDefaultPath & "/bjta.jpg"
        End If

        If IO.File.Exists(dllLihe_cj2.claPubuni2.MainPicFile) Then
            Panel1.BackgroundImage = System.Drawing.Image.FromFile(dllLihe_cj2.claPubuni2.MainPicFile)
        End If

        Dim lnPublXxkbh As Integer = 180
        ' Builds the shared library menu strip once. z_AddXmFlLink later takes its item number
        ' xxkbh-1 for each library.
        dllLihe_cj2.modGloba2.shaXxkFlCMStrip = New modXxkCMStripCrea.claXxkCMStrip(lnPublXxkbh, dllLihe_cj.claPubunit.cjFontSize)
    End Sub

    Private Sub MainMdiForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' z_Shown runs first and in full on the UI thread. The update check only starts after it,
        ' on a background thread, and a failure to start that thread is ignored.
        Call z_Shown()

        Try
            Dim loAsyncThread As New Threading.Thread(New ThreadStart(AddressOf modCheckUpdate.z_AutoUpdate))
            loAsyncThread.IsBackground = True
            loAsyncThread.Start()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Holds the library-link thread so that z_ShowXxkNew can refuse to start a second one while it
    ''' is still alive.
    ''' </summary>
    Public zo_AsyncThread As Threading.Thread = Nothing
    Public Sub z_Shown()
        ' This label is also the marker FormClosing uses: while it is Nothing, closing skips the
        ' prompt and the backups.
        zo_WaitMess = dllLihe_cj.modNoWaitMess.ShowMess("初始化 ... ", Me.Panel1)

        Try
            ' An exception here is treated as SQL Server Compact failing to load, and the program
            ' closes. A result of Nothing is handled below by a repair attempt.
            dllLihe_cj2.modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
        Catch ex As Exception
            MessageBox.Show("调用 SQL Server Compact 有误！，请重新安装软件。" & vbCrLf & vbCrLf & ex.Message.ToString, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try

        If dllLihe_cj2.modGloba2.shaWJ8_v Is Nothing Then
            Dim lsSqlCe As String = dllLihe_cj.modGlobal.shaDataConllPath & "/JL.sdf"
            ' An empty return means the repair succeeded. The view is then read once more, and a
            ' second Nothing is still fatal.
            Dim lsMess As String = forXxkTools.z_RepareSjk_sdf(lsSqlCe)

            If lsMess <> "" Then
                lsMess = lsMess & vbCrLf & vbCrLf & "可能原因如下：1.当前操作系统的用户不是具有完全操作权限的‘管理员组’用户，没有调用 SQL Server Compact 数据库的权限。2.请检查操作系统是否已经安装了 SQL Server Compact 数据库。"
            Else
                dllLihe_cj2.modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
                If dllLihe_cj2.modGloba2.shaWJ8_v Is Nothing Then
                    lsMess = "调用当前‘数据集’的数据表 wj8 有误，将关闭本软件！" & vbCrLf & vbCrLf & "可能需重建‘数据集’！。"
                End If
            End If

            If lsMess <> "" Then
                MessageBox.Show(lsMess, "错误信息")
                Me.Close()
                Exit Sub
            End If
        End If

        Dim loZchm As New dllLihe_cj.claZchm()
        ' If claZchm yields no first code, the program reports itself damaged and closes. At that
        ' point shaWJ8_v is set, so the quit prompt in FormClosing still appears.
        loZchm.z_GetZchm(False, 4)
        Dim lsZCHM1 As String = dllLihe_cj.claZchm.GetZCHM1()
        If lsZCHM1 Is Nothing OrElse lsZCHM1.Length = 0 Then
            MessageBox.Show("软件已经损坏，请重新安装后再使用。", "意外错误！")
            Me.Close()
            Exit Sub
        End If

        dllLihe_cj.modNoWaitMess.ShowMess("正在核查并更新数据库 ...", zo_WaitMess)
        ' For each library row, the trimmed YhName and AccessMm values are kept in locals. The row
        ' fields are then overwritten with fixed values before AddBmc_p and z_CreaYhz1 run, and
        ' z_CreaYhz1 receives the kept values as separate arguments.
        For Each ldRowView As DataRowView In dllLihe_cj2.modGloba2.shaWJ8_v
            Dim lsNameBase As String = ldRowView("YhName").Trim()
            Dim lsMmBase As String = ldRowView("AccessMm").Trim()

            ldRowView("YhName") = "user--a"
            ldRowView("AccessMm") = "ACCESS_PASSWORD_PLACEHOLDER"

            Call AddBmc_p(ldRowView)
            Call z_CreaYhz1(ldRowView, lsNameBase, lsMmBase)
        Next
        dllLihe_cj.modNoWaitMess.NoShow(zo_WaitMess)

        Try
            Call z_ShowXxkNew()
            Call CreaJsjlStrip()

            ' Seeds VB's Rnd generator before the table for modMsgBox is built.
            Randomize()
            dllLihe_cj2.modMsgBox.zo_TsbhTable = z_NewTsbhTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "MainMdiForm.z_Shown")
        End Try

        ' Reached only when every check above passed, so the reminder timer never runs after a
        ' failed start.
        z_TimerInit()
    End Sub

    Private Sub M1Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M1Close.Click
        Me.Close()
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub MainMdiForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both guards let a close during Load or early in z_Shown go straight through, with no
        ' prompt, settings save or backup.
        If dllLihe_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub

        If zo_WaitMess Is Nothing Then Exit Sub

        Dim lsSelect() As String
        ' Offers a second choice, closing only the data manager, while forFileManager has a
        ' library open. Choosing it closes that window and cancels the exit.
        If forFileManager.Wj8RowV IsNot Nothing Then
            ReDim lsSelect(1)
            lsSelect(0) = "退出‘" & dllLihe_cj2.claPubuni2.MainCaption & "’"
            lsSelect(1) = "关闭‘数据管理器’"
        Else
            ReDim lsSelect(0)
            lsSelect(0) = "退出‘" & dllLihe_cj2.claPubuni2.MainCaption & "’"
        End If

        Dim loTypeChg As New dllLihe_cj2.forCommRadio(lsSelect, "提示", "", 0)
        Dim ldRes As DialogResult = loTypeChg.ShowDialog()

        ' Cancel, closing the dialog or having no selection all keep the program running.
        If ldRes <> System.Windows.Forms.DialogResult.OK OrElse loTypeChg.zn_Index < 0 Then
            e.Cancel = True
            Exit Sub
        End If

        If loTypeChg.zn_Index = 1 AndAlso lsSelect.Length = 2 Then
            forFileManager.Close()
            e.Cancel = True
            Exit Sub
        End If

        dllLihe_cj.modNoWaitMess.ShowMess("正在关闭本软件 ...", zo_WaitMess)

        ' The size is saved only from the Normal state, and nothing is saved when minimized. A
        ' restart therefore restores the last normal size, or maximizes.
        If Me.WindowState <> FormWindowState.Minimized Then
            dllLihe_cj2.claPubuni2.MainWindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                dllLihe_cj2.claPubuni2.MainWidth = Me.Width
                dllLihe_cj2.claPubuni2.MainHeight = Me.Height
            End If
        End If
        dllLihe_cj2.claPubuni2.SavePubunit()

        Call claDatumBusi.DeleSearRecno()
        Call z_SaveTsbhTable()

        ' The window is minimized only after the state above has been saved, so the minimized
        ' state is never written.
        Me.WindowState = FormWindowState.Minimized

        If dllLihe_cj2.modGloba2.shaWJ8_v IsNot Nothing Then
            CheckOpenFj()

            Dim lsBackPath As String
            Dim lsTotalMs As String = ""

            For Each ldRowView As DataRowView In dllLihe_cj2.modGloba2.shaWJ8_v
                ' z_AutoBackUp returns an error text, or an empty string or Nothing. Each error is
                ' collected, so one failing library does not stop the backups of the others.
                lsBackPath = z_AutoBackUp(ldRowView)
                If lsBackPath IsNot Nothing AndAlso lsBackPath <> "" Then lsTotalMs = lsTotalMs & lsBackPath & vbCrLf & vbCrLf
            Next

            If lsTotalMs <> "" Then
                lsTotalMs = "自动备份过程有误！" & vbCrLf & vbCrLf & lsTotalMs
                Dim loCommMess As New dllLihe_cj2.forCommMess(dllLihe_cj2.claPubuni2.MainCaption & " --提示", lsTotalMs, 1)
                loCommMess.TopMost = True
                loCommMess.ShowDialog()
            End If
        End If

        ' The shared JL connection is closed last, after the backups and the table save that may
        ' use it.
        If dllLihe_cj.modGlobal.zo_JLConnObj IsNot Nothing Then dllLihe_cj.modGlobal.zo_JLConnObj.Close()
    End Sub

    Private Sub MainMdiForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Runs after FormClosing, so the user settings and the text-extraction helper are released
        ' only once the form is gone.
        My.Settings.Save()

        dllLihe_cj2.claExtractTex.ReleaseApp()
    End Sub

    Private Sub MainMdiForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If forFileManager.Wj8RowV IsNot Nothing Then
            ' Makes the file manager the current one again, so that z_AddXmFlLink shows its
            ' progress text on that window's wait label.
            forFileMana_.zo_FileMana_cur = forFileManager
        End If
    End Sub

    Private Sub MainMdiForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Call z_ContrResize()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' lnStartInv (1970 ms) marks that a reminder query was started on the previous tick.
        ' lnAllRegiInv (12000 ms) is the retry interval while the program is busy or another
        ' window is active.
        Dim llCheRg As Boolean = False
        Dim lnStartInv As Integer = 1970
        Dim lnAllRegiInv As Integer = 12000

        ' While libraries are still linking, or a reminder query is running, the tick only caps
        ' the interval at 12000 ms and leaves. An interval of 1970 therefore survives until the
        ' query ends.
        If Not zl_AsyncXxkLink OrElse Not zl_Remind Then
            If Timer1.Interval > lnAllRegiInv Then
                Timer1.Interval = lnAllRegiInv
            End If

            Exit Sub
        End If

        ' 0 means no automatic reminders, so the timer stops at once. 1 means one check after
        ' startup. A larger value means a check every hour.
        Dim lnAutoRun As Integer = z_IsAutoRun()

        If lnAutoRun > 0 Then
            ' Second stage: the query started last time has finished. The interval moves off 1970
            ' so the next tick starts a fresh query, and the reminder form is shown only if the
            ' query found records.
            If Timer1.Interval = lnStartInv Then
                Timer1.Interval = lnStartInv + 1000

                If zo_RemiWj1V IsNot Nothing AndAlso zo_RemiWj1V.Count > 0 Then
                    llCheRg = True
                End If
            Else
                Dim lsActive As String = ""
                If Form.ActiveForm IsNot Nothing Then lsActive = Form.ActiveForm.Name
                ' Reminders start only when the main window or the file manager is active.
                ' Otherwise the query is retried every 12000 ms.
                If lsActive <> "MainMdiForm" AndAlso lsActive <> "forFileManager" Then
                    If Timer1.Interval <> lnAllRegiInv Then
                        Timer1.Interval = lnAllRegiInv
                    End If
                    Exit Sub
                End If

                ' Sets the 1970 marker and clears zl_Remind before starting the query thread.
                ' Until zl_Remind is True again, ticks exit at the top.
                Timer1.Interval = lnStartInv

                zl_Remind = False

                Dim loAsyncThread As New Threading.Thread(New ThreadStart(AddressOf z_RemindWj1View))
                loAsyncThread.IsBackground = True
                loAsyncThread.Start()
                Exit Sub
            End If
        End If

        ' Reached after the second stage, or at once when lnAutoRun is 0. Values 0 and 1 stop the
        ' timer. Larger values set 3,600,000 ms (one hour), and the next tick, finding that
        ' interval differs from 1970, starts another query.
        If lnAutoRun <= 1 Then
            Timer1.Stop()
        ElseIf Timer1.Interval <> 60 * 60 * 1000 Then
            Timer1.Interval = 60 * 60 * 1000
        End If

        If llCheRg = True Then
            z_FileManaRemind(1)
        End If
    End Sub

    Private Sub M1XXKXD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M1XXKXD.Click, TB1XXKXD.Click
        Dim loForm As forXxkXd
        ' Uses the open file manager's library, category and file class only when both its rows
        ' exist. Otherwise it uses the current values saved in claPubuni2.
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            loForm = New forXxkXd(dllLihe_cj2.claPubuni2.CurXxkbh, dllLihe_cj2.claPubuni2.CurBmc, dllLihe_cj2.claPubuni2.Curwjfl)
        Else
            loForm = New forXxkXd(forFileManager.Wj8RowV.Item("xxkbh"), forFileManager.wj5RowV("bmc").Trim, forFileManager.zc_Wjfl)
        End If
        loForm.ShowDialog()
    End Sub

    Public Sub M1WJJS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M1WJJS.Click, TB1WJJS.Click
        Dim loForm As forSearchFile
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            loForm = New forSearchFile(dllLihe_cj2.claPubuni2.CurXxkbh, dllLihe_cj2.claPubuni2.CurBmc, dllLihe_cj2.claPubuni2.Curwjfl, 0)
        Else
            loForm = New forSearchFile(forFileManager.Wj8RowV.Item("xxkbh"), forFileManager.wj5RowV("bmc").Trim, forFileManager.zc_Wjfl, 0)
        End If
        loForm.ShowDialog()
    End Sub

    Public Sub M1WJGLQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1WJGLQ.Click, TD1WJGLQ.Click
        ' The sender is either the File menu item or the toolbar drop-down button. Option Strict
        ' Off lets the Object reach DropDown and DropDownItems on both through late binding.
        Dim loSubMenu As Object
        Dim lsSubType As String = sender.GetType.ToString
        If lsSubType = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
            loSubMenu = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        Else
            loSubMenu = CType(sender, System.Windows.Forms.ToolStripDropDownButton)
        End If

        ' With no sub-items, "--NO" tells OpenWjglq there is no single target. With exactly one
        ' sub-item, its Name is passed and the menu closes first. With two or more, nothing is
        ' done here and the drop-down list is left for the user.
        If loSubMenu.DropDown Is Nothing OrElse loSubMenu.DropDownItems.Count = 0 Then
            dllLihe_cj2.modGloba2.shaSearUnique = "--NO"

            OpenWjglq()
        ElseIf loSubMenu.DropDownItems.Count = 1 Then
            If lsSubType = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
                ' For the menu item, the whole File menu is closed, not just this item's sub-list.
                TMFile.HideDropDown()
            Else
                loSubMenu.HideDropDown()
            End If

            dllLihe_cj2.modGloba2.shaSearUnique = loSubMenu.DropDownItems.Item(0).Name

            OpenWjglq()
        End If
    End Sub

    Private Sub M1XJWJ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M1XJWJ.Click, TB1XJWJ.Click
        Dim loForm As New forFileNew()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Private Sub M1FilesIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M1FilesIn.Click, TB1FilesIn.Click
        Dim loForm As New forFilesIn()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Private Sub M3Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3Refresh.Click, TB3Refresh.Click
        If forFileManager.Wj8RowV IsNot Nothing Then
            ' When a library is open, category "998" is refreshed with z_FrashSq and any other
            ' category rebuilds the grid. With no category row, or a null bmc, nothing happens.
            ' With no library open, the library list is rebuilt instead.
            If forFileManager.wj5RowV IsNot Nothing AndAlso forFileManager.wj5RowV("bmc") IsNot DBNull.Value Then
                If forFileManager.wj5RowV("bmc").ToString.Trim = "998" Then
                    forFileManager.z_FrashSq()
                Else
                    forFileManager.NewGridView()
                End If
            End If
        Else
            z_ShowXxkNew()
        End If
    End Sub

    Sub M2XSYS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2XSYS.Click, TB2XSYS.Click
        Dim loForm As New forXsys()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Sub M2WJSX_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2WJSX.Click, TB2WJSX.Click
        Dim loForm As New forFileProperty()
        loForm.Show()
    End Sub

    Sub M2LJWJ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2LJWJ.Click, TB2LJWJ.Click
        Dim loForm As New forLjwjManager(forFileManager)

        loForm.ShowDialog()
        loForm.Dispose()
    End Sub
    Sub M2Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2Delete.Click, TB2Delete.Click
        Dim loForm As New forDeleteFile()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub
    Sub M2Batch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2Batch.Click, TB2Batch.Click
        Dim loForm As New forSxBatch()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Sub M2FilesOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M2FilesOut.Click, TB2FilesOut.Click
        Dim loForm As New forFilesOut()
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Public Sub M2BookMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2BookMark.Click, TB2BookMark.Click
        ' The selected rows of the open file manager are added under its current library, after
        ' the user confirms.
        Dim loDataView As DataView = forFileManager.GetSeleDtView()

        If loDataView Is Nothing OrElse loDataView.Count <= 0 Then
            MessageBox.Show("没有选择要加入‘书签’的记录，操作无效！。", "提示", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim lResult As DialogResult = MessageBox.Show("将选中记录加入‘书签’？", "提示", MessageBoxButtons.OKCancel)
        If lResult <> Windows.Forms.DialogResult.OK Then Exit Sub

        Call claDatumBusi.AddReco_Sq(forFileManager.Wj8RowV, loDataView)
    End Sub

    Private Sub M3SystemSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M3SystemSet.Click, TB3SystemSet.Click
        ' Disposed at once: under Mono the message boxes it shows become its owned forms, and when the
        ' finalizer at exit let go of them, it laid out its text boxes after their fonts were freed
        ' (GDI+ InvalidParameter, exit status 255).
        Using loForm As New forSystemSet()
            loForm.ShowDialog()
        End Using
    End Sub

    Private Sub M3ToolBSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M3ToolBSet.Click, TB3ToolBSet.Click
        ' Panel1 is laid out again only when the toolbar dialog returns True.
        Dim llResul As Boolean = ShowTooSetForm1(ToolStrip1)
        If llResul = True Then
            z_ContrResize()
        End If
    End Sub

    Private Sub M3BakAndRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M3BakAndRes.Click, TB3BakAndRes.Click
        Dim loForm As New forBakAndRes
        loForm.ShowDialog()
    End Sub

    Private Sub M3PackTable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M3PackTable.Click, TB3PackTable.Click
        Dim loForm As New forPackTable
        loForm.ShowDialog()
    End Sub

    Private Sub M3XxkTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3XxkTools.Click, TB3XxkTools.Click
        Dim loForm As New forXxkTools
        loForm.ShowDialog()
    End Sub

    Private Sub M4ML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M4ML.Click
        ' Opens topic "00" of SlwlHelp.chm, looked up from the current directory because the path
        ' is relative.
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "00")
    End Sub

    Private Sub M4RJZC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M4RJZC.Click
        Dim loForm As New forRegister
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Private Sub M4ChecUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4ChecUpdate.Click
        Dim loForm As New forCheckUpdate
        loForm.ShowDialog()
        loForm.Dispose()
    End Sub

    Private Sub M4News_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4News.Click
        z_FileManaRemind(2)
    End Sub

    Private Sub M4About_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M4About.Click
        Dim loForm As New forAbout()
        loForm.ShowDialog()
    End Sub

    Public Sub z_ContrResize()
        ' Keeps the close button 18 px from the right and 42 px from the bottom of Panel1. A
        ' 800x600 panel and a 75x23 button give Left 707 and Top 535. SizeChanged calls this on
        ' every resize.
        butClose.Left = Panel1.Width - butClose.Width - 18
        butClose.Top = Panel1.Height - butClose.Height - 42
    End Sub

    Public Sub z_ShowXxkNew()
        ' A rebuild requested while the link thread is still alive is dropped, not queued.
        If zo_AsyncThread IsNot Nothing AndAlso zo_AsyncThread.IsAlive Then Exit Sub

        z_ShowXxkNames()
        ' Lets the new labels paint before the slow linking starts.
        Application.DoEvents()

        zo_AsyncThread = Nothing
        ' Holds back Timer1 reminders and the news command until the thread sets the flag back and
        ' re-enables M4News through Invoke.
        zl_AsyncXxkLink = False
        M4News.Enabled = False

        zo_AsyncThread = New Threading.Thread(New ThreadStart(AddressOf z_ShowXxkAddLink))
        zo_AsyncThread.IsBackground = True
        zo_AsyncThread.Start()
    End Sub

    Public Sub z_ShowXxkNames()
        Call modMainMdi.z_ShowXxkNames(Panel1)
    End Sub

    Public Sub z_XxkItemSet(ByVal oXxkItem1 As System.Windows.Forms.ToolStripMenuItem, ByVal oXmflCMStrip1 As modXxkCMStripCrea.claXmFlCMStrip, ByVal nFlag As Integer)
        ' An item with no strip stays disabled. An item with a strip is enabled and set back to
        ' Regular, which clears the Strikeout that z_AddXmFlLink may have applied. The Single size
        ' is rounded to a whole point.
        If oXmflCMStrip1 Is Nothing Then
            oXxkItem1.Enabled = False
        Else
            oXxkItem1.Enabled = True
            Dim lnSize As Integer = oXxkItem1.Font.Size
            oXxkItem1.Font = New System.Drawing.Font(oXxkItem1.Font.Name, lnSize, FontStyle.Regular)
        End If

        If nFlag = 1 Then
            ' With flag 1, the library strip becomes the item's drop-down, or an empty menu when
            ' none was built, so no old sub-menu is kept.
            oXxkItem1.DropDown = If(oXmflCMStrip1, New ToolStripDropDownMenu)
        End If
    End Sub

    Private Sub z_XxkFl_mc()
        ' Menu and toolbar texts take the configurable library term from the settings, so the
        ' settings must be loaded before this runs.
        M1XXKXD.Text = dllLihe_cj2.claPubuni2.cMc_Xxk & "向导"
        M3PackTable.Text = "清理" & dllLihe_cj2.claPubuni2.cMc_Xxk
        M3XxkTools.Text = dllLihe_cj2.claPubuni2.cMc_Xxk & "工具"

        TB1XXKXD.Text = dllLihe_cj2.claPubuni2.cMc_Xxk
        TB1XXKXD.ToolTipText = dllLihe_cj2.claPubuni2.cMc_Xxk & "向导"

        TB3PackTable.ToolTipText = "清理" & dllLihe_cj2.claPubuni2.cMc_Xxk
        TB3XxkTools.ToolTipText = dllLihe_cj2.claPubuni2.cMc_Xxk & "工具"

    End Sub

    Private Sub z_ClearTmp()
        Dim lsTmpPath As String = dllLihe_cj.modGlobal.shaDataConllPath & "/_TempFjPreview"
        ' Only subfolders are removed. Files lying directly in _TempFjPreview are kept.
        If Directory.Exists(lsTmpPath) = False Then Exit Sub

        Dim lsDirecy() As String = Directory.GetDirectories(lsTmpPath, "*.*", SearchOption.TopDirectoryOnly)
        If lsDirecy Is Nothing OrElse lsDirecy.Length = 0 Then Exit Sub

        For lnI As Integer = 0 To lsDirecy.Length - 1
            ' A folder last accessed more than three days ago is deleted with its contents. For
            ' example, a folder last accessed on day 1 at 09:00 goes at the first call after day 4
            ' at 09:00.
            If Directory.GetLastAccessTime(lsDirecy(lnI)).AddDays(3) < Now Then
                My.Computer.FileSystem.DeleteDirectory(lsDirecy(lnI), FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Next
    End Sub

    Private Sub z_TimerInit()
        ' A nonzero zn_Opera means the reminder form is open, so it is reset and closed before the
        ' reminder cycle starts again.
        If forFileManaRemind.zn_Opera <> 0 Then
            forFileManaRemind.zn_Opera = 0
            forFileManaRemind.Close()
        End If

        If modFileManaRemind.zo_RemiWj1V IsNot Nothing Then modFileManaRemind.zo_RemiWj1V = Nothing
        ' 3000 differs from the 1970 marker, so the first tick that passes the guards starts a new
        ' reminder query.
        Timer1.Interval = 3000
        Timer1.Start()
    End Sub

    Private Sub z_CtrlsBuju_bc()
        ' Only large system sizes (a factor of 110 or more) get the toolbar font one point
        ' smaller. The size is first rounded to a whole point, so 9 pt becomes 8 pt.
        If dllLihe_cj.modGlobal.shaSysSizeLarge < 110 Then Exit Sub

        Dim lnFontPo As Integer
        Dim lsFontName As String

        lnFontPo = ToolStrip1.Font.Size
        lsFontName = ToolStrip1.Font.Name
        ToolStrip1.Font = New System.Drawing.Font(lsFontName, lnFontPo - 1)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Turning off the cross-thread check applies to the whole process. The
    ''' Panel1 labels, menus and library rows are changed on the window's thread, through Invoke.
    ''' </summary>
    Public Sub z_ShowXxkAddLink()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        Dim lnXxkbh As Integer

        Dim llCheRg As Boolean

        Dim loSetDcTb As DataTable = Nothing

        ' The reminder table from file 0 is read only when automatic reminders are on. A table
        ' with no rows, or with no xxkbh column, counts as none.
        Dim lnAutoRun As Integer = z_IsAutoRun()

        If lnAutoRun > 0 Then
            loSetDcTb = z_GetTbFromFile(0)

            If loSetDcTb IsNot Nothing Then
                If loSetDcTb.Rows.Count <= 0 OrElse loSetDcTb.Columns.Contains("xxkbh") = False Then
                    loSetDcTb = Nothing
                End If
            End If
        End If

        ' Two passes: the first links libraries whose xxklj path is not a web path, the second
        ' those that are. Local libraries are therefore ready before the slower web ones.
        For lnJ As Integer = 0 To 1
            Dim ldRowView As DataRowView
            Dim loControl As System.Windows.Forms.Control
            Dim loLabel_a As cjLabel_a

            For Each loControl In Panel1.Controls
                If loControl.Name.StartsWith("MFormXxkList_", StringComparison.CurrentCultureIgnoreCase) = False Then Continue For

                loLabel_a = loControl

                ' The label name ends in the library's 1-based position in shaWJ8_v.
                ' "MFormXxkList_3" gives row index 2.
                lnXxkbh = Val(loLabel_a.Name.Substring("MFormXxkList_".Length))
                ldRowView = dllLihe_cj2.modGloba2.shaWJ8_v(lnXxkbh - 1)

                If lnJ = 0 AndAlso IsWebPath(ldRowView("xxklj").ToString.Trim) = False Then
                    llCheRg = True
                ElseIf lnJ = 1 AndAlso IsWebPath(ldRowView("xxklj").ToString.Trim) = True Then
                    llCheRg = True
                Else
                    llCheRg = False
                End If

                If llCheRg Then
                    ' The menus are made on the window's thread: Mono ties a window to the thread that makes it,
                    ' and a menu made here would never be drawn (it showed blank at (0,0)).
                    Dim lnFlag As Integer = If(z_IsRemindXxk(loSetDcTb, ldRowView.Item("xxkbh")), 1, 0)
                    ' Invoke waits for the UI thread, so the libraries are linked one at a time,
                    ' and the captured loLabel_a is still the current label when the lambda runs.
                    Me.Invoke(Sub() z_AddXmFlLink(loLabel_a, lnFlag))
                End If
            Next
        Next

        ' Set only after both passes, which lets Timer1_Tick start reminders.
        zl_AsyncXxkLink = True
        Me.Invoke(Sub() M4News.Enabled = True)
    End Sub

    Private Function z_IsRemindXxk(ByVal oSetTable As System.Data.DataTable, ByVal nXxkbh As Integer) As Boolean
        If oSetTable Is Nothing Then Return False

        ' Builds a filter such as "xxkbh=5". Any number of matching rows counts as a match.
        Dim lsFilter As String = "xxkbh=" & nXxkbh.ToString
        Dim loRowAr() As DataRow = oSetTable.Select(lsFilter)

        If loRowAr IsNot Nothing AndAlso loRowAr.Length >= 1 Then Return True

        Return False
    End Function

    Public Function z_AddXmFlLink(ByVal oLabel_a As cjLabel_a, ByVal nFlag As Integer) As modXxkCMStripCrea.claXmFlCMStrip
        Dim lnXxkbh As Integer
        Dim ldRowView As DataRowView
        Dim loXxkCMStri As modXxkCMStripCrea.claXmFlCMStrip = Nothing

        lnXxkbh = Val(oLabel_a.Name.Substring("MFormXxkList_".Length))
        ldRowView = dllLihe_cj2.modGloba2.shaWJ8_v(lnXxkbh - 1)

        Dim loXxkItem1 As ToolStripMenuItem
        ' The menu item is reset to an empty, disabled drop-down before the decision below. If no
        ' branch applies, it stays that way.
        loXxkItem1 = dllLihe_cj2.modGloba2.shaXxkFlCMStrip.Items(lnXxkbh - 1)
        loXxkItem1.DropDown = New ToolStripDropDownMenu
        loXxkItem1.Enabled = False

        ' Progress is shown on the current file manager's wait label when one exists. The main
        ' label is always hidden at the end, whichever one was used.
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            dllLihe_cj.modNoWaitMess.ShowMess("连接信息库‘" & ldRowView("xxkmc").Trim & "’...", forFileMana_.zo_FileMana_cur.zo_WaitMess)
        Else
            dllLihe_cj.modNoWaitMess.ShowMess("连接信息库‘" & ldRowView("xxkmc").Trim & "’...", zo_WaitMess)
        End If

        ' With flag 2, a library whose last attempt failed (Tmp_nConn 0) is skipped and left as it
        ' is.
        If nFlag = 2 AndAlso ldRowView("Tmp_nConn") IsNot DBNull.Value AndAlso ldRowView("Tmp_nConn") = 0 Then
        Else
            ' A connection is made when ConnState_n is 0, when the reminder flag is 1, or when the
            ' library was connected before (Tmp_nConn 1). Otherwise the library is shown struck
            ' out as not connected.
            If ldRowView("ConnState_n") = 0 OrElse nFlag = 1 OrElse
                    ldRowView("Tmp_nConn") IsNot DBNull.Value AndAlso ldRowView("Tmp_nConn") = 1 Then

                If oLabel_a.Label1.Font.Bold = False Then
                    Dim lnFontPo As Integer
                    Dim lsFontName As String
                    lnFontPo = oLabel_a.Label1.Font.Size
                    lsFontName = oLabel_a.Label1.Font.Name
                    oLabel_a.Label1.Font = New System.Drawing.Font(lsFontName, lnFontPo, FontStyle.Bold)
                End If

                Dim lnXxkIsFul As dllLihe_cj.Enums.XxkIsFull = dllLihe_cj.Enums.XxkIsFull.READY

                Dim lsIdBhMes As String = ""
                loXxkCMStri = CreaXmFl_CMStrip(lsIdBhMes, ldRowView, dllLihe_cj.claPubunit.cjFontSize, lnXxkIsFul)
                ' CreaXmFl_CMStrip reports the library's fill state through lnXxkIsFul. Any state
                ' above zero is also recorded with RegiNote.
                ldRowView("Tmp_nXxkFull") = lnXxkIsFul

                If ldRowView("Tmp_nXxkFull") IsNot DBNull.Value AndAlso ldRowView("Tmp_nXxkFull") > 0 Then
                    claDatumBusi.RegiNote(ldRowView, ldRowView("Tmp_nXxkFull"))
                End If

                ' Tmp_nConn becomes 1 when a strip was built and 0 when it was not. The else
                ' branch below sets it to DBNull for a library that was not tried. A disabled
                ' label marks the failed case.
                If loXxkCMStri Is Nothing Then
                    oLabel_a.Enabled = False
                    ldRowView("Tmp_nConn") = 0
                Else
                    oLabel_a.Enabled = True
                    ldRowView("Tmp_nConn") = 1
                End If
                ' Marks these temporary column edits as accepted, so the row does not count as
                ' holding pending changes.
                ldRowView.Row.AcceptChanges()

                z_XxkItemSet(loXxkItem1, loXxkCMStri, 1)
            Else
                If ldRowView("Tmp_nConn") IsNot DBNull.Value Then
                    ldRowView("Tmp_nConn") = DBNull.Value
                End If

                Dim lnFontPo As Integer
                Dim lsFontName As String
                lnFontPo = oLabel_a.Label1.Font.Size
                lsFontName = oLabel_a.Label1.Font.Name
                ' Strikeout replaces any Bold from an earlier connection. The label and menu item
                ' stay enabled, so the library can still be picked.
                oLabel_a.Label1.Font = New System.Drawing.Font(lsFontName, lnFontPo, FontStyle.Strikeout)
                oLabel_a.Enabled = True

                loXxkItem1.Enabled = True
                loXxkItem1.Font = New System.Drawing.Font(loXxkItem1.Font.Name, dllLihe_cj.claPubunit.cjFontSize, FontStyle.Strikeout)
            End If
        End If

        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            dllLihe_cj.modNoWaitMess.NoShow(forFileMana_.zo_FileMana_cur.zo_WaitMess)
        End If

        dllLihe_cj.modNoWaitMess.NoShow(zo_WaitMess)

        Return loXxkCMStri
    End Function

    ''' <summary>
    ''' Created by z_Shown and shared with z_AddXmFlLink and FormClosing. It stays Nothing until
    ''' startup reaches z_Shown.
    ''' </summary>
    Public zo_WaitMess As Label

End Class
