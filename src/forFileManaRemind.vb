' Shows a "recent information" grid built by running one query per row of a settings table read
' from a file, and merging the results into one view. On load it reads that table, builds a
' two-column layout view and an empty result view, and sets the date picker to a start date.
' Refresh mode 2 rebuilds the results from each settings row; any other mode adopts the shared
' view zo_RemiWj1V. The time of the last refresh is written to an ini file on close and read back
' on the next load to choose the start date.
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj
Public Class forFileManaRemind

    ''' <summary>
    ''' Shared mode flag. 1 makes load close the form when no settings exist and makes closing show
    ''' a reopening hint. 2 makes errors show a message instead of closing. z_OperErr sets -1, and
    ''' closing resets any positive value to 0.
    ''' </summary>
    Public Shared zn_Opera As Integer = 0
    ''' <summary>
    ''' The 1900 value means no refresh has happened yet. z_RefreshGrid sets it to Now, and closing
    ''' saves it only when it differs from 1900.
    ''' </summary>
    Private zt_Time As Date = #1/1/1900#  '文件管理窗口的近期日志的打开日期
    Private zo_SetTable As DataTable
    Private Sub forFileManaRemind_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The hint appears only in mode 1, and only when the grid actually held rows.
        If zn_Opera = 1 AndAlso Not wj1View Is Nothing AndAlso wj1View.Count > 0 Then
            Dim cMess As String = "关闭‘近期信息窗’后，手动打开的方法是：" & vbNewLine & _
           "在‘帮助’下拉菜单中，选择‘近期信息窗’。"
            modMsgBox.z_ShowMsgBox(20, cMess, True)
        End If
        ' An error close leaves the mode at -1, so it skips both the reset and the time write.
        If zn_Opera > 0 Then
            zn_Opera = 0
            If zt_Time <> #1/1/1900# Then
                Dim arrTime(0 To 0) As String
                arrTime(0) = DateToStr_s(zt_Time)
                z_PutFileManaRemind(arrTime)
            End If
        End If
        ' Activated sets this back to Me, so the current target is empty only while the form is
        ' closed.
        zo_FileMana_cur = Nothing     '置当前目标为空
        If Not zo_RemiWj1V Is Nothing Then
            zo_RemiWj1V = Nothing
        End If

    End Sub

    Private Sub forFileManaRemind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        HelpProvider1.SetHelpKeyword(Me, "66")

        Try
            ' With no settings rows, mode 1 closes at once. Other modes continue, but
            ' z_RefreshGrid later returns without querying.
            zo_SetTable = modFileManaRemind.z_GetTbFromFile(0)
            If zo_SetTable Is Nothing OrElse zo_SetTable.Rows.Count <= 0 Then
                '没有设置过参数
                If zn_Opera = 1 Then
                    Me.Close()
                    Exit Sub
                End If
            End If

            ContextMenuStrip1 = New claFileManaStrip(Me, claPubunit.cjFontSize)
            CjWj1Grid1.ContextMenuStrip = ContextMenuStrip1
            ContextMenuStrip1.Items("SeleAll").Enabled = False
            ContextMenuStrip1.Items("SeleReverse").Enabled = False

            ContextMenuStrip1.Items("XSYS").Enabled = False
            ContextMenuStrip1.Items("Batch").Enabled = False
            ' A non-empty message means the preview control failed, so loading stops through
            ' z_OperErr.
            Dim cMess As String = z_AddPreViewCtrl()
            If cMess <> "" Then
                z_OperErr(cMess)
                Exit Sub
            End If
            Call zo_DhtmlBrowse.z_Load2(Me, cjDhtmlBrowse.enuPareForm.forFileMana_)

            zn_IsChiMana = 0
            z_CtrlsBuju_bc()
            ' The start date is the saved time when it falls within the last ten days and before
            ' now. A time saved 3 days ago is used. One saved 15 days ago, or in the future, gives
            ' 10 days ago.
            Dim date1 As Date = Now.AddDays(-10)
            Dim arr1() As String = CType(z_GetFileManaRemind(), String())
            If Not arr1 Is Nothing AndAlso arr1.Length > 0 Then
                Dim date2 As Date = StrToDate(arr1(0))
                If date2 > date1 AndAlso date2 < Now Then
                    date1 = date2
                End If
            End If

            ' This picker value becomes the lower date bound in z_FrashSCondiView.
            Me.DateTimePicker1.Value = date1

            '创建
            wj1bView = z_CreaWj1bView()

            Dim table1 As DataTable = wj1Table_new(wj1bView)
            wj1View = claDatumBusi.CreaTbView(table1, "")

            Wj1TempFd_add(wj1View.Table, 0, 0)
            z_FrashGridView(0)
        Catch ex As Exception
            z_OperErr(ex.Message())
            Exit Sub
        End Try

    End Sub
    Private Sub forFileManaRemind_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The initial fill uses the current mode, so only mode 2 queries at startup.
        Call z_RefreshGrid(zn_Opera)
        CjWj1Grid1.Focus()
    End Sub
    Private Sub forFileManaRemind_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        zo_FileMana_cur = Me
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

    End Sub

    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        ' The button always re-queries, whatever zn_Opera holds.
        z_RefreshGrid(2)
    End Sub

    Private Sub butSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSet.Click
        Dim form1 As New forFileManaRemin_1
        Dim res1 As DialogResult = form1.ShowDialog()
        ' Settings are reloaded only on OK with a change. The grid keeps its old results until the
        ' next refresh.
        If res1 = Windows.Forms.DialogResult.OK AndAlso form1.zl_Changed Then
            zo_SetTable = modFileManaRemind.z_GetTbFromFile(0)
        End If
    End Sub

    Public Sub z_RefreshGrid(ByVal nOpera As Integer)
        ' Without a settings table nothing happens, and zt_Time is not updated either.
        If Not zo_SetTable Is Nothing Then
            If zo_SetTable.Rows.Count <= 0 Then
                Exit Sub
            End If
            z_NoDataShow()
            If nOpera = 2 Then
                ShowMess("查询近期信息 ...", zo_WaitMess)
                '创建
                Try
                    ' The table is emptied and its changes accepted so the merges below start from
                    ' zero rows.
                    wj1View.Table.Clear()
                    wj1View.Table.AcceptChanges()

                    For Each ROW1 As DataRow In zo_SetTable.Rows
                        Dim xxkbh As Integer = CType(ROW1("xxkbh"), Integer)
                        Dim cbmc As String = CStr(ROW1("bmc"))
                        Dim QuerRq_zd1 As String = CStr(ROW1("QuerRq_zd"))
                        Dim EndRq_zd1 As String = CStr(ROW1("EndRq_zd"))
                        ' Rows whose lookups fail are skipped silently. A failed query shows a
                        ' message and moves on to the next row.
                        Dim wj8rowv As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, xxkbh)
                        If wj8rowv Is Nothing Then
                            Continue For
                        End If

                        Dim wj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(wj8rowv("xxkbh"), cbmc)

                        If wj5RowV Is Nothing Then
                            Continue For
                        End If
                        Dim ObSCondiView As DataView = z_FrashSCondiView(QuerRq_zd1, EndRq_zd1)
                        Dim newWj1View As DataView = z_NewWj1View(wj8rowv, wj5RowV, wj1bView, ObSCondiView)
                        If newWj1View Is Nothing Then
                            MessageBox.Show("信息库‘" + ROW1("xxkmc") + "’查询有误。" + vbNewLine + "可能是当前信息库结构已变更，与设置值不符。", _
                            "提示", MessageBoxButtons.OK)
                            Continue For
                        End If
                        z_MergeWj1(wj1View, newWj1View.Table)
                    Next

                    NoShow(zo_WaitMess)
                Catch ex As Exception
                    NoShow(zo_WaitMess)
                    Call z_OperErr(ex.Message)
                    Exit Sub
                End Try

            Else
                ' The shared view may be Nothing, which the count check below turns into 0.
                wj1View = zo_RemiWj1V
            End If

            If wj1View Is Nothing OrElse wj1View.Count <= 0 Then
                zn_wj1ViewCount = 0
            Else
                zn_wj1ViewCount = wj1View.Count
            End If

            Call NewGridView()

            ' Stamped only after a completed refresh, so closing saves the latest query time.
            zt_Time = Now
        End If
    End Sub

    Private Function z_GetFileManaRemind() As Array
        Dim arr1() As String = Nothing
        ' The same path is read here and written by z_PutFileManaRemind. Only its first line is
        ' used, as a time string.
        Dim str_File As String = shaDataConllPath & "/PriPara/ParaFileManaRemind.ini"
        If File.Exists(str_File) Then
            arr1 = CType(FileToArr(str_File, True), String())
        End If
        Return arr1
    End Function
    Private Sub z_PutFileManaRemind(ByVal arr1() As String)
        Dim str_file As String = shaDataConllPath & "/PriPara/ParaFileManaRemind.ini"
        Call ArrToFile(arr1, str_file, False)
    End Sub

    ''' <summary>
    ''' Two layout rows get sx_sx values 1 and 2, and the view is sorted on sx_sx, so the title
    ''' column comes before the modified-date column.
    ''' </summary>
    Private Function z_CreaWj1bView() As DataView
        Dim table1 As DataTable = DataBase2.z_CreaWj1bTable()
        Dim I As Integer
        Dim ROW1 As DataRow
        I = 0
        ROW1 = table1.NewRow()
        ROW1("sx_mc") = "标题"
        ROW1("sx_zd") = "WJ1_C01"
        ROW1("sx_cd") = 120
        ROW1("sx_kd") = 431
        I = I + 1
        ROW1("sx_sx") = I
        table1.Rows.Add(ROW1)


        ROW1 = table1.NewRow()
        ROW1("sx_mc") = "修改日期"
        ROW1("sx_zd") = "wj1mtime"
        ROW1("sx_cd") = 8
        ROW1("sx_kd") = 140

        I = I + 1
        ROW1("sx_sx") = I
        table1.Rows.Add(ROW1) '排序字段

        z_CreaWj1bView = claDatumBusi.CreaTbView(table1, "sx_sx")
    End Function

    ''' <summary>
    ''' Builds one or two conditions. With QuerRq_zd "WJ1_Tsta" and an empty end field, the result
    ''' is a single row with jsgx 1 and jsnr1 set to now. With another date field and an end field,
    ''' row 0 compares the picker date (jsgx 0) and row 1 (jstj 2) compares the end field with now.
    ''' </summary>
    Private Function z_FrashSCondiView(ByVal cQuerRq_zd1 As String, ByVal cEndRq_zd1 As String) As DataView
        Dim ObSCondiView As DataView = CreaSCondiView()
        AddSCondiTable(ObSCondiView.Table)
        ObSCondiView(0)("jstj") = 1
        ObSCondiView(0)("jszd") = cQuerRq_zd1
        ' The comparison ignores case, so "wj1_tsta" also matches.
        If cQuerRq_zd1.ToUpper() = "WJ1_Tsta".ToUpper() Then
            '‘Tsta’不是日期类型
            ObSCondiView(0)("jsgx") = 1
            ObSCondiView(0)("jsnr1") = DateToStr_s(Now())
        Else
            ObSCondiView(0)("jsgx") = 0
            ObSCondiView(0)("jsnr1") = DateToStr_s(Me.DateTimePicker1.Value)
        End If
        If cEndRq_zd1 <> "" Then
            AddSCondiTable(ObSCondiView.Table)
            ObSCondiView(1)("jstj") = 2
            ObSCondiView(1)("jszd") = cEndRq_zd1
            ObSCondiView(1)("jsgx") = 0
            ObSCondiView(1)("jsnr1") = DateToStr_s(Now())
        End If
        Return ObSCondiView
    End Function
    ''' <summary>
    ''' The key "wj1mtime_DES" sorts the grid by modified time, newest first. Resetting the row
    ''' position to -1 happens before the data is reloaded.
    ''' </summary>
    Private Function NewGridView(Optional ByVal nFlag As Integer = 1) As Integer
        zn_RowPosition = -1
        Dim tsclasort_DES1 As String = "wj1mtime_DES"
        CjWj1Grid1.FrashData(wj1View, tsclasort_DES1)
        If SplCont12.Panel1Collapsed Then
            SplCont12.Panel1Collapsed = False
        End If
        z_FrashPrev0()
        Return 0
    End Function
    Private Sub z_OperErr(ByVal cErr As String)
        ' In mode 2 the form stays open after the message. Otherwise the -1 mode makes the closing
        ' handler skip the time save.
        If zn_Opera = 2 Then
            MessageBox.Show("启动‘近期信息窗’有误，可能是数据冲突，或‘设置’值与当前信息库不符。", _
                            "提示", MessageBoxButtons.OK)
            Exit Sub
        Else
            zn_Opera = -1
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub z_CtrlsBuju_bc()    '重新布局
        ' Layout changes only at size settings of 110 or more.
        If shaSysSizeLarge < 110 Then
            Exit Sub
        End If
        Dim dist1 As Integer = SplCont1.SplitterDistance
        ' For example, a size of 150 and a distance of 200 gives 200 × 0.5 × 0.7 = 70, so the
        ' splitter moves to 270.
        Dim ints1 As Integer = dist1 * (shaSysSizeLarge / 100 - 1) * 0.7
        SplCont1.SplitterDistance += ints1
    End Sub
End Class 'forFileManaRemind
