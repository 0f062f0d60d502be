' Restores a backup information library into a target library described by a wj8 row, and answers
' access-right and metadata queries against that target. Table data goes to a web library in
' pages: z_RestorDataToWeb reads each Wj1_ table from the backup's SQL CE connection, z_ChecFjSize
' trims each page to an attachment size limit, and z_RestorToWeb packs the page with z_OutputLih2
' into a compressed temp file and uploads it. AddFromTabl_1 instead turns rows into insert and
' parameterized update statements, flushed once 100 or more accumulate. Both batch paths share a
' restore-log array whose elements 1 to 3 hold a table name, a row position and "0", so passing
' the same array back continues an interrupted run. GetXmQx, GetXxkQx, GetGroupId and GetSoftZchm
' each build a DatumBusin from the row's URL data file, with the password and connection
' parameters taken from the same row.
Imports System.Data.SqlServerCe
Imports System.IO

Imports dllLihe_cj
Imports dllLihe_cj2

Partial Public Class claDatumBusi

    ''' <summary>
    ''' Returns False without changes when the row's current credentials give Limited access.
    ''' Otherwise it takes a user from the backup, writes that user into the row, checks the access
    ''' level again, stores the result in wj8, shows it in a warning and returns True.
    ''' </summary>
    Public Shared Function z_UpdateQx( _
      ByVal oWj8RowV As DataRowView, _
      ByVal cBfklj As String) As Boolean
        Dim myYhcodeTable As DataTable
        Dim myQx As Enums.XxkAccessQx
        Dim cConnFile As String
        Dim cConnpara As String
        Dim cCommText As String
        Dim cWarnMess, cYhname, cAccessMm As String
        Dim nXxkbh As Integer

        myQx = claDatumBusi.GetXxkQx(oWj8RowV)
        If myQx = Enums.XxkAccessQx.Limited Then Return False

        ' The backup folder must hold Slwl_wj.sdf; its Yhcode table supplies the replacement user,
        ' limited to groups Unlimited or _0123456789 with IsForbid_i = 0.
        cConnFile = cBfklj + "/" + "Slwl_wj.sdf"
        cConnpara = LocaConnPara_jh(cConnFile)
        cCommText = _
            "Select * From Yhcode " + _
            "Where (GroupId='Unlimited' OR GroupId='_0123456789') AND IsForbid_i=0 "
        myYhcodeTable = DatumDea_s.GetTable(cConnpara, cCommText, "Yhcode")
        ' No qualifying user in the backup leaves the row untouched and returns False.
        If myYhcodeTable Is Nothing OrElse myYhcodeTable.Rows.Count = 0 Then
            MessageBox.Show("claDatumBusi.z_UpdateQx --意外错误！", "提示")
            Return False
        End If

        ' Only the first returned row is used; the query has no Order By, so the provider's row
        ' order decides which user is taken when several qualify.
        cYhname = myYhcodeTable.Rows(0).Item("Yhname").ToString.Trim
        cAccessMm = myYhcodeTable.Rows(0).Item("AccessMm").ToString.Trim
        oWj8RowV.Item("YhName") = cYhname
        oWj8RowV.Item("AccessMm") = cAccessMm
        cWarnMess = "使用备份库恢复操作后，原来的用户名和密码不具备‘完全’权限，" + _
            "已经变更为备份库中具有‘完全’权限的用户名和密码，请记住！：" + vbCrLf + _
            vbCrLf + "用户名: " + cYhname + vbCrLf + "  密码: " + cAccessMm

        '一旦发现变更后的用户名和密码仍不具备所需权限，则：清除用户名和密码，
        '       同时提示用户注意不能再使用原来的用户名和密码 ...
        myQx = claDatumBusi.GetXxkQx(oWj8RowV)
        ' The second check runs with the newly written credentials. Any result other than Limited
        ' blanks both fields and replaces the warning text, so the message always matches what
        ' gets stored.
        If myQx <> Enums.XxkAccessQx.Limited Then
            cYhname = "" : cAccessMm = ""
            oWj8RowV.Item("YhName") = cYhname
            oWj8RowV.Item("AccessMm") = cAccessMm
            cWarnMess = "使用备份库恢复操作后，访问该信息库的用户名" + _
                "和密码都已变更为空值，需及时更换密码！"
        End If
        ' Marks the in-memory edits as original so the row does not show as modified; the database
        ' copy is written by the Update built below.
        oWj8RowV.Row.AcceptChanges()
        ' Quotes are doubled, so a name such as O'Neil becomes 'O''Neil' inside the SQL literal.
        cConnpara = "yhname='" + cYhname.Replace("'", "''") + "', AccessMm='" + cAccessMm.Replace("'", "''") + "'"
        ' xxkbh must convert to Integer or CInt throws before anything is stored.
        nXxkbh = CInt(oWj8RowV.Item("xxkbh"))
        cCommText = "Update wj8 Set " + cConnpara + " Where xxkbh=" + nXxkbh.ToString
        claDatumBusi.ChangeJlTable(cCommText)

        MessageBox.Show(cWarnMess, "提示", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return True

    End Function

    ''' <summary>
    ''' Copies every row of oTable into cTbName through z_DatumOpera3FromArr and returns "" on
    ''' success or an error text. With nFlag = 1, batch failures are ignored; any other value stops
    ''' at the first failing batch and writes the resume point into arrRestLog.
    ''' </summary>
    Private Shared Function AddFromTabl_1( _
    ByVal cTbName As String, _
    ByVal oTable As DataTable, _
    ByVal cXxkMM As String, _
    ByVal cConnPara_jh As String, _
    ByVal oDtBusiness As DatumBusin.DatumBusin, _
    ByVal arrRestLog() As String, _
    ByVal nFlag As Integer) As String

        ' A missing or empty source table counts as success.
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            Return ""
        End If

        Dim aCommText_y(), aCommText_bind() As String
        Dim cMess, cIdLike, cTypeInext As String
        Dim sAddResult As String
        Dim i, n, m, nRecBegin, nRecNumVa As Integer

        'oDtBusiness：已打开，调用完毕才关闭 ...
        sAddResult = ""

        ' - - - - - - - - - -
        If (arrRestLog Is Nothing OrElse _
        cTbName.ToUpper <> (arrRestLog(1)).ToUpper) Then
            ' -1 means start from the first row; a logged position applies only when the log names
            ' this same table, compared case-insensitively.
            nRecBegin = -1
        Else
            ' Val returns 0 for non-numeric text, so a damaged entry restarts the table from row
            ' 0.
            nRecBegin = CInt(Val(arrRestLog(2)))
        End If
        aCommText_y = Nothing
        aCommText_bind = Nothing


        ' This marker in aCommText_bind flags a statement with no bound value; every index in
        ' aCommText_y has a matching entry in aCommText_bind.
        cIdLike = "--NO--NO"
        '每次写入记录的行数...
        nRecNumVa = 100
        ' n counts statements, not rows. One row can add up to three (an insert plus two updates),
        ' so a flush can hold from 100 to 102 statements.
        n = 0

        cMess = ""
        cTypeInext = ""
        ' The table kind comes from the name. A seven-character name such as Wj1_005 sends wjzy
        ' and filenames as bound parameters, a name ending in c such as Wj1_005c sends wbnr_1c
        ' that way, and any other table gets plain inserts only.
        If cTbName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
            If cTbName.Length = 7 Then
                cTypeInext = ",wjzy,filenames,"     '-
            ElseIf cTbName.Substring(cTbName.Length - 1).ToLower = "c" Then
                cTypeInext = ",wbnr_1c,"
            End If
        End If
        ' m is the zero-based index of the current row; i keeps the index of the first row in the
        ' current batch, for progress notes and the resume point.
        m = -1 : i = -1
        For Each oRow As DataRow In oTable.Rows
            m += 1
            ' Rows before the resume point are skipped but still counted, so m stays aligned with
            ' the position in oTable.
            If m < nRecBegin Then Continue For
            If n = 0 Then i = m
            ' For 题.doc rows with an empty wbnr_sy, the value is derived from wbnr_1c and written
            ' into oTable before the insert is built, so the insert carries it.
            If cTypeInext = ",wbnr_1c," Then
                If oRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso _
                   oRow.Item("wbnr_sy") = "" Then
                    Dim cKeysObj_sy As String
                    cKeysObj_sy = z_GetDocKeys_sy(CStr(oRow.Item("wbnr_1c")))
                    oRow.Item("wbnr_sy") = cKeysObj_sy
                End If
            End If
            ' Both arrays grow by one slot per statement with ReDim Preserve, which keeps them the
            ' same length.
            ReDim Preserve aCommText_y(n)
            ReDim Preserve aCommText_bind(n)
            '-----------------------------------------------------------
            aCommText_y(n) = "Insert Into " + cTbName + " " + _
                DataBase.InsertFdValExpe(oRow, cTypeInext)
            aCommText_bind(n) = cIdLike
            n += 1

            ' The follow-up updates find the inserted row by rqsj, so rqsj must identify a single
            ' row; an empty field value gets no update.
            If cTypeInext.IndexOf(",wjzy,", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                Dim rqsj_filenames As String = oRow.Item("rqsj").ToString.Trim
                If oRow.Item("wjzy") <> "" Then
                    '用参数形式传送“大文本”字段值 ...
                    ReDim Preserve aCommText_y(n)
                    ReDim Preserve aCommText_bind(n)
                    aCommText_y(n) = "Update " + cTbName + " Set wjzy= ? " + _
                        "Where rqsj='" + rqsj_filenames.Replace("'", "''") + "'"
                    aCommText_bind(n) = CStr(oRow.Item("wjzy"))
                    n += 1
                End If
                If oRow.Item("filenames") <> "" Then
                    '用参数形式传送“大文本”字段值 ...
                    ReDim Preserve aCommText_y(n)
                    ReDim Preserve aCommText_bind(n)
                    aCommText_y(n) = "Update " + cTbName + " Set filenames= ? " + _
                        "Where rqsj='" + rqsj_filenames.Replace("'", "''") + "'"
                    aCommText_bind(n) = CStr(oRow.Item("filenames"))
                    n += 1
                End If

            ElseIf cTypeInext = ",wbnr_1c," Then
                If oRow.Item("wbnr_1c") <> "" Then
                    '用参数形式传送“大文本”字段值 ...
                    Dim uniquekey As String = oRow.Item("uniquekey").ToString.Trim
                    ReDim Preserve aCommText_y(n)
                    ReDim Preserve aCommText_bind(n)
                    aCommText_y(n) = "Update " + cTbName + " Set wbnr_1c= ? " + _
                        "Where uniquekey='" + uniquekey.Replace("'", "''") + "'"
                    aCommText_bind(n) = CStr(oRow.Item("wbnr_1c"))
                    n += 1
                End If
            End If
            ' After each flush both arrays are reset to Nothing. This also tells the code after
            ' the loop that nothing is pending when the loop ends on a failure.
            If n >= nRecNumVa Then
                cMess = "    复制数据记录 " + (i + 1).ToString + "～" + (i + n).ToString
                forThreadMdi.z_AddNote(cMess, True)
                sAddResult = z_DatumOpera3FromArr( _
                    oDtBusiness, cXxkMM, cConnPara_jh, _
                    aCommText_y, aCommText_bind, _
                    Enums.DatumOperDetail.SQLCommText, nFlag)
                aCommText_y = Nothing
                aCommText_bind = Nothing
                n = 0
                ' With nFlag = 1 the error is dropped and copying goes on; otherwise the loop ends
                ' and keeps the error.
                If sAddResult <> "" Then
                    If nFlag <> 1 Then Exit For
                    sAddResult = ""
                End If
            End If
        Next oRow

        ' Sends the remaining statements; when nothing is pending, sAddResult keeps the result of
        ' the last flush.
        If Not aCommText_y Is Nothing AndAlso aCommText_y.Length > 0 Then
            cMess = "    复制数据记录 " + (i + 1).ToString + "～" + (i + n).ToString
            forThreadMdi.z_AddNote(cMess, True)
            sAddResult = z_DatumOpera3FromArr( _
                oDtBusiness, cXxkMM, cConnPara_jh, _
                aCommText_y, aCommText_bind, _
                Enums.DatumOperDetail.SQLCommText, nFlag)
        End If

        ' A Nothing result also counts as failure. The saved position is i, the first row of the
        ' failed batch, so continuing sends that whole batch again.
        If sAddResult Is Nothing OrElse sAddResult <> "" Then
            If nFlag = 1 Then
                sAddResult = ""
            Else
                If Not arrRestLog Is Nothing Then
                    arrRestLog(1) = cTbName
                    arrRestLog(2) = (i).ToString
                    arrRestLog(3) = "0"
                End If
                sAddResult = "claDatumBusi.AddFromTabl_1 --添加数据表 " + cTbName + " 有误！"
            End If
        End If

        Return sAddResult

    End Function

    '上传 “备份数据” ...
    '	表“wj1_001”和表“wj1_998”不回传 ... 
    Private Shared Function z_RestorDataToWeb( _
    ByVal ConnObj1 As SqlCeConnection, _
    ByVal oWj5Table1 As DataTable, _
    ByVal oWj8RowV_tar As DataRowView, _
    ByVal cBfklj As String, _
    ByVal arrRestLog() As String, _
    ByVal lIncludeFj As Boolean) As String

        ' Returns "" when every table is uploaded, or else the error text of the failing step.
        ' Before returning a step error it records in arrRestLog the table and the count of rows
        ' already uploaded; a later call with the same array skips the finished tables and rows.
        Dim cCountComm, cTableName, cBmc As String
        Dim myWj5Table As DataTable
        Dim myMess, cError As String
        Dim cXxkMM As String
        Dim xStrul_Xxlj As struXxkLj
        Dim myQx_XM As Enums.XmAccessQx


        cError = ""

        '信息库访问密码 ... 
        cXxkMM = z_GetXxkMM(oWj8RowV_tar)
        '信息库 “物理路径”名称，及该信息库的Url数据操作文件 ...
        xStrul_Xxlj = claDatumBusi.SplitXxkLj(oWj8RowV_tar)
        ' Every batch is uploaded with this project-level right, passed unchanged to
        ' z_RestorToWeb.
        myQx_XM = Enums.XmAccessQx.LiheMinistrator

        cTableName = Nothing : cCountComm = Nothing
        myWj5Table = Nothing : cBmc = Nothing

        Try

            Dim cOrderFd, cFetchRecText, cConditionText As String
            Dim nOutputLightSize_max As Integer
            Dim nMySingleTimes As Integer
            Dim x_DatumTest As Enums.SjkTYpe
            Dim lIsThawFlag As Boolean

            ' A non-empty table name in element 1 means continuing an earlier run: the attachment
            ' folder is not cleared again, and wj5 is re-read from the backup connection if the
            ' caller passed none.
            If Not (arrRestLog Is Nothing) AndAlso arrRestLog(1) <> "" Then
                '继续上次中断点恢复 ...
                lIsThawFlag = True
                If (oWj5Table1 Is Nothing) Then
                    Dim cOraginFile As String
                    cOraginFile = "wj5"
                    oWj5Table1 = DatumDea_s.GetTable(ConnObj1, "", cOraginFile)
                    If oWj5Table1 Is Nothing OrElse oWj5Table1.Rows.Count <= 0 Then
                        ' The connection is closed before returning the wj5 error.
                        If ConnObj1.State <> ConnectionState.Closed Then ConnObj1.Close()
                        Return "claDatumBusi.z_RestorDataToWeb --调用备份库的" + cOraginFile + "表有误！"
                    End If
                End If
            Else
                '不是从中断点开始，先清空附件文件夹 ... 
                lIsThawFlag = False
                ' A fresh run empties the target's attachment folder before any table is uploaded.
                myMess = vbCrLf + "清空目标信息库的附件文件夹 ..."
                forThreadMdi.z_AddNote(myMess, True)
                Call DeleFjFolder(oWj8RowV_tar)
            End If

            '该值，取决于 IIS 设置的“URL 长度限制”的大小 ...
            nOutputLightSize_max = 300 * 1000
            cOrderFd = "rqsj_ASC"
            cConditionText = "1=1"

            x_DatumTest = Enums.SjkTYpe.ConnFile_mdb
            ' The normal page is 200 rows; a page can shrink to fit the attachment size limit and
            ' then grows back by 10 rows per page.
            nMySingleTimes = 200

            For Each oRow As DataRow In oWj5Table1.Rows

                '历届学生的数据 ... （1）一个数据表写入一份信息库 ...
                cBmc = oRow.Item("bmc").Trim

                cTableName = "Wj1_" + cBmc
                ' Tables 998 and 001 are never uploaded, even when the resume log names them.
                If (cBmc = "998") Then
                    '按当前需要，不回传该数据表的备份数据 ...
                    '表 wj5“新生信息表”的固定属性表 ...
                    Continue For
                ElseIf (cBmc = "001") Then
                    Continue For
                End If

                '“全部表”复制到网络，则：不再管lIncludeFj值，
                'One Time只操作待复制数据表的一个表，所以附件操作不能全部放在本过程中，
                '   只有“恢复附件”具有“指定数据表”功能 ...

                '“全部表”复制到网络，则：会导致大量插入操作，使得操作时间可能大于30后，
                '   而使得 forThreadMdi 刷新表框而导致 forThreadMdi_Dispose异常 ...

                If lIsThawFlag Then
                    '业务表已继续到何处 ...
                    If Not arrRestLog(1).StartsWith(cTableName, StringComparison.CurrentCultureIgnoreCase) Then
                        ' Tables are skipped until the logged name starts with this table's name,
                        ' so a logged Wj1_005c also stops the skipping at Wj1_005. The logged row
                        ' count is applied only on an exact name match.
                        Continue For
                    End If
                    lIsThawFlag = False
                End If

                myMess = vbCrLf + "为数据表 Wj1_" + cBmc + " 添加数据："
                forThreadMdi.z_AddNote(myMess, True)

                Dim nDatumNum1, nRecBegin, nRowsOfTowTime, nSingleTimes, nRecEnd As Integer
                Dim nWarnFjSize As Integer
                cCountComm = "Select Count(*) From " + cTableName
                nDatumNum1 = CInt(DatumDea_s.ExeScalar(ConnObj1, cCountComm))
                ' An empty table produces no page and no log entry.
                If nDatumNum1 = 0 Then Continue For

                nSingleTimes = nMySingleTimes
                nWarnFjSize = 0 : nRowsOfTowTime = 1
                If arrRestLog Is Nothing OrElse _
                cTableName.ToUpper <> (arrRestLog(1)).ToUpper Then
                    nRecBegin = 0
                Else
                    ' Resumes after the rows the log says were already uploaded.
                    nRecBegin = CInt(Val(arrRestLog(2)))
                End If
                'nRecEnd：表 Wj1_xxx 已复制的记录数 ...
                nRecEnd = nRecBegin

                Do While nRecEnd < nDatumNum1

                    ' nRowsOfTowTime is the one-based first row of the page; nRecEnd is the
                    ' zero-based count of rows already uploaded.
                    nRowsOfTowTime = nRecEnd + 1
                    ' nWarnFjSize still holds the previous page's result here, so a cut page size
                    ' holds until one page passes the size check. For example, after a cut to 37
                    ' the next page is 37 rows; if that page fits, the following pages are 47, 57
                    ' and so on up to 200.
                    If nSingleTimes <> nMySingleTimes AndAlso nWarnFjSize = 0 Then
                        nSingleTimes = CInt(IIf(nSingleTimes + 10 < nMySingleTimes, nSingleTimes + 10, nMySingleTimes))
                    End If
                    Dim nRowsEnd As Integer = nRowsOfTowTime - 1 + nSingleTimes
                    ' The last page is clamped to the table's row count.
                    If nRowsEnd > nDatumNum1 Then nRowsEnd = nDatumNum1
                    cFetchRecText = DatumDea_.GetWj1SqlComm_00( _
                        x_DatumTest, cTableName, "*", cConditionText, _
                        cOrderFd, nRowsOfTowTime, nRowsEnd)
                    myWj5Table = DatumDea_s.GetTable(ConnObj1, cFetchRecText, cTableName)
                    If myWj5Table Is Nothing Then '参数 x_DatumTest，打开的数据源有误；
                        cError = "调用源信息库的 " + cTableName + " 表有误！"
                        Exit Do
                    End If

                    ' Every fetched row becomes Unchanged. z_ChecFjSize relies on this: Delete
                    ' then only marks rows, so they are not removed from the collection it is
                    ' enumerating.
                    myWj5Table.AcceptChanges()
                    nWarnFjSize = z_ChecFjSize(myWj5Table, nOutputLightSize_max)
                    ' The page is cut to the rows kept and the position advances by that count, so
                    ' the dropped rows are fetched again at the start of the next page.
                    If nWarnFjSize > 0 Then
                        'nWarnFjSize：表 myWj5Table 的第1～k行附件累计尺寸超限; 
                        nSingleTimes = nWarnFjSize
                        nRowsEnd = nRowsOfTowTime - 1 + nSingleTimes
                    End If
                    myMess = "    添加数据记录：" + (nRowsOfTowTime).ToString + "～" + (nRowsEnd).ToString
                    forThreadMdi.z_AddNote(myMess, True)

                    cError = z_RestorToWeb(ConnObj1, cBfklj, _
                        oWj8RowV_tar, cBmc, "", myQx_XM, myWj5Table, lIncludeFj)
                    ' Nothing or a non-empty message ends this table; nRecEnd then counts only the
                    ' pages that uploaded.
                    If cError Is Nothing Then Exit Do
                    If cError <> "" Then Exit Do
                    nRecEnd = nRecEnd + nSingleTimes
                Loop

                myWj5Table = Nothing
                ' After an error the remaining wj5 tables are not processed.
                If cError <> "" Then
                    If Not arrRestLog Is Nothing Then
                        arrRestLog(1) = cTableName
                        arrRestLog(2) = (nRecEnd).ToString
                        arrRestLog(3) = "0"
                    End If
                    Return cError
                End If
            Next oRow

        Catch errT As Exception

            ' An exception closes the connection, shows the message and returns it; arrRestLog is
            ' not updated on this path.
            If ConnObj1.State <> ConnectionState.Closed Then ConnObj1.Close()
            cError = errT.Message
            MessageBox.Show(cError, "claDatumBusi.z_RestorDataToWeb --提示")
            myWj5Table = Nothing

        End Try

        Return cError

    End Function

    '每次输出附件的总字节数，不大于阈值：
    Private Shared Function z_ChecFjSize( _
    ByVal oWj1Table As DataTable, _
    ByVal nSize_max As Integer) As Integer

        ' Returns how many leading rows it takes for the total attachment size, summed from
        ' FilenamesToWjcc on each non-blank FileNames, to pass nSize_max, counting the row that
        ' passes it. All later rows are removed. If the limit is never passed it returns 0 and
        ' leaves the table whole.
        Dim nOutputBegin, x_Cun, nCunSize As Integer
        Dim cMyFilenames As String
        Dim lIsOverFlow As Boolean

        nOutputBegin = 0
        lIsOverFlow = False
        x_Cun = 0
        For Each oRow As DataRow In oWj1Table.Rows
            If lIsOverFlow Then
                ' These rows are only marked deleted here; the AcceptChanges below removes them.
                oRow.Delete()
            Else

                ' Rows with blank FileNames still count toward the returned position.
                x_Cun = x_Cun + 1
                cMyFilenames = oRow.Item("FileNames").Trim
                If cMyFilenames = "" Then Continue For
                nCunSize = nCunSize + FilenamesToWjcc(cMyFilenames)
                ' Example: limit 300000 and sizes 100000, 150000, 80000. The total reaches 330000
                ' on row 3, so it returns 3 and rows 4 onward are dropped. A first row over the
                ' limit alone returns 1.
                If nCunSize > nSize_max Then
                    nOutputBegin = x_Cun
                    lIsOverFlow = True
                End If

            End If
        Next oRow
        If nOutputBegin > 0 Then oWj1Table.AcceptChanges()
        Return nOutputBegin
    End Function

    '上传 “备份数据” ... 
    '   本过程仅处理：（1）打包数据文件；（2）上传该文件 ...
    Private Shared Function z_RestorToWeb( _
    ByVal oConnObj As SqlCeConnection, _
    ByVal cXxklj_loca As String, _
    ByVal oWj8RowV0 As DataRowView, _
    ByVal cBmc0 As String, _
    ByVal cWjfl0 As String, _
    ByVal enXmqx0 As Integer, _
    ByVal oWj1Table0 As DataTable, _
    ByVal lIncludeFj As Boolean) As String

        ' Packs one page into a temp archive, uploads it, and deletes the archive whatever the
        ' result; returns the upload's result or a packing error.
        Dim cReturn, cTargetFile, cBmc_bf As String
        Dim nOutput As Integer

        ' A random name keeps concurrent or repeated pages from sharing a temp file.
        cTargetFile = modGlobal.shaDataConllPath + "/Temp/" + _
            System.IO.Path.GetRandomFileName() + ".lihe"
        ' z_OutputLih2 returns a number as text; 0 or less means no usable archive.
        nOutput = CInt(z_OutputLih2(oConnObj, cXxklj_loca, cBmc0, oWj1Table0, cTargetFile, lIncludeFj))
        If nOutput <= 0 Then
            If System.IO.File.Exists(cTargetFile) Then
                Call FileSysOperation(cTargetFile, "", _
                    Enums.DatumOperDetail.DeletingFile, True)
            End If
            Return "z_RestorToWeb --输出‘Lihe压缩包’时有误！"
        End If
        ' The upload tag is department and category joined by a comma, such as "005," when cWjfl0
        ' is empty.
        cBmc_bf = cBmc0 + "," + cWjfl0
        '   上传后必须删除该文件！！
        cReturn = z_UpLoadFil2(oWj8RowV0, cBmc_bf, cTargetFile, "LiheComp_data", False)
        If System.IO.File.Exists(cTargetFile) Then
            Call FileSysOperation(cTargetFile, "", _
                Enums.DatumOperDetail.DeletingFile, True)
        End If
        Return cReturn

    End Function

    '对于恢复数据，取消了原来的“.lihe”，改变了“.lihe”的内容结构，导致逻辑
    '的较大变化，目前采用：直接复制“Wj1_单表”数据集到客户端，当前主要是为了
    '远程恢复备份数据到WEB信息库 ...
    '   输出文件包含：（1）数据表 wj1xxx 的 Xml 文件；（2）包含“filenames”
    'fujian 附件；（3）在 oWj1Table0 为 Wj1_xxx 表时，包含相应的 Wj1_xxxc 
    '数据表的内容 ...
    Private Shared Function z_OutputLih2( _
    ByVal oConnObj As SqlCeConnection, _
    ByVal cXxklj_loca As String, _
    ByVal cBmc1 As String, _
    ByVal oWj1Table As DataTable, _
    ByVal cTargetFile As String, _
    ByVal lIncludeFj As Boolean) As String

        ' Writes the page to 001.xml in a temp folder and, when asked, copies the attachment
        ' files. It adds the matching rows of the c table as Wj1c.xml, compresses the folder into
        ' cTargetFile and returns the compressor's result, or "0" after a copy error.
        Dim cTemplFold, cErrMess, cFileText_tm As String
        Dim nReturn As Integer = 1, cReturn As String = ""
        Dim cXmlTextFile, cError As String
        Dim lTableToXmlFlag As Boolean

        cError = "" : cReturn = ""
        cFileText_tm = ""
        ' Everything is staged in a folder named after the target plus .tmp, which is removed once
        ' compression ends.
        cTemplFold = cTargetFile + ".tmp"
        cXmlTextFile = cTemplFold + "/001.xml"
        ' Attachments and the c table are handled only after the page's XML was written.
        lTableToXmlFlag = TableToXml(oWj1Table, cXmlTextFile)
        If lTableToXmlFlag Then
            Dim cMyFilenames__fj, cFilesOver, cWjxmc As String
            Dim myWj1c_Table As DataTable
            myWj1c_Table = Nothing
            cReturn = "    复制附件 …"
            forThreadMdi.z_AddNote(cReturn, True)
            cMyFilenames__fj = ""
            '无论lIncludeFj为假/真，都无条件使用“filenames”字段支持的附件数据 ...
            For Each oRow As DataRow In oWj1Table.Rows
                ' The attachment file of a row is named by its rqsj value.
                If oRow.Item("filenames").ToString.Length > 0 Then
                    '存在附件。
                    cFilesOver = oRow.Item("rqsj").Trim
                    If lIncludeFj Then
                        Dim cWjljFrom, cWjljTo As String
                        cWjxmc = cFilesOver
                        cWjljTo = cTemplFold + "/" + cWjxmc
                        cWjljFrom = BmcToLjwjPath(cXxklj_loca, cBmc1) + "/" + cWjxmc
                        '是复制文件，并非只是登记文件名 ... 
                        cFileText_tm = FileSysOperation(cWjljFrom, cWjljTo, _
                            Enums.DatumOperDetail.CopyFileTo, True)
                        ' A non-empty text from the copy is an error, and copying stops at the
                        ' first one.
                        If cFileText_tm.Length > 0 Then
                            cError = cFileText_tm
                            Exit For
                        End If
                    End If
                    ' Builds a quoted list for an SQL IN clause; for example, rqsj values A and
                    ' O'B give 'A','O''B'.
                    If cMyFilenames__fj = "" Then
                        cMyFilenames__fj = "'" + cFilesOver.Replace("'", "''") + "'"
                    Else
                        cMyFilenames__fj = cMyFilenames__fj + ",'" + cFilesOver.Replace("'", "''") + "'"
                    End If
                End If
            Next oRow

            ' The c table is queried only when no copy failed and at least one row has
            ' attachments.
            If cError = "" AndAlso cMyFilenames__fj <> "" Then
                myWj1c_Table = z_GetWj1c(oConnObj, cBmc1, cMyFilenames__fj, 0)
            End If
            If Not myWj1c_Table Is Nothing AndAlso _
            myWj1c_Table.Rows.Count > 0 Then
                Dim cTmpTextFile_01 As String
                cTmpTextFile_01 = cTemplFold + "/Wj1c.xml"
                Call TableToXml(myWj1c_Table, cTmpTextFile_01)
            End If

        End If

        If cError <> "" Then
            System.Windows.Forms.MessageBox.Show(cError, "提示", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Error)
            ' After a copy error no archive is made and the result is 0.
            nReturn = 0
        Else
            cErrMess = ""
            nReturn = modPkzip.Compress(cTargetFile, cTemplFold + "/*.*", _
                SearchOption.AllDirectories, cErrMess)
        End If
        ' The staging folder is deleted on both branches.
        Call FileSysOperation(cTemplFold, "", _
            Enums.DatumOperDetail.DeleteFolder, True)
        Return CStr(nReturn)

    End Function

    '使用连接对象执行
    Private Shared Function z_GetWj1c( _
    ByVal oConnObj As SqlCeConnection, _
    ByVal cBmc As String, _
    ByVal cRqsj_IN As String, _
    ByVal cRecCount_o As Integer) As DataTable

        ' Reads from Wj1_<cBmc>c the rows whose rqsj_1c is in the quoted list. cRecCount_o only
        ' offsets the progress note: with 0 and 5 rows found, it shows 1 ～ 5.
        Dim cObjTbName, cCommText As String
        Dim myTable As DataTable, cMessage As String
        Dim nRecEndNo As Integer

        cObjTbName = "Wj1_" + cBmc + "c"
        cCommText = "Select * From " + cObjTbName + _
            " Where rqsj_1c IN (" + cRqsj_IN + ")"
        myTable = DatumDea_s.GetTable(oConnObj, cCommText, cObjTbName)
        If Not myTable Is Nothing Then
            nRecEndNo = cRecCount_o + myTable.Rows.Count
            cMessage = "    提取附件文本：" + (cRecCount_o + 1).ToString + _
                " ～ " + nRecEndNo.ToString
            forThreadMdi.z_AddNote(cMessage, True)
        End If
        Return myTable

    End Function

    '恢复附件 ...
    '目前（2015-09-21），“恢复附件”没有考虑“分步恢复数据”问题，不能采用
    '类似上面过程的处理方法，只能（1）设计记录中断的数据存储格式；（2）
    '记住（“分步恢复”的附件所涉数据表标识，记住必须将该参数在“继续”中
    '赋值）...
    Public Shared Function z_RestorFj( _
    ByVal oWj8RowV_tar As DataRowView, _
    ByVal cBfklj As String, _
    ByVal arrRestLog() As String) As String

        ' Only a target with no URL data file has its Slwl_fj folder emptied and refilled from the
        ' backup's Slwl_fj; any other target gets "" back with no change. The target is emptied
        ' even when the backup folder is missing, and the result is "" or the copy's error text.
        Dim cConnPara_jh, cError, cSubFoldLjStart, cSubFoldLjEdge, myMess As String
        Dim MyUrl As Object
        Dim xStrul_Xxlj As struXxkLj

        cError = ""

        cConnPara_jh = z_GetXxkMM(oWj8RowV_tar)
        xStrul_Xxlj = claDatumBusi.SplitXxkLj(oWj8RowV_tar)

        cSubFoldLjStart = cBfklj + "/" + "Slwl_fj"  '备份库所在物理路径 ...
        cSubFoldLjEdge = xStrul_Xxlj.cXxkPath + "/" + "Slwl_fj" '指定信息库所在物理路径 ...
        MyUrl = oWj8RowV_tar.Item("xxklj").Trim      '目标信息库的Url域 ...

        If xStrul_Xxlj.cUrlDatumFile = "" Then

            myMess = vbCrLf + "清空目标信息库的附件文件夹 ..."
            forThreadMdi.z_AddNote(myMess, True)
            '    删除“.Fj”下面所有文件 ...
            Call DeleFjFolder(oWj8RowV_tar)

            myMess = vbCrLf + "复制附件 ..."
            forThreadMdi.z_AddNote(myMess, True)

            '拷贝“.Fj”下面所有文件 ...
            If Directory.Exists(cSubFoldLjStart) Then
                cError = FileSysOperation(cSubFoldLjStart, cSubFoldLjEdge, _
                    Enums.DatumOperDetail.CopyFileTo, True)
            End If
            Return cError
        End If
        Return cError

    End Function

    '返回指定信息库恢复附件的日志文件路径 ...
    Private Shared Function z_GetRestLogFile2( _
    ByVal oWj8RowV As DataRowView) As String

        ' For xxkbh 12 this gives PriPara/RestLog_12_fj.txt under shaDataConllPath.
        Return modGlobal.shaDataConllPath + "/PriPara/" + _
            "RestLog_" + oWj8RowV.Item("xxkbh").ToString + "_fj.txt"

    End Function

    ' 返回指定信息库的Wj1各表的“序号字段”的最大值 ...
    '   输入参数：（1）oWj8RowV：已指定信息库的Wj8数据行视图；（2）cBmc
    '   ：部门不同，序号字段的名称不一致；
    '返回：提取成功，返回非负值; 返回 -1，表示访问参数有误 ...

    Public Shared Function GetMaxZdbh( _
    ByVal oWj8RowV As DataRowView, _
    ByVal cBmc As String) As Integer


        ' Selects the sequence field of wj1_<cBmc> in descending order with a top-1 clause for the
        ' row's database type, so the single value returned is the maximum.
        Dim cTbName, cCommText, cYhname, zd_xh, fdTop As String
        Dim cAccessMm As String
        Dim nReturn As Integer
        Dim enSjkType As Enums.SjkTYpe

        cTbName = "wj1_" + cBmc
        zd_xh = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.UpperZdh, Nothing)
        enSjkType = CType(oWj8RowV.Item("DaType_n"), Enums.SjkTYpe)
        fdTop = DatumDea_.GetTopSqlComm(enSjkType, 1)
        cCommText = "Select " + fdTop + " " + zd_xh + " From " + cTbName + _
            " Order by " + zd_xh + " Desc"

        cYhname = oWj8RowV.Item("YhName").Trim
        cAccessMm = oWj8RowV.Item("AccessMm").Trim
        '设计取得“逻辑部门”的最大＜序号字段＞ 
        oWj8RowV.Item("YhName") = "YOUR_USER_NAME"
        oWj8RowV.Item("AccessMm") = "YOUR_ACCESS_PASSWORD"

        nReturn = GetXmTbScalar(oWj8RowV, cCommText)

        oWj8RowV.Item("YhName") = cYhname
        oWj8RowV.Item("AccessMm") = cAccessMm
        ' AcceptChanges also commits any other pending edits on this row.
        oWj8RowV.Row.AcceptChanges()

        Return nReturn

    End Function

    Public Shared Function GetXmQx(ByVal oWj8RowV As DataRowView, _
                                    ByVal cBmc As String) As Enums.XxkAccessQx

        ' Asks the target, through DatumBusin, for the field-manager right of department cBmc; the
        ' returned value is cast directly to XxkAccessQx.
        Dim cConnPara_jh, cXxkMM As String
        Dim myStruc_Xxlj As struXxkLj
        Dim objDatumBusiness As DatumBusin.DatumBusin
        myStruc_Xxlj = claDatumBusi.SplitXxkLj(oWj8RowV)
        '信息库访问密码 ... 
        cXxkMM = z_GetXxkMM(oWj8RowV)
        '信息库连接参数 ... 
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        objDatumBusiness = New DatumBusin.DatumBusin(myStruc_Xxlj.cUrlDatumFile)
        Return CType(objDatumBusiness.DatumDealOper(cXxkMM, _
            cConnPara_jh, cBmc, Enums.DatumOperDetail.GetZdManagerQx), Enums.XxkAccessQx)

    End Function

    Public Shared Function GetXxkQx(ByVal oWj8RowV As DataRowView) As Enums.XxkAccessQx

        ' Asks for the right on the whole library; z_UpdateQx calls this before and after changing
        ' the credentials.
        Dim cConnPara_jh, cXxkMM As String
        Dim myStruc_Xxlj As struXxkLj
        Dim objDatumBusiness As DatumBusin.DatumBusin
        myStruc_Xxlj = claDatumBusi.SplitXxkLj(oWj8RowV)
        '信息库访问密码 ... 
        cXxkMM = z_GetXxkMM(oWj8RowV)
        '信息库连接参数 ... 
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        objDatumBusiness = New DatumBusin.DatumBusin(myStruc_Xxlj.cUrlDatumFile)
        Return CType(objDatumBusiness.DatumDealOper(cXxkMM, _
            cConnPara_jh, "", Enums.DatumOperDetail.GetXxkAccessQx), Enums.XxkAccessQx)

    End Function

    '返回有效的格式，取决于源代码 ...
    Public Shared Function GetGroupId(ByVal oWj8RowV As DataRowView) As String

        ' Returns the user group reported by the target, converted to text.
        Dim cConnPara_jh, cXxkMM As String
        Dim myStruc_Xxlj As struXxkLj
        Dim objDatumBusiness As DatumBusin.DatumBusin
        myStruc_Xxlj = claDatumBusi.SplitXxkLj(oWj8RowV)
        '信息库访问密码 ... 
        cXxkMM = z_GetXxkMM(oWj8RowV)
        '信息库连接参数 ... 
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        objDatumBusiness = New DatumBusin.DatumBusin(myStruc_Xxlj.cUrlDatumFile)
        Return CStr(objDatumBusiness.DatumDealOper(cXxkMM, _
            cConnPara_jh, "", Enums.DatumOperDetail.GetGroupId))

    End Function

    Public Shared Function GetSoftZchm(ByVal oWj8RowV As DataRowView, _
                                       ByVal cBmc As String,
                                       ByVal cSbm As String) As String

        ' Department and code are sent as one argument joined by "~,~", such as "005~,~A1".
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim cConnPara_jh As String
        Dim oStruXxlj As struXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV)
        '信息库连接参数 ... 
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        Dim objDatumBusiness As DatumBusin.DatumBusin
        objDatumBusiness = New DatumBusin.DatumBusin(oStruXxlj.cUrlDatumFile)
        Dim cBmc_Sbm As String = cBmc + "~,~" + cSbm
        Return CStr(objDatumBusiness.DatumDealOper(cXxkMM, cConnPara_jh, _
                   cBmc_Sbm, Enums.DatumOperDetail.GetSoftZchm))

    End Function

End Class
