' Works out where a record's attachments live and opens, copies, moves, downloads or uploads them.
' The folder path starts from the library path in a wj8 row view, then BmcToLjwjPath adds the
' folder for the bmc value, then the rqsj value is added as a last folder. Each transfer splits
' the library location with SplitXxkLj. Empty cUrl or cUrlDatumFile values lead to modFileSystem
' calls. Otherwise the work goes to DatumBusin, UpLoadDir, DownLoadDir or the z_ upload and
' download helpers. The transfer functions return a string that is empty on success and holds
' error text otherwise. After successful writes, modAutoBackup_s.FjOperate backs up local
' destinations, and Wj1cAdd or Wj1cAddFromFiles add the wj1 index rows for the transferred files.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Partial Public Class claDatumBusi

    ' 获取根据部门（含项目）的项目路径。
    Private Shared Function GetXmLj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        ' Takes the library folder (cXxkPath) from the split row and lets BmcToLjwjPath add the
        ' folder for bmc; GetLjwjJ then appends the rqsj folder to this result.
        Dim cPath As String
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cPath = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(struLj.cXxkPath, cBmc)
        Return cPath
    End Function

    ' 获取根据部门（含项目）及日期时间-项目路径及子目录名（Lj_wj-J）。
    ' Lj_wj-J=项目路径+bmc（含项目）日期时间
    Public Shared Function GetLjwjJ(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String) As String
        Dim cXmLj As String = GetXmLj(oWj8RowV, cBmc)
        ' Joined with a forward slash, so a project path P and rqsj R give P/R.
        Dim cLjwjJ As String = cXmLj & "/" & cRqsj
        Return cLjwjJ
    End Function

    ' 获取根据部门（含项目）及日期时间-项目路径及子目录名（Lj_wj-J）。
    ' Lj_wj-J=项目路径+bmc（含项目）日期时间
    Public Shared Function GetLjwjJ(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As String
        ' The bmc and rqsj columns are trimmed so surrounding spaces in the stored values do not
        ' become part of the folder name.
        Dim cBmc As String = oWj1Row.Item("bmc").ToString.Trim
        Dim cRqsj As String = oWj1Row.Item("rqsj").ToString.Trim
        Return GetLjwjJ(oWj8RowV, cBmc, cRqsj)
    End Function

#Region "上传、下载、附件操作"

    ' 获取根据部门（含项目）及日期时间-项目路径及子目录名（Lj_wj-J）。
    ' Lj_wj-J=项目路径+bmc（含项目）日期时间
    Public Shared Function GetLjwjJ_url(ByVal oWj8RowV As DataRowView, ByVal cBmc1 As String, ByVal cRqsj1 As String) As String
        Dim cXmLj_url As String
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        ' A library with no web address has no URL form of the folder, so the caller gets an empty
        ' string rather than a local path.
        If struLj.cUrl = "" Then
            Return ""
        End If
        ' The URL form is cUrl/cXxkPath, then the bmc folder from BmcToLjwjPath, then rqsj. It is
        ' built the same way as GetLjwjJ but rooted at the web address.
        Dim cXxLjc As String = struLj.cUrl & "/" & struLj.cXxkPath
        cXmLj_url = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(cXxLjc, cBmc1) & "/" & cRqsj1
        Return cXmLj_url
    End Function

#End Region

#Region "打开附件"

    Public Shared Sub OpenLjwj(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView)
        Dim arrFileName() As String = modLiheFunc.FilenamesToNameArr(oWj1Row.Item("filenames"))
        ' FilenamesToNameArr splits the filenames column into names. A Nothing or empty array
        ' means the record has no attachments, so an error box is shown and nothing opens.
        If arrFileName Is Nothing OrElse arrFileName.Length <= 0 Then  ' 如果根本没有附件
            MessageBox.Show("没有附件！", "claDatumBusi.OpenLjwj", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim cFileName As String = arrFileName(0)
        Dim nFiless As Integer = arrFileName.Length
        Dim cSplitChar As String = "~,~"

        ' A single attachment opens directly, and an empty name is skipped without a message.
        ' Several attachments show a claLjwjCMStrip at the mouse cursor, built from the same rows
        ' and the full name list.
        If nFiless = 1 Then
            If cFileName.Length > 0 Then
                OpenLjwj(oWj1Row, oWj8RowV, cFileName)
            End If
            Return
        Else  ' 多个附件
            Dim oLjwjCMStrip As claLjwjCMStrip = New claLjwjCMStrip(oWj1Row, oWj8RowV, claPubunit.cjFontSize, arrFileName)
            oLjwjCMStrip.Show(New Point(Cursor.Position))
            oLjwjCMStrip.Focus()
        End If
    End Sub

    Public Shared Function OpenLjwj(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView, ByVal cFileName As String) As Integer
        Dim nRet As Integer = 0
        ' Web addresses and mailto: links go straight to the opener and always return 0. They skip
        ' the permission check and OpenFjAdd.
        If modLiheJudge.IsWebPath(cFileName) OrElse cFileName.StartsWith("mailto:") Then
            modOpenFile.OpenFileID(cFileName)      ' the desktop's opener, as for the attachments below
            Return nRet
        End If
        ' When a file-manager window is current and has a wj5 row view, its attachment text view
        ' is cleared before another attachment is opened.
        If forFileMana_.zo_FileMana_cur IsNot Nothing AndAlso forFileMana_.zo_FileMana_cur.wj5RowV IsNot Nothing Then
            forFileMana_.zo_FileMana_cur.zo_FjTextView.z_FjWindowClea2()
        End If

        Dim cMm As String = z_GetXxkMM(oWj8RowV)
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cBmc As String = oWj1Row.Item("bmc").ToString.Trim
        Dim cRqsj As String = oWj1Row.Item("rqsj").ToString.Trim
        ' The attachment folder for this record. OpenLjwj_a appends the file name and, for web
        ' libraries, puts the web path in front.
        Dim cLjwjPath1 As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
        Dim lCanModify As Boolean = True
        ' Rights are checked only for web libraries (cUrlDatumFile not empty); local libraries
        ' keep lCanModify True.
        If struLj.cUrlDatumFile.Length > 0 Then
            Dim enXmQx As dllLihe_cj.Enums.XmAccessQx = modXxkCMStripAcce.GetXmQx(oWj8RowV("xxkbh"), oWj1Row.Item("bmc").ToString.Trim)
            ' Any access level at or below No_readKey forbids changes. At Limited, a WJ1_C99 value
            ' that is present, non-blank and different from the library row's yhname also forbids
            ' them. A missing or blank WJ1_C99 leaves Limited able to change.
            If enXmQx <= dllLihe_cj.Enums.XmAccessQx.No_readKey Then
                lCanModify = False
            ElseIf enXmQx = dllLihe_cj.Enums.XmAccessQx.Limited AndAlso oWj1Row.Table.Columns.Contains("WJ1_C99") _
                    AndAlso oWj1Row.Item("WJ1_C99").trim <> "" AndAlso oWj1Row.Item("WJ1_C99").trim <> oWj8RowV("yhname").trim Then
                lCanModify = False
            End If
        End If
        ' -1 means nothing was opened, because OpenLjwj_a starts at -1 and returns it when the
        ' download fails. OpenFjAdd runs only for other results and only with change rights.
        nRet = OpenLjwj_a(cMm, struLj.cUrlDatumFile, cLjwjPath1, cFileName, lCanModify)
        If nRet <> -1 Then
            If lCanModify Then
                OpenFjAdd(oWj1Row, oWj8RowV, cFileName)
            End If
        End If
        Return nRet
    End Function

    Private Shared Function OpenLjwj_a(ByVal cXxkMM As String, ByVal cUrlDatumFile As String, ByVal cLjwjPath As String, _
                                       ByVal cFileName As String, ByVal lCanModify As Boolean) As Integer
        Dim nRet As Integer = -1
        Dim cFileDQ As String = ""
        ' An empty file name opens the folder itself; otherwise the path is folder/name.
        If cFileName.Length = 0 Then
            cFileDQ = cLjwjPath
        Else
            cFileDQ = cLjwjPath & "/" & cFileName
        End If
        ' For a web library the path becomes the GetWebPath base, a backslash, then the folder and
        ' name. Every backslash is then turned into a forward slash, so base W, folder F and name
        ' a.doc give W/F/a.doc.
        If cUrlDatumFile.Length > 0 Then  ' 需从Web下载文件到本地再打开
            Dim cWebPath As Object = GetWebPath(cUrlDatumFile)
            Dim cUrlFile As String = cWebPath + "\" + cFileDQ
            cUrlFile = cUrlFile.Replace("\", "/")
            Dim cExt_wj8 As String = Path.GetExtension(cFileName)
            ' A file whose extension GetFileType classes as WebFile is opened by its URL. Any
            ' other file is first downloaded to a local copy, after a notice about how edits are
            ' uploaded later.
            If (modLiheFunc.GetFileType(cExt_wj8) = dllLihe_cj.Enums.FileType.WebFile) Then  ' 若是网址文件
                cFileDQ = cUrlFile
            Else
                Dim cTsMsg As String = "打开网络信息库内的附件时，会将该文件下载到本地后打开，若用户有修改编辑权限，当修改文件并关闭文件后，按‘刷新’键、或变更查询数据、或关闭‘数据管理器’时，会自动上传修改过的文件。"
                modMsgBox.z_ShowMsgBox(modMsgBox.zen_TsBh.OpenWeb_modi, cTsMsg, True)
                ' 会立即下载到本地的临时目录，修改原文件，再升级传
                cFileDQ = z_WebModiFile(cUrlDatumFile, cUrlFile)
                ' z_WebModiFile returns an empty string when the download fails, so -1 is returned
                ' and no opener is started.
                If cFileDQ Is Nothing OrElse cFileDQ = "" Then
                    Return nRet
                End If
            End If
        End If
        nRet = modOpenFile.OpenFileID(cFileDQ)
        Return nRet
    End Function

    Private Shared Function z_WebModiFile(ByVal cUrlDatumFile As String, ByVal cUrlFile As String) As String
        Dim cError As String
        Dim cFile As String = Path.GetFileName(cUrlFile)
        Dim cFileL As String
        ' The local copy keeps only the URL's last folder name and the file name under
        ' shaDataConllPath/TempWebModify, so .../F/a.doc maps to TempWebModify/F/a.doc.
        Dim cTmpDir As String = Path.GetDirectoryName(cUrlFile)
        Dim cDirName As String = Path.GetFileName(cTmpDir)
        cFileL = modGlobal.shaDataConllPath & "/TempWebModify/" & cDirName & "/" & cFile
        ' An existing local copy is opened as it is, without a new download, so edits already made
        ' to it are kept.
        If File.Exists(cFileL) Then
            Return cFileL
        End If
        cError = DownLoad_win(cUrlDatumFile, cUrlFile, cFileL, False, "", True)
        ' On a download error the message is shown and an empty path is returned as the failure
        ' signal.
        If cError IsNot Nothing AndAlso cError <> "" Then
            MessageBox.Show("下载文件有误：" & cUrlFile & vbCrLf & vbCrLf & cError, "提示", MessageBoxButtons.OK)
            cFileL = ""
        End If
        Return cFileL
    End Function

#End Region

    Public Shared Function OperLjwjJ(ByVal oWj8RowV_1 As DataRowView, ByVal cBmc_1 As String, ByVal cRqsj_1 As String, ByVal oWj8RowV_2 As DataRowView, _
                                     ByVal cBmc_2 As String, ByVal cRqsj_2 As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail, ByVal hasWj1c As Boolean) As String
        ' The _1 folder (held in cTarget) is what the private overload copies from, uploads,
        ' downloads or deletes after a move. The _2 folder (held in cSource) is where the files
        ' arrive.
        Dim cTarget As String = GetLjwjJ(oWj8RowV_1, cBmc_1, cRqsj_1)
        Dim cSource As String = GetLjwjJ(oWj8RowV_2, cBmc_2, cRqsj_2)
        Return OperLjwjJ(oWj8RowV_1, cTarget, oWj8RowV_2, cSource, nDetail, hasWj1c)
    End Function

    Private Shared Function OperLjwjJ(ByVal oWj8RowV_1 As DataRowView, ByVal cLjwjJPath_1 As String, ByVal oWj8RowV_2 As DataRowView, _
                                     ByVal cLjwjJPath_2 As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail, ByVal hasWj1c As Boolean) As String
        Dim cResult As String = ""

        ' Only folder copy and move are handled; any other nDetail shows an error box and returns
        ' the same text.
        Select Case nDetail
            Case dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ, dllLihe_cj.Enums.DatumOperDetail.Move_LJtoLJ
                Dim lUpd As Boolean
                Dim struLjwjJ_1 As struLjwjJ = SplitLjwjJ(cLjwjJPath_1)
                Dim struLjwjJ_2 As struLjwjJ = SplitLjwjJ(cLjwjJPath_2)
                Dim struLj_1 As struXxkLj = SplitXxkLj(oWj8RowV_1)
                Dim struLj_2 As struXxkLj = SplitXxkLj(oWj8RowV_2)
                lUpd = False
                ' The branch depends on which side has a web address. Local to local uses the file
                ' system with Copy_LJtoLJ, even for a move. Local to web uploads, and web to local
                ' downloads. Web to web works only when both cUrlDatumFile values match ignoring
                ' case; otherwise the result is a refusal text.
                If struLj_1.cUrl.Length = 0 AndAlso struLj_2.cUrl.Length = 0 Then
                    cResult = modFileSystem.FileSysOperation(cLjwjJPath_1, cLjwjJPath_2, dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ, True)
                ElseIf struLj_1.cUrl.Length = 0 AndAlso struLj_2.cUrl.Length > 0 Then
                    cResult = UpLoadDir(cLjwjJPath_1, oWj8RowV_2, cLjwjJPath_2)
                ElseIf struLj_1.cUrl.Length > 0 AndAlso struLj_2.cUrl.Length = 0 Then
                    ' lUpd makes the follow-up block run after a download whatever DownLoadDir
                    ' returned. The delete for a move still needs an empty result.
                    lUpd = True
                    cResult = DownLoadDir(oWj8RowV_1, cLjwjJPath_1, cLjwjJPath_2)
                ElseIf struLj_1.cUrl.Length > 0 AndAlso struLj_2.cUrl.Length > 0 Then
                    If struLj_1.cUrlDatumFile.ToUpper = struLj_2.cUrlDatumFile.ToUpper Then
                        cResult = OperLjwjJ_a(oWj8RowV_1, cLjwjJPath_1, oWj8RowV_2, cLjwjJPath_2, nDetail)
                    Else
                        cResult = "不支持两个不同的Web服务站之间传送文件（附件）"
                    End If
                End If

                ' On success, a local destination is backed up with FjOperate, and when hasWj1c is
                ' set Wj1cAdd copies the index rows from the _1 bmc/rqsj to the _2 bmc/rqsj. For a
                ' move, FjOperate1 with OnlyDelFj_Sub then removes the _1 folder's attachments.
                If lUpd OrElse cResult.Length = 0 Then
                    If struLj_2.cUrl.Length = 0 Then
                        modAutoBackup_s.FjOperate(oWj8RowV_2, cLjwjJPath_2, dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ)
                    End If
                    If hasWj1c Then
                        Dim nRet As Integer = Wj1cAdd(oWj8RowV_1, struLjwjJ_1.cBmc, struLjwjJ_1.cRqsj, oWj8RowV_2, struLjwjJ_2.cBmc, struLjwjJ_2.cRqsj)
                    End If
                    If nDetail = dllLihe_cj.Enums.DatumOperDetail.Move_LJtoLJ AndAlso cResult.Length = 0 Then    ' 本过程不考虑真正的移动
                        FjOperate1(oWj8RowV_1, cLjwjJPath_1, "", dllLihe_cj.Enums.DatumOperDetail.OnlyDelFj_Sub, hasWj1c)
                    End If
                End If

                Return cResult

            Case Else
                cResult = "OperLjwjJ --本过程调用参数nDetail有误！"
                MessageBox.Show(cResult, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return cResult
        End Select
    End Function

    Private Shared Function OperLjwjJ_a(ByVal oWj8RowV1 As DataRowView, ByVal cSourceF As String, ByVal oWj8RowV2 As DataRowView, _
                                     ByVal cTargetF As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As String
        Dim cResult As String = "OperLjwjJ_a__No"
        Select Case nDetail
            ' The range test relies on the numeric order of the DatumOperDetail values. Values
            ' outside it return OperLjwjJ_a__No, which the callers in this class treat as failure
            ' because it is not empty.
            Case dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ To dllLihe_cj.Enums.DatumOperDetail.Move_LJtoLJ
                Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV1)
                Dim cMm_1 As String = z_GetXxkMM(oWj8RowV1)
                Dim cPara_1 As String = XxkConnPara_jh(oWj8RowV1)
                Dim cMm_2 As String = z_GetXxkMM(oWj8RowV2)
                Dim cPara_2 As String = XxkConnPara_jh(oWj8RowV2)
                ' One DatumBusin, built from the first library's cUrlDatumFile, serves both sides.
                ' The callers here only come this way when both addresses match.
                Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struLj.cUrlDatumFile)
                cResult = oDatumBusin.DatumFjToFj(cMm_1, cPara_1, cSourceF, cMm_2, cPara_2, cTargetF, nDetail)
        End Select
        Return cResult
    End Function

#Region "附件拷到本地"

    Public Shared Function LjwjJtoLocal(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView, ByVal cTargetPath As String) As String
        ' Takes bmc and rqsj from the wj1 row, trimmed, and hands them to the path-based overload.
        Return LjwjJtoLocal(oWj8RowV, oWj1Row.Item("bmc").ToString.Trim, oWj1Row.Item("rqsj").ToString.Trim, cTargetPath)
    End Function

    ' 附件-复制操作（Fj）。网络信息库上的路径-F到本地
    Public Shared Function LjwjJtoLocal(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cTargetPath As String) As String
        Dim cResult As String = ""
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        ' The folder is built as in GetLjwjJ. A local library copies the folder with
        ' FileSysOperation, and a web library downloads it with DownLoadDir.
        Dim cLjwjJPath As String = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(struLj.cXxkPath, cBmc) & "/" & cRqsj
        If struLj.cUrlDatumFile.Length = 0 Then
            cResult = modFileSystem.FileSysOperation(cLjwjJPath, cTargetPath, dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ, True)
        Else
            cResult = DownLoadDir(oWj8RowV, cLjwjJPath, cTargetPath)
        End If

        Return cResult
    End Function

    ' 附件-下载。.pk，网络上的-F下载到本地
    ' 只复制或下载日期时间比tFTime新的文件。
    Public Shared Function LjwjJtoLocal(ByVal oWj8RowV As DataRowView, ByVal cTargetPath As String, ByVal tFTime As Date) As String
        Dim arrTime_dll() As String
        Dim cResult As String = ""

        Dim cMm As String = z_GetXxkMM(oWj8RowV)
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cLoginParameter As String = XxkConnPara_jh(oWj8RowV)
        ' Works on the library's whole Slwl_fj folder rather than one record's folder.
        Dim cFjRootPath_aS As String = struLj.cXxkPath & "/Slwl_fj"

        ' 获取指定附件目录下的所有文件及时间-这个没有时间
        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struLj.cUrlDatumFile)
        ' FjsTime_infoPath returns one string, which StrToArr splits into entries read below as
        ' name~,~time. No entries gives an empty result and no progress note.
        Dim cStr_dllP As String = CStr(oDatumBusin.DatumDealOper(cMm, cLoginParameter, cFjRootPath_aS, dllLihe_cj.Enums.DatumOperDetail.FjsTime_infoPath))
        arrTime_dll = namArrays.StrToArr(cStr_dllP, False)
        If arrTime_dll Is Nothing OrElse arrTime_dll.Length = 0 Then
            Return cResult
        End If
        Dim cMessage As String = vbCrLf & "复制或下载附件" & " " & "…"
        forThreadMdi.z_AddNote(cMessage, True)
        Return LjwjJtoLocal(oWj8RowV, cTargetPath, tFTime, cFjRootPath_aS, arrTime_dll)

    End Function
    Private Shared Function LjwjJtoLocal(ByVal oWj8RowV As DataRowView, ByVal cTargetPath As String, ByVal tFTime As Date, ByVal cFjRootPath1 As String, ByVal aSourFileTimes() As String) As String

        Dim cResult As String = ""
        Dim cSFile_FT As String
        Dim cSFile As String
        Dim cTFile As String
        Dim tFTime_dll As Date
        Dim nSourDir As Integer
        Dim cSplitChar As String
        Try
            nSourDir = aSourFileTimes.Length
            cSplitChar = "~,~"
            ' When the xxklj column is not a web path, each newer file is copied directly and
            ' overwrites an existing target. Otherwise the newer names are collected and
            ' downloaded together by z_DownloadFj_arr.
            If Not modLiheJudge.IsWebPath(oWj8RowV.Item("xxklj")) Then
                For Ji As Integer = 0 To nSourDir - 1
                    cSFile = dllCommon_cj.namStrings.GetFgfLeft(aSourFileTimes(Ji), cSplitChar)
                    tFTime_dll = dllCommon_cj.namStrings.GetFgfRight(aSourFileTimes(Ji), cSplitChar)
                    ' Only entries strictly newer than tFTime are taken; an entry whose time
                    ' equals tFTime is skipped.
                    If Date.Compare(tFTime_dll, tFTime) > 0 Then
                        cSFile_FT = cFjRootPath1 & "/" & cSFile
                        cTFile = cTargetPath & "/" & cSFile
                        My.Computer.FileSystem.CopyFile(cSFile_FT, cTFile, True)
                    End If
                Next
            Else
                Dim arrFile() As String = Nothing
                Dim nFileLen As Integer = 0
                For Ji As Integer = 0 To nSourDir - 1
                    cSFile = dllCommon_cj.namStrings.GetFgfLeft(aSourFileTimes(Ji), cSplitChar)
                    tFTime_dll = dllCommon_cj.namStrings.GetFgfRight(aSourFileTimes(Ji), cSplitChar)
                    If Date.Compare(tFTime_dll, tFTime) > 0 Then
                        cSFile_FT = cFjRootPath1 & "/" & cSFile
                        cTFile = cTargetPath & "/" & cSFile
                        ' arrFile grows by one slot per match, so nFileLen ends equal to its
                        ' length and an empty match list skips the download.
                        ReDim Preserve arrFile(nFileLen)
                        arrFile(nFileLen) = cSFile
                        nFileLen = nFileLen + 1
                    End If
                Next
                If nFileLen > 0 Then
                    cResult = z_DownloadFj_arr(oWj8RowV, cFjRootPath1, cTargetPath, arrFile)
                End If
            End If
        Catch ex As Exception
            ' Any exception stops the remaining entries and is returned as text instead of thrown;
            ' files already copied stay in place.
            cResult = "LjwjJtoLocal --意外错误" & vbCrLf & ex.Message
        End Try
        Return cResult
    End Function


#End Region

#Region "从本地拷贝到信息库中"

    Public Shared Function LocaltoLjwjJ(ByVal cSourcePath As String, ByVal oWj8RowV_2 As DataRowView, ByVal cBmc_2 As String, ByVal cRqsj_2 As String) As String
        Dim cTargetPath As String
        Dim cResult As String = ""

        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV_2)
        ' Built from bmc_2 and rqsj_2 as in GetLjwjJ. A local copy is backed up only when it
        ' succeeds, and a web upload through UpLoadDir gets no backup call here.
        cTargetPath = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath(struLj.cXxkPath, cBmc_2) & "/" & cRqsj_2
        If struLj.cUrlDatumFile.Length = 0 Then   ' true Could be the target path DirectoryExists, so there needn't create it.
            cResult = modFileSystem.FileSysOperation(cSourcePath, cTargetPath, dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ, True)
            If cResult = "" Then
                modAutoBackup_s.FjOperate(oWj8RowV_2, cTargetPath, dllLihe_cj.Enums.DatumOperDetail.Copy_LJtoLJ)
            End If
        Else
            cResult = UpLoadDir(cSourcePath, oWj8RowV_2, cTargetPath)
        End If

        Return cResult
    End Function

#End Region

#Region "操作文件（信息库内或信息库到本地之间拷移等）。"

    ' cLjwjFile_1、cLjwjFile_2为具体的文件，包含其目录及名称。
    Public Shared Function OperLjwjFile(ByVal oWj8RowV_1 As DataRowView, ByVal cLjwjFile_1 As String, ByVal oWj8RowV_2 As DataRowView, _
                                         ByVal cLjwjFile_2 As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As String
        Dim cResult As String = ""

        Select Case nDetail
            ' Same four-way choice as the folder version, but for single files. A local-to-local
            ' move is done as a copy here, and the source is removed after success. Web to web
            ' with different addresses goes through a temporary file.
            Case dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ, dllLihe_cj.Enums.DatumOperDetail.Move_LjToFile
                Dim struLj_1 As struXxkLj = SplitXxkLj(oWj8RowV_1)
                Dim struLj_2 As struXxkLj = SplitXxkLj(oWj8RowV_2)
                If struLj_1.cUrl.Length = 0 AndAlso struLj_2.cUrl.Length = 0 Then
                    cResult = modFileSystem.FileSysOperation(cLjwjFile_1, cLjwjFile_2, dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ, True)
                ElseIf struLj_1.cUrl.Length = 0 AndAlso struLj_2.cUrl.Length > 0 Then
                    Dim cLjwjFilePath As String = Path.GetDirectoryName(cLjwjFile_2)
                    Dim cLjwjFileName As String = Path.GetFileName(cLjwjFile_2)
                    cResult = z_UpLoadFil2(oWj8RowV_2, cLjwjFilePath, cLjwjFile_1, cLjwjFileName, True)
                ElseIf struLj_1.cUrl.Length > 0 AndAlso struLj_2.cUrl.Length = 0 Then
                    cResult = z_DownFile(oWj8RowV_1, cLjwjFile_1, cLjwjFile_2, True)
                ElseIf struLj_1.cUrl.Length > 0 AndAlso struLj_2.cUrl.Length > 0 Then
                    If struLj_1.cUrlDatumFile.ToUpper = struLj_2.cUrlDatumFile.ToUpper Then
                        cResult = OperLjwjJ_a(oWj8RowV_1, cLjwjFile_1, oWj8RowV_2, cLjwjFile_2, nDetail)
                    Else
                        Dim cLjwjFilePath As String = Path.GetDirectoryName(cLjwjFile_2)
                        Dim cLjwjFileName As String = Path.GetFileName(cLjwjFile_2)
                        ' The temp file is the system temp folder plus the destination file name;
                        ' it is downloaded from library 1 and uploaded to library 2.
                        Dim cTempF As String = Path.GetTempPath() & cLjwjFileName
                        cResult = z_DownFile(oWj8RowV_1, cLjwjFile_1, cTempF, True)
                        If cResult = "" Then
                            cResult = z_UpLoadFil2(oWj8RowV_2, cLjwjFilePath, cTempF, cLjwjFileName, True)
                            ' The temp copy is deleted whether or not the upload succeeded, and
                            ' the delete's own result is not used.
                            modFileSystem.FileSysOperation(cTempF, "", dllLihe_cj.Enums.DatumOperDetail.DelFile, True) '  删除一个文件。
                        End If
                    End If
                End If
                If cResult.Length = 0 Then   ' true Could be the target path DirectoryExists, so there needn't create it.
                    If struLj_2.cUrl.Length = 0 Then
                        modAutoBackup_s.FjOperate(oWj8RowV_2, cLjwjFile_2, dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ)
                    End If
                    Dim struLjwjJ_1 As struLjwjJ = SplitLjwjJ(cLjwjFile_1)
                    Dim struLjwjJ_2 As struLjwjJ = SplitLjwjJ(cLjwjFile_2)
                    ' When SplitLjwjJ finds no file name in the source path, a move deletes the
                    ' source as a plain file. Otherwise Wj1cAdd copies the index rows first, and a
                    ' move deletes the source through FjOperate1.
                    If struLjwjJ_1.cFileName = "" Then
                        If nDetail = dllLihe_cj.Enums.DatumOperDetail.Move_LjToFile Then
                            modFileSystem.FileSysOperation(cLjwjFile_1, "", dllLihe_cj.Enums.DatumOperDetail.DelFile, True) '  删除一个文件。
                        End If
                    Else
                        Dim nRet As Integer = Wj1cAdd(oWj8RowV_1, struLjwjJ_1.cBmc, struLjwjJ_1.cRqsj, oWj8RowV_2, struLjwjJ_2.cBmc, struLjwjJ_2.cRqsj)
                        If nDetail = dllLihe_cj.Enums.DatumOperDetail.Move_LjToFile Then
                            FjOperate1(oWj8RowV_1, cLjwjFile_1, "", dllLihe_cj.Enums.DatumOperDetail.DelFile)
                        End If
                    End If
                End If

                Return cResult

            Case Else
                cResult = "OperLjwjFile --本过程调用参数nDetail有误！"
                MessageBox.Show(cResult, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return cResult
        End Select
    End Function

    ' 操作具体文件时，cLjwjFile_2包括：目录名及文件名
    ' 对信息库中的文件：复制或移动到另一目录、改文件名、删除文件。
    Public Shared Function OperLjwjFile(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, _
                                        ByVal cTarget As String, ByVal nDetail As dllLihe_cj.Enums.DatumOperDetail) As String
        Dim cResult As String = ""
        ' The single attachment's path is the record folder plus a slash and cFileName.
        Dim cLjwjJPath As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
        Dim cLjwjFilePath As String = cLjwjJPath & "/" & cFileName
        ' Copy_FileToLJ and Move_LjToFile go to FjToLocal unchanged. CopyOut and MoveOut use the
        ' web branch only for web libraries, and any other case, including CopyOut or MoveOut on a
        ' local library, goes to FjOperate1.
        If nDetail = dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ OrElse nDetail = dllLihe_cj.Enums.DatumOperDetail.Move_LjToFile Then
            cResult = FjToLocal(oWj8RowV, cLjwjFilePath, cTarget, nDetail)
        ElseIf (nDetail = dllLihe_cj.Enums.DatumOperDetail.CopyOut OrElse nDetail = dllLihe_cj.Enums.DatumOperDetail.MoveOut) AndAlso SplitXxkLj(oWj8RowV).cUrlDatumFile.Length > 0 Then
            ' Out of a web library to a local target: downloaded, then for a move deleted there.
            cResult = FjToLocal(oWj8RowV, cLjwjFilePath, cTarget, dllLihe_cj.Enums.DatumOperDetail.AddFjFile)
            If cResult = "" AndAlso nDetail = dllLihe_cj.Enums.DatumOperDetail.MoveOut Then cResult = FjOperate1(oWj8RowV, cLjwjFilePath, "", dllLihe_cj.Enums.DatumOperDetail.DeleteOut)
        Else
            cResult = FjOperate1(oWj8RowV, cLjwjFilePath, cTarget, nDetail)
        End If
        Return cResult
    End Function

    ' 批量添加文件及内容到网络信息库中。
    ' 排序号是不加的，需从外层程序添加。
    Public Shared Function AddFilesBatch(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal arrRqsj() As String, _
                                         ByVal arrFiles() As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex) As String
        ' No files gives an empty result. Otherwise the result collects one error line per failed
        ' file, and each failed entry is set to an empty string in the caller's arrFiles before it
        ' is passed to Wj1cAddFromFiles.
        If arrFiles Is Nothing OrElse arrFiles.Length <= 0 Then
            Return ""
        End If
        Dim cResult As String = ""
        Dim cResultTmpXxk As String

        ' 循环加文件到信息库 '
        Dim cMm As String = z_GetXxkMM(oWj8RowV)
        Dim nDetail As Integer
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        If struLj.cUrlDatumFile.Length = 0 Then  ' true Could be the target path DirectoryExists, so there needn't create it.
            nDetail = dllLihe_cj.Enums.DatumOperDetail.Copy_FileToLJ
            Dim cLjwjJPath As String
            Dim cLjwjFile As String
            Dim cRetMsg As String
            For Ji As Integer = 0 To arrFiles.Length - 1
                ' arrRqsj is read at the same index as arrFiles, so it needs at least as many
                ' entries, and each file may go to a different rqsj folder.
                cLjwjJPath = GetLjwjJ(oWj8RowV, cBmc, arrRqsj(Ji))
                cLjwjFile = cLjwjJPath & "/" & Path.GetFileName(arrFiles(Ji))
                cRetMsg = modFileSystem.FileSysOperation(arrFiles(Ji), cLjwjFile, nDetail, True)
                If cRetMsg <> "" Then
                    arrFiles(Ji) = "" : cResult = cResult & cRetMsg & vbCrLf
                Else
                    modAutoBackup_s.FjOperate(oWj8RowV, cLjwjFile, nDetail)  '  自动备份到信息库内的文件目录。
                End If
            Next

        Else   ' 从网络上往信息库内加文件
            For Ji As Integer = 0 To arrFiles.Length - 1
                Dim cLjwjJPath As String = GetLjwjJ(oWj8RowV, cBmc, arrRqsj(Ji))  ' 信息库上的目录名
                Dim cRetMsg As String = z_UpLoadFil2(oWj8RowV, cLjwjJPath, arrFiles(Ji), Path.GetFileName(arrFiles(Ji)), True)
                If cRetMsg <> "" Then
                    arrFiles(Ji) = "" : cResult = cResult & cRetMsg & vbCrLf
                End If
            Next
        End If


        ' 加到WJ1_C内'
        cResultTmpXxk = Wj1cAddFromFiles(oWj8RowV, cBmc, arrRqsj, arrFiles, oExtractTex)
        ' Index rows are added after all transfers, for local and web libraries alike, and any
        ' error text from that step is appended.
        If cResultTmpXxk <> "" Then
            cResult = cResult & cResultTmpXxk & vbCrLf
        End If

        Return cResult
    End Function


#End Region



End Class
