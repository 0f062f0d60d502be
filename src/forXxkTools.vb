' Runs three maintenance jobs on a library record, chosen by the selected tab: rebuilding
' attachment indexes from the folders on disk, cleaning storage, and repairing a local SQL Server
' Compact file. Load fills two library combos and a grid of libraries the user has full rights on.
' The confirm handler dispatches by tab, shows the shared wait message, and then closes or stays
' open depending on the job's return code. The attachment job walks every category table row by
' row and polls a stop flag that Escape sets, so the user can abort between rows. Cleaning and
' repair first close the shared connection object when it points at the same file, so no open
' connection holds the file during the engine call.
Imports dllLihe_cj.Enums
Imports dllLihe_cj.modLiheJudge
Imports dllLihe_cj.modLiheFunc
Imports dllLihe_cj.modNoWaitMess
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj2.modBmc_Xmml
Imports dllLihe_cj2.modGloba2
Imports dllLihe_cj2.claPubuni2
Imports dllCommon_cj.namDates
Public Class forXxkTools
    Inherits dllLihe_cj2.for_Model1

#Region "公用定义"
    ''' <summary>
    ''' Wait-message label created once on load, then reused by every ShowMess call and hidden by
    ''' NoShow when the form stays open.
    ''' </summary>
    Private zo_WaitMess As Label
    ''' <summary>
    ''' 0 means running, 2 means Escape was pressed and not yet confirmed, 1 means the user
    ''' confirmed the abort; each confirm click resets it to 0.
    ''' </summary>
    Private zn_Stop As Int32 = 0    '中断标志
    ''' <summary>
    ''' Copy of wj8 rows limited to libraries with full access; it feeds the cleaning grid, and tab
    ''' 1 refuses to run when it is Nothing or empty.
    ''' </summary>
    Private zo_MyWj8View As DataView
#End Region

#Region "创建窗体"
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
#End Region

#Region "窗体操作"
    Private Sub forXxkTools_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.panRepCheck.Visible = False
        Me.HelpProvider1.SetHelpKeyword(Me, "37")
        '
        zo_WaitMess = ShowMess("", Me)
        '
        If "10100000".Substring(0, 1) = "0" Then
            Me.CjPanel1.Visible = True
        Else
            Me.CjPanel1.Visible = False
        End If
        '
        Me.CjXxkCombo1.DelegDeliver = AddressOf Me.z_XxkComboDeleg1
        Me.CjXxkCombo3.DelegDeliver = AddressOf Me.z_XxkComboDeleg3
        '
        Dim lnXxkbh_dqk As Int32
        ' Without a current wj8 or wj5 row in the file manager, CurXxkbh is used; otherwise both
        ' combos preselect the library of the file manager's current row.
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            lnXxkbh_dqk = CurXxkbh
        Else
            lnXxkbh_dqk = forFileManager.Wj8RowV.Item("xxkbh")
        End If
        Me.CjXxkCombo1.z_Load(lnXxkbh_dqk)
        Me.CjXxkCombo1.z_DisEnableSet(shaWJ8_v, 0)
        '
        Me.CjXxkCombo3.z_Load(lnXxkbh_dqk)
        Me.CjXxkCombo3.z_DisEnableSet(shaWJ8_v, 0)
        '
        Me.texXxkPackTime.Text = cXxkPackTime
        ' The cleaning panel only appears while tab 1 is selected; see
        ' TabControl1_SelectedIndexChanged.
        Me.pan2XxkPack.Visible = False
        '
        Me.z_FreshGrid()
    End Sub

    Private Sub forXxkTools_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dllLihe_cj.modGlobal.z_CtrlsBuju_Grid(Me.DataGridView1)
    End Sub
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
    Private Sub forXxkTools_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub forXxkTools_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "37")
    End Sub
    ''' <summary>
    ''' The return code decides the outcome: a positive value asks whether to close, a negative
    ''' value closes without asking, and 0 keeps the form open and hides the wait message. For
    ''' example, repairing an mdf library returns -1, so the form closes right after the message
    ''' box.
    ''' </summary>
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim lnTabIndex As Int32 = Me.TabControl1.SelectedIndex
        Dim lnReVal As Int32 = 0
        Dim lcAction As String = ""
        zn_Stop = 0
        ' Re-enabled after the Select, on every path including the early Exit Select ones.
        Me.butConfirm.Enabled = False
        '
        Select Case lnTabIndex
            Case 0  '更新信息库附件索引
                ' A negative zn_Xxkbh means no library is chosen in the combo.
                If Me.CjXxkCombo1.zn_Xxkbh < 0 Then
                    MessageBox.Show("没有选择‘信息库’！", "提示")
                    Exit Select
                End If
                '
                Dim loWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, Me.CjXxkCombo1.zn_Xxkbh)

                lcAction = "更新信息库附件索引"
                ShowMess("正在执行‘" & lcAction & "’...", zo_WaitMess)
                Dim loExtractTex As New dllLihe_cj2.claExtractTex
                ' When radChecFj1 is checked, a changed file is reindexed only if its stored text
                ' is empty; otherwise every changed file is reindexed.
                lnReVal = z_FrashXxkFj(loWj8RowV, loExtractTex, Me.radChecFj1.Checked)
            Case 1  '信息库清理
                If Me.zo_MyWj8View Is Nothing OrElse Me.zo_MyWj8View.Count <= 0 Then
                    MessageBox.Show("没有可用的信息库！", "提示")
                    Exit Select
                End If
                '
                lcAction = "信息库清理"
                ShowMess("正在执行‘" & lcAction & "’...", zo_WaitMess)
                lnReVal = Me.z_PackXxk()
            Case 2  '修复信息库
                If Me.CjXxkCombo3.zn_Xxkbh < 0 Then
                    MessageBox.Show("没有选择‘信息库’！", "提示")
                    Exit Select
                End If
                '
                Dim loWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, Me.CjXxkCombo3.zn_Xxkbh)

                lcAction = "修复信息库"
                ShowMess("正在执行‘" & lcAction & "’...", zo_WaitMess)
                lnReVal = Me.z_RepareXxk_sdf(loWj8RowV)
        End Select
        '
        Me.butConfirm.Enabled = True
        '
        If lnReVal > 0 Then
            Dim result_c As DialogResult
            result_c = MessageBox.Show("已经完成‘" & lcAction & "’。" & vbCrLf & "是否退出本对话框？", "提示", MessageBoxButtons.YesNo)
            ' Answering No turns the result into 0, so the form stays open.
            If result_c = System.Windows.Forms.DialogResult.No Then
                lnReVal = 0
            End If
        End If
        '
        If lnReVal <> 0 Then
            Me.Close()
        Else
            NoShow(zo_WaitMess)
        End If
    End Sub
    ''' <summary>
    ''' Escape only marks a pending request; the confirmation dialog appears at the next z_IsStop
    ''' poll inside a running loop.
    ''' </summary>
    Private Sub forXxkTools_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            zn_Stop = 2
        End If
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim lnIndex As Int32 = TabControl1.SelectedIndex
        Select Case lnIndex
            Case 1
                Me.pan2XxkPack.Visible = True
            Case Else
                Me.pan2XxkPack.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' A pending request (2) becomes a Yes/No dialog. Yes leaves the flag at 1, so every later poll
    ''' in the same run also returns True; this lets the category loop exit right after the row loop
    ''' breaks. No resets the flag to 0 and the work continues.
    ''' </summary>
    Private Function z_IsStop() As Boolean
        '
        If zn_Stop = 2 Then
            Dim result_c As DialogResult = MessageBox.Show("是否中断当前操作？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result_c = System.Windows.Forms.DialogResult.Yes Then
                Me.zn_Stop = 1
            Else
                Me.zn_Stop = 0
            End If
        End If
        '
        If zn_Stop = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "更新信息库附件索引"
    ''' <summary>
    ''' The confirm handler reads zn_Xxkbh directly, so nothing is done when the selection is
    ''' delivered.
    ''' </summary>
    Private Sub z_XxkComboDeleg1(ByVal nXxkbh As Int32)

    End Sub
    ''' <summary>
    ''' Gatekeeper for the attachment job: web-path libraries and libraries without Full access
    ''' return 0, which keeps the form open.
    ''' </summary>
    Private Function z_FrashXxkFj(ByVal oWj8RowV As DataRowView, ByVal oExtractTex As dllLihe_cj2.claExtractTex, ByVal lChecFj_Fast As Boolean) As Int32
        Dim lnReVal As Int32 = 1
        Dim lcXxklj As String = oWj8RowV.Item("xxklj").ToString.Trim
        '
        If IsWebPath(lcXxklj) Then
            MessageBox.Show(cMc_Xxk & "名称: " & oWj8RowV.Item("xxkmc").Trim & vbCrLf & cMc_Xxk & "路径: " & oWj8RowV.Item("xxklj").Trim & vbCrLf & vbCrLf & "目前本操作只支持本地路径的信息库，不支持 Web 路径的信息库！", "提示")
            Return 0
        End If

        If GetXxkQx(oWj8RowV.Item("xxkbh")) <> XxkAccessQx.Full Then
            MessageBox.Show("对该信息库没有‘完全’操作权限，不能执行更新附件索引操作！。", "提示")
            Return 0
        End If

        Return z_FrashXxkFj_2(oWj8RowV, oExtractTex, lChecFj_Fast)
    End Function
    ''' <summary>
    ''' Opens the progress window, gets the category rows from GetWj5View with the code list
    ''' '001','998','999', and runs the row scan and then z_CheckBmc for each category. The three
    ''' counters are passed ByRef, so they add up across all categories. A -1 from one category ends
    ''' only that category's rows and the loop moves on, so the caller gets the result of the last
    ''' category visited.
    ''' </summary>
    Private Function z_FrashXxkFj_2(ByVal oWj8RowV As DataRowView, ByVal oExtractTex As dllLihe_cj2.claExtractTex, ByVal lChecFj_Fast As Boolean) As Int32
        Dim lnReVal As Int32 = 1
        '
        Dim lcActionName As String = "核查并更新信息库附件索引"   '操作标题
        Dim OperObjName As String = ""      '操作对象标志
        forThreadMdi.Show()
        '
        forThreadMdi.Text = lcActionName
        '
        OperObjName = "核查并更新信息库附件索引 ... "
        forThreadMdi.z_AddNote(OperObjName, True)
        '
        Dim loWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV, "'001','998','999'")
        Dim lnCount_Sum_che As Int32 = 0        '实际核查附件数
        Dim lnCount_Sum_fjsy As Int32 = 0       '总附件索引数
        Dim lnCount_Sum_prev As Int32 = 0       '总预览文件数

        For Each loWj5RowV As DataRowView In loWj5View
            Dim lcBmc As String = loWj5RowV.Item("bmc").Trim
            lnReVal = Me.z_FrashXmFj(oWj8RowV, lcBmc, lnCount_Sum_che, oExtractTex, lChecFj_Fast, lnCount_Sum_fjsy, lnCount_Sum_prev)
            Me.z_CheckBmc(oWj8RowV, lcBmc)

            ' A confirmed abort inside z_FrashXmFj leaves the flag at 1, so this check also ends
            ' the outer loop.
            If z_IsStop() Then Exit For
        Next

        Dim lcNote As String = lcActionName & " --操作完毕！" & vbCrLf & "核查附件数 " & lnCount_Sum_che.ToString & vbCrLf & "更新附件索引数 " & lnCount_Sum_fjsy.ToString
        If lnCount_Sum_prev > 0 Then lcNote &= vbCrLf & "更新预览文件数 " & lnCount_Sum_prev.ToString
        z_EndShowDia(vbCrLf & lcNote, 0)
        '
        Return lnReVal
    End Function

    ''' <summary>
    ''' Each wj1_ row, except those with wjfl 'zzzzzz', maps to the folder category path/rqsj. A
    ''' folder that exists and holds files is counted and passed to z_XmFjOpera. A missing or empty
    ''' folder clears the stored index through z_NoXmFjOpera. Returns -1 only when the user stops
    ''' after the error limit.
    ''' </summary>
    Private Function z_FrashXmFj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByRef nCount_che As Int32, ByVal oExtractTex As dllLihe_cj2.claExtractTex, ByVal lChecFj_Fast As Boolean, ByRef nCount_Fjsy As Int32, ByRef nCount_prev As Int32) As Int32
        Dim lnReVal As Int32 = 1
        Dim lcNote As String = ""
        Dim lcXxklj, lcBmlj, lcRqsjpath As String
        Dim lcXmWj3, lcSql As String
        '
        lcXxklj = oWj8RowV.Item("xxklj").Trim
        lcBmlj = BmcToLjwjPath(lcXxklj, cBmc)
        '
        lcXmWj3 = "wj1_" & cBmc
        lcSql = "Select bmc, rqsj, filenames From " & lcXmWj3 & " Where wjfl<>'zzzzzz'"
        Dim loWj1View As DataView = claDatumBusi.GetXmTbView(lcXmWj3, oWj8RowV, lcSql)
        '
        Dim lnCount_Fj As Int32
        lnCount_Fj = 0
        '
        If Not loWj1View Is Nothing AndAlso loWj1View.Count > 0 Then
            For Each loWj1RowV As DataRowView In loWj1View
                lcRqsjpath = lcBmlj & "/" & loWj1RowV.Item("rqsj").Trim
                If System.IO.Directory.Exists(lcRqsjpath) Then
                    '有附件 -- 更新附件索引
                    Dim lcFileNames_cur As String = DirToFilenames(lcRqsjpath)
                    If lcFileNames_cur.Length = 0 Then
                        z_NoXmFjOpera(oWj8RowV, cBmc, loWj1RowV)
                    Else
                        nCount_che += 1
                        Dim Count_s As String = nCount_che.ToString
                        ' A note is written whenever the shared counter ends in 0; at 30 it reads
                        ' "21 - 30". The counter runs across categories, so ranges continue from
                        ' one category to the next.
                        If Count_s.Substring(Count_s.Length - 1) = "0" Then
                            lcNote = "  核查索引 " & (nCount_che - 9).ToString & " - " & nCount_che.ToString
                            forThreadMdi.z_AddNote(lcNote, True)
                        End If
                        '
                        Dim lcError_s As String = z_XmFjOpera(oWj8RowV, cBmc, loWj1RowV, lcFileNames_cur, oExtractTex, lChecFj_Fast, nCount_Fjsy, nCount_prev)
                        If lcError_s <> "" Then
                            lcNote = lcError_s
                            forThreadMdi.z_AddNote(lcNote, True, True)
                            '
                            lnCount_Fj += 1
                            If lnCount_Fj >= 50 Then
                                Dim result_c As DialogResult = MessageBox.Show("累计错误已达50个，是否忽略错误继续操作？", "提示", MessageBoxButtons.YesNo)
                                If result_c <> System.Windows.Forms.DialogResult.Yes Then
                                    lnReVal = -1
                                    Exit For
                                Else
                                    lnCount_Fj = 0
                                End If
                            End If
                        End If
                    End If

                Else
                    '无附件 -- 要更新相关附件信息
                    z_NoXmFjOpera(oWj8RowV, cBmc, loWj1RowV)
                End If
                '
                If z_IsStop() Then Exit For
            Next
        End If
        '
        Return lnReVal
    End Function
    ''' <summary>
    ''' Only runs when the row still lists files. It blanks filenames for that rqsj and deletes
    ''' every detail row in the matching "c" table, so a row that is already empty causes no writes
    ''' on later runs.
    ''' </summary>
    Private Sub z_NoXmFjOpera(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal oWj1RowV As DataRowView)
        If oWj1RowV.Item("filenames").ToString.Length > 0 Then
            '删除文件索引字段及记录
            '
            Dim lcRqsj As String = oWj1RowV.Item("rqsj").Trim
            '
            Dim lcSql, lcWj3Rr As String
            Dim lnCount_wj3, lnCount_wj3c As Int32
            lcWj3Rr = "wj1_" & cBmc
            lcSql = "Update " & lcWj3Rr & " Set filenames='' Where rqsj='" & lcRqsj & "'"
            lnCount_wj3 = claDatumBusi.ChangeTable(oWj8RowV, lcSql)
            '
            lcWj3Rr = "wj1_" & cBmc & "c"
            lcSql = "Delete From " & lcWj3Rr & " Where rqsj_1c='" & lcRqsj & "'"
            lnCount_wj3c = claDatumBusi.ChangeTable(oWj8RowV, lcSql)
        End If
    End Sub
    ''' <summary>
    ''' If nothing is stored yet, every file on disk is indexed. Otherwise the first pass compares
    ''' each disk file's time from the current list with the stored list. The second pass deletes
    ''' detail rows for stored names no longer on disk. If either pass changed anything, the current
    ''' list is written back. Files left unchanged are then checked for a preview, and each failure
    ''' adds one error line to the returned string; an empty string means no problems.
    ''' </summary>
    Private Function z_XmFjOpera(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal oWj1RowV As DataRowView, ByVal cFileNames_cur As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex, ByVal lChecFj_Fast As Boolean, ByRef nCount_Fjsy As Int32, ByRef nCount_prev As Int32) As String
        Dim lcError_s As String = ""
        Dim lcSql, lcWj3cRr As String
        Dim lnCount_wj3 As Int32
        Dim lcXxklj, lcBmlj, lcRqsj As String
        '
        lcWj3cRr = "wj1_" & cBmc & "c"
        lcXxklj = oWj8RowV.Item("xxklj").Trim
        lcBmlj = BmcToLjwjPath(lcXxklj, cBmc)
        lcRqsj = oWj1RowV.Item("rqsj").Trim
        '
        '更新附件索引
        Dim lcRqsjPath As String = lcBmlj & "/" & lcRqsj
        '
        Dim lcFileNames_wj3 As String = oWj1RowV.Item("filenames")
        Dim lnIndex, nCount_re As Int32
        Dim lcAr_wj3_name(), lacFileNames_re() As String
        Dim lcAr_wj3(), lcPath, lcNote As String
        Dim lcSql_wj3 As String
        '
        Dim lbChangFile_wj3 As Boolean = False   '附件索引已更新
        Dim lcFilePath As String
        '
        lcAr_wj3_name = FilenamesToNameArr(cFileNames_cur)
        nCount_re = 0
        lacFileNames_re = Nothing
        Dim Xh_File As Int32
        '更新wj1记录
        If lcFileNames_wj3.Length = 0 Then
            If Not lbChangFile_wj3 Then lbChangFile_wj3 = True

            For Xh_File = 0 To lcAr_wj3_name.Length - 1
                lcPath = lcRqsjPath & "/" & lcAr_wj3_name(Xh_File)
                claDatumBusi.Wj1cUpdate(oWj8RowV, cBmc, lcRqsj, lcPath, oExtractTex)
            Next
        Else
            For Xh_File = 0 To lcAr_wj3_name.Length - 1
                Dim ltm_cur As Date = FilenamesToTime(lcAr_wj3_name(Xh_File), cFileNames_cur)
                Dim ltm_wj1 As Date = FilenamesToTime(lcAr_wj3_name(Xh_File), lcFileNames_wj3)
                ' The default Date value means the stored list has no time for this name, so a new
                ' file and a file with a changed time both count as candidates.
                If ltm_wj1 = #12:00:00 AM# OrElse ltm_wj1 <> ltm_cur Then
                    Dim lbToUpdate As Boolean = False
                    Dim lcWbnr_wj1 As String
                    If lChecFj_Fast Then
                        ' The name is matched case-insensitively and single quotes are doubled for
                        ' the SQL literal; a'b.doc becomes 'A''B.DOC'.
                        lcSql_wj3 = "Select wbnr_1c From " & lcWj3cRr & " Where rqsj_1c='" & lcRqsj & "' AND UPPER(wjmc_1c)='" & lcAr_wj3_name(Xh_File).ToUpper.Replace("'", "''") & "'"
                        lcWbnr_wj1 = claDatumBusi.GetXmTbScalar(oWj8RowV, lcSql_wj3)
                        ' In fast mode, a changed file whose stored text is not empty is kept as
                        ' is and goes to the preview check instead.
                        If lcWbnr_wj1 Is Nothing OrElse lcWbnr_wj1 = "" Then lbToUpdate = True
                    Else
                        lbToUpdate = True
                    End If
                    '
                    If lbToUpdate Then
                        lcNote = "    更新索引 " & lcRqsj & " ..."
                        forThreadMdi.z_AddNote(lcNote, True)
                        '
                        If Not lbChangFile_wj3 Then lbChangFile_wj3 = True
                        lcPath = lcRqsjPath & "/" & lcAr_wj3_name(Xh_File)

                        claDatumBusi.Wj1cUpdate(oWj8RowV, cBmc, lcRqsj, lcPath, oExtractTex)
                        nCount_Fjsy += 1
                    Else
                        nCount_re += 1
                        ' Grows by one slot per kept file; the array stays Nothing when none are
                        ' kept, which is why the preview loop is guarded by nCount_re > 0.
                        ReDim Preserve lacFileNames_re(nCount_re - 1)
                        lacFileNames_re(nCount_re - 1) = lcAr_wj3_name(Xh_File)
                    End If
                Else
                    nCount_re += 1
                    ReDim Preserve lacFileNames_re(nCount_re - 1)
                    lacFileNames_re(nCount_re - 1) = lcAr_wj3_name(Xh_File)
                End If
            Next
            '
            lcAr_wj3 = FilenamesToNameArr(lcFileNames_wj3)
            For Xh_File = 0 To lcAr_wj3.Length - 1
                Dim ltm_cur As Date = FilenamesToTime(lcAr_wj3(Xh_File), cFileNames_cur)
                ' A stored name with no time in the current list was removed from the folder, so
                ' its detail row is deleted.
                If ltm_cur = #12:00:00 AM# Then
                    '
                    '删除索引
                    lcSql_wj3 = "Delete From " & lcWj3cRr & " Where rqsj_1c='" & lcRqsj & "' AND UPPER(wjmc_1c)='" & lcAr_wj3(Xh_File).ToUpper.Replace("'", "''") & "'"
                    claDatumBusi.ChangeTable(oWj8RowV, lcSql_wj3)
                    If Not lbChangFile_wj3 Then lbChangFile_wj3 = True
                End If
            Next
        End If
        '更新 wj3 记录
        If lbChangFile_wj3 Then
            '有附件索引被更新
            Dim lcXmWj3 As String = "wj1_" & cBmc
            ' The new file list is supplied as the value for the ? placeholder, not joined into
            ' the SQL text.
            lcSql = "Update " & lcXmWj3 & " Set filenames= ? Where rqsj='" & lcRqsj & "'"
            lnCount_wj3 = claDatumBusi.ChangeTable(oWj8RowV, lcSql, cFileNames_cur)
        End If
        '
        If nCount_re > 0 Then '无修改
            For lnIndex = 0 To lacFileNames_re.Length - 1
                '核查附件预览是否正常
                lcFilePath = lcRqsjPath & "/" & lacFileNames_re(lnIndex)
                Dim lcPrevFilepath As String = oExtractTex.z_GetPrevFile(lcFilePath, nCount_prev)
                ' A Nothing or empty preview path is recorded as an error for that file.
                If lcPrevFilepath Is Nothing OrElse lcPrevFilepath = "" Then
                    lcError_s &= "文件有误：" & lcFilePath & vbCrLf
                End If
            Next
        End If
        '
        Return lcError_s
    End Function

    ''' <summary>
    ''' If any row's bmc differs from the category code, all such rows are rewritten to that code.
    ''' Returns the number of rows changed, or 0 when none differed.
    ''' </summary>
    Private Function z_CheckBmc(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As Int32
        Dim lnReVal As Int32 = 0
        '
        Dim lcXmml_wj2 As String = oWj8RowV.Item("xxklj").Trim
        Dim lcBmlj As String = BmcToLjwjPath(lcXmml_wj2, cBmc)
        '
        Dim lcXmWj3 As String = "wj1_" & cBmc
        Dim lcSql, lcBmc_xm As String
        lcSql = "Select bmc From " & lcXmWj3 & " Where bmc<>'" & cBmc & "'"
        lcBmc_xm = claDatumBusi.GetXmTbScalar(oWj8RowV, lcSql)
        If lcBmc_xm Is Nothing OrElse lcBmc_xm = "" Then
        Else
            lcSql = "Update " & lcXmWj3 & " Set bmc='" & cBmc & "' Where bmc<>'" & cBmc & "'"
            lnReVal = claDatumBusi.ChangeTable(oWj8RowV, lcSql)
        End If
        '
        Return lnReVal
    End Function

    Private Sub z_FreshGrid()
        ' 1=2 returns no rows but gives an empty view with the wj8 columns, which is then filled
        ' by hand.
        Dim lcSql As String = "Select * from wj8 Where 1=2"
        zo_MyWj8View = claDatumBusi.GetJlView("wj8", lcSql)
        For Each loWjj8RowV As DataRowView In shaWJ8_v
            If GetXxkQx(loWjj8RowV.Item("xxkbh")) = XxkAccessQx.Full Then
                Dim loRow8 As DataRow = Me.zo_MyWj8View.Table.NewRow
                Dim lnJ As Int32
                Dim lcFieldName As String
                For lnJ = 0 To Me.zo_MyWj8View.Table.Columns.Count - 1
                    lcFieldName = Me.zo_MyWj8View.Table.Columns(lnJ).ColumnName
                    ' Copies each column by name, so every wj8 column must also exist in shaWJ8_v
                    ' rows.
                    loRow8.Item(lcFieldName) = loWjj8RowV.Item(lcFieldName)
                Next
                Me.zo_MyWj8View.Table.Rows.Add(loRow8)
            End If
        Next
        If Me.zo_MyWj8View Is Nothing Then Exit Sub
        If Me.zo_MyWj8View.Count <= 0 Then Exit Sub
        '
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = Me.zo_MyWj8View
        Me.DataGridView1.Columns.Item("xxkmc").DataPropertyName = "xxkmc"
        Me.DataGridView1.Columns.Item("xxklj").DataPropertyName = "xxklj"
        ' Clears the initial selection so the user must pick libraries, since z_PackXxk refuses to
        ' run with none selected.
        If DataGridView1.CurrentRow IsNot Nothing Then DataGridView1.CurrentRow.Selected = False
        '
    End Sub
    ''' <summary>
    ''' Cleans shaDataConllPath/JL.sdf first and ignores its result, then cleans each selected
    ''' library and collects the names of those that succeeded. cXxkPackTime is updated only when at
    ''' least one succeeded. Returns 1 even when some fail, so the confirm handler still offers to
    ''' close the form.
    ''' </summary>
    Private Function z_PackXxk() As Int32
        Dim lnReVal As Int32 = 1
        Dim lcNote As String
        '
        If Me.DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("没有选择信息库！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        '
        lcNote = shaDataConllPath & "/JL.sdf"
        Me.PackXxk_sdf(lcNote, "")
        '
        lcNote = ""
        For Each loRowv As DataGridViewRow In Me.DataGridView1.SelectedRows
            ' The grid is bound to a DataView, so each bound item is a DataRowView.
            Dim loWj8RowV As DataRowView = loRowv.DataBoundItem
            If Me.z_PackXxk(loWj8RowV) >= 1 Then
                lcNote &= vbCrLf & loWj8RowV.Item("xxkmc").Trim
            End If
        Next
        If lcNote.Length > 0 Then
            cXxkPackTime = DateToStr_s(Now)
            MessageBox.Show("完成清理操作的信息库如下：" & vbCrLf & lcNote, "清理操作完毕！", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        '
        Return lnReVal
    End Function

    ''' <summary>
    ''' mdf libraries are reindexed on the server; any other type is cleaned by compacting
    ''' Slwl_wj.sdf in the library folder.
    ''' </summary>
    Private Function z_PackXxk(ByVal oWj8RowV As DataRowView) As Int32
        If oWj8RowV.Item("DaType_n") = SjkTYpe.mdf Then
            Return PackXxk_mdf(oWj8RowV)
        Else
            Dim lcSjkFile As String = oWj8RowV.Item("xxklj").ToString.Trim & "/Slwl_wj.sdf"
            Return PackXxk_sdf(lcSjkFile, "")
        End If
    End Function
    Private Function PackXxk_mdf(ByVal oWj8RowV As DataRowView) As Int32
        Dim lnReVal As Int32 = 1
        Dim lcBmc, lcTabn As String
        '
        Dim loWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV, "'001','998'")
        ' Two slots per category plus nine fixed statements; with 4 categories that is 17 slots,
        ' and indexes 0 to 16 are filled exactly.
        Dim lnCount As Int32 = loWj5View.Count * 2 + 9
        Dim lacSql(lnCount - 1) As String
        Dim lnJ As Int32 = -1
        For Each loWj5RowV As DataRowView In loWj5View
            lcBmc = loWj5RowV.Item("bmc").Trim
            lcTabn = "wj1_" & lcBmc
            lnJ += 1
            ' Per-category tables get REBUILD, and the shared tables below get REORGANIZE.
            lacSql(lnJ) = "ALTER INDEX ALL ON " & lcTabn & " REBUILD"
            '
            lcTabn = "wj1_" & lcBmc & "c"
            lnJ += 1
            lacSql(lnJ) = "ALTER INDEX ALL ON " & lcTabn & " REBUILD"
        Next
        '
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON wj5 REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON wj1b REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON wj2 REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON wj1d REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON YhCode REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON YhzCode REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON YhzFwqx REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON AccessLog REORGANIZE"
        lnJ += 1
        lacSql(lnJ) = "ALTER INDEX ALL ON XxkModiLog REORGANIZE"
        '
        Dim lcError As String = claDatumBusi.ChangeTable(oWj8RowV, lacSql, DatumOperDetail.BackupExtF)
        If lcError <> "" Then
            MessageBox.Show(lcError, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lnReVal = 0
        End If
        '
        Return lnReVal
    End Function
    ''' <summary>
    ''' Compacts a Compact database in place, since passing Nothing to Compact writes no separate
    ''' destination file. It returns 1 on success and 0 after showing the exception message.
    ''' </summary>
    Private Function PackXxk_sdf(ByVal cSjkFile As String, ByVal cPwd As String) As Int32
        Dim lnReVal As Int32 = 1
        Dim lcConnPara, lcConnStr As String
        lcConnPara = claDatumBusi.LocaConnPara_jh(cSjkFile)
        '关闭连接
        If Not zo_JLConnObj Is Nothing AndAlso zo_JLConnObj.ConnectionString.IndexOf(lcConnPara, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            zo_JLConnObj.Close()
            zo_JLConnObj = Nothing
        End If
        '
        lcConnStr = dllLihe_cj.DatumDea_s.GetConnectStr(lcConnPara, cPwd)
        '
        Try
            Using instance As New SqlServerCe.SqlCeEngine(lcConnStr)
                instance.Compact(Nothing)
            End Using
        Catch ex As Exception
            MessageBox.Show("压缩数据库 " & cSjkFile & " 操作有误！" & vbCrLf & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
        '
        Return lnReVal
    End Function
#End Region

#Region "修复信息库"
    Private Sub z_XxkComboDeleg3(ByVal nXxkbh As Int32)

    End Sub
    ''' <summary>
    ''' Only local non-mdf libraries are repaired. Every rejection or error returns -1, which makes
    ''' the confirm handler close the form without asking.
    ''' </summary>
    Private Function z_RepareXxk_sdf(ByVal oWj8RowV As DataRowView) As Int32
        Dim lnReVal As Int32 = 1
        If oWj8RowV.Item("DaType_n") = SjkTYpe.mdf Then
            MessageBox.Show("不能修复 mdf型信息库！", "提示")
            Return -1
        End If
        '
        Dim lcXxklj As String = oWj8RowV.Item("xxklj").ToString.Trim
        If IsWebPath(lcXxklj) Then
            MessageBox.Show(cMc_Xxk & "路径：" & lcXxklj & vbCrLf & "不能修复Web路径的信息库！", "提示")
            Return -1
        End If
        '
        Dim lcSjkFile As String = lcXxklj & "/Slwl_wj.sdf"
        Dim lcError As String = z_RepareSjk_sdf(lcSjkFile)
        If lcError <> "" Then
            MessageBox.Show(lcError, "提示")
            Return -1
        End If
        '
        Return lnReVal
    End Function
    ''' <summary>
    ''' Repair writes the recovered rows to Temp_copy.sdf in the same folder, and any old copy is
    ''' deleted first so the repair writes to a fresh file. Only if the copy exists afterwards is
    ''' the original deleted and the copy handed to FileSysOperation with the original file name.
    ''' Returns the exception message, or an empty string on success.
    ''' </summary>
    Public Function z_RepareSjk_sdf(ByVal cSjkFile1 As String) As String
        Dim lcError As String = ""

        Dim lcPath As String = IO.Path.GetDirectoryName(cSjkFile1)
        Dim strCopy As String = lcPath & "/Temp_copy.sdf"
        If IO.File.Exists(strCopy) Then
            IO.File.Delete(strCopy)
        End If
        '
        Try
            '
            Dim strConnection As String = claDatumBusi.LocaConnPara_jh(cSjkFile1)
            Dim lcConnStr_cur As String = dllLihe_cj.DatumDea_s.GetConnectStr(strConnection, "")
            '关闭连接
            If Not zo_JLConnObj Is Nothing AndAlso zo_JLConnObj.ConnectionString.IndexOf(strConnection, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                zo_JLConnObj.Close()
                zo_JLConnObj = Nothing
            End If
            '
            Dim lcStrConn_copy As String = claDatumBusi.LocaConnPara_jh(strCopy)
            Dim lcConnStr_copy As String = dllLihe_cj.DatumDea_s.GetConnectStr(lcStrConn_copy, "")
            '
            Using instance As New SqlServerCe.SqlCeEngine(lcConnStr_cur)
                instance.Repair(lcConnStr_copy, SqlServerCe.RepairOption.RecoverCorruptedRows)
            End Using

            If System.IO.File.Exists(strCopy) Then
                IO.File.Delete(cSjkFile1)
                Dim lcSjkName As String = IO.Path.GetFileName(cSjkFile1)
                dllLihe_cj.modFileSystem.FileSysOperation(strCopy, lcSjkName, 27, True)
            End If
        Catch exCmd As Exception
            lcError = exCmd.Message
        End Try
        '
        Return lcError
    End Function
#End Region

End Class
