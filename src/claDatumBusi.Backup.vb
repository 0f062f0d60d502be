' Backs up an information library into a local SQL Server CE file (Slwl_wj.sdf) and its attachment
' folders, and the backup can resume after a failure. BackupMdfSjk prepares the file, then
' BackXxkData_s copies each wj1_ table and its "c" companion through z_BackupWj1Data, and
' BackupAllLjwj with BackupFj_bmc copies or downloads attachments. The callers share arrBackLog as
' resume state: index 1 holds the table being processed, index 2 the rows already done, and index
' 3 the stage ("0" for data, "1" for attachments). The writers fill it on failure so a later call
' restarts at that point. BackUpMdfDiff replays modification-log entries made after the last
' backup, using the private parsing helpers below it.
Imports dllLihe_cj
Imports dllCommon_cj
Imports dllLihe_cj.DatumDea_

Partial Public Class claDatumBusi

    ''' <summary>
    ''' Asks update servers for a link, trying them in order and stopping at the first reply that is
    ''' not Nothing. If every server answers Nothing, Nothing is returned.
    ''' </summary>
    Public Shared Function z_GetUpdateLink() As String
        Dim cMsg As String = Nothing
        Dim eOperType As Enums.ServerPara = Enums.ServerPara.GetUpdateLink
        Dim cSendStri As String
        ' Builds the request as three CRLF-separated lines: the GetZCHM1 value, "2" followed by
        ' the numeric user-type value, and a fixed version string.
        cSendStri = dllLihe_cj.claZchm.GetZCHM1 & vbCrLf & "2" & CInt(Enums.UserType.GaoZhong).ToString & vbCrLf & "5.0.0.1"

        Dim arrXxkLj As String() = Nothing
        Dim cFile As String = "LiheUpdatePath.ini"
        ' The server list is read from an ini file in the current directory, one server entry per
        ' line, each parsed by SplitXxkLj_a.
        If System.IO.File.Exists(cFile) Then
            arrXxkLj = dllCommon_cj.namArrays.FileToArr(cFile, False)
        End If
        ' A missing or empty list falls back to a single built-in entry, so the loop always has at
        ' least one server to try.
        If arrXxkLj Is Nothing OrElse arrXxkLj.Length <= 0 Then
            ReDim arrXxkLj(0)
            arrXxkLj(0) = "http://update-host.example/GaoZhong:"
        End If
        Dim oDtBusiness1 As DatumBusin.DatumBusin
        Dim cXxklj As String
        Dim oXxkLj As struXxkLj
        For Each cXxklj In arrXxkLj
            oXxkLj = SplitXxkLj_a(cXxklj)
            oDtBusiness1 = New DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)
            cMsg = oDtBusiness1.ServerPara(eOperType, cSendStri)
            ' Nothing means no answer, so the next server is tried; an empty string still counts
            ' as a reply and ends the search.
            If cMsg IsNot Nothing Then
                Exit For
            End If
        Next
        Return cMsg
    End Function

    ''' <summary>
    ''' Returns "" on success or an error message. A non-empty arrBackLog(1) means a backup is being
    ''' resumed, so the existing backup file is reused and the template and settings copies are
    ''' skipped. With nFlag = 0 the attachment stage runs after the data stage.
    ''' </summary>
    Public Shared Function BackupMdfSjk(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, ByVal arrBackLog() As String, ByVal nFlag As Integer) As String
        Dim cMsg As String = ""
        Dim cSjkFile As String = cBfklj & "/Slwl_wj.sdf"
        Dim cMu1FilePath As String
        ' On resume, jumping to Step_400 keeps the partially filled backup file instead of
        ' overwriting it with the empty template.
        If arrBackLog(1) <> "" Then GoTo Step_400
        cMu1FilePath = dllLihe_cj2.modGloba2.Model_Path(Enums.SjkTYpe.SqlCe) & "/_ModXxk/" & "Slwl_wj.sdf"
        ' A fresh backup starts from the template database copied from the SqlCe model folder into
        ' the backup folder.
        cMsg = dllLihe_cj.modFileSystem.FileSysOperation(cMu1FilePath, cSjkFile, Enums.DatumOperDetail.复制单个文件, True)
        If cMsg <> "" Then
            cMsg = "复制模板信息库有误！" & Chr(13) & Chr(10) & "  原文件：" & cMu1FilePath & Chr(13) & Chr(10) & "目标文件：" & cSjkFile _
                & Chr(13) & Chr(10) & Chr(13) & Chr(10) & cMsg
            Return cMsg
        End If
Step_400:
        Dim cConnPara_jh1 As String = LocaConnPara_jh(cSjkFile)
        Dim ConnObj2 As System.Data.SqlServerCe.SqlCeConnection = dllLihe_cj.DatumDea_s.GetConnectObj(cConnPara_jh1)
        Try
            Try
                ConnObj2.Open()
            Catch ex As Exception
                ' An open failure only sets the message, and every following step checks for an
                ' empty cMsg, so nothing runs against a closed connection.
                cMsg = "claDatumBusi.BackupMdfSjk --报错！"
            End Try
            ' Settings tables are copied only on a fresh backup; on resume they are already in the
            ' file.
            If cMsg = "" AndAlso arrBackLog(1) = "" Then cMsg = CopyXxkSetTb_s(oWj8RowV, ConnObj2, 1)
            If cMsg = "" Then
                cMsg = BackXxkData_s(oWj8RowV, ConnObj2, arrBackLog)
            End If
        Finally
            ' The connection is disposed in Finally so the file is released even if a copy throws,
            ' before the attachment stage works on the backup folder.
            If ConnObj2 IsNot Nothing Then
                DirectCast(ConnObj2, IDisposable).Dispose()
            End If
        End Try
        If nFlag = 0 AndAlso cMsg = "" Then
            cMsg = BackupAllLjwj(oWj8RowV, cBfklj, arrBackLog)
        End If
        Return cMsg
    End Function

    ''' <summary>
    ''' Backs up table data for every code listed in the bmc column of the source Wj5 table: first
    ''' wj1_&lt;bmc&gt;, then wj1_&lt;bmc&gt;c. If the log shows the failure happened in the
    ''' attachment stage (index 3 = "1"), the data is already complete and "" is returned at once.
    ''' </summary>
    Private Shared Function BackXxkData_s(ByVal oWj8RowV_yb As DataRowView, ByVal ConnObj2 As System.Data.SqlServerCe.SqlCeConnection, _
                ByVal arrBackLog() As String) As String
        If arrBackLog(1) <> "" AndAlso arrBackLog(3) = "1" Then Return ""

        Dim cMsg As String = ""
        Dim cConnPara_jh As String
        Dim cTbName1 As String
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV_yb)
        Dim bSkipBefore As Boolean
        Dim bSkipReal As Boolean
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_yb)
        Dim oDs1 As DataSet
        Dim oDt1 As DataTable

        cConnPara_jh = XxkConnPara_jh(oWj8RowV_yb)
        Dim oDtBusiness1 As New dllLihe_cj.DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)
        cTbName1 = "Wj5"
        oDs1 = oDtBusiness1.DatumDealAcce_ds(cXxkMM1, cConnPara_jh, "", cTbName1)
        If oDs1 Is Nothing Then oDt1 = Nothing Else oDt1 = oDs1.Tables(0)
        ' An empty or unreadable Wj5 is treated as an error, because without it there are no table
        ' names to back up.
        If oDt1 Is Nothing OrElse oDt1.Rows.Count <= 0 Then
            Return "调用源信息库的" & cTbName1 & "表有误！"
        End If

        bSkipReal = False
        ' On resume, codes are skipped until the one whose table name the log recorded.
        If arrBackLog(1) = "" Then bSkipBefore = False Else bSkipBefore = True
        Dim cMsg1, cBmc As String, nCount As Integer, oRow As DataRow
        cMsg1 = "" : nCount = 1
        For Each oRow In oDt1.Rows
            ' Codes 998 and 001 are never backed up, neither here nor in the attachment stage.
            cBmc = oRow("bmc").ToString.Trim : If cBmc = "998" Then Continue For
            If cBmc = "001" Then Continue For     '抛弃模板
            If bSkipBefore Then
                ' This is a case-insensitive prefix test. A log value of "wj1_005c" matches code
                ' "005", and because it equals "WJ1_005C", wj1_005 is skipped and only the c table
                ' resumes.
                If Not (arrBackLog(1).StartsWith("Wj1_" & cBmc, StringComparison.CurrentCultureIgnoreCase)) Then Continue For
                bSkipBefore = False
                If arrBackLog(1).ToUpper = "WJ1_" & cBmc & "C" Then bSkipReal = True  '上次中断在第一部第2步，本次从第2步继续。
            End If
            ' bSkipReal is cleared before the jump, so every later code backs up both of its
            ' tables.
            If bSkipReal Then bSkipReal = False : GoTo Pro_200

            cTbName1 = "wj1_" & cBmc
            cMsg1 = vbCrLf & "备份数据表 " & cTbName1
            forThreadMdi.z_AddNote(cMsg1, True)
            ' The row offset in arrBackLog(2) is applied inside z_BackupWj1Data only when this
            ' table is the one named in the log.
            cMsg = z_BackupWj1Data(cXxkMM1, cConnPara_jh, cTbName1, oDtBusiness1, ConnObj2, arrBackLog)
            ' The loop stops at the first failure; the callee has already written the resume point
            ' into arrBackLog.
            If cMsg <> "" Then Exit For

Pro_200:
            cTbName1 = "wj1_" & cBmc & "c"
            cMsg1 = vbCrLf & "备份数据表 " & cTbName1
            forThreadMdi.z_AddNote(cMsg1, True)
            cMsg = z_BackupWj1Data(cXxkMM1, cConnPara_jh, cTbName1, oDtBusiness1, ConnObj2, arrBackLog)
            If cMsg <> "" Then Exit For
        Next
        Return cMsg
    End Function

    ''' <summary>
    ''' Counts the source rows, then copies them in pages of 500 into the same-named table of the
    ''' backup database. Returns "" for an empty table or a complete copy, otherwise an error
    ''' message with the resume point written to arrBackLog.
    ''' </summary>
    Private Shared Function z_BackupWj1Data(ByVal cXxkMM1 As String, ByVal cConnPara_jh1 As String, ByVal cTbName1 As String, _
            ByVal oDtBusiness1 As DatumBusin.DatumBusin, ByVal ConnObj2 As System.Data.SqlServerCe.SqlCeConnection, _
            ByVal arrBackLog() As String) As String
        Dim cMsg As String = ""
        Dim cCommand As String
        cCommand = "Select Count(*) From " & cTbName1
        Dim nCount_b As Integer = oDtBusiness1.DatumDealOper(cXxkMM1, cConnPara_jh1, cCommand, Enums.DatumOperDetail.SelectGetCount_b)
        If nCount_b = 0 Then Return cMsg

        Dim nCount1 As Integer, nStartJ As Integer, nGetLen As Integer
        Dim cMsg1 As String = "", oDt1 As DataTable = Nothing
        Dim i, nEndLoc1 As Integer
        Dim cOrderby As String
        nGetLen = 500 : nEndLoc1 = 1
        ' Tables ending in C are paged by uniquekey and the others by rqsj. A fixed order is
        ' needed so that a resumed offset refers to the same rows as before.
        If cTbName1.Substring(cTbName1.Length - 1).ToUpper = "C" Then
            cOrderby = "uniquekey_ASC"
        Else
            cOrderby = "rqsj_ASC"
        End If
        If arrBackLog Is Nothing OrElse cTbName1.ToUpper <> arrBackLog(1).ToUpper Then
            i = 0
        Else
            ' Val reads the leading number of the logged offset; text that does not start with a
            ' number gives 0, so the copy restarts from the top.
            i = Val(arrBackLog(2))
        End If
        ' nStartJ counts rows already stored, and nEndLoc1 is the 1-based first row of the next
        ' page.
        nStartJ = i
        Do
            nEndLoc1 = nStartJ + 1
            If nEndLoc1 > nCount_b Then Exit Do
            ' The last page is shortened. For 1234 rows the pages are 1–500, 501–1000 and
            ' 1001–1234 (nGetLen 234); then nEndLoc1 = 1235 exceeds the count and the loop ends.
            If nEndLoc1 + nGetLen - 1 > nCount_b Then nGetLen = nCount_b - nEndLoc1 + 1
            cMsg1 = Space(4) & "添加数据记录 " & nEndLoc1.ToString & " ～ " & (nEndLoc1 + nGetLen - 1).ToString
            forThreadMdi.z_AddNote(cMsg1, True)

            Dim oDs1 As DataSet = oDtBusiness1.GetWj1DataSet(cXxkMM1, cConnPara_jh1, cTbName1, _
                        "*", "1=1", cOrderby, nEndLoc1, nGetLen)
            If oDs1 Is Nothing Then oDt1 = Nothing Else oDt1 = oDs1.Tables(0)
            If oDt1 Is Nothing Then
                cMsg = "调用源信息库的" & cTbName1 & "表有误！"
                Exit Do
            End If
            nCount1 = DatumDea_s.AddFromTable(ConnObj2, cTbName1, oDt1)
            ' A page that inserts no rows is treated as a failure.
            If nCount1 <= 0 Then
                cMsg = "向" & cTbName1 & "表添加数据时有误！"
                Exit Do
            End If

            ' nStartJ advances only after a successful insert, so on failure it equals the number
            ' of rows already stored and becomes the resume offset.
            nStartJ += nGetLen
        Loop

        oDt1 = Nothing
        ' Stage "0" marks the failure as a data-stage failure for the resume logic in
        ' BackXxkData_s and BackupAllLjwj.
        If cMsg <> "" AndAlso arrBackLog IsNot Nothing Then
            arrBackLog(1) = cTbName1
            arrBackLog(2) = nStartJ.ToString
            arrBackLog(3) = "0"
        End If
        Return cMsg
    End Function

    ''' <summary>
    ''' Runs the attachment stage for each Wj5 code except 998 and 001. For each code it clears the
    ''' backup attachment folder, copies Excel templates using the Wj1d table, then backs up the
    ''' attachments through BackupFj_bmc, stopping at the first error.
    ''' </summary>
    Private Shared Function BackupAllLjwj(ByVal oWj8RowV_yb As DataRowView, ByVal cBfklj As String, _
            ByVal arrBackLog() As String) As String
        Dim cMsg As String = ""
        Dim cBmc As String, cMsg1 As String
        Dim cConnPara_jh As String
        Dim cTbName1 As String
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV_yb)
        Dim bSkipReal As Boolean
        Dim nCou1 As Integer
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_yb)
        Dim oDs1 As DataSet
        Dim oDt1 As DataTable

        cConnPara_jh = XxkConnPara_jh(oWj8RowV_yb)
        Dim oDtBusiness1 As New dllLihe_cj.DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)
        cTbName1 = "Wj5"
        oDs1 = oDtBusiness1.DatumDealAcce_ds(cXxkMM1, cConnPara_jh, "", cTbName1)
        If oDs1 Is Nothing Then oDt1 = Nothing Else oDt1 = oDs1.Tables(0)
        If oDt1 Is Nothing OrElse oDt1.Rows.Count <= 0 Then
            Return "调用源信息库的" & cTbName1 & "表有误！"
        End If

        ' When the log shows an attachment-stage failure, codes before the logged table are
        ' skipped.
        If arrBackLog IsNot Nothing AndAlso arrBackLog(3) = "1" Then bSkipReal = True Else bSkipReal = False
        nCou1 = 1
        For Each oRow As DataRow In oDt1.Rows
            cBmc = oRow("bmc").ToString.Trim : If cBmc = "998" Then Continue For
            If cBmc = "001" Then Continue For     '抛弃模板
            If bSkipReal Then
                If Not (arrBackLog(1).StartsWith("Wj1_" & cBmc, StringComparison.CurrentCultureIgnoreCase)) Then Continue For
                bSkipReal = False
            End If
            ' Clearing happens only outside an attachment-stage resume. Because arrBackLog(3)
            ' stays "1" during that loop, no folder is cleared on resume and files already fetched
            ' are kept.
            If arrBackLog Is Nothing OrElse arrBackLog(3) <> "1" Then
                Dim cLjwj_bfb As String
                cLjwj_bfb = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(cBfklj, cBmc)
                cMsg1 = vbCrLf & "清空备份库附件文件夹 " & cLjwj_bfb
                forThreadMdi.z_AddNote(cMsg1, True)
                modFileSystem.FileSysOperation(cLjwj_bfb, "", Enums.DatumOperDetail.删除文件夹_all, True)
            End If

            Dim oDt_s As DataTable
            ' Wj1d is read again for each code. A failed read passes Nothing on to z_CopyExcelMod.
            oDs1 = oDtBusiness1.DatumDealAcce_ds(cXxkMM1, cConnPara_jh, "", "Wj1d")
            If oDs1 Is Nothing Then oDt_s = Nothing Else oDt_s = oDs1.Tables(0)
            z_CopyExcelMod(oDt_s, oWj8RowV_yb, cBmc, cBfklj)

            cTbName1 = "wj1_" & cBmc
            cMsg = BackupFj_bmc(oWj8RowV_yb, cBmc, oDtBusiness1, cBfklj, arrBackLog)
            If cMsg <> "" Then Exit For
        Next

        Return cMsg
    End Function

    ''' <summary>
    ''' Copies one code's attachments into the backup folder. For a library on a local or shared
    ''' path, the whole folder is copied in one operation, and a failure logs offset 0. Otherwise
    ''' the wj1_&lt;bmc&gt; rows are paged 500 at a time (rqsj and filenames only), and the listed
    ''' files are downloaded by z_DownloadLjwjJ_wj1.
    ''' </summary>
    Private Shared Function BackupFj_bmc(ByVal oWj8RowV As DataRowView, _
            ByVal cBmc As String, ByVal oDtBusiness1 As DatumBusin.DatumBusin, ByVal cBfklj As String, _
            ByVal arrBackLog() As String) As String
        Dim cMsg As String = ""
        Dim cCommand As String
        '复制附件发送到备份库
        Dim cLjwj_bfb As String
        cLjwj_bfb = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(cBfklj, cBmc)
        Dim cTbName_w1 As String
        cTbName_w1 = "wj1_" & cBmc
        If Not modLiheJudge.IsWebPath(oWj8RowV("xxklj")) Then
            Dim cLjwj_xxk As String = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(oWj8RowV("xxklj"), cBmc)
            cMsg = dllLihe_cj.modFileSystem.FileSysOperation(cLjwj_xxk, cLjwj_bfb, dllLihe_cj.Enums.DatumOperDetail.复制文件夹_all, True)
            If cMsg <> "" AndAlso arrBackLog IsNot Nothing Then
                arrBackLog(1) = cTbName_w1
                arrBackLog(2) = "0"
                arrBackLog(3) = "1"
            End If
            Return cMsg
        End If

        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        cCommand = "Select Count(*) From " & cTbName_w1
        Dim nCount_b As Integer = oDtBusiness1.DatumDealOper(cXxkMM1, cConnPara_jh, cCommand, Enums.DatumOperDetail.SelectGetCount_b)
        If nCount_b = 0 Then Return cMsg

        Dim oDs1 As DataSet
        Dim oDt1 As DataTable = Nothing
        Dim cColumnStr As String
        Dim nStartJ As Integer, nGetLen As Integer
        Dim i, nEndLoc1 As Integer
        Dim cOrderby As String
        nGetLen = 500 : nEndLoc1 = 1
        cColumnStr = "rqsj, filenames"
        cOrderby = "rqsj_ASC"

        ' A logged offset is used only when the log names this table and the failure happened in
        ' the attachment stage.
        If arrBackLog Is Nothing OrElse cTbName_w1.ToUpper <> arrBackLog(1).ToUpper OrElse arrBackLog(3) <> "1" Then
            i = 0
        Else
            i = Val(arrBackLog(2))
        End If
        nStartJ = i
        ' Unlike z_BackupWj1Data, each request asks for a full 500 rows, even on the last page.
        ' The loop ends once nStartJ reaches or passes the row count.
        Do
            nEndLoc1 = nStartJ + 1
            If nEndLoc1 > nCount_b Then Exit Do

            oDs1 = oDtBusiness1.GetWj1DataSet(cXxkMM1, cConnPara_jh, cTbName_w1, _
                        cColumnStr, "1=1", cOrderby, nEndLoc1, nGetLen)
            If oDs1 Is Nothing Then oDt1 = Nothing Else oDt1 = oDs1.Tables(0)
            If oDt1 Is Nothing Then
                cMsg = "调用源信息库的" & cTbName_w1 & "表有误！"
                Exit Do
            End If
            cMsg = z_DownloadLjwjJ_wj1(oWj8RowV, oDt1, cLjwj_bfb)
            If cMsg <> "" Then Exit Do

            nStartJ += nGetLen
        Loop

        oDt1 = Nothing
        ' On failure the offset is the start of the page that failed, so the whole page is
        ' downloaded again on resume.
        If cMsg <> "" AndAlso arrBackLog IsNot Nothing Then
            arrBackLog(1) = cTbName_w1
            arrBackLog(2) = nStartJ.ToString
            arrBackLog(3) = "1"
        End If
        Return cMsg
    End Function

    ''' <summary>
    ''' Clears the target folder, then fills it with all attachments. With no server URL, the local
    ''' attachment folder is copied if it exists. Otherwise the server returns a list of every file,
    ''' and the files are downloaded in batches of 2000 by z_DownloadFj_arr.
    ''' </summary>
    Public Shared Function BackupAllFj(ByVal oWj8RowV As DataRowView, ByVal cTargetPath As String, ByVal arrBackLog() As String) As String
        Dim cMsg1 As String = ""
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)

        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh1 As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness1 As New DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)
        Dim cXxkPath As String
        Dim cMsg As String
        Dim nConstCount As Integer
        cXxkPath = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(oXxkLj.cXxkPath)
        cMsg = vbCrLf & "清空备份库附件文件夹 …"
        forThreadMdi.z_AddNote(cMsg, True)
        modFileSystem.FileSysOperation(cTargetPath, "", Enums.DatumOperDetail.删除文件夹_all, True)
        cMsg = vbCrLf & "复制（或下载）附件 …"
        forThreadMdi.z_AddNote(cMsg, True)

        If oXxkLj.cUrlDatumFile.Length = 0 Then
            '复制附件到备份库
            If System.IO.Directory.Exists(cXxkPath) Then
                cMsg1 = modFileSystem.FileSysOperation(cXxkPath, cTargetPath, Enums.DatumOperDetail.复制文件夹_all, True)
            End If
            Return cMsg1
        End If

        Dim cLjwj1, cTargetPath2 As String
        cLjwj1 = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath("")
        Dim nLength As Integer = cTargetPath.IndexOf("/" & cLjwj1, StringComparison.CurrentCultureIgnoreCase)
        If nLength > 0 Then
            cTargetPath2 = cTargetPath.Substring(0, nLength)
        Else
            cTargetPath2 = cTargetPath
        End If

        Dim cAllFile1 As String = CStr(oDtBusiness1.DatumDealOper(cXxkMM1, cConnPara_jh1, cXxkPath, _
                Enums.DatumOperDetail.文件夹所有文件夹和文件))
        ' A Nothing file list is a server failure; an empty list means there is nothing to
        ' download.
        If cAllFile1 Is Nothing Then Return "获取下载文件有误！"
        If cAllFile1.Length <= 0 Then Return ""

        Dim arrLjwjz_f As String() = dllCommon_cj.namArrays.StrToArr(cAllFile1, False)
        If arrLjwjz_f Is Nothing OrElse arrLjwjz_f.Length <= 0 Then Return cMsg1

        Dim nLjwjz_f_length As Integer = arrLjwjz_f.Length

        nConstCount = 2000
        Dim k, nBeginLoc, nEndLoc As Integer
        k = 0
        Do
            k += 1
            Dim arrFiles1 As String()
            nBeginLoc = (k - 1) * nConstCount
            ' Example with 4500 files: batch 1 covers items 0–1999, batch 2 covers 2000–3999, and
            ' batch 3 starts at 4000. Because 3*2000 ≥ 4500, batch 3 holds the remaining 500 items
            ' and the loop exits after it.
            If k * nConstCount >= nLjwjz_f_length Then
                nEndLoc = (nLjwjz_f_length - nBeginLoc)
            Else
                nEndLoc = nConstCount
            End If
            ReDim arrFiles1(nEndLoc - 1)
            Array.Copy(arrLjwjz_f, nBeginLoc, arrFiles1, 0, nEndLoc)
            '注意：arrFiles1 已经是从 arrLjwjz_f 中复制得到的副本，后续工作在 arrFiles1 上进行即可
            '      不要更改 arrLjwjz_f。
            cMsg1 = z_DownloadFj_arr(oWj8RowV, cXxkPath, cTargetPath, arrFiles1)
            ' The loop ends after the last batch, or earlier when a batch returns Nothing or an
            ' error message, which is then returned.
            If k * nConstCount >= nLjwjz_f_length Then
                Exit Do
            ElseIf cMsg1 Is Nothing Then
                Exit Do
            ElseIf cMsg1 <> "" Then
                Exit Do
            End If
        Loop

        Return cMsg1
    End Function

    ''' <summary>
    ''' Path of the per-library attachment log file, keyed by the library's xxkbh value.
    ''' </summary>
    Private Shared Function z_GetBackLogFile2(ByVal oWj8RowV As DataRowView) As String
        Return modGlobal.shaDataConllPath & "/PriPara/BackLog_" & oWj8RowV("xxkbh").ToString & "_fj.txt"
    End Function

#Region "-----差异备份 BackUpMdfDiff"

    ''' <summary>
    ''' Replays XxkModiLog entries created after the last backup date (bfrq), in RowNumber_i order,
    ''' against the backup database. Returns "--NO" if the log cannot be read and "" if nothing
    ''' changed. Replay stops at the first failed entry and the message includes that entry's
    ''' command text. Afterwards the collected attachment references go to z_FjDiffBackup.
    ''' </summary>
    Public Shared Function BackUpMdfDiff(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String) As String
        Dim cMsg As String = ""
        Dim dBfrq_yb As Date = oWj8RowV("bfrq")
        Dim cFilenames1 As String = "XxkModiLog"
        Dim cCommand As String
        Dim oRow As DataRow, arrStri() As String
        ' The date filter compares CreaTime_t with the backup date formatted by DateToStr_s.
        cCommand = "Select * From " & cFilenames1 & " Where CreaTime_t > '" & namDates.DateToStr_s(dBfrq_yb) & "' Order By RowNumber_i"
        Dim oDt1 As DataTable = GetXxkTable(cFilenames1, oWj8RowV, cCommand)
        If oDt1 Is Nothing Then Return "--NO"
        If oDt1.Rows.Count <= 0 Then Return ""

        Dim cMsg1 As String = vbCrLf & "差异备份数据记录 …"
        forThreadMdi.z_AddNote(cMsg1, True)

        Dim arrFj1(), arrFjdate1(), arrFjBmc1() As String, nFj_I As Integer
        arrFj1 = Nothing : arrFjdate1 = Nothing : arrFjBmc1 = Nothing : nFj_I = 0
        Dim cSjkFile As String = cBfklj & "/Slwl_wj.sdf"
        Dim cConnPara_jh1 As String = LocaConnPara_jh(cSjkFile)
        Dim bFjNow As Boolean, dFjNow1 As Date, cMsg11 As String
        bFjNow = False
        dFjNow1 = Now
        cMsg11 = ""
        For Each oRow In oDt1.Rows
            ' After a wholesale wj2 copy, later upload entries are skipped, and so are wj2
            ' statements that z_ChecWj2Oper recognises. This lasts until an entry's TimesMinus
            ' distance from the copy time exceeds 60.
            If bFjNow Then
                If namDates.TimesMinus(oRow("CreaTime_t"), dFjNow1, 5) > 60 Then bFjNow = False
            End If
            arrStri = z_CommStrToArr(oRow("CommStr_m"))
            If arrStri Is Nothing OrElse arrStri.Length <= 0 Then Continue For
            Dim oDetail As Enums.DatumOperDetail = oRow("Detail_i")
            If oDetail = Enums.DatumOperDetail.附件_新建_dir Then
                Dim cTargeFile As String = namStrings.GetFgfRight(oRow("CommStr_m"), "~,~")
                cMsg11 = z_CopyNewXm(oWj8RowV, cConnPara_jh1, cTargeFile)
            ElseIf oDetail = Enums.DatumOperDetail.附件_上传 Then
                ' In this single-line If, every statement after Then depends on Not bFjNow. A
                ' successful copy starts the skip window from this entry's time.
                If Not bFjNow Then cMsg11 = z_CopyWj2toBfk(oWj8RowV, cConnPara_jh1) : If cMsg11 = "" Then bFjNow = True : dFjNow1 = oRow("CreaTime_t")
            ElseIf oDetail = Enums.DatumOperDetail.附件_另存新位置 OrElse _
                    oDetail = Enums.DatumOperDetail.删除文件夹_all OrElse _
                    oDetail = Enums.DatumOperDetail.附件_改名 OrElse _
                    oDetail = Enums.DatumOperDetail.附件_删除 Then
                ' Each path is mapped into the backup by keeping the part from "/Slwl_fj/Ljwj_"
                ' on. For example, "X:/lib/Slwl_fj/Ljwj_005/a.doc" with cBfklj "D:/bak" becomes
                ' "D:/bak/Slwl_fj/Ljwj_005/a.doc". Paths without that marker become "".
                Dim arrBfkFile() As String = z_ChanXxkPath(arrStri, cBfklj)
                Dim oQx1 As Enums.XmAccessQx = Enums.XmAccessQx.Two_Wj1_Manag
                Dim k As Integer
                For k = 0 To arrBfkFile.Length - 1
                    z_FjOperat1(oQx1, arrBfkFile(k), oDetail)
                Next
            Else
                Select Case oDetail
                    Case Enums.DatumOperDetail.修改键, Enums.DatumOperDetail.保存, Enums.DatumOperDetail.更新批量
                        ' A single parameterised UPDATE (its second SQL part contains "= ?") is
                        ' run with the logged Content_m value as its one parameter.
                        If arrStri.Length = 1 AndAlso arrStri(0).StartsWith("Update ", StringComparison.CurrentCultureIgnoreCase) _
                                AndAlso ExtractFromSQL(arrStri(0), 2).IndexOf("= ?") > 0 Then
                            Dim arrConten(0) As String, arrConten2() As String
                            arrConten(0) = oRow("Content_m")
                            arrConten2 = arrConten
                            cMsg11 = DatumDea_s.DatumExec3_Tran(cConnPara_jh1, arrStri, arrConten2)
                        ElseIf Not bFjNow OrElse Not z_ChecWj2Oper(arrStri) Then
                            cMsg11 = DatumDea_s.DatumExec_Tran(cConnPara_jh1, arrStri)
                        End If
                End Select
                Dim k As Integer, cFilenames As String, cRqsj As String
                ' Each statement is scanned for an attachment reference: the bmc from the
                ' statement, the filenames value (possibly taken from Content_m), and rqsj.
                ' Entries are appended to the parallel arrays, with arrFj1 receiving the bmc and
                ' arrFjBmc1 the filenames value.
                For k = 0 To arrStri.Length - 1
                    cFilenames = z_GetZdValue("filenames", arrStri(k), oRow("Content_m"))
                    If cFilenames Is Nothing OrElse cFilenames = "" Then Continue For
                    Dim cBmc1 As String = DatumDea_.z_GetBmc(arrStri(k))
                    cRqsj = z_GetZdValue("rqsj", arrStri(k), Nothing)
                    If cBmc1 Is Nothing OrElse cBmc1 = "" OrElse cRqsj Is Nothing OrElse cRqsj = "" Then Continue For
                    ReDim Preserve arrFj1(nFj_I), arrFjdate1(nFj_I), arrFjBmc1(nFj_I)
                    arrFj1(nFj_I) = cBmc1
                    arrFjdate1(nFj_I) = cRqsj
                    arrFjBmc1(nFj_I) = cFilenames
                    nFj_I += 1
                Next
            End If
            If cMsg11 <> "" Then cMsg += (vbCrLf & cMsg11 & vbCrLf) + oRow("CommStr_m") : cMsg11 = "" : Exit For
        Next

        ' The attachment differences are backed up only when every log entry replayed without
        ' error.
        If cMsg = "" Then cMsg = z_FjDiffBackup(oWj8RowV, cBfklj, dBfrq_yb, arrFj1, arrFjdate1, arrFjBmc1)
        Return cMsg
    End Function

    ''' <summary>
    ''' Splits logged command text into statements, where a line consisting of exactly "~,~" starts
    ''' a new statement and other lines are joined with CRLF. For example, "A", "B", "~,~", "C"
    ''' gives {"A" &amp; CRLF &amp; "B", "C"}. Nothing or empty text returns Nothing.
    ''' </summary>
    Private Shared Function z_CommStrToArr(ByVal cCommStr_jh As String) As String()
        Dim nI As Integer = 0
        Dim arrReturn() As String = Nothing
        If cCommStr_jh Is Nothing Then Return arrReturn
        Dim bBegin As Boolean = True
        Dim oStrireader As New System.IO.StringReader(cCommStr_jh)
        Do
            Dim cLine1 As String = oStrireader.ReadLine
            If cLine1 Is Nothing Then Exit Do
            If cLine1 = "~,~" Then bBegin = True : Continue Do
            If bBegin Then
                ReDim Preserve arrReturn(nI) : nI += 1 : arrReturn(nI - 1) = cLine1 : bBegin = False
            Else
                arrReturn(nI - 1) &= vbCrLf & cLine1
            End If
        Loop
        oStrireader.Close() : oStrireader.Dispose()
        Return arrReturn
    End Function

    Private Shared Function z_ChanXxkPath(ByVal arrStri() As String, ByVal cBfklj As String) As String()
        Dim arrReturn(arrStri.Length - 1) As String
        Dim k, nLoc1 As Integer
        For k = 0 To arrStri.Length - 1
            nLoc1 = arrStri(k).IndexOf("/Slwl_fj/Ljwj_", StringComparison.CurrentCultureIgnoreCase)
            If nLoc1 >= 0 Then
                arrReturn(k) = cBfklj & arrStri(k).Substring(nLoc1)
            Else
                arrReturn(k) = ""
            End If
        Next
        Return arrReturn
    End Function

    ''' <summary>
    ''' Finds the value of column cZdmc in a SQL command, trying three forms in turn. " col= ?"
    ''' returns cContent. " col='v'" returns v. For an INSERT into a Wj1_ table, the value is found
    ''' by the column's position. Each match must lie outside quoted text, and a match at index 0 is
    ''' ignored.
    ''' </summary>
    Private Shared Function z_GetZdValue(ByVal cZdmc As String, ByVal cCommand As String, ByVal cContent As String) As String
        Dim cFind As String, nStart As Integer, cValue As String
        cFind = " " & cZdmc & "= ?"
        nStart = cCommand.IndexOf(cFind, StringComparison.CurrentCultureIgnoreCase)
        If nStart > 0 AndAlso z_IsPairQuot(cCommand.Substring(0, nStart)) Then Return cContent
        cFind = " " & cZdmc & "='"
        nStart = cCommand.IndexOf(cFind, StringComparison.CurrentCultureIgnoreCase)
        If nStart > 0 AndAlso z_IsPairQuot(cCommand.Substring(0, nStart)) Then
            cValue = cCommand.Substring(nStart + cFind.Length)
            Return namStrings.GetFgfLeft(cValue, "'")
        End If

        If Not (cCommand.StartsWith("Insert into Wj1_", StringComparison.CurrentCultureIgnoreCase)) Then Return Nothing
        Dim cColumns As String, cValues As String
        cColumns = ExtractFromSQL(cCommand, 2)
        ' If the column is last, the value follows the last comma; if it is first, the value
        ' follows " Values ".
        If cColumns.IndexOf(", " & cZdmc & ")", StringComparison.CurrentCultureIgnoreCase) > 0 Then
            cValues = namStrings.GetLastFgfRight(cCommand, ",")
            Return z_GetQuotInside(cValues)
        ElseIf cColumns.IndexOf("(" & cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) > 0 Then
            cValues = namStrings.GetFgfRight(cCommand, " Values ")
            Return z_GetQuotInside(cValues)
        Else
            Dim cColumns1, cValues1 As String, nCol_i, nJ As Integer
            cColumns1 = namStrings.GetFgfLeft(cCommand, " Values ")
            ' For a middle column, its position is counted in ", " separators and the same count
            ' is stepped through the values. For "(a, rqsj, b)" the count is 1, so the second
            ' value is taken.
            If cColumns1.IndexOf(", " & cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) > 0 Then
                nCol_i = 0
                Do
                    nStart = cColumns1.IndexOf(", ")
                    If nStart < 0 Then Exit Do
                    nCol_i += 1
                    cColumns1 = cColumns1.Substring(nStart + 1).Trim
                    If cColumns1.StartsWith(cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) Then Exit Do
                Loop
                If nCol_i <= 0 Then Return Nothing
                cValues1 = namStrings.GetFgfRight(cCommand, " Values ")
                nJ = 0
                Do
                    nStart = cValues1.IndexOf(", ")
                    If nStart < 0 Then Exit Do
                    nJ += 1
                    cValues1 = cValues1.Substring(nStart + 1).Trim
                    If nJ = nCol_i Then
                        Return z_GetQuotInside(cValues1)
                    End If
                Loop
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True when the text holds an even number of single quotes, meaning its end lies
    ''' outside a quoted literal. For example, "a='x' and " gives True and "a='x, " gives False.
    ''' </summary>
    Private Shared Function z_IsPairQuot(ByVal cStri As String) As Boolean
        Dim nStart As Integer, bIsPair As Boolean
        bIsPair = True
        Do
            nStart = cStri.IndexOf("'")
            If nStart < 0 Then Exit Do
            bIsPair = Not (bIsPair)
            ' The scan stops when the quote is the last character, since nothing is left to
            ' search.
            If cStri.Length <= nStart + 1 Then Exit Do
            cStri = cStri.Substring(nStart + 1)
        Loop
        Return bIsPair
    End Function

    ''' <summary>
    ''' Returns the text between the first two single quotes, so " '2', '3')" gives "2". Nothing is
    ''' returned when there is no quote or the literal is empty ('' gives nLoc2 = 0).
    ''' </summary>
    Private Shared Function z_GetQuotInside(ByVal cStri As String) As String
        Dim nLoc1 As Integer, nLoc2 As Integer
        nLoc1 = cStri.IndexOf("'")
        If nLoc1 >= 0 Then
            cStri = cStri.Substring(nLoc1 + 1)
            nLoc2 = cStri.IndexOf("'")
            If nLoc2 > 0 Then
                Return cStri.Substring(0, nLoc2)
            End If
        End If
        Return Nothing
    End Function

#End Region

End Class
