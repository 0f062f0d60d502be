' Backs up an information library described by a wj8 row into a backup folder, then records the
' backup time and file id back into wj8. z_AutoBackUp decides whether to run at all. It picks a
' full backup (z_BackUpAll) when the folder has no Slwl_wj.sdf yet, and a differential one
' (z_BackUpDiff) otherwise. MDF libraries are backed up through claDatumBusi, while sdf libraries
' copy Slwl_wj.sdf plus the attachment folder Slwl_fj. A full MDF backup can resume from a
' per-library log file: z_GetBackLogArr reads it and asks the user, z_SaveBackLog rewrites it
' after a failure, and a verified success deletes it.
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj


Public Module modBackup


    ''' <summary>
    ''' Returns "" both when nothing needs doing and when the backup succeeds; any other text is an
    ''' error message prefixed with the library name. Only MDF libraries with zdbf set, a non-empty
    ''' bfklj path and 管理 access are backed up here.
    ''' </summary>
    Public Function z_AutoBackUp(ByVal oWj8RowV As DataRowView) As String
        Dim nRes As String = ""

        Try
            If oWj8RowV Is Nothing Then
                Return ""
            End If

            ' bfklj holds the backup folder; it, not xxklj (the source library path), is where
            ' Slwl_wj.sdf is looked for below.
            Dim cXxklj As String = oWj8RowV("bfklj").Trim

            If oWj8RowV("zdbf") = False OrElse cXxklj.Length = 0 _
            OrElse oWj8RowV("DaType_n") <> ENums.SjkTYpe.MDF Then
                Return "" '不是自动备份
            End If

            ' Users without 管理 access on this library get a silent skip, not an error.
            If modXxkCMStripAcce.GetXxkQx(oWj8RowV("xxkbh")) <> ENums.XxkAccessQx.管理 Then
                Return ""
            End If

            '执行实际备份操作
            Dim cSdfFile As String = cXxklj & "/Slwl_wj.sdf"

            ' A missing Slwl_wj.sdf in the backup folder means no full backup exists yet, so a
            ' differential one would have nothing to build on; nFlag is passed as 0 for the
            ' complete run.
            If Not File.Exists(cSdfFile) Then
                '执行‘完全备份’
                nRes = z_BackUpAll(oWj8RowV, cXxklj, 0)
            Else
                '执行‘差异备份’
                nRes = z_BackUpDiff(oWj8RowV, cXxklj)
            End If

            If nRes <> "" Then
                '有错误
                nRes = "信息库名称：" & oWj8RowV("xxkmc").Trim & vbCrLf & nRes
            End If

        Catch ex As Exception
            ' Error text gathered before the exception is kept, and the exception message is
            ' appended on a new line.
            If nRes = "" Then
                nRes = ex.Message
            Else
                nRes &= vbCrLf & ex.Message
            End If
        End Try


        Return nRes
    End Function

    ''' <summary>
    ''' 执行完全备份，并更新备份库时间
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据记录</param>
    ''' <param name="cBfklj1">备份库路径名</param>
    ''' <param name="nFlag">未使用</param>
    ''' <returns>错误说明信息</returns>
    ''' <remarks></remarks>
    Public Function z_BackUpAll(ByVal oWj8RowV As DataRowView, ByVal cBfklj1 As String, _
                                           ByVal nFlag As Integer) As String
        ' aryBackLog stays Nothing for sdf libraries. For MDF it is handed to
        ' claDatumBusi.BackupMdfSjk, and its element 1 afterwards decides whether the log file is
        ' deleted or rewritten.
        Dim aryBackLog As String()
        Dim cSdfFile As String
        Dim cRes As String = ""
        ' The folder is created first so both the MDF backup and the file copies have a target.
        If Not Directory.Exists(cBfklj1) Then
            Directory.CreateDirectory(cBfklj1)
        End If

        aryBackLog = Nothing
        If oWj8RowV("DaType_n") = ENums.SjkTYpe.MDF Then
            aryBackLog = z_GetBackLogArr(oWj8RowV, cBfklj1)
            ' Nothing comes only from the user cancelling the resume dialog in z_GetBackLogArr; a
            ' missing or unrelated log yields four empty strings instead.
            If aryBackLog Is Nothing Then
                Return "备份操作被取消！"
            End If

            cSdfFile = cBfklj1 & "/Slwl_wj.sdf"
            cRes = claDatumBusi.BackupMdfSjk(oWj8RowV, cBfklj1, aryBackLog, nFlag)
        Else
            '复制sdf
            cSdfFile = cBfklj1 & "/Slwl_wj.sdf"
            cRes = z_BackSjk_sdf(oWj8RowV, cBfklj1)
            ' For sdf libraries nFlag matters: only with 0 is the attachment folder replaced, and
            ' any other value copies just Slwl_wj.sdf.
            If cRes = "" AndAlso nFlag = 0 Then
                'sdf型，附件文件夹先清空再复制
                Dim cFjFolder_mb As String = cBfklj1 & "/Slwl_fj"
                Dim cSjXmml As String
                Dim cMsg As String = vbCrLf & "清空备份库附件文件夹 …"
                forThreadMdi.z_AddNote(cMsg, True)

                ' Emptying Slwl_fj first stops attachments deleted from the source from surviving
                ' in the backup.
                modFileSystem.FileSysOperation(cFjFolder_mb, "", ENums.DatumOperDetail.清空, True)

                cMsg = vbCrLf & "复制附件 …"
                forThreadMdi.z_AddNote(cMsg, True)
                ' The source attachment folder is derived from xxklj; if it does not exist, the
                ' sdf copy alone counts as success.
                cSjXmml = modBmc_Xmml.BmcToLjwjPath(oWj8RowV("xxklj").ToString)
                If Directory.Exists(cSjXmml) Then
                    cRes = modFileSystem.FileSysOperation(cSjXmml, cFjFolder_mb, ENums.DatumOperDetail.覆盖文件, True)
                End If
            End If
        End If

        ' Both branches are judged by Slwl_wj.sdf appearing in the backup folder, so a backup call
        ' that reports no error but wrote nothing still fails here.
        If cRes = "" AndAlso Not File.Exists(cSdfFile) Then
            cRes = "备份操作无效！" & vbCrLf & _
            "可能是没有‘创建数据库’的权限。（此权限需 SQL Server 服务器管理员来设置）"
        End If


        If cRes = "" Then
            ' wj8 is updated only after a verified backup, so a failed backup does not advance
            ' bfrq and the next differential backup still starts from the last good time.
            z_UpdateWj8(oWj8RowV, cBfklj1)
            If aryBackLog IsNot Nothing AndAlso aryBackLog(1) <> "" Then
                Dim mdfFile As String = z_GetBackLogFile(oWj8RowV)
                File.Delete(mdfFile)
            End If
        Else
            ' On failure the resume state is saved with the current backup path, letting the next
            ' full backup to the same folder offer to continue.
            If aryBackLog IsNot Nothing AndAlso aryBackLog(1) <> "" Then
                z_SaveBackLog(oWj8RowV, cBfklj1, aryBackLog)
            End If
        End If

        Return cRes
    End Function

    ''' <summary>
    ''' 执行差异备份，并更新备份库时间
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据记录</param>
    ''' <param name="cBfklj1">备份库路径名</param>
    ''' <returns>错误说明信息</returns>
    ''' <remarks></remarks>
    Public Function z_BackUpDiff(ByVal oWj8RowV As DataRowView, ByVal cBfklj1 As String) As String
        Dim cRes As String = ""
        ' Web-path libraries take the MDF route even when their type is sdf, so they do not reach
        ' z_BackSjk_sdf, which rejects web paths.
        If oWj8RowV("DaType_n") = ENums.SjkTYpe.MDF OrElse modLiheJudge.IsWebPath(oWj8RowV("xxklj")) Then
            '执行实际备份操作
            cRes = claDatumBusi.BackUpMdfDiff(oWj8RowV, cBfklj1)

        Else
            ' bfrq, written by z_UpdateWj8 after the last successful backup, is the cutoff: only
            ' attachments changed since then are copied into Slwl_fj.
            Dim tBfrq As Date = oWj8RowV("bfrq")
            Dim cFjFolder_mb As String = cBfklj1 & "/Slwl_fj"
            cRes = claDatumBusi.LjwjJtoLocal(oWj8RowV, cFjFolder_mb, tBfrq)
            ' An attachment copy failure returns without the full-backup advice added below.
            If cRes <> "" Then
                Return cRes
            End If
            '差异备份时 复制sdf
            cRes = z_BackSjk_sdf(oWj8RowV, cBfklj1)
        End If


        ' A failure here may leave the backup half-updated, so the message recommends a full
        ' backup and wj8 is left unchanged.
        If cRes <> "" Then
            cRes &= vbCrLf & vbCrLf & _
                "备份库与源信息库不匹配，建议执行‘完全备份’。"
            Return cRes
        End If

        z_UpdateWj8(oWj8RowV, cBfklj1)

        Return cRes
    End Function

    ''' <summary>
    ''' sdf形式 备份
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBfklj1">此路径下要已有文件夹 Slwl_fj</param>
    ''' <returns>返回错误说明信息</returns>
    ''' <remarks></remarks>
    Public Function z_BackSjk_sdf(ByVal oWj8RowV As DataRowView, _
                                  ByVal cBfklj1 As String) As String
        Dim cRes As String = ""
        Dim cMsg As String
        'sdf型 直接复制文件
        Dim cSdfFile_mb As String = cBfklj1 & "/Slwl_wj.sdf"
        ' The source is xxklj, the library's own folder; the copy overwrites the Slwl_wj.sdf in
        ' the backup folder.
        Dim cSjXmml As String = oWj8RowV("xxklj").ToString.Trim
        Dim cSdfFile As String = cSjXmml & "/Slwl_wj.sdf"
        ' A web path cannot be copied as a file, so sdf web libraries get an error message instead
        ' of a backup.
        If modLiheJudge.IsWebPath(cSdfFile) Then
            '对web信息库 做备份操作的消息
            cRes = cSdfFile & vbCrLf & "当信息库是sdf型时，不支持‘Web信息库’的‘备份’操作！。"
            Return cRes
        End If
        cMsg = vbCrLf & "复制数据库文件 Slwl_wj.sdf …"
        forThreadMdi.z_AddNote(cMsg, True)
        cRes = modFileSystem.FileSysOperation(cSdfFile, cSdfFile_mb, Enums.DatumOperDetail.覆盖, True)

        Return cRes
    End Function

    ''' <summary>
    ''' 更新wj8表的备份时间
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBfklj1">备份库根路径</param>
    ''' <returns> 所做的更新结果记录数：0--没有更新；-1001--更新失败</returns>
    ''' <remarks></remarks>
    Private Function z_UpdateWj8(ByVal oWj8RowV As DataRowView, ByVal cBfklj1 As String _
                                  ) As Integer
        Dim cSdfFile As String

        Dim nXxkbh As Integer = oWj8RowV("xxkbh")
        ' The stored bfrq is the database time reported by the server, not the local clock or the
        ' file time, so later differential cutoffs compare against server time. Nothing from
        ' GetServPara returns -1001 without touching wj8.
        Dim cBfrq As String = claDatumBusi.GetServPara(oWj8RowV("xxklj").ToString.Trim, ENums.ServerPara.sjkTime)
        If cBfrq Is Nothing Then
            Return -1001
        End If
        Dim tBfrq As Date = cBfrq

        Dim cBFkId As String
        Dim tBfrq1 As Date    '本次备份操作备份的内容的最后更新时间！
        Dim cSql As String

        Dim nRes As Integer
        cSdfFile = cBfklj1 & "/Slwl_wj.sdf"
        tBfrq1 = File.GetLastWriteTime(cSdfFile)
        ' bfkId stores the file id of the backup's Slwl_wj.sdf, tying the wj8 row to that
        ' particular backup file.
        cBFkId = NamFiles.GetFileId(cSdfFile)

        cSql = "Update wj8 Set bfrq='" & namDates.DateToStr_s(tBfrq) _
            & "', bfkId='" & cBFkId _
            & "' Where xxkbh=" & nXxkbh.ToString

        nRes = claDatumBusi.ChangeJlTable(cSql)
        ' The in-memory row changes only when the update hit at least one record; AcceptChanges
        ' then marks the new values as unchanged so they do not appear as pending edits.
        If nRes > 0 Then
            oWj8RowV("bfrq") = tBfrq
            oWj8RowV("bfkId") = cBFkId
            oWj8RowV.Row.AcceptChanges()
        End If

        Return nRes
    End Function

    ''' <summary>
    ''' 查看备份文件中包含的几个分备份
    ''' </summary>
    ''' <param name="oWj8RowV">　信息库数据行</param>
    ''' <param name="cBfkFile">备份库文件的路径名</param>
    ''' <returns>包含的几个分备份</returns>
    ''' <remarks></remarks>
    Public Function z_GetBackTimes(ByVal oWj8RowV As DataRowView, ByVal cBfkFile As String) As Integer
        Dim cSql As String
        Dim cTable As String = "BakTb1"
        ' RESTORE HEADERONLY returns one row per backup set in the file, so the row count is the
        ' number of backups stored in it. Single quotes in the path are doubled to keep the SQL
        ' literal intact.
        cSql = "USE master; RESTORE HEADERONLY FROM DISK = '" & Replace(cBfkFile, "'", "''") & "'"

        Dim oBakTb1 As DataTable = claDatumBusi.GetXxkTable(cTable, oWj8RowV, cSql)
        ' A failed query counts as zero backups.
        If oBakTb1 Is Nothing Then Return 0

        Return oBakTb1.Rows.Count
    End Function

    ''' <summary>
    ''' 如果 dFile1 的最后更改时间 比 dFile_mb 的时间晚，就用 dFile1 覆盖 dFile_mb。
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBfklj1">目标文件夹路径</param>
    ''' <param name="tBfrq1">备份时间</param>
    ''' <returns>空字符串 或 错误说明信息</returns>
    ''' <remarks></remarks>
    Public Function z_CopyFj(ByVal oWj8RowV As DataRowView, _
             ByVal cBfklj1 As String, ByVal tBfrq1 As Date) As String
        Dim cRes As String = ""
        Dim cMdfFile, cMdfFile_mb, cXxklj1 As String
        Dim cBmc, cTableWj5, cTableWj1, cSql1 As String
        Dim oTable_Wj1 As DataTable
        Dim od1 As DataView

        ' The codes '001','998','999' are passed to GetWj5View; each returned row is one project
        ' whose bmc names its wj1_ table and its attachment folder.
        od1 = claDatumBusi.GetWj5View(oWj8RowV, "'001','998','999'")
        For Each od2 As DataRowView In od1
            cBmc = od2("bmc").Trim
            cTableWj1 = "wj1_" & cBmc
            ' Only wj1 rows modified after tBfrq1 that have file names are visited; rqsj names the
            ' subfolder holding that row's files.
            cSql1 = "Select filenames, rqsj From " & cTableWj1 & " Where wj1mtime>'" _
                & namDates.DateToStr_s(tBfrq1) & "' AND LEN(filenames)>0"
            oTable_Wj1 = claDatumBusi.GetXxkTable(cTableWj1, oWj8RowV, cSql1)
            ' An unreadable table aborts the whole run, and errors already collected from earlier
            ' projects are dropped in favour of this message.
            If oTable_Wj1 Is Nothing Then
                Return oWj8RowV("xxkmc").Trim & " → " & od2("bxm").Trim & vbCrLf & _
                        "当前项目的数据表文件 " & cTableWj1 & " 已经损坏，或正被占用，操作中断！"
            End If

            cXxklj1 = oWj8RowV("xxklj").Trim
            cTableWj5 = modBmc_Xmml.BmcToLjwjPath(cXxklj1, cBmc)
            cMdfFile_mb = modBmc_Xmml.BmcToLjwjPath(cBfklj1, cBmc)
            If oTable_Wj1.Rows.Count > 0 Then
                For Each oRow1 As DataRow In oTable_Wj1.Rows
                    Dim cTargetFile As String
                    cMdfFile = cTableWj5 & "/" & oRow1("rqsj").Trim
                    cTargetFile = cMdfFile_mb & "/" & oRow1("rqsj").Trim
                    ' An empty cExcept excludes no file; tBfrq1 is passed again so only newer
                    ' files inside the folder are copied.
                    Dim cRes1 As String = z_CopyFiles(cMdfFile, cTargetFile, tBfrq1, "")
                    If cRes1.Length > 0 Then
                        cRes = cRes & cRes1 & vbCrLf
                    End If
                Next
            End If
        Next

        Return cRes
    End Function

    ''' <summary>
    ''' 将源文件夹下tBfrq之后更新的文件(及新建的文件)复制到目标文件夹
    ''' </summary>
    ''' <param name="cSourcePath"></param>
    ''' <param name="cTargetPath"></param>
    ''' <param name="tBfrq">日期通常是（数据库着）</param>
    ''' <param name="cExcept">字母通常是（FJ999）以此字符串开头的都不会复制</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function z_CopyFiles(ByVal cSourcePath As String, ByVal cTargetPath As String, _
            ByVal tBfrq As Date, ByVal cExcept As String) As String
        Dim cRes As String = ""
        Dim cFName, cElm1, cElm2, cRes1 As String

        ' A missing source folder is not treated as an error.
        If Not Directory.Exists(cSourcePath) Then
            Return cRes
        End If

        Try
            ' A cutoff no later than the code's 1900 limit, or a missing target folder, leaves
            ' nothing to compare against. The whole folder is then copied with overwrite, and Exit
            ' Try skips the file loop.
            If tBfrq <= #1/1/1900# Then
                '按文件夹复制不杂有异常字符的文件夹结构
                cRes = modFileSystem.FileSysOperation(cSourcePath, cTargetPath, Enums.DatumOperDetail.覆盖文件, True)
                Exit Try
            ElseIf Not Directory.Exists(cTargetPath) Then
                '按文件夹复制不杂有异常字符的文件夹结构
                cRes = modFileSystem.FileSysOperation(cSourcePath, cTargetPath, Enums.DatumOperDetail.覆盖文件, True)
                Exit Try
            End If

            '复制在tBfrq时刻以后的文件（含目标文件夹下不存在的同名文件）。
            For Each cFPathName As String In My.Computer.FileSystem.GetFiles( _
                cSourcePath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                cFName = Path.GetFileName(cFPathName)
                cElm1 = cSourcePath & "/" & cFName

                ' Names starting with cExcept are skipped, ignoring case.
                If cExcept.Length = 0 OrElse Not cFName.StartsWith(cExcept, StringComparison.CurrentCultureIgnoreCase) Then
                    ' Creation time is checked too because a file copied into the folder keeps its
                    ' old last-write time but gets a new creation time on Windows. With a cutoff
                    ' of 10:00, a file written at 09:00 but created at 11:00 is copied; one
                    ' written and created at 09:00 is not.
                    If File.GetLastWriteTime(cElm1) > tBfrq OrElse File.GetCreationTime(cElm1) > tBfrq Then
                        cElm2 = cTargetPath & "/" & cFName
                        cRes1 = modFileSystem.FileSysOperation(cElm1, cElm2, Enums.DatumOperDetail.覆盖, True)
                        If cRes1.Length > 0 Then
                            cRes = cRes & cRes1 & vbCrLf
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ' An exception replaces, rather than appends to, the errors gathered so far.
            cRes = ex.Message & "  --过程z_CopyFiles(...)"
        End Try

        Return cRes
    End Function

    Private Function z_GetBackLogFile(ByVal oWj8RowV As DataRowView) As String
        ' One log file per library, named by xxkbh, lives under shaDataConllPath/PriPara so it
        ' persists between runs.
        Dim cPath As String = shaDataConllPath & "/PriPara"
        Dim cBackLogFile As String = cPath & "/BackLog_" & oWj8RowV("xxkbh").ToString & ".txt"
        Return cBackLogFile
    End Function

    Private Function z_GetBackLogArr(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String) As String()
        Dim aryBackLog As String()
        Dim cBackLogFile As String = z_GetBackLogFile(oWj8RowV)
        Dim cLogPath1 As String
        Dim aryBtn2(1) As String
        Dim nBkRes As DialogResult
        Dim forBackup As forCommRadio
        Dim i As Integer

        ' aryBackLog_f and aryBackLog0 are the same array. Its four empty strings mean starting
        ' from scratch, and an empty element 1 keeps z_BackUpAll from touching the log file.
        Dim aryBackLog0() As String = {"", "", "", ""}
        Dim aryBackLog_f() As String = aryBackLog0
        aryBackLog = namArrays.FileToArr(cBackLogFile, True)
        ' Fewer than three lines is treated as no usable log.
        If aryBackLog Is Nothing OrElse aryBackLog.Length < 3 Then
            Return aryBackLog_f
        End If

        cLogPath1 = aryBackLog(0).Trim

        ' A log written for another backup folder is ignored, comparing case-insensitively,
        ' without asking the user.
        If cLogPath1.ToUpper <> cBfklj.ToUpper Then
            Return aryBackLog_f
        End If

        aryBtn2(0) = "从上次中断点起，继续备份操作。"
        aryBtn2(1) = "执行完全备份操作。"
        forBackup = New forCommRadio(aryBtn2, "提示", "选择‘备份’操作方式：", 0)
        nBkRes = forBackup.ShowDialog()
        If nBkRes = DialogResult.OK Then
            ' Option 0 resumes by copying the stored lines into the four-slot array. Option 1
            ' deletes the log and returns the empty array, which gives a full backup.
            If forBackup.zn_Index = 0 Then
                For i = 0 To aryBackLog.Length - 1
                    aryBackLog_f(i) = aryBackLog(i)
                Next
            Else
                File.Delete(cBackLogFile)
            End If
        Else
            ' A dialog result other than OK returns Nothing, which z_BackUpAll reports as a
            ' cancelled backup.
            aryBackLog_f = Nothing
        End If
        forBackup.Dispose()

        Return aryBackLog_f
    End Function

    Private Sub z_SaveBackLog(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, ByVal arrBackLog As String())
        Dim cBackLogFile As String = z_GetBackLogFile(oWj8RowV)

        ' Element 0 is set to the current backup path so the path check in z_GetBackLogArr matches
        ' on the next run.
        If arrBackLog(0) <> cBfklj Then
            arrBackLog(0) = cBfklj
        End If

        namArrays.ArrToFile(arrBackLog, cBackLogFile, False)
    End Sub

End Module
