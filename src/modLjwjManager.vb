' Manages a record's attachment files: copying them out, applying edits (delete, move out, rename)
' recorded in a state table, adding new files, and writing the rebuilt file list back to the
' database. z_FjManga drives an update. It gets the server time, calls z_UpdateLjwj, which handles
' the changed rows and then calls z_AddLjwj twice, and finally runs an UPDATE with the new list.
' One ArrayList of "name~,~size~,~time" entries is shared by these calls and becomes the stored
' filenames value. Progress and errors are reported through forThreadMdi.
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2
Imports dllCommon_cj
Module modLjwjManager
    ''' <summary>
    ''' Values stored in the state column of the attachment table; rows marked NoChange are copied
    ''' into the new list untouched.
    ''' </summary>
    Private Enum enuState
        NoChange '无变化
        Delete
        MoveOut
        CopyOut
        Renamed
    End Enum
    ''' <summary>
    ''' Column names of the attachment table read by z_UpdateLjwj.
    ''' </summary>
    Private Structure struLjwjFN
        Const FileName = "filename"
        Const FileSize = "filesize"
        Const ModiTime = "moditime"
        Const State = "state"
        Const OldFName = "Oldfname"
        Const Sourcefile = "sourcefile"
        Const IdKey = "idkey"
        Private note As String
    End Structure
    ''' <summary>
    ''' Copies each name in aFNames out to cTargetF. It gathers the per-file error texts into one
    ''' dialog, then offers to open the target.
    ''' </summary>
    Friend Sub z_FjCopy(ByVal cTargetF As String, ByVal cBmc As String, _
        ByVal cRqsj As String, ByVal aFNames() As String, ByVal oWj8RowV As DataRowView)
        Dim cFjName As String, cNames As String, cErrNames As String
        Dim cName As String, cBaseFile As String, cMess As String
        Dim nSurl As Integer, bSignalFile As Boolean, cCaption As String
        nSurl = aFNames.Length - 1
        ' With exactly one name, cTargetF is the full destination file; otherwise it is a folder.
        ' An empty array gives nSurl -1, so the loop does nothing.
        If nSurl = 0 Then
            bSignalFile = True
        Else
            bSignalFile = False
        End If

        cMess = ""
        cNames = ""
        cErrNames = ""
        For i As Integer = 0 To nSurl
            cFjName = aFNames(i)
            cNames = cNames & "    " & cFjName & vbCrLf
            If bSignalFile = True Then
                cBaseFile = cTargetF
            Else
                ' For names {"a.txt","b.txt"} and target "D:/out", the destinations are
                ' "D:/out/a.txt" and "D:/out/b.txt".
                cBaseFile = cTargetF & "/" & cFjName
            End If
            cMess = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cFjName, cBaseFile, DatumOperDetail.CopyOut)
            ' A non-empty return is an error text. It is added to cErrNames, and copying goes on
            ' with the next file.
            If cMess <> "" Then
                cErrNames = cErrNames & cMess & vbCrLf
                cMess = ""
            End If
        Next
        If cErrNames <> "" Then
            ' The hint about site security is added only for web paths, and only when the user did
            ' not interrupt the download.
            If IsWebPath(oWj8RowV.Item("xxklj").trim()) AndAlso _
                cErrNames.IndexOf("下载操作被用户中断！") < 0 Then
                cErrNames &= vbCrLf & "提示：上述不能下载文件的原因可能是由于网站安全设置，致使有些类型文件不能下载！。"
            End If
            Dim oForm As New forCommMess("提示", cErrNames, 1)
            oForm.ShowDialog()
        End If
        If nSurl = 0 Then
            cName = "原文件：" & cNames.Trim & vbCrLf & "目标：  " & cTargetF
        Else
            cName = "原文件：" & vbCrLf & cNames & vbCrLf & "目标：" & cTargetF
        End If
        If cMess.Length > 0 Then
            cCaption = "‘复制附件’操作有误！"
            cName &= vbCrLf & vbCrLf & cMess
        Else
            cCaption = "‘复制附件’操作完毕"
        End If
        ' If a single file failed, the error dialog is the only feedback and the open-target
        ' question is skipped.
        If bSignalFile = False OrElse cErrNames = "" Then
            Dim nResult As DialogResult
            nResult = MessageBox.Show(cName & vbCrLf & vbCrLf & "是否打开目标？" & vbCrLf, _
                cCaption, MessageBoxButtons.YesNo)
            If nResult = Windows.Forms.DialogResult.Yes Then
                OpenFileID(cTargetF)
                MainMdiForm.WindowState = FormWindowState.Minimized
            End If
        End If
    End Sub
    '实现附件的更新与添加
    Friend Function z_FjManga(ByVal oFileManaForm As forFileMana_, ByVal oWj8RowV As DataRowView, _
        ByVal oWj1Row As DataRow, ByVal oLjwjTable As DataTable, _
        ByVal cAddFiles_jh As String, ByVal aTempNewFj() As String, ByVal IsMove As Boolean, _
        ByVal nFlag As Integer, ByVal IsChanYhmc As Boolean) As Integer
        Dim cBmc As String, cByj As String, cName As String, cTitle As String
        Dim cTargetPositi As String
        Dim cTableN As String, cRqsj As String, cNowTime As String, cErrMess As String
        Dim nResult As Integer, cFileNames As String, cSql As String
        Dim oWj1Row1 As DataRow, oTime As DateTime
        Dim cWj1File As String, cAlert As String
        Dim oWj1Row2 As DataRow
        Dim cTemp As String

        ' Returns 0 on success and on a failed server-time fetch, z_UpdateLjwj's result when that
        ' is 0 or less, and -2 when the database update fails.
        z_FjManga = 0
        If nFlag = 0 Then cTemp = "新增数据" Else cTemp = "修改数据"
        cBmc = oWj1Row.Item("bmc").Trim
        cByj = oWj1Row.Item("wjfl").Trim
        cTargetPositi = z_GetXxkFlName(oWj8RowV, cBmc, cByj, False)
        cTitle = DataBase.Wj1Title(oWj1Row)
        With forThreadMdi
            .Show()
            .Text = cTemp
            cName = cTemp & ": " & cTitle & vbCrLf & "目标: " & cTargetPositi
            .z_AddNote(cName, False)
        End With
        cRqsj = oWj1Row.Item("rqsj").ToString.Trim
        ' The modification time is taken from the server, not the local clock. Nothing here is
        ' treated as a network failure, and the function stops before touching any file.
        cNowTime = claDatumBusi.GetServPara(oWj8RowV.Item("xxklj").ToString.Trim, ServerPara.ServerTime)
        If cNowTime Is Nothing Then
            z_EndShowDia(vbCrLf & "网络不通！", 1)
            Exit Function
        End If
        oTime = CType(cNowTime, Date)
        cTableN = "wj1_" & cBmc
        '下面首先更新附件文件
        cFileNames = ""
        cErrMess = ""

        ' Files are changed before the database. cFileNames comes back as the rebuilt list, and
        ' cErrMess gathers any partial failures.
        nResult = z_UpdateLjwj(oWj8RowV, oLjwjTable, cAddFiles_jh, aTempNewFj, IsMove, _
            cBmc, cRqsj, cFileNames, cErrMess)
        ' When nothing succeeded, the database is left alone: errors are shown, or the progress
        ' window simply closes if there were none.
        If nResult <= 0 Then
            If cErrMess <> "" Then
                z_EndShowDia(vbCrLf & cErrMess, 1)
            Else
                forThreadMdi.z_Close()
            End If
            Return nResult
        End If
        ' Partial errors are only noted; the database update still goes ahead with the files that
        ' did succeed.
        If cErrMess <> "" Then
            forThreadMdi.z_AddNote(vbCrLf & cErrMess, True)
        End If
        '修改本记录的附件参数
        '先在数据库中修改
        oWj1Row1 = Nothing
        ' When the open file-management form shows the same xxkbh and its bmc is not "998", the
        ' row is taken from that form by rqsj, so its copy receives the new filenames.
        If Not oFileManaForm Is Nothing AndAlso oFileManaForm.Wj8RowV IsNot Nothing AndAlso _
            oFileManaForm.Wj8RowV.Item("xxkbh") = oWj8RowV.Item("xxkbh") AndAlso _
            oFileManaForm.wj5RowV.Item("bmc").ToString.Trim <> "998" Then
            oWj1Row1 = oFileManaForm.z_GetRow(cRqsj)
        End If
        If oWj1Row1 Is Nothing Then
            oWj1Row1 = oWj1Row
        End If
        ' The new list is written into the row before UpdaSqlCommand builds its SET part from that
        ' row.
        oWj1Row1.Item("filenames") = cFileNames
        cSql = ""
        If IsChanYhmc Then
            cSql &= modSxAutoValue.UpdaSqlCommand(oWj1Row1, _
                oWj8RowV.Item("Yhname").Trim)
        Else
            cSql &= modSxAutoValue.UpdaSqlCommand(oWj1Row1, Nothing)
        End If
        cSql &= "filenames= ?, "
        ' Gives "Update wj1_<bmc> set <auto values>filenames= ?, wj1mtime='<time>' Where
        ' rqsj='<rqsj>'". Quotes in rqsj are doubled, so a'b becomes 'a''b', and the file list
        ' itself goes in as the ? parameter.
        cSql = "Update " & cTableN & " set " & cSql & "wj1mtime='" & _
            namDates.DateToStr_s(oTime) & "' Where rqsj='" & cRqsj.Replace("'", "''") & "'"
        nResult = claDatumBusi.ChangeTable(oWj8RowV, cSql, cFileNames)

        ' By now the files have already changed, so a failure here can leave the stored list out
        ' of step with them, as the message warns.
        If nResult <= 0 Then
            cAlert = "更新数据库有误：" & vbCrLf & _
                "    可能是网络中断或太忙。（此时数据库中记录的附件参数可能与实际不符！）"
            z_EndShowDia(vbCrLf & cAlert, 1)
            Return -2
        End If
        '使一型窗口接受在这个窗口所作的数据库修改
        ' A new record's own row (no data manager showing it) belongs to no table, and has nothing to accept.
        If oWj1Row1.RowState <> DataRowState.Detached Then oWj1Row1.AcceptChanges()
        ' Only when editing (nFlag 1) with a form of the same xxkbh whose bmc is "998" is that
        ' form's row refreshed from the updated row through UpdateRow_sq.
        If nFlag = 1 AndAlso Not (oFileManaForm Is Nothing) AndAlso _
            Not (oFileManaForm.Wj8RowV Is Nothing) AndAlso _
            oFileManaForm.Wj8RowV.Item("xxkbh") = oWj8RowV.Item("xxkbh") AndAlso _
            oFileManaForm.wj5RowV.Item("bmc").ToString.Trim = "998" Then
            oWj1Row2 = oFileManaForm.z_GetRow(cRqsj)
            cWj1File = "wj1_" & oWj8RowV.Item("xxkbh").ToString
            claDatumBusi.UpdateRow_sq(cWj1File, oWj1Row2, oWj1Row1, cRqsj)
        End If
        forThreadMdi.z_Close()
    End Function
    '
    '目标：为记录添加附件
    Friend Function z_AddLjwj(ByVal oWj8RowV As DataRowView, _
        ByVal cBmc As String, ByVal cRqsj As String, ByVal aListFnames1 As ArrayList, _
        ByVal aSourceFile() As String, ByVal nFlag1 As Integer, ByRef cErrMess As String) As Integer
        Dim aNewFj() As String, aNewSource() As String
        Dim cFName As String, cErrMess1 As String, cName As String, bOK As Boolean
        Dim nResult As DialogResult
        Dim nLeng As Integer
        Dim oEPoint As dllLihe_cj2.claExtractTex
        '
        cErrMess = ""
        z_AddLjwj = 0
        ' A missing or empty file array returns 0 with an empty cErrMess.
        If aSourceFile Is Nothing OrElse aSourceFile.Length <= 0 Then Return 0
        oEPoint = New dllLihe_cj2.claExtractTex
        cErrMess1 = ""
        aNewSource = Nothing
        aNewFj = Nothing

        For i As Integer = 0 To aSourceFile.Length - 1
            ' Source paths that no longer exist are skipped without any message.
            If Not IO.File.Exists(aSourceFile(i)) Then Continue For
            cFName = IO.Path.GetFileName(aSourceFile(i))
            bOK = True
            '首先检查是否有同名文件
            If aListFnames1.Count > 0 Then
                For j As Integer = 0 To aListFnames1.Count - 1
                    cName = FilenamesToNames(CStr(aListFnames1.Item(j)))
                    ' Names are compared without regard to case, so "A.DOC" clashes with "a.doc".
                    If cName.ToUpper = cFName.ToUpper Then
                        nResult = MessageBox.Show(cFName & vbCrLf & "新添加的文件与原附件同名，是否覆盖原附件？", _
                            "提示", MessageBoxButtons.YesNo)
                        If nResult = Windows.Forms.DialogResult.Yes Then
                            ' On overwrite, the old entry is removed from the shared list and its
                            ' stored file is deleted before the new file is added. Exit For stops
                            ' the loop right after the RemoveAt, so no shifted index is used.
                            aListFnames1.RemoveAt(j)
                            claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cName, "", _
                                dllLihe_cj.Enums.DatumOperDetail.DeleteOut)
                            Exit For
                        Else
                            bOK = False
                            Exit For
                        End If
                    End If
                Next
            End If
            If bOK = True Then
                cErrMess1 = claDatumBusi.AddFileToLjwj(oWj8RowV, _
                    cBmc, cRqsj, cFName, aSourceFile(i))
                ' An empty return means success. The result becomes 1 if any file was added and
                ' stays 0 otherwise; failures only add to cErrMess.
                If cErrMess1.Length = 0 Then
                    z_AddLjwj = 1
                    If aNewSource Is Nothing Then
                        nLeng = 0
                    Else
                        nLeng = aNewSource.Length
                    End If
                    ' The two arrays grow together one slot at a time: after two additions,
                    ' aNewSource is {cRqsj, cRqsj} and aNewFj holds both source paths.
                    ReDim Preserve aNewSource(nLeng)
                    aNewSource(nLeng) = cRqsj
                    ReDim Preserve aNewFj(nLeng)
                    aNewFj(nLeng) = aSourceFile(i)
                    Dim oFile As New IO.FileInfo(aSourceFile(i))
                    ' The entry goes into the caller's ArrayList, so the next z_AddLjwj call and
                    ' the final filenames value both see it.
                    aListFnames1.Add(FInfoToFilenames(oFile, cFName))
                Else
                    cErrMess &= vbCrLf & cErrMess1
                End If
            End If
        Next
        If Not aNewSource Is Nothing AndAlso aNewSource.Length > 0 Then
            ' All added files are passed in one call after the loop, each paired with this
            ' record's rqsj.
            claDatumBusi.Wj1cAddFromFiles(oWj8RowV, cBmc, aNewSource, aNewFj, oEPoint)
        End If
        ' When nFlag1 is 1, the files that were added are deleted. Ones that were skipped or failed
        ' stay where they are.
        If nFlag1 = 1 AndAlso Not aNewFj Is Nothing Then
            For i As Integer = 0 To aNewFj.Length - 1
                FileSysOperation(aNewFj(i), "", dllLihe_cj.Enums.DatumOperDetail.DeleteOut, True)
            Next
        End If
    End Function
    '获取附件样本目录
    Friend Function z_GetFjybPath() As String
        Return shaDataConllPath & "/_Fjyb"
    End Function
    '获取附件样本文件名
    Friend Function z_GetFjybFName(ByVal cYbName As String) As String
        Dim cFjybPath As String, cSou As String, aFiles() As String

        cFjybPath = z_GetFjybPath()
        ' An existing sample with the given name is returned as given. Otherwise the first file in
        ' the sample folder with the same extension is used: "x.doc" searches "*.doc", and a
        ' Nothing name gives the pattern "*".
        If Not cYbName Is Nothing AndAlso cYbName <> "" AndAlso _
            IO.File.Exists(cFjybPath & "/" & cYbName) Then
            Return cYbName
        Else
            cSou = "*" & IO.Path.GetExtension(cYbName)
            aFiles = GetRelaFiles(cFjybPath, cSou)
            If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                Return aFiles(0)
            End If
        End If
        Return Nothing
    End Function

    '
    '函数目的：根据附件信息表，更新附件的状态
    '参数：cFNames用于更新该记录的附件参数
    Private Function z_UpdateLjwj(ByVal oWj8RowV As DataRowView, ByVal oLjwjTable As DataTable, _
        ByVal cAddFiles_jh As String, ByVal aTempNewFj() As String, ByVal IsMove As Boolean, _
        ByVal cBmc As String, ByVal cRqsj As String, _
        ByRef cFNames As String, ByRef cErrMess As String) As Integer
        Dim aListFnames1 As ArrayList
        Dim aNewFj() As String, aNewFname() As String
        Dim cOldFname As String, cNewFj As String, aFiles As String
        Dim cSplString As String
        Dim nResult As Integer, nResult1 As Integer
        Dim nResult2 As Integer, nNoChange As Integer
        Dim cFlag As String
        Dim aSourceFj() As String, nFlag1 As Integer

        ' The return value is the number of successful edits to existing rows plus 0 or 1 from
        ' each of the two add calls.
        z_UpdateLjwj = 0
        '最新的附件列表
        aListFnames1 = New ArrayList
        '每行元素的分隔符
        cSplString = "~,~"
        ' Counts edits on changed rows whose operation returned no error.
        nNoChange = 0
        '先处理对已存附件的处理
        cFlag = ""
        aFiles = Nothing
        If Not oLjwjTable Is Nothing AndAlso oLjwjTable.Rows.Count > 0 Then
            Dim cFName As String, cFilesize As String, cModitime As String, cState As String
            Dim oDRow As DataRow, cNewFileValue1 As String, cOldFN As String
            Dim cSFile As String
            cFName = struLjwjFN.FileName
            cFilesize = struLjwjFN.FileSize
            cModitime = struLjwjFN.ModiTime
            cState = struLjwjFN.State
            cOldFN = struLjwjFN.OldFName
            cSFile = struLjwjFN.Sourcefile
            For Each oDRow In oLjwjTable.Rows
                cFlag = ""
                ' Each changed row is sent to OperLjwjFile: Delete deletes, MoveOut moves to
                ' sourcefile, and Renamed renames from Oldfname to filename.
                If oDRow.Item(cState) <> enuState.NoChange Then
                    cOldFname = oDRow.Item(cOldFN).ToString.Trim
                    If aFiles Is Nothing Then aFiles = ""
                    Select Case oDRow.Item(cState)
                        Case enuState.Delete
                            cNewFj = ""
                            cFlag = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cOldFname, _
                                cNewFj, DatumOperDetail.DeleteOut)
                        Case enuState.MoveOut
                            cNewFj = oDRow.Item(cSFile).ToString.Trim
                            cFlag = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cOldFname, _
                                cNewFj, DatumOperDetail.MoveOut)
                            ' After a move out, the row is marked Delete, so the check below drops
                            ' it from the list.
                            oDRow(cState) = enuState.Delete
                        Case enuState.Renamed
                            cNewFj = oDRow(cFName).ToString.Trim
                            cFlag = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cOldFname, _
                                cNewFj, DatumOperDetail.Rename)
                    End Select
                    ' A Nothing result is turned into an error text, so it counts as a failure,
                    ' not a success.
                    If cFlag Is Nothing Then cFlag = "意外错误！"
                    If cFlag.Length = 0 Then
                        nNoChange = nNoChange + 1
                    Else
                        aFiles &= vbCrLf & cFlag
                    End If
                End If
                ' A deleted or moved-out row leaves the list only when its operation succeeded. On
                ' failure, the entry is kept because the file may still be there.
                If oDRow.Item(cState) = enuState.Delete AndAlso cFlag.Length = 0 Then
                    Continue For
                End If
                ' Example entry: "a.doc~,~1024~,~" followed by the modification time text.
                cNewFileValue1 = oDRow.Item(cFName).ToString.Trim & cSplString & oDRow.Item(cFilesize).ToString & _
                    cSplString & oDRow.Item(cModitime).ToString
                aListFnames1.Add(cNewFileValue1)
            Next
        End If
        '
        '再处理新添加或新建的附件
        aSourceFj = namArrays.StrToArr(cAddFiles_jh, False)
        ' Files from cAddFiles_jh are removed after adding only when IsMove is set. Files in
        ' aTempNewFj are always removed once added.
        If IsMove = True Then
            nFlag1 = 1
        Else
            nFlag1 = 0
        End If

        Dim cErrMess2 As String = ""
        ' Files listed in cAddFiles_jh are added first, then those in aTempNewFj. The second call
        ' sees names added by the first, for its duplicate check.
        nResult = z_AddLjwj(oWj8RowV, cBmc, cRqsj, aListFnames1, aSourceFj, nFlag1, cErrMess2)
        aNewFj = aTempNewFj
        nFlag1 = 1
        Dim cErrMess3 As String = ""
        nResult1 = z_AddLjwj(oWj8RowV, cBmc, cRqsj, aListFnames1, aNewFj, nFlag1, cErrMess3)
        If (Not aFiles Is Nothing) AndAlso aFiles.Length > 0 Then
            cErrMess = "‘更新附件’操作有误：" & aFiles
        End If

        If cErrMess2 IsNot Nothing AndAlso cErrMess2.Length > 0 Then
            cErrMess &= vbCrLf & "‘添加附件’操作有误：" & cErrMess2
        End If
        If cErrMess3 IsNot Nothing AndAlso cErrMess3.Length > 0 Then
            cErrMess &= vbCrLf & "‘新健附件’操作有误：" & cErrMess3
        End If
        ' Example: one successful rename, files added by the first call, none by the second gives
        ' 1 + 1 + 0 = 2, so cFNames is rebuilt. At 0, cFNames is left as the caller passed it.
        nResult2 = nNoChange + nResult + nResult1
        If nResult2 >= 1 Then
            If aListFnames1.Count > 0 Then
                ' The ArrayList is copied into a string array so namArrays.ArrToStr can join it
                ' into the stored filenames value.
                ReDim aNewFname(aListFnames1.Count - 1)
                aListFnames1.CopyTo(aNewFname)
                cFNames = namArrays.ArrToStr(aNewFname, False)
            Else
                cFNames = ""
            End If
        ElseIf nResult2 <= -1 Then '附件操作发生网络原因
            If cErrMess = "" Then
                cErrMess = "操作有误：" & vbCrLf & "可能是网络故障，或要操作的文件被占用！"
            End If
        End If
        Return nResult2
    End Function

End Module
