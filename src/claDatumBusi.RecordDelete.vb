' Deletes department records held in wj1_ tables together with their attachment folders and the
' rows that point to them from a child-department table, and re-adds a record with user-chosen
' conflict handling. The delete routines walk rows grouped by bmc and look up the child department
' through GetWj5RowV whenever bmc changes. They remove a record's attachment folder first and
' queue its DELETE statements only when that succeeds. Queued statements go to ChangeTable in
' batches, once each time a threshold is reached and once more after the loop, while ShowMess
' reports the row range on the given label. Delete routines return an error string that is empty
' on success; Wj1AddJl returns integer codes.
Imports dllLihe_cj
Imports dllCommon_Cj

Imports dllLihe_cj2

Imports mshtml


Partial Public Class claDatumBusi

#Region "各个模块各项数据的再操作"

#Region "删除"

    ''' <summary>
    ''' 	删除一表中所有相关记录：从一表所有记录中，删除
    '''             btDataTable程序不再使用
    ''' </summary>
    ''' <param name="oWj1Table">数据表</param>
    ''' <param name="oWaitMess">显示处理信息的标签</param>
    ''' <returns>返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1Delete_o(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal oWaitMess As Label) As String
        Dim myRow As DataRow, myRowView As DataRowView

        ' Errors from each step are appended on new lines; an empty result means every folder and
        ' batch succeeded, and a missing or empty table also returns empty.
        Dim cAllErrMess As String = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If

        Dim cTableNameWj1 As String = ""	'文件1表名
        Dim cBmc As String = ""
        Dim cBmc_c As String = ""

        ' nDelNumChi is the slot index at which a batch is sent: statements fill slots 0 to 99, so
        ' each ChangeTable call gets 100 statements, whether they target the department table or
        ' its child table.
        Dim cStrSQL1() As String = Nothing, nDelNumChi As Integer = 99      '文件1删除的SQL，经一定数量后进行更新
        Dim nChangeNumChi As Integer = 0

        Dim nTotalNum As Integer = 0
        ' nPartNum is the start of the range in progress messages; after a flush it takes the
        ' current row count, e.g. a first flush at row 100 shows 1～100 and the next range starts
        ' at 100.
        Dim nPartNum As Integer = 1


        Dim cRqsj As String
        Dim cErrMess1 As String


        Dim oWj5Row As DataRowView


        Dim cErrMess As String
        Dim cStrMess1 As String
        For Each myRow In oWj1Table.Rows				'循环文件1的各条记录
            nTotalNum += 1
            cRqsj = myRow.Item("rqsj").ToString.Trim
            ' Rows are expected grouped by department; the child-department lookup runs only when
            ' bmc changes, and cBmc_c is cleared when no lookup row exists or its bmc_c is blank.
            If cBmc <> myRow.Item("bmc").ToString.Trim Then		'部门不同时，取子部门
                cBmc = myRow.Item("bmc").ToString.Trim
                oWj5Row = modXxkCMStripAcce.GetWj5RowV(oWj8RowV.Item("xxkbh"), cBmc)
                If (oWj5Row IsNot Nothing) AndAlso (oWj5Row.Item("bmc_c").ToString.Trim() <> "") Then
                    cBmc_c = oWj5Row.Item("bmc_c").ToString.Trim()
                Else
                    cBmc_c = ""
                End If
            End If

            ''每个记录中的附件先删除
            modNoWaitMess.ShowMess("删除记录的附件文件夹 " & nTotalNum.ToString & " ", oWaitMess)
            ' The record's attachment folder, whose path GetLjwjJ builds from department and rqsj,
            ' is removed before any SQL is queued; if that fails the record's rows are left in the
            ' database.
            cErrMess1 = FjOperate1(oWj8RowV, GetLjwjJ(oWj8RowV, cBmc, cRqsj), "", Enums.DatumOperDetail.ytDelete)
            If cErrMess1 <> "" Then
                cAllErrMess = cAllErrMess & vbCrLf & cErrMess1
            Else
                ''删除附件文件夹无误才执行以下，否则不能执行
                ''删除与记录相关的其它表的记录
                If cBmc_c <> "" Then
                    cTableNameWj1 = "wj1_" & cBmc_c
                    ReDim Preserve cStrSQL1(nChangeNumChi)
                    ' Child-department rows point back to their parent through rqsj_p and bmc_p;
                    ' single quotes are doubled so the values stay inside the SQL literals.
                    cStrSQL1(nChangeNumChi) = "Delete From " & cTableNameWj1 & " Where rqsj_p='" & Replace(cRqsj, "'", "''") & "' AND bmc_p='" & Replace(cBmc, "'", "''") & "'"
                    nChangeNumChi += 1
                End If

                ''2015.2 批量删除，即收集100多个sql语句后再执行，否则过慢：
                cTableNameWj1 = "wj1_" & cBmc

                ReDim Preserve cStrSQL1(nChangeNumChi)
                cStrSQL1(nChangeNumChi) = "Delete From " & cTableNameWj1 & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
                ' A row with a child statement has already moved the counter once, so it uses two
                ' slots and a batch can fill before 100 rows.
                If nChangeNumChi < nDelNumChi Then
                    nChangeNumChi += 1
                Else
                    cStrMess1 = "删除记录 " & nPartNum.ToString & "～" & nTotalNum.ToString & " "
                    ShowMess(cStrMess1, oWaitMess)
                    nPartNum = nTotalNum

                    ' On a failed batch the collected messages are returned at once and the
                    ' remaining rows are not processed.
                    cStrMess1 = ChangeTable(oWj8RowV, cStrSQL1, Enums.DatumOperDetail.ytAdd)
                    If cStrMess1 <> "" Then
                        cAllErrMess = cAllErrMess & vbCrLf & cStrMess1
                        Return cAllErrMess
                    End If
                    cStrSQL1 = Nothing
                    nChangeNumChi = 0
                End If
            End If
        Next
        ' Sends the statements left after the last full batch; an error here is appended rather
        ' than returned early, since no rows remain.
        If cStrSQL1 IsNot Nothing AndAlso cStrSQL1.Length > 0 Then
            cStrMess1 = "删除记录 " & nPartNum.ToString & "～" & nTotalNum.ToString & " "
            ShowMess(cStrMess1, oWaitMess)
            cStrMess1 = ChangeTable(oWj8RowV, cStrSQL1, Enums.DatumOperDetail.ytAdd)
            If cStrMess1 <> "" Then
                cAllErrMess = cAllErrMess & vbCrLf & cStrMess1
            End If
        End If

        Return cAllErrMess
    End Function

    ''' <summary>
    ''' 	删除一表中所有相关记录：从一表所有记录中，删除
    '''             btDataTable程序不再使用
    ''' </summary>
    ''' <param name="oWj1View">数据表视图</param>
    ''' <param name="oWaitMess">显示处理信息的标签</param>
    ''' <returns>返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1DelFromTb(ByVal oWj8RowV As DataRowView, ByVal oWj1View As DataView, ByVal oWaitMess As Label) As String
        ' Each batch holds up to 50 records of one department, which Wj1DelFromRqsj_in turns into
        ' at most three IN-list DELETE statements.
        Const nDelBatchNum As Integer = 50
        Dim cAllErrMess As String = ""

        Dim myRowView As DataRowView, myRowView1 As DataRowView
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return ""
        End If

        Dim other As DataView
        ' Table names come from bmc, so batches must not mix departments and rows are walked in
        ' bmc order; the given view is reused only when its Sort is exactly bmc in any case,
        ' otherwise CreaTbView builds a bmc-sorted view over the same table.
        If oWj1View.Sort.ToUpper = "BMC" Then
            other = oWj1View
        Else
            other = CreaTbView(oWj1View.Table, "bmc")
        End If
        Dim cBmc As String = "", cBmc_c As String = ""


        Dim cStrSQL1() As String = Nothing
        ' cErrFiles collects folder paths that could not be removed; cRqsjIn holds the quoted rqsj
        ' list of the current batch, and cRqsjIn_wjm the part of it whose filenames is not empty.
        Dim cErrFiles As String = "", cRqsjIn As String = "", cRqsjIn_wjm As String = ""

        Dim cStrMess1 As String

        cStrMess1 = "删除记录 … "
        ShowMess(cStrMess1, oWaitMess)

        Dim nPartNumTotal As Integer = 0, nPartNum As Integer = 0
        Dim cRqsj As String, cLjwj As String, cErrMess1 As String
        For Each myRowView In other
            If cBmc <> myRowView.Item("bmc").Trim Then
                ' On a department change the pending batch of the previous department is sent
                ' first, because its table names and child department differ from the next one.
                If nPartNum > 0 Then
                    cAllErrMess = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsjIn_wjm, cBmc_c, nPartNumTotal, nPartNum, oWaitMess)
                    cRqsjIn = "" : cRqsjIn_wjm = ""
                    nPartNumTotal += nPartNum
                    nPartNum = 0
                    ' Each flush replaces cAllErrMess instead of appending to it, so any error is
                    ' returned at once and later rows are left alone.
                    If cAllErrMess <> "" Then Return cAllErrMess
                End If
                cBmc = myRowView.Item("bmc").Trim
                ' cBmc_c is taken from the lookup row even when blank; a blank value only
                ' suppresses the child-table statement in Wj1DelFromRqsj_in.
                myRowView1 = modXxkCMStripAcce.GetWj5RowV(oWj8RowV.Item("xxkbh"), cBmc)
                If myRowView1 IsNot Nothing Then
                    cBmc_c = myRowView1.Item("bmc_c").ToString.Trim()
                Else
                    cBmc_c = ""
                End If
            End If

            cRqsj = myRowView.Item("rqsj").ToString.Trim
            cLjwj = GetLjwjJ(oWj8RowV, cBmc, cRqsj)

            ''删除附件
            cErrMess1 = FjOperate1(oWj8RowV, cLjwj, "", Enums.DatumOperDetail.ytDelete, False)
            ' FjOperate1 is called with False here; a failed folder removal only records the path
            ' and skips that record's SQL, and the loop goes on with the next record.
            If cErrMess1 <> "" Then
                cErrFiles = cErrFiles & cLjwj & vbCrLf
            Else
                ''删除附件文件夹无误才执行以下，否则不能执行
                ''删除与记录相关的其它表的记录
                ''记录数较少时，直接在UI执行，不能采用批处理，因为批处理无提示（速度比日志函数快）
                If myRowView.Item("filenames") <> "" Then
                    ' Only records with attachment names are listed for the Wj1_<bmc>c table, e.g.
                    ' rqsj A and B with filenames only on B give cRqsjIn 'A','B' and cRqsjIn_wjm
                    ' 'B'.
                    If cRqsjIn_wjm = "" Then
                        cRqsjIn_wjm = "'" & Replace(cRqsj, "'", "''") & "'"
                    Else
                        cRqsjIn_wjm = cRqsjIn_wjm & ",'" & Replace(cRqsj, "'", "''") & "'"
                    End If
                End If

                If cRqsjIn = "" Then
                    cRqsjIn = "'" & Replace(cRqsj, "'", "''") & "'"
                Else
                    cRqsjIn = cRqsjIn & ",'" & Replace(cRqsj, "'", "''") & "'"
                End If
                nPartNum += 1
                ' Example: 120 rows of one department without folder errors are sent at 50 and
                ' 100, then as a last batch of 20 after the loop, with progress 1～50, 51～100 and
                ' 101～120.
                If nPartNum >= nDelBatchNum Then	'记录数较多时，分批多条记录一个表一个表SQL
                    cAllErrMess = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsjIn_wjm, cBmc_c, nPartNumTotal, nPartNum, oWaitMess)
                    cRqsjIn = "" : cRqsjIn_wjm = ""
                    nPartNumTotal += nPartNum       '这里要先加，cAllErrMess不一定有错误
                    nPartNum = 0
                    If cAllErrMess <> "" Then Return cAllErrMess
                End If
            End If
        Next
        ' The last partial batch's result becomes the function result.
        If nPartNum > 0 Then        '按批删除的最后一批
            cAllErrMess = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsjIn_wjm, cBmc_c, nPartNumTotal, nPartNum, oWaitMess)
        End If
        ' Undeleted folders are reported in a forCommMess message only when all database deletions
        ' succeeded; they are not part of the returned string.
        If cAllErrMess = "" Then
            If cErrFiles <> "" Then
                cStrMess1 = "以下附件文件夹删除有误，可能有文件正被占用，需重新删除该记录：" & vbCrLf & cErrFiles
                Dim myMess As New forCommMess("提示", cStrMess1, 1)
            End If
        End If

        Return cAllErrMess
    End Function

    ''' <summary>
    '''     删除一表中部分相关记录：从一表所有记录中，删除
    ''' </summary>
    ''' <param name="cBmc"></param>
    ''' <param name="cRqsj_IN">记录列表</param>
    ''' <param name="cWj1cRqsj_IN">记录列表</param>
    ''' <param name="nDelNum_old"></param>
    ''' <param name="nDelNum_cur"></param>
    ''' <param name="oWaitMess"></param>
    ''' <returns> 返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Private Shared Function Wj1DelFromRqsj_in(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj_IN As String, ByVal cWj1cRqsj_IN As String, ByVal cBmc_c As String, ByVal nDelNum_old As Integer, ByVal nDelNum_cur As Integer, ByVal oWaitMess As Label) As String
        ' Both IN lists arrive already quoted and escaped by the caller and are placed into the
        ' SQL as they stand.
        Dim cErrMess As String = ""
        Dim cStrSQL1() As String = Nothing
        Dim nChangeNum As Integer = 0

        ' Progress shows the absolute record range, e.g. nDelNum_old 50 and nDelNum_cur 50 show
        ' 51～100; it is shown even when the list is empty.
        ShowMess("删除记录 " & (nDelNum_old + 1).ToString & "～" & (nDelNum_old + nDelNum_cur).ToString & " ", oWaitMess)
        If cRqsj_IN = "" Then
            Return ""
        End If

        Dim cTableNameWj1 As String, cTableNameWj1c As String, cTableNameWj1_c As String

        ' The main table is always cleaned; all statements are collected in one array so
        ' ChangeTable receives them in a single call.
        cTableNameWj1 = "Wj1_" & cBmc
        ReDim Preserve cStrSQL1(nChangeNum)
        cStrSQL1(nChangeNum) = "Delete From " & cTableNameWj1 & " Where rqsj IN (" & cRqsj_IN & ")"
        nChangeNum += 1

        If cWj1cRqsj_IN <> "" Then
            ''没有点过“部门附件”，就没有记录
            cTableNameWj1c = "Wj1_" & cBmc & "c"
            ReDim Preserve cStrSQL1(nChangeNum)
            ' Rows of the Wj1_<bmc>c table are keyed by rqsj_1c rather than rqsj.
            cStrSQL1(nChangeNum) = "Delete From " & cTableNameWj1c & " Where rqsj_1c IN (" & cWj1cRqsj_IN & ")"
            nChangeNum += 1
        End If

        If cBmc_c <> "" Then
            cTableNameWj1_c = "Wj1_" & cBmc_c
            ReDim Preserve cStrSQL1(nChangeNum)
            ' The bmc_p condition limits the delete to child rows whose parent is this department.
            cStrSQL1(nChangeNum) = "Delete From " & cTableNameWj1_c & " Where rqsj_p IN (" & cRqsj_IN & ") AND bmc_p='" & Replace(cBmc, "'", "''") & "'"
            nChangeNum += 1
        End If

        ' ChangeTable's message is returned unchanged; empty means the batch succeeded.
        cErrMess = ChangeTable(oWj8RowV, cStrSQL1, Enums.DatumOperDetail.ytAdd)

        Return cErrMess
    End Function

    ''' <summary>
    ''' 	删除一表中所有相关记录：从一表所有记录中，删除
    ''' </summary>
    ''' <param name="oWj1Table">数据表</param>
    ''' <param name="oWaitMess">显示处理信息的标签</param>
    ''' <returns>返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1DelFromTb_o(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal oWaitMess As Label) As String
        Dim myRow As DataRow, myRowView As DataRowView

        Dim cAllErrMess As String = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If

        Dim cTableNameWj1 As String = ""	'文件1表名
        Dim cBmc As String = ""
        Dim cBmc_c As String = ""

        ' Here the threshold counts statements after the increment: once 100 main and child
        ' statements are queued the batch is sent.
        Dim cStrSQL1() As String = Nothing, nDelNumChi As Integer = 100      '文件1删除的SQL，经一定数量后进行更新
        Dim nChangeNum As Integer = 0, nChangeNumLjwjJ As Integer
        ' Paths of folders already removed by FjOperate1 are held here and handed to Wj1cOperBatch
        ' only after the matching SQL batch succeeds.
        Dim aStrDel_ljwjJ() As String = Nothing   '按目录删除附件文件，经一定数量后进行更新

        Dim nTotalNum As Integer = 0
        Dim nPartNum As Integer = 1


        Dim cRqsj As String
        Dim cErrMess1 As String, cErrMess2 As String


        Dim cStrMess1, cStrMess2 As String
        Dim oWj5RowV As DataRowView
        For Each myRow In oWj1Table.Rows				'循环文件1的各条记录
            nTotalNum += 1
            cRqsj = myRow.Item("rqsj").ToString.Trim
            If cBmc <> myRow.Item("bmc").Trim Then		'部门不同时，取子部门
                cBmc = myRow.Item("bmc").Trim
                oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oWj8RowV.Item("xxkbh"), cBmc)
                If oWj5RowV IsNot Nothing AndAlso oWj5RowV.Item("bmc_c").ToString.Trim() <> "" Then
                    cBmc_c = oWj5RowV.Item("bmc_c").ToString.Trim()
                Else
                    cBmc_c = ""
                End If
            End If

            ''记录的附件删除：先删除，无误才批量删除，但也有可能报错而不能批量删除
            If myRow.Item("filenames") <> "" Then
                modNoWaitMess.ShowMess("删除记录的附件文件夹 " & nTotalNum.ToString & " ", oWaitMess)
                cErrMess1 = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
                cErrMess2 = FjOperate1(oWj8RowV, cErrMess1, "", Enums.DatumOperDetail.ytDelete, False)
                If cErrMess2 = "" Then
                    ' The array grows by one each time, its length giving the next free slot,
                    ' because it is reset to Nothing after every flush.
                    If aStrDel_ljwjJ Is Nothing Then
                        nChangeNumLjwjJ = 0
                    Else
                        nChangeNumLjwjJ = aStrDel_ljwjJ.Length
                    End If
                    ReDim Preserve aStrDel_ljwjJ(nChangeNumLjwjJ)
                    aStrDel_ljwjJ(nChangeNumLjwjJ) = cErrMess1
                Else
                    cAllErrMess = cAllErrMess & vbCrLf & cErrMess2
                    ' A failed folder removal records the message and skips the record's SQL, so
                    ' the record stays in the tables.
                    Continue For
                End If
            End If

            ''删除附件文件夹无误才执行以下，否则不能执行
            ''删除与记录相关的其它表的记录
            If cBmc_c <> "" Then
                ''2015.8 修改错误，删除子部门记录，生成序列是删除附件的记录，应为删除子部门附件的记录
                cTableNameWj1 = "wj1_" & cBmc_c
                ReDim Preserve cStrSQL1(nChangeNum)
                cStrSQL1(nChangeNum) = "Delete From " & cTableNameWj1 & " Where rqsj_p='" & Replace(cRqsj, "'", "''") & "' AND bmc_p='" & Replace(cBmc, "'", "''") & "'"
                nChangeNum += 1
            End If

            ''2015.2 批量删除，即收集100多个sql语句后再执行，否则过慢：
            cTableNameWj1 = "wj1_" & cBmc

            ReDim Preserve cStrSQL1(nChangeNum)
            cStrSQL1(nChangeNum) = "Delete From " & cTableNameWj1 & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
            nChangeNum += 1
            ' Example: with a child department each row adds two statements, so a batch is sent
            ' after 50 rows; without one, after 100.
            If nChangeNum < nDelNumChi Then
                Continue For
            End If
            cStrMess1 = "删除记录 " & nPartNum.ToString & "～" & nTotalNum.ToString & " "
            ShowMess(cStrMess1, oWaitMess)
            nPartNum = nTotalNum

            cStrMess2 = ChangeTable(oWj8RowV, cStrSQL1, Enums.DatumOperDetail.ytAdd)
            If cStrMess2 = "" Then
                If aStrDel_ljwjJ IsNot Nothing Then
                    ' Wj1cOperBatch runs with ytDelete on the collected folder paths only after
                    ' the database batch succeeded; on failure the function returns with those
                    ' paths unprocessed.
                    Wj1cOperBatch(oWj8RowV, aStrDel_ljwjJ, Enums.DatumOperDetail.ytDelete)
                End If
            Else
                cAllErrMess = cAllErrMess & vbCrLf & cStrMess2
                Return cAllErrMess
            End If
            cStrSQL1 = Nothing
            ' Both queues are cleared together so the next batch pairs only its own statements
            ' with its own folder paths.
            aStrDel_ljwjJ = Nothing     '这时已经执行删除
            nChangeNum = 0
        Next
        ' The final partial batch keeps the same order: folder paths go to Wj1cOperBatch only
        ' after ChangeTable succeeds.
        If cStrSQL1 IsNot Nothing AndAlso cStrSQL1.Length > 0 Then
            cStrMess1 = "删除记录 " & nPartNum.ToString & "～" & nTotalNum.ToString & " "
            ShowMess(cStrMess1, oWaitMess)
            cStrMess2 = ChangeTable(oWj8RowV, cStrSQL1, Enums.DatumOperDetail.ytAdd)
            If cStrMess2 = "" Then
                If aStrDel_ljwjJ IsNot Nothing Then
                    Wj1cOperBatch(oWj8RowV, aStrDel_ljwjJ, Enums.DatumOperDetail.ytDelete)
                End If
            Else
                cAllErrMess = cAllErrMess & vbCrLf & cStrMess2
            End If
        End If
        Return cAllErrMess
    End Function

    ''' <summary>
    ''' 	按列值去出现的表
    ''' </summary>
    ''' <param name="oWj1View">数据表视图</param>
    ''' <returns>返回值</returns>
    ''' <remarks></remarks>
    Private Shared Function z_GetRqsjIn(ByVal oWj1View As DataView) As DataTable
        Dim oRsjTable As DataTable, oRsjRow As DataRow		'循环接收目录的各条记录
        Dim oRsjCol As DataColumn							'数据表列

        ' An empty or missing view gives Nothing, not an empty table.
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return Nothing
        End If
        '======================================================
        Dim other As DataView = CreaTbView(oWj1View.Table, "bmc")
        ' Bmc holds the department, RqsjIn a quoted comma list of rqsj, RqsjNum the count in the
        ' group and IndexStar the view position of the group's first row.
        oRsjTable = New DataTable
        oRsjCol = New DataColumn("Bmc", GetType(String))
        oRsjTable.Columns.Add(oRsjCol)
        oRsjCol = New DataColumn("RqsjIn", GetType(String))
        oRsjTable.Columns.Add(oRsjCol)
        oRsjCol = New DataColumn("RqsjNum", GetType(Integer))
        oRsjTable.Columns.Add(oRsjCol)
        oRsjCol = New DataColumn("IndexStar", GetType(Integer))
        oRsjTable.Columns.Add(oRsjCol)

        ' nIndex advances for every row of the sorted view, skipped rows included, so IndexStar is
        ' a position in that view.
        Dim nIndex As Integer = -1
        For Each oRsjRowView As DataRowView In other
            Dim tempRow As DataRow
            Dim nCount As Integer
            nIndex += 1
            ' Rows for which z_CheckWjnrQx returns 2 or more, and rows whose wjzy holds any value,
            ' join no group.
            If z_CheckWjnrQx(oRsjRowView.Row, False) >= 2 Then
                Continue For
            End If
            If oRsjRowView.Item("wjzy") IsNot DBNull.Value Then		'要取相关的记录串
                Continue For
            End If

            ' A new group starts for the first row, when the department changes, or when the last
            ' group already holds more than 100 entries, so a group can hold up to 101 rqsj
            ' values.
            nCount = oRsjTable.Rows.Count
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If nCount = 0 OrElse oRsjTable.Rows(nCount - 1).Item("RqsjNum") > 100 _
                    OrElse oRsjTable.Rows(nCount - 1).Item("Bmc") <> oRsjRowView.Item("bmc") Then    '增加新行，并将序号赋于IndexStar
                tempRow = oRsjTable.NewRow()
                oRsjTable.Rows.Add(tempRow)
                tempRow.Item("IndexStar") = nIndex
                tempRow.Item("RqsjNum") = 1
                tempRow.Item("RqsjIn") = "'" + oRsjRowView.Item("rqsj").Trim + "'"
            Else            '表sql相同时，累加到原记录行
                ' Otherwise the row joins the last group: the count rises by one and ,'rqsj' is
                ' added to its list.
                tempRow = oRsjTable.Rows(nCount - 1)
                tempRow.Item("RqsjNum") += 1
                tempRow.Item("RqsjIn") += ",'" + oRsjRowView.Item("rqsj").Trim + "'"
            End If
            tempRow.Item("Bmc") = oRsjRowView.Item("bmc").Trim
        Next
        ' AcceptChanges leaves every row Unchanged, so the returned table carries no pending
        ' edits.
        oRsjTable.AcceptChanges()

        Return oRsjTable
    End Function


    ''' <summary>
    ''' 	删除一表中部分相关记录：从一表所有记录中，按记录删除
    ''' </summary>
    ''' <param name="cBmc_c">当前表的部门</param>
    ''' <param name="cBmc_p">上级的部门号</param>
    ''' <param name="cRqsj_p"></param>
    ''' <returns> 返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Private Shared Function Wj1DelChi(ByVal cBmc_c As String, ByVal cBmc_p As String, ByVal cRqsj_p As String, ByVal oWj8RowV As DataRowView) As Integer
        Dim cStrSQL As String, cTableName As String
        Dim nTotal As Integer = 0

        ' Child rows live in wj1_<bmc_c> and are found by their parent's rqsj_p and bmc_p, with
        ' single quotes doubled.
        cTableName = "wj1_" & cBmc_c
        cStrSQL = "Select bmc, rqsj, rqsj_p, filenames " & _
                    "From " & cTableName & " Where rqsj_p='" & Replace(cRqsj_p, "'", "''") & "' AND bmc_p='" & Replace(cBmc_p, "'", "''") & "'"
        Dim myTable As DataTable = GetXxkTable(cTableName, oWj8RowV, cStrSQL)
        ' No table or no matching rows means nothing to delete and a count of 0.
        If myTable Is Nothing OrElse myTable.Rows.Count <= 0 Then
            Return 0
        End If
        Dim myRow As DataRow
        For Each myRow In myTable.Rows			    '递归删除子记录的下级记录
            nTotal += 1
            ' The count is of child rows handed to Wj1Delete; the result of each call is not
            ' checked.
            Wj1Delete(myRow, oWj8RowV)
        Next
        Return nTotal
    End Function


    ''' <summary>
    ''' 	读取主文件的所有相关记录后，向主文件再增加一条相同值的记录
    ''' </summary>
    ''' <param name="oWj1Row">表视图的当前行</param>
    ''' <param name="cRqsj_new">输入，新的记录入库时间</param>
    ''' <returns> 返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1AddJl(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, ByVal cRqsj_new As String, ByRef nOperate As Integer) As Integer
        ' Result: 1 added, 0 skipped, -1 failed after the chosen action, -2 aborted.
        Dim nOperateCur As Integer, nSucess As Integer = 0
        ' A plain insert is tried first; the user is asked how to resolve the conflict only when
        ' it does not return a positive value.
        nSucess = Wj1AddJl(oWj8RowV, oWj1Row)
        If nSucess > 0 Then
            Return 1
        End If

        ' nOperate is ByRef and carried across calls: 0 means ask each time, and when the dialog's
        ' checkbox is ticked the choice is kept so later failed inserts reuse it without the
        ' dialog.
        If nOperate = 0 Then
            Dim oForFilesOu3 As forFilesOu3 = New forFilesOu3(oWj1Row.Item("rqsj").ToString.Trim)
            oForFilesOu3.ShowDialog()
            nOperateCur = oForFilesOu3.z_GetSeleVal()
            If oForFilesOu3.CjCheckBox1.Checked Then
                nOperate = nOperateCur
            End If
            oForFilesOu3.Dispose()
        Else
            nOperateCur = nOperate
        End If
        ' For a choice outside 1 to 4, nSucess keeps the failed first result and the function
        ' returns -1.
        Select Case nOperateCur
            Case 1      '跳过
                Return 0
            Case 2      '删除原记录，然后增加
                ' The existing record is removed through Wj1Delete before the row is inserted
                ' again.
                Wj1Delete(oWj1Row, oWj8RowV)
                nSucess = Wj1AddJl(oWj8RowV, oWj1Row)
            Case 3      '另行登录
                ' cRqsj_new is written into the caller's row, so the row keeps the new rqsj after
                ' the call.
                oWj1Row.Item("rqsj") = cRqsj_new
                nSucess = Wj1AddJl(oWj8RowV, oWj1Row)
            Case 4      '终止
                ' Abort is stored in nOperate even without the checkbox, so each later call whose
                ' insert fails returns -2 at once.
                nOperate = nOperateCur
                Return -2
        End Select
        If nSucess <= 0 Then
            Return -1
        End If
        Return 1
    End Function

    ''' <summary>
    ''' 	读取主文件的所有相关记录后，向主文件再增加一条相同值的记录
    ''' </summary>
    ''' <param name="oWj1Row">表视图的当前行</param>
    ''' <returns> 返回0时，表示正常，否则出错</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1AddJl(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As Integer
        ' cStrSQL and cStrPar are parallel arrays: entry i of cStrPar belongs to statement i.
        Dim nNumSQL As Integer = 0, cStrSQL() As String = Nothing, cStrPar() As String = Nothing       '为分次执行SQL定义的参数

        Dim nSucess As Integer = 0
        Dim cTableNameWj1 As String = "wj1_" & oWj1Row.Item("bmc").ToString.Trim
        ' rqsj with quotes doubled, used as the key of the follow-up updates.
        Dim cRqsj_str = Replace(oWj1Row.Item("rqsj").ToString.Trim, "'", "''")

        Dim cErrMess As String, cErrMess1 As String

        ReDim Preserve cStrSQL(nNumSQL)
        ReDim Preserve cStrPar(nNumSQL)
        Dim cFdlb As Object = ",wjzy,filenames,"
        cStrSQL(nNumSQL) = "Insert Into " & cTableNameWj1 & " " & DataBase.InsertFdValExpe(oWj1Row, cFdlb)      ''主文件这些字段也参加检查，主要是检查是否有外键列，有的话就不执行了
        cStrPar(nNumSQL) = "--NO--NO"
        nNumSQL += 1
        ''wjzy有数据时，单独更新
        If (oWj1Row.Item("wjzy") <> "") Then
            ReDim Preserve cStrSQL(nNumSQL)
            ReDim Preserve cStrPar(nNumSQL)
            cStrSQL(nNumSQL) = "Update " & cTableNameWj1 & " Set wjzy= ? Where rqsj='" & cRqsj_str & "'"
            cStrPar(nNumSQL) = oWj1Row.Item("wjzy")
            nNumSQL += 1
        End If
        If (oWj1Row.Item("filenames") <> "") Then
            ReDim Preserve cStrSQL(nNumSQL)
            ReDim Preserve cStrPar(nNumSQL)
            cStrSQL(nNumSQL) = "Update " & cTableNameWj1 & " Set filenames= ? Where rqsj='" & cRqsj_str & "'"
            cStrPar(nNumSQL) = oWj1Row.Item("filenames")
            nNumSQL += 1
        End If

        ' All statements go to ChangeTable in one call; any error message yields -1001, an empty
        ' one yields 1.
        cErrMess1 = ChangeTable(oWj8RowV, cStrSQL, cStrPar, Enums.DatumOperDetail.ytAdd)
        If cErrMess1 = "" Then
            nSucess = 1
        Else
            nSucess = -1001
        End If
        Return nSucess
    End Function

#End Region


#End Region

End Class
