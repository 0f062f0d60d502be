' A dialog that lists the information bases the current user has full access to and lets the user
' select some of them to clean. When the form is shown, z_FreshGrid copies the permitted rows of
' shaWJ8_v into a private view and binds the grid to it. The confirm button calls z_PackXxk, which
' first compacts JL.sdf and then passes each selected row to the per-row overload. That overload
' sends Mdf bases to PackXxk_mdf (index maintenance on the server) and all other bases to
' PackXxk_sdf (SQL CE compaction). Each success is recorded through claPubuni2.cXxkPackTime, which
' is also shown on load.
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class forPackTable
    Inherits dllLihe_cj2.for_Model1

    ''' <summary>
    ''' Bound to DataGridView1; it holds only the wj8 rows that passed the access check in
    ''' z_FreshGrid.
    ''' </summary>
    Private zo_MyWj8View As DataView

#Region " --- 窗体事件 --- "
    Private Sub forPackTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.HelpProvider1.SetHelpKeyword(Me, "11")

        Me.texXxkPackTime.Text = claPubuni2.cXxkPackTime
    End Sub


    Private Sub forPackTable_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call z_FreshGrid()


        Call z_CtrlsBuju_Grid(DataGridView1)
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    Private Sub z_FreshGrid()
        Dim mySql As String
        Dim oWj8RowV As DataRowView
        Dim oRow As DataRow
        Dim iWj16, iRow As Integer

        ' The condition 1=2 matches no rows, so the view starts empty but carries the wj8 column
        ' layout that the copy loop below fills.
        mySql = "Select * from wj8 Where 1=2"

        zo_MyWj8View = claDatumBusi.GetJlView("wj8", mySql)

        For Each oWj8RowV In shaWJ8_v
            iWj16 = CInt(oWj8RowV.Item("xxkbh"))

            ' Bases with anything less than full access are left out, so they can never be
            ' selected for cleaning.
            If GetXxkQx(iWj16) <> XxkAccessQx.完全 Then
                Continue For
            End If

            oRow = zo_MyWj8View.Table.NewRow
            ' Values are copied column by column by name, so every column of the wj8 schema must
            ' also exist in shaWJ8_v rows.
            For iRow = 0 To zo_MyWj8View.Table.Columns.Count - 1
                Dim cColName As String
                cColName = zo_MyWj8View.Table.Columns.Item(iRow).ColumnName
                oRow.Item(cColName) = oWj8RowV.Item(cColName)
            Next
            zo_MyWj8View.Table.Rows.Add(oRow)
        Next


        If zo_MyWj8View Is Nothing OrElse zo_MyWj8View.Count <= 0 Then
            MessageBox.Show("没有可用的信息库！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Me.Close()
            Exit Sub
        End If

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = zo_MyWj8View
        DataGridView1.Columns("xxkmc").DataPropertyName = "xxkmc"
        DataGridView1.Columns("xxklj").DataPropertyName = "xxklj"


        ' Clears the default selection of the first row, so a click on confirm without a choice
        ' reaches the "nothing selected" warning.
        DataGridView1.CurrentRow.Selected = False
    End Sub

    Private Function z_PackXxk() As Integer
        Dim oWj8RowV As DataRowView
        Dim oMyRow As DataGridViewRow
        Dim icSjkFile, cJlFile As String
        Dim iOk As Integer

        ' Defaults to 1, so the form closes after a run even if every base failed; only the
        ' empty-selection return of 0 keeps it open.
        z_PackXxk = 1


        If DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("没有选择信息库！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Return 0
        End If

        Dim oLa As Label = ShowMess("正在执行‘清理’操作 ...", Me)


        cJlFile = shaDataConllPath & "/JL.sdf"
        ' JL.sdf is compacted on every run, whatever is selected, and its result is not checked.
        Call PackXxk_sdf(cJlFile)


        icSjkFile = ""
        For Each oMyRow In DataGridView1.SelectedRows
            oWj8RowV = CType(oMyRow.DataBoundItem, DataRowView)

            iOk = z_PackXxk(oWj8RowV)

            ' Only bases whose clean-up returned 1 or more are listed and counted toward the new
            ' pack time.
            If iOk >= 1 Then

                icSjkFile += vbCrLf + oWj8RowV.Item("xxkmc").Trim
            End If
        Next

        Me.Controls.Remove(oLa)

        If icSjkFile.Length > 0 Then
            claPubuni2.cXxkPackTime = DateToStr_s(Now)

            MessageBox.Show("完成清理操作的信息库如下：" & vbCrLf & icSjkFile, "清理操作完毕！", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Function


    ''' <summary>
    ''' Mdf databases get their server indexes rebuilt; all others have Zalvofen_wj.sdf in their
    ''' folder compacted.
    ''' </summary>
    Private Function z_PackXxk(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSjkFile As String

        If oWj8RowV.Item("DaType_n") = SjkTYpe.Mdf精编分类文件 Then
            z_PackXxk = PackXxk_mdf(oWj8RowV)

            Exit Function
        End If

        cSjkFile = oWj8RowV.Item("xxklj").ToString.Trim & "/Zalvofen_wj.sdf"
        z_PackXxk = PackXxk_sdf(cSjkFile)

    End Function

    Private Function PackXxk_mdf(ByVal oWj8RowV As DataRowView) As Integer
        Dim aSql() As String
        Dim cErr As String
        Dim icSql, icSjk As String
        Dim oWj5View As DataView
        Dim iWj5Rows, iSql As Integer
        Dim oWj5RowV As DataRowView

        PackXxk_mdf = 1

        oWj5View = claDatumBusi.GetWj5View(oWj8RowV, "'001','998'")

        ' Each wj5 row needs two statements (wj1_<bmc> and wj1_<bmc>c), and nine fixed REORGANIZE
        ' statements follow; with 3 rows that gives 3*2+9 = 15 slots, indexes 0 to 14.
        iWj5Rows = oWj5View.Count * 2 + 9
        ReDim aSql(iWj5Rows - 1)

        iSql = -1

        For Each oWj5RowV In oWj5View
            icSjk = oWj5RowV.Item("bmc").Trim

            ' Doubling any "]" keeps a table name inside its bracketed identifier, e.g. bmc "a]b"
            ' becomes [wj1_a]]b].
            icSql = "[wj1_" & icSjk.Replace("]", "]]") & "]"
            iSql += 1
            aSql(iSql) = "ALTER INDEX ALL ON " & icSql & " REBUILD"

            icSql = "[wj1_" & icSjk.Replace("]", "]]") & "c]"
            iSql += 1
            aSql(iSql) = "ALTER INDEX ALL ON " & icSql & " REBUILD"
        Next


        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON wj5 REORGANIZE"

        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON wj1b REORGANIZE"


        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON wj2 REORGANIZE"

        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON wj1d REORGANIZE"

        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON YhCode REORGANIZE"

        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON YhzCode REORGANIZE"
        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON YhzFwqx REORGANIZE"

        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON AccessLog REORGANIZE"
        iSql += 1
        aSql(iSql) = "ALTER INDEX ALL ON XxkModiLog REORGANIZE"


        ' A non-empty returned string means the statement batch failed; the message names the base
        ' and 0 marks it as not cleaned.
        cErr = claDatumBusi.ChangeTable(oWj8RowV, aSql, DatumOperDetail.清理)
        If Not String.IsNullOrEmpty(cErr) Then
            MessageBox.Show("清理信息库 " & oWj8RowV.Item("xxkmc").ToString.Trim & " 操作有误！" & vbCrLf & vbCrLf & cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return 0
        End If
    End Function

    Private Function PackXxk_sdf(ByVal cSjkFile As String, Optional ByVal cPwd As String = "") As Integer
        Dim cConnectStr, cLocalConnStr As String

        PackXxk_sdf = 1

        cLocalConnStr = claDatumBusi.LocaConnPara_jh(cSjkFile)
        ' A shared connection whose string contains this file's local connection string is closed
        ' and released, so it does not hold the file open while it is compacted.
        If Not zo_JLConnObj Is Nothing Then
            If zo_JLConnObj.ConnectionString.IndexOf(cLocalConnStr, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                zo_JLConnObj.Close()

                zo_JLConnObj = Nothing
            End If
        End If

        cConnectStr = DatumDea_s.GetConnectStr(cLocalConnStr, cPwd)
        Try
            Using oSqlCeEngine As New SqlServerCe.SqlCeEngine(cConnectStr)

                ' Passing Nothing compacts the database in place, using the engine's own
                ' connection string.
                oSqlCeEngine.Compact(Nothing)

            End Using
        Catch ex As Exception
            MessageBox.Show("压缩数据库 " & cSjkFile & " 操作有误！" & vbCrLf & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return 0
        End Try

        Return (1)
    End Function

#End Region


    Private Sub forPackTable_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "ZalvofenHelp.chm", HelpNavigator.TopicId, "11")
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim iOk As Integer

        ' The button stays disabled while the clean-up runs, so a second click cannot start an
        ' overlapping run.
        butConfirm.Enabled = False


        iOk = z_PackXxk()

        butConfirm.Enabled = True

        If iOk = -1 Then
            MessageBox.Show("意外错误，操作被取消！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        If iOk <> 0 Then
            Me.Close()
        End If
    End Sub
End Class
