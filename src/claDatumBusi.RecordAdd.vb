' Copies rows into database tables named "wj1_" plus a bmc value and into their "c"-suffixed
' companion tables, and also deletes or renames rows in those companion tables. Rows come from a
' DataTable, from a query through GetXxkTable, or from files whose text oExtractTex pulls out.
' Each row becomes an Insert, followed by Updates that pass large text fields as ? parameters.
' Statements build up in two parallel arrays, arrSqlComm and arrPara, which are sent to
' ChangeTable whenever a size limit is reached and once more at the end. The String-returning
' methods treat "" as success and non-empty text as an error message; the copy methods reuse the
' FromTb batchers and return row counts.
Partial Public Class claDatumBusi
    '学习文件1表

    '	oWaitMess	等待信息label
    Public Shared Function Wj1AddFromTb(ByVal oWj8RowV As System.Data.DataRowView, ByVal oWj1Table As System.Data.DataTable, ByVal oWaitMess As System.Windows.Forms.Label) As String
        ' Inserts every row of oWj1Table into "wj1_" plus that row's bmc, then sets wjzy and
        ' filenames through parameterized Updates matched on rqsj. Stops at the first batch whose
        ' ChangeTable result is non-empty and returns that text. Returns "" at once for a Nothing
        ' or empty table.
        Dim arrSqlComm() As String = Nothing, arrPara() As String = Nothing
        Dim cTable As String, cFieldsList As String, cBmc_pre As String
        Dim nSqlCount As Integer
        Dim cEndRqsj As String
        Dim nCountys As Integer, nConutLimit As Integer

        Wj1AddFromTb = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Exit Function
        End If

        '创建sql命令行
        cTable = ""
        cBmc_pre = ""
        ' The list is comma-delimited at both ends and is handed to InsertFdValExpe. wjzy and
        ' filenames are the same two fields written afterwards through ? parameters.
        cFieldsList = ",wjzy,filenames,"
        arrSqlComm = Nothing : arrPara = Nothing
        ' Each Insert is paired with this value in arrPara. arrPara is grown together with
        ' arrSqlComm, so both arrays always hold one entry per statement, and an Update's entry
        ' carries the value for its ?.
        cEndRqsj = "--NO--NO"
        ' A row adds one to three statements, so a batch can pass the limit. For example, with 99
        ' queued, a row giving three statements makes 102, and all of them go out in one call.
        nConutLimit = 100

        nSqlCount = 0
        nCountys = 0
        For Each oWj1Row As DataRow In oWj1Table.Rows
            nCountys += 1

            '判断表名，确定insert语句
            If cBmc_pre <> oWj1Row.Item("bmc").ToString.Trim Then
                cBmc_pre = oWj1Row.Item("bmc").ToString.Trim
                cTable = "wj1_" & cBmc_pre
            End If

            ' Quotes are doubled because rqsj is pasted into the Where literal of the Updates. For
            ' example, O'1 becomes O''1.
            Dim cOldRqsj As String = oWj1Row.Item("rqsj").ToString.Trim.Replace("'", "''")

            'insert语句
            ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
            ' The Insert is queued before the Updates that find the same row by rqsj, and the
            ' statements keep this order inside a batch.
            arrSqlComm(nSqlCount) = "Insert Into " & cTable & " " & dllLihe_cj.DataBase.InsertFdValExpe(oWj1Row, cFieldsList)
            arrPara(nSqlCount) = cEndRqsj
            nSqlCount += 1

            'update语句
            If oWj1Row.Item("wjzy").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
                arrSqlComm(nSqlCount) = "Update " & cTable & " Set wjzy= ? Where rqsj='" & cOldRqsj & "'"
                arrPara(nSqlCount) = oWj1Row.Item("wjzy")
                nSqlCount += 1
            End If

            '附件名		2006年8月16日
            If oWj1Row.Item("filenames").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
                arrSqlComm(nSqlCount) = "Update " & cTable & " Set filenames= ? Where rqsj='" & cOldRqsj & "'"
                arrPara(nSqlCount) = oWj1Row.Item("filenames")
                nSqlCount += 1
            End If

            ' After a flush the arrays are reset to Nothing so ReDim Preserve starts again at
            ' index 0. An error returns at once, and batches already sent are not undone here.
            If nSqlCount >= nConutLimit Then
                Wj1AddFromTb = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
                If Wj1AddFromTb <> "" Then
                    Return Wj1AddFromTb
                End If
                arrSqlComm = Nothing : arrPara = Nothing
                nSqlCount = 0
            End If
        Next

        ' Sends whatever the loop left unflushed. When ChangeTable returns "", the function's
        ' value stays "", which marks success.
        If Not arrSqlComm Is Nothing AndAlso arrSqlComm.Length > 0 Then
            Wj1AddFromTb = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)

            If Wj1AddFromTb <> "" Then
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the same Insert and Update sequence as Wj1AddFromTb, with a batch limit of 60 instead
    ''' of 100. It returns the first non-empty ChangeTable result, or otherwise the result of the
    ''' last flush.
    ''' </summary>
    Public Shared Function Wj1AddFromTb_o(ByVal oWj8RowV As System.Data.DataRowView, ByVal oWj1Table As System.Data.DataTable, ByVal oWaitMess As System.Windows.Forms.Label) As String
        Dim arrSqlComm() As String, arrPara() As String
        Dim cTable As String, cFieldsList As String, cBmc_pre As String
        Dim nSqlCount As Integer
        Dim nCountys As Integer, nConutLimit As Integer

        Wj1AddFromTb_o = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Exit Function
        End If

        '创建sql命令行
        cTable = ""
        cBmc_pre = ""
        cFieldsList = ",wjzy,filenames,"
        arrSqlComm = Nothing : arrPara = Nothing
        nSqlCount = 0
        nConutLimit = 60
        nCountys = 0
        For Each oWj1Row As DataRow In oWj1Table.Rows
            nCountys += 1

            '判断表名，确定insert语句
            If cBmc_pre <> oWj1Row.Item("bmc").ToString.Trim Then
                cBmc_pre = oWj1Row.Item("bmc").ToString.Trim
                cTable = "wj1_" & cBmc_pre
            End If

            Dim cOldRqsj As String = oWj1Row.Item("rqsj").ToString.Trim.Replace("'", "''")

            'insert语句
            ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
            arrSqlComm(nSqlCount) = "Insert Into " & cTable & " " & dllLihe_cj.DataBase.InsertFdValExpe(oWj1Row, cFieldsList)
            arrPara(nSqlCount) = "--NO--NO"
            nSqlCount += 1

            'update语句
            If oWj1Row.Item("wjzy").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
                arrSqlComm(nSqlCount) = "Update " & cTable & " Set wjzy= ? Where rqsj='" & cOldRqsj & "'"
                arrPara(nSqlCount) = oWj1Row.Item("wjzy")
                nSqlCount += 1
            End If

            '附件名		2006年8月16日
            If oWj1Row.Item("filenames").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSqlComm(nSqlCount) : ReDim Preserve arrPara(nSqlCount)
                arrSqlComm(nSqlCount) = "Update " & cTable & " Set filenames= ? Where rqsj='" & cOldRqsj & "'"
                arrPara(nSqlCount) = oWj1Row.Item("filenames")
                nSqlCount += 1
            End If

            If nSqlCount >= nConutLimit Then
                Wj1AddFromTb_o = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
                If Wj1AddFromTb_o <> "" Then
                    Return Wj1AddFromTb_o
                End If
                arrSqlComm = Nothing : arrPara = Nothing
                nSqlCount = 0
            End If
        Next

        ' nSqlCount and arrSqlComm are reset together, so nSqlCount > 0 means unsent statements
        ' remain.
        If nSqlCount > 0 Then
            Wj1AddFromTb_o = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
        End If

        Return Wj1AddFromTb_o
    End Function

    ''' <summary>
    ''' Copies the rows of Wj1_cBmc_c1 whose rqsj_p and bmc_p match the first parent into
    ''' Wj1_cBmc_c2 under the second parent. Returns -1 when GetXxkTable yields Nothing, 0 when
    ''' there are no rows or the insert fails, and otherwise the number of rows copied.
    ''' </summary>
    Public Shared Function Wj1ChiAdd(ByVal oWj8RowV1 As System.Data.DataRowView, ByVal cBmc_c1 As String, ByVal cBmc_p1 As String, ByVal cRqsj_p1 As String, _
                        ByVal oWj8RowV2 As System.Data.DataRowView, ByVal cBmc_c2 As String, ByVal cBmc_p2 As String, ByVal cRqsj_p2 As String) As Integer
        Wj1ChiAdd = 0
        Dim cTable1 As String = "Wj1_" & cBmc_c1

        Dim cSelect As String = "Select * From " & cTable1 & " Where rqsj_p='" & Replace(cRqsj_p1, "'", "''") & "' AND bmc_p='" & Replace(cBmc_p1, "'", "''") & "'"
        Dim oTable As DataTable = GetXxkTable(cTable1, oWj8RowV1, cSelect)
        If oTable Is Nothing Then
            Return -1
        End If
        If oTable.Rows.Count = 0 Then
            Return 0
        End If

        Dim bC98 As Boolean = False
        Dim cTable2 As String = "Wj1_" & cBmc_c2
        Dim nConutys As Integer = 0
        ' One base value serves the whole call. Row n gets UniqueStr2(nTime + n) with n starting
        ' at 1, so three rows use nTime+1, nTime+2 and nTime+3, and the rqsj values within one
        ' copy differ.
        Dim nTime As Long = dllCommon_cj.namEnvironment.UniqueLong
        For Each oWj1Row As DataRow In oTable.Rows
            ' Setting bmc to cBmc_c2 is what makes Wj1AddFromTb target "wj1_" plus cBmc_c2. It
            ' picks the table from each row's bmc, not from cTable2.
            oWj1Row.Item("bmc_p") = cBmc_p2
            oWj1Row.Item("rqsj_p") = cRqsj_p2
            nConutys += 1
            oWj1Row.Item("rqsj") = dllLihe_cj.modUniqueId.UniqueStr2(nTime + nConutys)
            If bC98 Then
                oWj1Row.Item("WJ1_C98") = oWj1Row.Item("rqsj")
            End If
            oWj1Row.Item("bmc") = cBmc_c2
        Next
        oTable.AcceptChanges()

        ' Success gives the row count. Any error text leaves the result at 0, even if earlier
        ' batches were already written.
        Dim cResult As String = Wj1AddFromTb(oWj8RowV2, oTable, Nothing)
        If cResult = "" Then
            Wj1ChiAdd = oTable.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Each array entry is either "source~,~target" or just a source. Two detail values are first
    ''' remapped to the ones z_ModiWj1cSqlCommand tests for. Unlike the Add methods, an error text
    ''' from a batch is appended with a newline and processing continues.
    ''' </summary>
    Private Shared Function Wj1cOperBatch(ByVal oWj8RowV As System.Data.DataRowView, ByVal arrFjOper_jh() As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As String
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.创建文件参考资料夹及其下文件 Then
            nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件
        End If
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.创建文件参考资料夹及以下文件 Then
            nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件夹
        End If

        Wj1cOperBatch = ""
        If arrFjOper_jh Is Nothing OrElse arrFjOper_jh.Length <= 0 Then
            Exit Function
        End If

        Dim arrSqlComm() As String = Nothing
        Dim nSqlCount As Integer, nConutLimit As Integer
        nConutLimit = 200
        nSqlCount = 0

        For nc As Integer = 0 To arrFjOper_jh.Length - 1
            ' Entries containing "~,~" are split by the two namStrings helpers into a source part
            ' and a destination name. Entries without it use the whole string as the source and an
            ' empty destination.
            Dim nFin As Integer = arrFjOper_jh(nc).IndexOf("~,~")
            Dim cLjwjJ As String, cDesName As String
            If nFin >= 0 Then
                cLjwjJ = dllCommon_cj.namStrings.GetFgfLeft(arrFjOper_jh(nc), "~,~")
                cDesName = dllCommon_cj.namStrings.GetFgfRight(arrFjOper_jh(nc), "~,~")
            Else
                cLjwjJ = arrFjOper_jh(nc)
                cDesName = ""
            End If

            ' Entries that SplitLjwjJ leaves without a bmc or rqsj are skipped without any
            ' message.
            Dim oSplitLjwjJ As struLjwjJ = SplitLjwjJ(cLjwjJ)
            If oSplitLjwjJ.cBmc.Length > 0 AndAlso oSplitLjwjJ.cRqsj.Length > 0 Then
                ReDim Preserve arrSqlComm(nSqlCount)
                arrSqlComm(nSqlCount) = z_ModiWj1cSqlCommand(oSplitLjwjJ.cBmc, oSplitLjwjJ.cRqsj, oSplitLjwjJ.cFileName, cDesName, nDetail)
                nSqlCount += 1
            End If

            If nSqlCount >= nConutLimit Then
                ' The limit here is 200 statements per call, and this ChangeTable overload takes
                ' no parameter array.
                Dim cTestChange As String = ChangeTable(oWj8RowV, arrSqlComm, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
                If Not cTestChange Is Nothing AndAlso cTestChange <> "" Then
                    Wj1cOperBatch &= cTestChange & vbNewLine
                End If
                arrSqlComm = Nothing
                nSqlCount = 0
            End If
        Next

        If Not arrSqlComm Is Nothing AndAlso arrSqlComm.Length > 0 Then
            Dim cTestChange As String = ChangeTable(oWj8RowV, arrSqlComm, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
            If Not cTestChange Is Nothing AndAlso cTestChange <> "" Then
                Wj1cOperBatch &= cTestChange & vbNewLine
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a single statement for one file or folder and returns ChangeTable's integer result.
    ''' Returns 0 when z_ModiWj1cSqlCommand produces no statement for nDetail.
    ''' </summary>
    Private Shared Function Wj1cOper(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
               ByVal cFileName As String, ByVal cTarget As String, _
               ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As Integer
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.创建文件参考资料夹及其下文件 Then
            nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件
        End If
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.创建文件参考资料夹及以下文件 Then
            nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件夹
        End If

        Wj1cOper = 0

        Dim cSqlComm As String
        cSqlComm = z_ModiWj1cSqlCommand(cBmc, cRqsj, cFileName, cTarget, nDetail)
        If cSqlComm <> "" Then
            Wj1cOper = ChangeTable(oWj8RowV, cSqlComm)
        End If
    End Function
    ''' <summary>
    ''' Builds one Delete or Update against "wj1_" plus cBmc plus "c" for four detail values, and
    ''' returns "" for any other value. File names are compared uppercased on both sides, so "a.doc"
    ''' matches a stored "A.DOC". The folder variants act on every row with the given rqsj_1c.
    ''' </summary>
    Private Shared Function z_ModiWj1cSqlCommand(ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName_sou As String, _
              ByVal cTargetName As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As String
        '删除Wj1c表记录
        z_ModiWj1cSqlCommand = ""

        Dim cFileName As String = cFileName_sou.ToUpper.Replace("'", "''")
        Dim cWj1cTable As String = "wj1_" & cBmc & "c"
        cRqsj = Replace(cRqsj, "'", "''")
        cTargetName = Replace(cTargetName, "'", "''")
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件 Then
            '删除'创建文件参考资料'下本文件的文件
            z_ModiWj1cSqlCommand = "Delete From " & cWj1cTable & " Where rqsj_1c='" & cRqsj & "' and UPPER(wjmc_1c)='" & cFileName & "'"
        ElseIf nDetail = dllLihe_cj.Enums.DatumOperDetail.重命名学习参考资料下的文件 Then
            '重命名'创建文件参考资料'下本文件的文件
            '2006年9月6日，此处wjmc_1c的where条件字段添加upper
            z_ModiWj1cSqlCommand = "Update " & cWj1cTable & " Set wjmc_1c='" & cTargetName _
                                & "' Where rqsj_1c='" & cRqsj & "' and UPPER(wjmc_1c)='" & cFileName & "'"
        ElseIf nDetail = dllLihe_cj.Enums.DatumOperDetail.创建学习参考资料下的文件夹 Then
            '删除'创建文件参考资料'下以本文件为上级目录的所有文件
            z_ModiWj1cSqlCommand = "Delete From " & cWj1cTable & " Where rqsj_1c='" & cRqsj & "'"
        ElseIf nDetail = dllLihe_cj.Enums.DatumOperDetail.重命名学习参考资料下的文件夹 Then
            '重命名'创建文件参考资料'下以本文件为上级目录的所有文件
            z_ModiWj1cSqlCommand = "Update " & cWj1cTable & " Set rqsj_1c='" & cTargetName _
                                & "' Where rqsj_1c='" & cRqsj & "'"
        End If
    End Function

    ''' <summary>
    ''' arrRqsj is indexed in step with arrFiles, so it must be at least as long. The method skips
    ''' empty paths, missing files, text that is Nothing (extraction failed) and text that is only
    ''' whitespace. Rows gather in the table from Wj1cTable and go to Wj1cAddFromTb every 100 rows,
    ''' and error texts are joined with newlines.
    ''' </summary>
    Public Shared Function Wj1cAddFromFiles(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal arrRqsj() As String, ByVal arrFiles() As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex) As String
        Wj1cAddFromFiles = ""
        If arrFiles Is Nothing OrElse arrFiles.Length <= 0 Then
            Exit Function
        End If

        Dim cResult As String = Nothing

        '2006年7月25日
        Dim cWj1cTable As String = "wj1_" & cBmc & "c"
        Dim oAllTable As DataTable = dllLihe_cj.DataBase.Wj1cTable()

        Dim cSyFiel As String = ",wbnr_1c,"
        ' The uniquekey uses nTime + nc, the file's index. Skipped files leave gaps, but keys
        ' within one call stay distinct.
        Dim nTime As Long = dllCommon_cj.namEnvironment.UniqueLong
        For nc As Integer = 0 To arrFiles.Length - 1
            If arrFiles(nc) = "" Then
                Continue For
            End If
            If Not IO.File.Exists(arrFiles(nc)) Then
                Continue For
            End If
            Dim cText As String = oExtractTex.ExtractTex(arrFiles(nc))
            If cText Is Nothing Then
                '出错，不用处理
            Else
                If cText.Trim = "" Then
                    Continue For
                Else
                    '将文件信息加入表'wj1****'
                    Dim oNewRow As DataRow = oAllTable.NewRow
                    oNewRow.Item("rqsj_1c") = arrRqsj(nc)
                    oNewRow.Item("wjmc_1c") = IO.Path.GetFileName(arrFiles(nc))
                    oNewRow.Item("wjcc_1c") = dllLihe_cj.modSxAutoValue.z_ByteToKB(My.Computer.FileSystem.GetFileInfo(arrFiles(nc)).Length)
                    oNewRow.Item("xgrq_1c") = IO.File.GetLastWriteTime(arrFiles(nc))
                    oNewRow.Item("uniquekey") = dllLihe_cj.modUniqueId.UniqueStr2(nTime + nc)
                    oNewRow.Item("wbnr_1c") = cText.Trim

                    'GetDocKeys_sy
                    If oNewRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper Then
                        Dim cSY As String = dllLihe_cj2.modRepeatCheck.z_GetDocKeys_sy(oNewRow.Item("wbnr_1c"))
                        oNewRow.Item("wbnr_sy") = cSY
                    End If

                    oAllTable.Rows.Add(oNewRow)
                    If oAllTable.Rows.Count >= 100 Then
                        cResult = Wj1cAddFromTb(oWj8RowV, cBmc, oAllTable)
                        If Not cResult Is Nothing AndAlso cResult <> "" Then
                            Wj1cAddFromFiles &= cResult & vbNewLine
                        End If

                        ' Clear followed by AcceptChanges empties the same table, with its schema
                        ' kept, for the next 100 rows.
                        oAllTable.Clear()
                        oAllTable.AcceptChanges()
                    End If
                End If
            End If
        Next

        If oAllTable.Rows.Count > 0 Then
            cResult = Wj1cAddFromTb(oWj8RowV, cBmc, oAllTable)
            If Not cResult Is Nothing AndAlso cResult <> "" Then
                Wj1cAddFromFiles &= cResult & vbNewLine
            End If

            oAllTable.Clear()
            oAllTable.AcceptChanges()
        End If
    End Function

    ''' <summary>
    ''' Returns 0 for a missing file or empty extracted text. Otherwise it hands the trimmed text to
    ''' the String overload, which builds and stores the row.
    ''' </summary>
    Private Shared Function Wj1cAddFromFile(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                    ByVal cFjName As String, ByVal cFile As String, _
                    ByVal cUniqueKey As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex) As Integer
        '将附件文件加入参考资料数据库
        Wj1cAddFromFile = 0

        If IO.File.Exists(cFile) = False Then
            Exit Function
        End If

        Dim cText As String = oExtractTex.ExtractTex(cFile)
        If cText Is Nothing OrElse cText.Trim = "" Then
            Return 0
        Else
            ' The last argument is a String, so this calls the text overload rather than this
            ' method again.
            Wj1cAddFromFile = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFjName, cFile, cUniqueKey, cText.Trim)
        End If
    End Function
    ''' <summary>
    ''' Fills one row from Wj1cNewRow with the given rqsj, name, uniquekey and text, plus the file's
    ''' size and write time. Passes it to Wj1cAdd, so the result is 1 on success and 0 otherwise.
    ''' </summary>
    Private Shared Function Wj1cAddFromFile(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                    ByVal cFjName As String, ByVal cFile As String, _
                    ByVal cUniqueKey As String, ByVal cText As String) As Integer
        '将附件文件加入参考资料数据库
        Wj1cAddFromFile = 0

        If IO.File.Exists(cFile) = False Then
            Exit Function
        End If

        If cText Is Nothing OrElse cText = "" Then
            Return 0
        Else
            Dim oNewRow As DataRow = dllLihe_cj.DataBase.Wj1cNewRow
            oNewRow.Item("rqsj_1c") = cRqsj
            oNewRow.Item("wjmc_1c") = cFjName
            oNewRow.Item("wjcc_1c") = dllLihe_cj.modSxAutoValue.z_ByteToKB(My.Computer.FileSystem.GetFileInfo(cFile).Length)
            oNewRow.Item("xgrq_1c") = IO.File.GetLastWriteTime(cFile)
            oNewRow.Item("uniquekey") = cUniqueKey
            oNewRow.Item("wbnr_1c") = cText

            'GetDocKeys_sy
            If oNewRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper Then
                Dim cSY As String = dllLihe_cj2.modRepeatCheck.z_GetDocKeys_sy(oNewRow.Item("wbnr_1c"))
                oNewRow.Item("wbnr_sy") = cSY
            End If

            Wj1cAddFromFile = Wj1cAdd(oWj8RowV, cBmc, oNewRow)
        End If
    End Function

    ''' <summary>
    ''' Replaces one row in "wj1_" plus cBmc plus "c". It deletes any row with the same rqsj_1c and
    ''' the same name ignoring case, inserts the new row, then writes wbnr_1c by uniquekey. All of
    ''' this goes in one ChangeTable call, and the method returns 1 only for a non-Nothing ""
    ''' result.
    ''' </summary>
    Public Shared Function Wj1cAdd(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal oWj1cRow As System.Data.DataRow) As Integer
        Dim arrSqlComm() As String, arrPara() As String, nParaCount As Integer

        Wj1cAdd = 0
        Dim cTable As String = "wj1_" & cBmc & "c"

        arrSqlComm = Nothing : arrPara = Nothing : nParaCount = 0

        '删除
        Dim cFileName As String = oWj1cRow.Item("wjmc_1c").ToString.Trim
        Dim cFileName_doc As String = cFileName.ToUpper.Replace("'", "''")
        Dim cRqsj As String = oWj1cRow.Item("rqsj_1c").ToString.Trim.Replace("'", "''")
        ' wbnr_sy is computed only when it is empty, so a value already on the row is kept.
        If oWj1cRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso oWj1cRow.Item("wbnr_sy") = "" Then
            '2006年12月23日，空：则计算
            Dim cSY As String = dllLihe_cj2.modRepeatCheck.z_GetDocKeys_sy(oWj1cRow.Item("wbnr_1c"))
            oWj1cRow.Item("wbnr_sy") = cSY
        End If

        '删除
        ReDim Preserve arrSqlComm(nParaCount)
        ' Deleting first means a repeated add of the same file name under the same rqsj_1c leaves
        ' a single row.
        arrSqlComm(nParaCount) = "Delete From " & cTable _
                    & " Where rqsj_1c='" & cRqsj & "' and UPPER(wjmc_1c)='" _
                    & cFileName_doc & "'"
        ReDim Preserve arrPara(nParaCount)
        arrPara(nParaCount) = "--NO--NO"
        nParaCount += 1

        'insert
        Dim cSyFiel As String = ",wbnr_1c,"
        ReDim Preserve arrSqlComm(nParaCount)
        arrSqlComm(nParaCount) = "Insert into " & cTable _
                    & " " & dllLihe_cj.DataBase.InsertFdValExpe(oWj1cRow, cSyFiel)
        ReDim Preserve arrPara(nParaCount)
        arrPara(nParaCount) = "--NO--NO"
        nParaCount += 1

        ' The Update finds the row by uniquekey, so the row must carry its uniquekey before this
        ' call. No Update is queued for empty text.
        If oWj1cRow.Item("wbnr_1c").Length > 0 Then
            ReDim Preserve arrSqlComm(nParaCount)
            arrSqlComm(nParaCount) = "Update " & cTable & " Set wbnr_1c= ? Where uniquekey='" & oWj1cRow.Item("uniquekey").ToString.Trim.Replace("'", "''") & "'"
            ReDim Preserve arrPara(nParaCount)
            arrPara(nParaCount) = oWj1cRow.Item("wbnr_1c")
            nParaCount += 1

            ' 2006年9月17日，改kd为sqlparameter
        End If
        Dim cResult As String = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
        If Not cResult Is Nothing AndAlso cResult = "" Then
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Copies every row of "wj1_" plus cBmc1 plus "c" with rqsj_1c equal to cRqsj1 into the cBmc2
    ''' table under cRqsj2. Returns the number copied, or 0 when there is nothing to copy or the
    ''' insert fails.
    ''' </summary>
    Public Shared Function Wj1cAdd(ByVal oWj8RowV1 As System.Data.DataRowView, ByVal cBmc1 As String, ByVal cRqsj1 As String, _
                        ByVal oWj8RowV2 As System.Data.DataRowView, ByVal cBmc2 As String, ByVal cRqsj2 As String) As Integer
        Wj1cAdd = 0
        Dim cTable As String = "wj1_" & cBmc1 & "c"

        Dim cSelect As String = "Select * From " & cTable & " Where rqsj_1c='" & Replace(cRqsj1, "'", "''") & "'"
        Dim oTablec As DataTable = GetXxkTable(cTable, oWj8RowV1, cSelect)
        If oTablec Is Nothing OrElse oTablec.Rows.Count = 0 Then
            Exit Function
        End If

        Dim nConutys As Integer = 0
        Dim nTime As Long = dllCommon_cj.namEnvironment.UniqueLong
        For Each oWj1cRow As DataRow In oTablec.Rows
            oWj1cRow.Item("rqsj_1c") = cRqsj2
            nConutys += 1
            ' New keys make each copied row's wbnr_1c Update, which matches on uniquekey, reach
            ' only that row and not rows already holding the source key.
            oWj1cRow.Item("uniquekey") = dllLihe_cj.modUniqueId.UniqueStr2(nTime + nConutys)
        Next

        Dim cResult As String = Wj1cAddFromTb(oWj8RowV2, cBmc2, oTablec)
        If cResult = "" Then
            Wj1cAdd = oTablec.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Queues exactly two statements per row: an Insert, then a wbnr_1c Update by uniquekey. So the
    ''' limit of 100 sends 50 rows per ChangeTable call. There is no Delete first, unlike Wj1cAdd.
    ''' Error texts are collected and the loop goes on.
    ''' </summary>
    Public Shared Function Wj1cAddFromTb(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, ByVal oWj1cTb As System.Data.DataTable) As String
        If oWj1cTb Is Nothing OrElse oWj1cTb.Rows.Count <= 0 Then
            Return ""
        End If

        Dim arrSqlComm() As String = Nothing, arrPara() As String = Nothing, cResult As String
        Dim cResults As String = ""

        Dim cTable As String = "wj1_" & cBmc & "c"
        Dim nSqlCount As Integer, nConutLimit As Integer
        nConutLimit = 100
        nSqlCount = 0
        Dim cSyFiel As String = ",wbnr_1c,"

        For Each oWj1cRow As DataRow In oWj1cTb.Rows
            '2006年12月23日，为空时则重新计算索引
            If oWj1cRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso oWj1cRow.Item("wbnr_sy") = "" Then
                Dim cSY As String = dllLihe_cj2.modRepeatCheck.z_GetDocKeys_sy(oWj1cRow.Item("wbnr_1c"))
                oWj1cRow.Item("wbnr_sy") = cSY
            End If
            ReDim Preserve arrSqlComm(nSqlCount)
            arrSqlComm(nSqlCount) = "Insert into " & cTable & " " & dllLihe_cj.DataBase.InsertFdValExpe(oWj1cRow, cSyFiel)
            ReDim Preserve arrPara(nSqlCount)
            arrPara(nSqlCount) = "--NO--NO"
            nSqlCount += 1

            ReDim Preserve arrSqlComm(nSqlCount)
            'Update语句
            arrSqlComm(nSqlCount) = "Update " & cTable & " Set wbnr_1c= ? Where uniquekey='" & oWj1cRow.Item("uniquekey").Trim.Replace("'", "''") & "'"
            ReDim Preserve arrPara(nSqlCount)
            ' Unlike Wj1cAdd, this method queues the Update even when the text is empty, and it
            ' passes the trimmed value.
            arrPara(nSqlCount) = oWj1cRow.Item("wbnr_1c").Trim
            nSqlCount += 1

            ' 2006年9月17日，改kd为sqlparameter

            If nSqlCount >= nConutLimit Then
                ' After each flush the arrays are reset, so the next batch starts again at index
                ' 0.
                cResult = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
                If Not cResult Is Nothing AndAlso cResult <> "" Then
                    cResults &= cResult & vbNewLine
                End If
                arrSqlComm = Nothing : arrPara = Nothing
                nSqlCount = 0
            End If
        Next

        ' Sends the leftover statements. The returned text is "" only if every batch returned ""
        ' or Nothing.
        If Not arrSqlComm Is Nothing AndAlso arrSqlComm.Length > 0 Then
            cResult = ChangeTable(oWj8RowV, arrSqlComm, arrPara, dllLihe_cj.Enums.DatumOperDetail.删除上层单位以上各级单位)
            If Not cResult Is Nothing AndAlso cResult <> "" Then
                cResults &= cResult & vbNewLine
            End If
        End If

        Return cResults
    End Function

End Class
