' Keeps backup attachment folders and tables in step with a library, and restores a library from a
' backup folder. The differential backup collects one Slwl_fj directory per distinct project code
' and date key. It sends that list to DatumBusin.DatumOpera2 with FjGetDiffFiles and copies the
' returned files into the backup. The Wj1 delete and rename parsers read recorded SQL text for a
' three-character project code and quoted key values, then delete or rename directories under the
' path BmcToLjwjPath builds. RestoreMdfSjk replays the backup's settings tables, project tables
' and attachments into the target, optionally resuming from a table named in the restore log.
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namArrays
Imports dllLihe_cj2.modBmc_Xmml
Imports dllLihe_cj.Enums
Imports dllLihe_cj.modFileSystem
Imports dllLihe_cj.modLiheJudge
Imports dllLihe_cj.DataBase
Imports dllLihe_cj.DatumDea_s
Imports dllLihe_cj.DatumBusin
Imports System.Data.SqlServerCe

Partial Public Class claDatumBusi

    ''' <summary>
    ''' Returns the text from LjwjJtoLocal, or an empty string when no codes are given, no entry has
    ''' a file name, or no files come back from the server. aBmc1, aRqsj1 and aFilenames1 are read
    ''' with the same index, so aRqsj1 and aFilenames1 must be at least as long as aBmc1.
    ''' </summary>
    Private Shared Function z_FjDiffBackup(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, _
            ByVal tBfrq As Date, ByVal aBmc1 As String(), ByVal aRqsj1 As String(), _
            ByVal aFilenames1 As String()) As String
        If aBmc1 Is Nothing OrElse aBmc1.Length <= 0 Then Return ""
        Dim arrFjPath As String()
        Dim cRtnStr As String = ""
        arrFjPath = Nothing
        Dim cXxkPath As String
        Dim iCount As Integer = 0
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cXxkPath = oXxkLj.cXxkPath
        Dim cFilename As String
        Dim i As Integer
        Dim cFjPath As String
        Dim arrFiles As String()
        Dim cConnPara_jh As String, cFiles As String, cXxkMM As String
        Dim oDatumBusin As DatumBusin
        ' Entries whose file name is Nothing or empty add no directory; every other entry maps to
        ' Slwl_fj/Ljwj_<code>/<date key> under the library path.
        For i = 0 To aBmc1.Length - 1
            cFilename = aFilenames1(i)
            If cFilename IsNot Nothing Then
                If cFilename = "" Then Continue For
                cFjPath = cXxkPath & "/Slwl_fj/Ljwj_" & aBmc1(i) & "/" & aRqsj1(i)
                ' Array.IndexOf keeps the list distinct, so several files under the same code and
                ' date key yield one directory; for example codes {"023","023"} with equal date
                ' keys give a single path. The array grows by one slot per new path through ReDim
                ' Preserve.
                If arrFjPath Is Nothing OrElse Array.IndexOf(arrFjPath, cFjPath) < 0 Then
                    ReDim Preserve arrFjPath(iCount)
                    arrFjPath(iCount) = cFjPath
                    iCount += 1
                End If
            End If
        Next
        If arrFjPath IsNot Nothing AndAlso arrFjPath.Length > 0 Then
            cXxkMM = z_GetXxkMM(oWj8RowV)
            cConnPara_jh = XxkConnPara_jh(oWj8RowV)
            oDatumBusin = New DatumBusin(oXxkLj.cUrlDatumFile)
            ' The password and connection are fetched only when at least one directory was
            ' collected; the files come back as one delimited string that StrToArr splits.
            cFiles = oDatumBusin.DatumOpera2(cXxkMM, cConnPara_jh, arrFjPath, DatumOperDetail.FjGetDiffFiles)
            arrFiles = StrToArr(cFiles, False)
            If arrFiles IsNot Nothing AndAlso arrFiles.Length > 0 Then
                ' Files are copied from the library's Slwl_fj root into the backup's Slwl_fj
                ' folder, with tBfrq passed through.
                cRtnStr = LjwjJtoLocal(oWj8RowV, cBfklj & "/Slwl_fj", tBfrq, cXxkPath & "/Slwl_fj", arrFiles)
            End If
        End If
        Return cRtnStr
    End Function

#Region "设置权限，各个阶段"

    ''' <summary>
    ''' Returns True as soon as any command begins, ignoring case, with an insert, update or delete
    ''' on Wj2; an empty or Nothing array gives False.
    ''' </summary>
    Private Shared Function z_ChecWj2Oper(ByVal arrSqlCommand1 As String()) As Boolean
        If arrSqlCommand1 Is Nothing OrElse arrSqlCommand1.Length <= 0 Then Return False
        Dim i As Integer, j As Integer
        ' Each prefix ends with a space, so a command on a table whose name merely starts with Wj2
        ' (such as Wj2x) does not match.
        Dim arrComm As String() = {"Insert into Wj2 ", "Update Wj2 ", _
            "Delete From Wj2 ", "Delete Wj2 "}
        For i = 0 To arrSqlCommand1.Length - 1
            For j = 0 To arrComm.Length - 1
                If arrSqlCommand1(i).StartsWith(arrComm(j), StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next j
        Next i
        Return False
    End Function

#Region "判断DeleWj1，Wj1_000c是否存在操作"

    ''' <summary>
    ''' Turns each delete or drop command recovered from cCommand_jh into directory deletions under
    ''' the project's attachment path in the backup at cBfklj.
    ''' </summary>
    Private Shared Sub z_ChecWj1Del(ByVal cCommand_jh As String, ByVal cBfklj As String)
        'z_ChecWj1Del  从Wj8_Sqlc获取Delete From Wj1_999的操作。
        Dim arrCommand As String() = z_CommStrToArr(cCommand_jh)
        If arrCommand Is Nothing Then Exit Sub
        If arrCommand.Length <= 0 Then Exit Sub
        Dim i As Integer, j As Integer
        Dim cCommand2 As String
        Dim cBmc As String, cRqsj As String, cFjName As String
        For i = 0 To arrCommand.Length - 1
            cCommand2 = arrCommand(i)
            cBmc = "" : cFjName = "" : cRqsj = ""
            ' Arguments bind by position. The local cFjName receives what z_GetDelePara writes to
            ' its cRqsj parameter (the rqsj or rqsj_1c value), and the local cRqsj receives its
            ' cFjName parameter (the wjmc_1c value).
            z_GetDelePara(cCommand2, cBmc, cFjName, cRqsj)
            If cBmc <> "" Then
                '删除 ljwj下的 附件 目录！
                Dim cBprojectDir As String = BmcToLjwjPath(cBfklj, cBmc)
                ' Only an index-table delete fills this value, so it removes the single directory
                ' <project>/<rqsj_1c value>/<wjmc_1c value>; e.g. UPPER(wjmc_1c)='A' And
                ' rqsj_1c='R' deletes .../R/A.
                If cRqsj <> "" Then
                    Dim cBfjPath As String = cBprojectDir & "/" & cFjName & "/" & cRqsj
                    FileSysOperation(cBfjPath, "", DatumOperDetail.SysFileDeleteWhole_FjDir, True)
                    Continue For
                End If
                ' Both values are empty only after a Drop Table wj1_<code> command, so the whole
                ' project directory is removed.
                If cFjName = "" Then
                    FileSysOperation(cBprojectDir, "", DatumOperDetail.SysFileDeleteWhole_Path, True)
                    Continue For
                End If
                ' A data-table delete leaves one or more rqsj values separated by line breaks,
                ' which StrToArr splits; e.g. rqsj In ('a','b') deletes <project>/a and
                ' <project>/b.
                Dim arrFjName As String() = StrToArr(cFjName, False)
                If arrFjName Is Nothing Then Continue For
                If arrFjName.Length <= 0 Then Continue For
                For j = 0 To arrFjName.Length - 1
                    Dim cBjjj As String = cBprojectDir & "/" & arrFjName(j)
                    FileSysOperation(cBjjj, "", DatumOperDetail.SysFileDeleteWhole_Path, True)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' cBmc is written only by the drop branch or at the very end, so an empty cBmc tells the
    ''' caller to ignore the command even when the other outputs were partly filled before an early
    ''' exit.
    ''' </summary>
    Private Shared Sub z_GetDelePara(ByVal cSqlCommand1 As String, _
            ByRef cBmc As String, ByRef cRqsj As String, ByRef cFjName As String)
        Dim cString1 As String

        ' A drop yields only the code; the other outputs stay as the caller set them.
        If cSqlCommand1.StartsWith("Drop Table wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cString1 = "Drop Table wj1_"
            cBmc = z_GetDelePar2(cSqlCommand1, cString1)
            Exit Sub
        ElseIf cSqlCommand1.StartsWith("Delete From Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cString1 = "Delete From Wj1_"
        ElseIf cSqlCommand1.StartsWith("Delete Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cString1 = "Delete Wj1_"
        Else
            Exit Sub
        End If

        Dim iLen1 As Integer = cString1.Length
        ' The command needs a character after the three-character code, and that character picks
        ' the table kind. E.g. in "Delete From Wj1_023c Where ..." the prefix is 16 characters
        ' long, the code is "023" and the character at index 19 is "c".
        If cSqlCommand1.Length <= iLen1 + 3 Then Exit Sub
        Dim c1 As String = cSqlCommand1.Substring(iLen1 + 3, 1)
        Dim cWhereStr As String, ip As Integer
        ' An index table (code followed by C) needs both the wjmc_1c and the rqsj_1c quoted
        ' values; if either is missing, the parse ends with cBmc empty.
        If c1.ToUpper = "C" Then
            cWhereStr = " UPPER(wjmc_1c)="
            ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
            If ip < 0 Then
                cWhereStr = " UPPER(wjmc_1c) ="
                ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
                If ip < 0 Then Exit Sub
            End If
            Dim cS1 As String = cSqlCommand1.Substring(ip + cWhereStr.Length)
            cFjName = z_PickStr(cS1, "'")
            If cFjName = "" Then Exit Sub

            cWhereStr = " rqsj_1c="
            ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
            If ip < 0 Then
                cWhereStr = " rqsj_1c ="
                ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
                If ip < 0 Then Exit Sub
            End If
            cS1 = cSqlCommand1.Substring(ip + cWhereStr.Length)
            cRqsj = z_PickStr(cS1, "'")
            If cRqsj = "" Then Exit Sub
        ElseIf c1 = " " Then
            ip = -1
            Dim arrWhereStr As String() = {" rqsj=", " rqsj =", " rqsj In ("}
            Dim ix As Integer
            For ix = 0 To arrWhereStr.Length - 1
                cWhereStr = arrWhereStr(ix)
                ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
                If ip >= 0 Then
                    Dim cS1 As String = cSqlCommand1.Substring(ip + cWhereStr.Length)
                    If ix = arrWhereStr.Length - 1 Then
                        cRqsj = z_PickStr_in(cS1, "'")
                        Exit For
                    Else
                        cRqsj = z_PickStr(cS1, "'")
                        Exit For
                    End If
                End If
            Next
            If cRqsj = "" Then Exit Sub
        Else
            Exit Sub
        End If

        ' E.g. "Delete Wj1_023 Where rqsj='X'" gives "023".
        cBmc = cSqlCommand1.Substring(iLen1, 3)
    End Sub
    ''' <summary>
    ''' Returns the three characters after the prefix when they are the whole remainder or are
    ''' followed by a space, and an empty string otherwise. So "Drop Table wj1_023c" and remainders
    ''' shorter than three characters give "".
    ''' </summary>
    Private Shared Function z_GetDelePar2(ByVal cSqlCommand As String, _
            ByVal cStartStr As String) As String
        Dim cBmc As String = ""
        Dim cS1 As String = cSqlCommand.Substring(cStartStr.Length)
        Select Case cS1.Length
            Case 3
                cBmc = cS1
            Case Is > 3
                If cS1.Substring(3, 1) = " " Then
                    cBmc = cS1.Substring(0, 3)
                End If
        End Select
        Return cBmc
    End Function
    ''' <summary>
    ''' For "'abc' And ..." the result is "abc"; callers treat an empty result as a missing value.
    ''' </summary>
    Private Shared Function z_PickStr(ByVal cStri As String, ByVal cFgf As String) As String
        '取cFgf前面的字符串。
        'cStri是第一个cFgf后的字符串。
        Dim cStr1 As String = GetFgfRight(cStri, cFgf)
        Return GetFgfLeft(cStr1, cFgf)
    End Function
    ''' <summary>
    ''' Collects successive comma-separated quoted pieces until the list ends or a piece is Nothing
    ''' or blank, trims each one and joins them with vbCrLf. The caller splits this list again.
    ''' </summary>
    Private Shared Function z_PickStr_in(ByVal cStri As String, ByVal cFgf As String) As String
        Dim cRtnStr As String = ""
        Dim cS1 As String = GetFgfRight(cStri, cFgf)
        Dim cS2 As String
        Do
            cS2 = GetFgfLeft(cS1, cFgf)
            If cS2 Is Nothing OrElse cS2.Trim = "" Then Exit Do
            If cRtnStr = "" Then
                cRtnStr = cS2.Trim
            Else
                cRtnStr = cRtnStr & vbCrLf & cS2.Trim
            End If
            ' Steps past the closing quote of the piece just taken. The loop continues only when
            ' the next non-blank character is a comma, and then skips to just after the next
            ' opening quote. For 'a', 'b') this yields "a", a line break, "b", and stops at ")".
            cS1 = GetFgfRight(cS1, cFgf)
            If cS1 Is Nothing OrElse Not cS1.TrimStart.StartsWith(",") Then Exit Do
            cS1 = GetFgfRight(cS1, cFgf)
        Loop
        Return cRtnStr
    End Function

#End Region

#Region "判断是否重设Wj1,Wj1c"
    ''' <summary>
    ''' Turns each recorded Update Wj1_&lt;code&gt;c ... Set wjmc_1c command into a rename of one
    ''' attachment directory in the backup at cBfklj.
    ''' </summary>
    Private Shared Sub z_ChecRenameFj(ByVal cCommand_jh As String, ByVal cBfklj As String, _
            ByVal cConnPara_jh2 As String)
        'z_ChecRenameFj  从Wj8_Sqlc获取Update Wj1_023的操作。
        Dim arrCommand As String() = z_CommStrToArr(cCommand_jh)
        If arrCommand Is Nothing Then Exit Sub
        If arrCommand.Length <= 0 Then Exit Sub
        Dim i As Integer
        Dim cCommand2 As String
        Dim cBmc As String, cRqsj As String
        Dim cFjName_new As String, cFjName_old As String
        For i = 0 To arrCommand.Length - 1
            cCommand2 = arrCommand(i)
            cBmc = "" : cFjName_old = "" : cRqsj = "" : cFjName_new = ""
            ' Arguments bind by position: cFjName_old receives the rqsj_1c value, cRqsj receives
            ' the new name from Set wjmc_1c, and cFjName_new receives the old name from
            ' UPPER(wjmc_1c).
            z_GetRenamePara(cCommand2, cBmc, cFjName_old, cRqsj, cFjName_new)
            If cBmc = "" Then Continue For
            '改附件目录名！
            Dim cBprojectDir As String = BmcToLjwjPath(cBfklj, cBmc)
            ' So the directory <project>/<rqsj_1c>/<old name> is renamed, with the new name passed
            ' as the second argument; e.g. Set wjmc_1c='N' ... UPPER(wjmc_1c)='O' And rqsj_1c='R'
            ' renames .../R/O to N.
            Dim cFjpath_old As String = cBprojectDir & "/" & cFjName_old
            Dim cFjpath_new As String = cFjpath_old & "/" & cFjName_new
            Dim c1 As String = FileSysOperation(cFjpath_new, cRqsj, DatumOperDetail.SysFileRename, True)
        Next
    End Sub
    ''' <summary>
    ''' Parses only index-table updates (code followed by C). The new name, the old name and rqsj_1c
    ''' are read in that order and cBmc is written last, so any missing piece leaves cBmc empty.
    ''' </summary>
    Private Shared Sub z_GetRenamePara(ByVal cSqlCommand1 As String, _
            ByRef cBmc As String, ByRef cRqsj As String, _
            ByRef cFjName_new As String, ByRef cFjName_old As String)
        Const cString1 As String = "Update Wj1_"
        If Not cSqlCommand1.StartsWith(cString1, StringComparison.CurrentCultureIgnoreCase) Then
            Exit Sub
        End If
        Dim iLen1 As Integer = cString1.Length
        Dim c1 As String = cSqlCommand1.Substring(iLen1 + 3, 1)
        Dim cWhereStr As String, ip As Integer
        If c1.ToUpper <> "C" Then Exit Sub
        cWhereStr = " Set wjmc_1c="
        ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
        If ip < 0 Then
            cWhereStr = " Set wjmc_1c ="
            ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
            If ip < 0 Then Exit Sub
        End If
        Dim cS1 As String = cSqlCommand1.Substring(ip + cWhereStr.Length)
        cFjName_new = z_PickStr(cS1, "'")
        If cFjName_new = "" Then Exit Sub

        cWhereStr = " UPPER(wjmc_1c)="
        ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
        If ip < 0 Then
            cWhereStr = " UPPER(wjmc_1c) ="
            ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
            If ip < 0 Then Exit Sub
        End If
        cS1 = cSqlCommand1.Substring(ip + cWhereStr.Length)
        cFjName_old = z_PickStr(cS1, "'")
        If cFjName_old = "" Then Exit Sub

        cWhereStr = " rqsj_1c="
        ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
        If ip < 0 Then
            cWhereStr = " rqsj_1c ="
            ip = cSqlCommand1.IndexOf(cWhereStr, StringComparison.CurrentCultureIgnoreCase)
            If ip < 0 Then Exit Sub
        End If
        cS1 = cSqlCommand1.Substring(ip + cWhereStr.Length)
        cRqsj = z_PickStr(cS1, "'")
        If cRqsj = "" Then Exit Sub

        cBmc = cSqlCommand1.Substring(iLen1, 3)
    End Sub

#End Region

#Region "设置wj2"
    ''' <summary>
    ''' Replaces the wj2 rows in the backup at cConnPara_jh2 with the library's wj2 rows, returning
    ''' "" on success or a message naming the failing side. The library table is read before
    ''' anything is deleted, so an empty source leaves the backup untouched.
    ''' </summary>
    Private Shared Function z_CopyWj2toBfk(ByVal oWj8RowV As DataRowView, _
            ByVal cConnPara_jh2 As String) As String
        Dim cTableName As String = "wj2"
        Dim oTable1 As DataTable = GetXxkTable(cTableName, oWj8RowV, "")
        If oTable1 Is Nothing OrElse oTable1.Rows.Count = 0 Then
            Return "claDatumBusi.z_CopyWj2toBfk  --调用源表 wj2 有误！"
        End If
        Dim iInt1 As Integer, cSql1 As String
        cSql1 = "Delete From Wj2"
        iInt1 = ExeNonQuery(cConnPara_jh2, cSql1)
        iInt1 = dllLihe_cj.DatumDea_s.AddFromTable(cConnPara_jh2, cTableName, oTable1)
        ' An insert count of zero or less after the delete leaves the backup's wj2 emptied and
        ' reports an error.
        If iInt1 <= 0 Then
            Return "claDatumBusi.z_CopyWj2toBfk  --备份库有误！"
        End If
        Return ""
    End Function
#End Region

#Region "复制项目表"

    ''' <summary>
    ''' Copies one project's rows, matched on bmc, from wj2, wj1d and wj1b into the backup over one
    ''' open connection. It then creates that project's Wj1 and Wj1c tables unless the code is 998.
    ''' For each table, the backup rows for the code are cleared only after the source read returned
    ''' rows. An exception returns "z_CopyNewXm" followed by the message.
    ''' </summary>
    Private Shared Function z_CopyNewXm(ByVal oWj8RowV As DataRowView, ByVal cConnPara_jh2 As String, _
            ByVal cBmc As String) As String
        Dim cErr1 As String = ""
        Dim cSql1 As String
        Dim cTableName As String
        Dim oTable1 As DataTable
        Dim iInt1 As Integer
        Using eConnect2 As SqlCeConnection = GetConnectObj(cConnPara_jh2)
            Try
                eConnect2.Open()
                cTableName = "wj2"
                ' Single quotes in the code are doubled so that the value stays inside the SQL
                ' literal.
                cSql1 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc, "'", "''") & "'"
                oTable1 = GetXxkTable(cTableName, oWj8RowV, cSql1)
                If oTable1 Is Nothing OrElse oTable1.Rows.Count = 0 Then
                    eConnect2.Close()
                    Return "z_CopyNewXm  --调用源表" & cTableName & "有误！"
                End If
                '先删除 Wj2 的原有部目数据。----20090219
                DelXmTb_bmc(eConnect2, cTableName, cBmc)
                iInt1 = dllLihe_cj.DatumDea_s.AddFromTable(eConnect2, cTableName, oTable1)
                If iInt1 <= 0 Then
                    eConnect2.Close()
                    Return "z_CopyNewXm  --备份库的表" & cTableName & "有误！"
                End If

                cTableName = "wj1d"
                cSql1 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc, "'", "''") & "'"
                oTable1 = GetXxkTable(cTableName, oWj8RowV, cSql1)
                ' wj1d is optional: with no source rows it is left untouched, and its insert count
                ' is not checked.
                If Not (oTable1 Is Nothing OrElse oTable1.Rows.Count = 0) Then
                    '先删除 Wj1d 的原有部目数据。----20090219
                    DelXmTb_bmc(eConnect2, cTableName, cBmc)
                    iInt1 = dllLihe_cj.DatumDea_s.AddFromTable(eConnect2, cTableName, oTable1)
                End If

                cTableName = "wj1b"
                oTable1 = Nothing
                cSql1 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc, "'", "''") & "'"
                Dim oTable2 As DataTable = GetXxkTable(cTableName, oWj8RowV, cSql1)
                If oTable2 Is Nothing OrElse oTable2.Rows.Count = 0 Then
                    eConnect2.Close()
                    Return "z_CopyNewXm  --调用源表" & cTableName & "有误！"
                End If
                '先删除 Wj1b 的原有部目数据。----20090219
                DelXmTb_bmc(eConnect2, cTableName, cBmc)
                iInt1 = dllLihe_cj.DatumDea_s.AddFromTable(eConnect2, cTableName, oTable2)
                If iInt1 <= 0 Then
                    eConnect2.Close()
                    Return "z_CopyNewXm  --备份库的表" & cTableName & "有误！"
                End If
                ' Code 998 gets its settings rows but no Wj1 or Wj1c tables, as in RestoreMdfSjk,
                ' which also skips 998 when creating tables.
                If cBmc = "998" Then
                    eConnect2.Close()
                    Return ""
                End If
                ' The Wj1 definition is built from this code's wj1b rows in oTable2. Results of
                ' both create statements are not checked here, but an exception from either
                ' reaches the Catch.
                cSql1 = Wj1CreateStr(oTable2, cBmc)
                ExeNonQuery(eConnect2, cSql1)
                cSql1 = Wj1c_CreateStr(cBmc)
                ExeNonQuery(eConnect2, cSql1)
            Catch ex As Exception
                If eConnect2.State <> ConnectionState.Closed Then
                    eConnect2.Close()
                End If
                cErr1 = "z_CopyNewXm" & vbCrLf & ex.Message
            End Try
        End Using
        Return cErr1
    End Function

#End Region

#End Region

#Region "恢复数据库"

    ''' <summary>
    ''' Restores the library described by oWj8RowV from the backup folder cBfklj and returns "" on
    ''' success or an error text. An empty arrRestLog(1) means a full restore: the target is
    ''' cleared, then settings tables and every project's tables are recreated. A non-empty value
    ''' names the table to resume from and skips all of that. arrRestLog(3) = "1" returns at once.
    ''' </summary>
    Public Shared Function RestoreMdfSjk(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, _
            ByVal arrRestLog As String(), ByVal lIncludeFj As Boolean) As String
        If arrRestLog(3) = "1" Then Return ""
        Dim cConnPara_jh2 As String, cConnPara_jh As String, cNote As String
        Dim cErr1 As String = ""
        Dim cSdfFile As String, cTableName As String, cXxkMM As String
        Dim oDatumBusin As DatumBusin
        Dim oTable1 As DataTable, oTable5 As DataTable
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cXxkMM = z_GetXxkMM(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New DatumBusin(oXxkLj.cUrlDatumFile)
        ' A Nothing result means the clear could not run; any other non-empty text is an error
        ' message and is returned as is.
        If arrRestLog(1) = "" Then
            cNote = vbCrLf & "清理目标信息库的数据库结构 ..."
            My.Forms.forThreadMdi.z_AddNote(cNote, True)
            cErr1 = CStr(oDatumBusin.DatumDealOper(cXxkMM, cConnPara_jh, "", DatumOperDetail.DataBaseClear))
            If cErr1 Is Nothing Then
                Return "不能连接目标信息库，或没有‘完全’操作权限，不能重建数据库！。"
            End If
            If cErr1 <> "" Then Return cErr1
            ' The password is re-read from oWj8RowV only when z_UpdateQx reports True, so the
            ' later calls use that value.
            If z_UpdateQx(oWj8RowV, cBfklj) Then
                cXxkMM = z_GetXxkMM(oWj8RowV)
            End If
        End If
        oTable5 = Nothing
        ' The backup database is always Slwl_wj.sdf directly under cBfklj.
        cSdfFile = cBfklj & "/Slwl_wj.sdf"
        cConnPara_jh2 = LocaConnPara_jh(cSdfFile)
        Using eConnect2 As SqlCeConnection = GetConnectObj(cConnPara_jh2)
            Try
                Dim cSql1 As String, cSql2 As String
                Dim iInt1 As Integer
                Dim cBmc As String
                Dim oTable2 As DataTable
                Dim oRow As DataRow
                Dim lSkipTable As Boolean, lSkipWj1 As Boolean
                Dim cBmc2 As String
                Dim oRow2 As DataRow
                eConnect2.Open()
                ' Settings tables are copied in a fixed order. wj2, wj1b, wj6 and wj5 must exist
                ' with rows and stop the restore on error. wj1d, YhCode, YhzCode and YhzFwqx are
                ' copied only when present, and their errors are ignored. YhCode and YhzCode pass
                ' 1 as the last argument; the others pass 0.
                If arrRestLog(1) = "" Then
                    cNote = vbCrLf & "恢复信息库设置表 ..."
                    My.Forms.forThreadMdi.z_AddNote(cNote, True)
                    cTableName = "wj2"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 Is Nothing OrElse oTable1.Rows.Count <= 0 Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTableName & "表有误！"
                    End If
                    cErr1 = AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    If cErr1 <> "" Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return cErr1
                    End If

                    cTableName = "wj1d"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 IsNot Nothing AndAlso oTable1.Rows.Count > 0 Then
                        AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    End If

                    cTableName = "wj1b"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 Is Nothing OrElse oTable1.Rows.Count <= 0 Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTableName & "表有误！"
                    End If
                    cErr1 = AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    If cErr1 <> "" Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return cErr1
                    End If

                    cTableName = "wj6"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 Is Nothing OrElse oTable1.Rows.Count <= 0 Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTableName & "表有误！"
                    End If
                    cErr1 = AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    If cErr1 <> "" Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return cErr1
                    End If

                    cTableName = "YhCode"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 IsNot Nothing AndAlso oTable1.Rows.Count > 0 Then
                        AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 1)
                    End If

                    cTableName = "YhzCode"
                    cSql1 = ""
                    oTable1 = GetTable(eConnect2, cSql1, cTableName)
                    If oTable1 IsNot Nothing AndAlso oTable1.Rows.Count > 0 Then
                        AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 1)
                    End If

                    cTableName = "YhzFwqx"
                    oTable1 = GetTable(eConnect2, "", cTableName)
                    If oTable1 IsNot Nothing AndAlso oTable1.Rows.Count > 0 Then
                        AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    End If

                    cTableName = "wj5"
                    oTable1 = Nothing
                    oTable5 = GetTable(eConnect2, "", cTableName)
                    If oTable5 Is Nothing OrElse oTable5.Rows.Count <= 0 Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTableName & "表有误！"
                    End If
                    cErr1 = AddFromTabl_1(cTableName, oTable5, cXxkMM, cConnPara_jh, oDatumBusin, Nothing, 0)
                    If cErr1 <> "" Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return cErr1
                    End If

                    ' For each project code in wj5 except 998, Wj1_<code> is created from that
                    ' code's wj1b rows, then Wj1_<code>c. A return of -1001 from either create
                    ' stops the restore with an error.
                    For Each oRow In oTable5.Rows
                        cBmc = CStr(oRow("bmc").Trim())
                        If cBmc = "998" Then
                        Else
                            cNote = vbCrLf & "创建项目数据表: Wj1_" & cBmc
                            My.Forms.forThreadMdi.z_AddNote(cNote, True)
                            cTableName = "Wj1b"
                            cSql2 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc, "'", "''") & "'"
                            oTable2 = GetTable(eConnect2, cSql2, cTableName)
                            cSql2 = Wj1CreateStr(oTable2, cBmc)
                            iInt1 = CInt(oDatumBusin.DatumDealOper(cXxkMM, cConnPara_jh, cSql2, DatumOperDetail.ExeSqlCommand))
                            If iInt1 = -1001 Then
                                cErr1 = "新建wj1数据表有误"
                                If eConnect2.State <> ConnectionState.Closed Then
                                    eConnect2.Close()
                                End If
                                Return cErr1
                            End If
                            cSql2 = Wj1c_CreateStr(cBmc)
                            iInt1 = CInt(oDatumBusin.DatumDealOper(cXxkMM, cConnPara_jh, cSql2, DatumOperDetail.ExeSqlCommand))
                            If iInt1 = -1001 Then
                                cErr1 = "新建wj1c数据表有误"
                                If eConnect2.State <> ConnectionState.Closed Then
                                    eConnect2.Close()
                                End If
                                Return cErr1
                            End If
                        End If
                    Next
                    oTable1 = Nothing
                End If

                ' For a web library, the settings are already restored at this point and the rest
                ' is handed to z_RestorDataToWeb; in resume mode oTable5 is still Nothing here.
                If IsWebPath(CStr(oWj8RowV("xxklj"))) Then
                    cErr1 = z_RestorDataToWeb(eConnect2, oTable5, oWj8RowV, cBfklj, arrRestLog, lIncludeFj)
                    Return cErr1
                End If

                ' In resume mode wj5 is read here, and lSkipTable stays True until the loop
                ' reaches the project named in arrRestLog(1).
                lSkipWj1 = False
                If arrRestLog(1) = "" Then
                    lSkipTable = False
                Else
                    lSkipTable = True
                    cTableName = "wj5"
                    oTable5 = GetTable(eConnect2, "", cTableName)
                    If oTable5 Is Nothing OrElse oTable5.Rows.Count <= 0 Then
                        If eConnect2.State <> ConnectionState.Closed Then
                            eConnect2.Close()
                        End If
                        Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTableName & "表有误！"
                    End If
                End If

                For Each oRow2 In oTable5.Rows
                    cBmc2 = CStr(oRow2("bmc").Trim())
                    If cBmc2 <> "998" Then
                        ' Code 001 gets no rows copied here, although in full mode its tables were
                        ' created above.
                        If cBmc2 = "001" Then Continue For
                        If lSkipTable Then
                            ' Projects before the logged one are passed over. E.g. with
                            ' arrRestLog(1) = "Wj1_023c", codes before 023 are skipped, only
                            ' wj1_023c is copied for 023, and later codes are copied in full. With
                            ' "Wj1_023", the 023 data table is copied as well. If no code matches,
                            ' no tables are copied.
                            If Not arrRestLog(1).StartsWith("Wj1_" & cBmc2, StringComparison.CurrentCultureIgnoreCase) Then
                                Continue For
                            End If
                            lSkipTable = False
                            If arrRestLog(1).ToUpper = "WJ1_" & cBmc2 & "C" Then
                                lSkipWj1 = True
                            End If
                        End If
                        cNote = CStr(vbCrLf + "恢复项目: " + oRow2("bxm").Trim() + vbCrLf + "    复制项目数据表 …")
                        My.Forms.forThreadMdi.z_AddNote(cNote, True)
                        ' lSkipWj1 applies only to the logged project and is cleared for all
                        ' projects after it.
                        If lSkipWj1 Then
                            lSkipWj1 = False
                        Else
                            cTableName = "wj1_" & cBmc2
                            oTable1 = GetTable(eConnect2, "", cTableName)
                            ' Project tables pass arrRestLog through to AddFromTabl_1, while
                            ' settings tables pass Nothing.
                            cErr1 = AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, arrRestLog, 0)
                            If cErr1 <> "" Then
                                If eConnect2.State <> ConnectionState.Closed Then
                                    eConnect2.Close()
                                End If
                                cErr1 = "添加数据表到 " & cTableName & " 有误。" & vbCrLf & cErr1
                                ' A data-table error closes the connection and ends the loop,
                                ' which also skips the attachment restore; errors from the index
                                ' table are ignored.
                                Exit For
                            End If
                        End If
                        cNote = vbCrLf & "    复制索引数据表 …"
                        My.Forms.forThreadMdi.z_AddNote(cNote, True)
                        cTableName = "wj1_" & cBmc2 & "c"
                        oTable1 = GetTable(eConnect2, "", cTableName)
                        AddFromTabl_1(cTableName, oTable1, cXxkMM, cConnPara_jh, oDatumBusin, arrRestLog, 1)
                    End If
                Next

                oTable1 = Nothing
                ' Attachments are restored through z_RestorFj only when the table copy ended
                ' without an error text and lIncludeFj is set.
                If cErr1 IsNot Nothing AndAlso cErr1 = "" Then
                    If lIncludeFj Then
                        cErr1 = z_RestorFj(oWj8RowV, cBfklj, arrRestLog)
                    End If
                End If
            Catch ex As Exception
                ' Any exception is shown in a message box, and its text is also returned to the
                ' caller.
                If eConnect2.State <> ConnectionState.Closed Then
                    eConnect2.Close()
                End If
                cErr1 = ex.Message
                MessageBox.Show(cErr1, "claDatumBusi.RestoreMdfSjk --提示")
            End Try
        End Using
        Return cErr1
    End Function

#End Region

End Class
