' Moves attachment files and folders between a local machine, project folders and an information
' store, and chooses for each call between plain file-system work and web calls. Most methods
' first resolve the password, connection parameters and paths from the wj8 row view. With no datum
' URL they call FileSysOperation; otherwise they hand the work to a DatumBusin built from that
' URL. After a successful change, several methods record it through modAutoBackup_s, and some also
' update wj1c data through Wj1cAddFromFile or Wj1cOper. Batch downloads post a note to
' forThreadMdi, ask the web side to pack the files into one package, then download and unpack it
' through z_DownloadLihe. Results are strings: the code treats an empty string as success and any
' other text as an error message.
Imports System.IO
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namDates
Imports dllLihe_cj2.modBmc_Xmml
Imports dllLihe_cj2.modLjwjOper_Xmml
Imports dllLihe_cj2.modPzWj_Xmml
Imports System.Data.SqlServerCe
Imports dllLihe_cj
Imports dllLihe_cj.STR_ConnectPara
Imports dllCommon_cj.namSqlOper
Imports dllLihe_cj.DatumBusin


Partial Public Class claDatumBusi

    ''' <summary>
    ''' Adds one file to the attachment folder of a bmc/rqsj pair and returns "" on success. In
    ''' local mode the file is copied on disk and then backed up. In web mode it is uploaded through
    ''' z_UpLoadFil2, and no backup call follows.
    ''' </summary>
    Public Shared Function AddFileToLjwj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, ByVal cSourceFile As String) As String

        AddFileToLjwj = ""

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        ' An empty cUrlDatumFile selects the local file-system branch; any non-empty value selects
        ' the web upload branch.
        If SplitXxkLj(oWj8RowV).cUrlDatumFile.Length = 0 Then
            Dim cLjwjJ As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            ' The folder from GetLjwjJ and the file name are joined with "/", so folder "p" and
            ' name "a.doc" give "p/a.doc".
            Dim cTargetFile As String = cLjwjJ & "/" & cFileName

            '复制文件到工程目录
            AddFileToLjwj = FileSysOperation(cSourceFile, cTargetFile, Enums.DatumOperDetail.AddFjFile, True)

            '文件备份
            If AddFileToLjwj = "" Then modAutoBackup_s.FjOperate(oWj8RowV, cTargetFile, Enums.DatumOperDetail.AddFjFile)
        Else
            ' The same folder path serves as the remote target directory, and the caller's file
            ' name is kept.
            Dim cLjwjJ As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            AddFileToLjwj = z_UpLoadFil2(oWj8RowV, cLjwjJ, cSourceFile, cFileName, True)
        End If

    End Function


    ''' <summary>
    ''' Runs the public overload first and calls Wj1cAddFromFile only when the transfer returned "".
    ''' The returned string reflects only the file transfer, not the wj1c update.
    ''' </summary>
    Private Shared Function AddFileToLjwj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, ByVal cSourceFile As String, ByVal cUniqueKey As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex) As String

        '2014-11-19重新编写！ 弃用“UpWjToDb_Sole”方法。
        '复制文件到工程目录，且能更新wj1c表数据。

        AddFileToLjwj = AddFileToLjwj(oWj8RowV, cBmc, cRqsj, cFileName, cSourceFile)
        If AddFileToLjwj = "" Then
            Dim nResult As Integer = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFileName, cSourceFile, cUniqueKey, oExtractTex)
        End If

    End Function

    ''' <summary>
    ''' Copies a file into the project folder from GetXmLj. Here the mode is chosen by IsWebPath on
    ''' the xxklj column, not by the datum URL. In local mode a backup is recorded only when
    ''' lCheckBak is True and the copy returned "".
    ''' </summary>
    Public Shared Function AddFileToXmlj(ByVal cSourceFile As String, ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal lCheckBak As Boolean) As String

        '2015-09-30编写

        AddFileToXmlj = "" '返回值。

        Dim cXmlj As String = GetXmLj(oWj8RowV, cBmc)
        ' Only the file name is kept, so "C:\in\a.xls" lands as "a.xls" directly under the project
        ' folder.
        Dim cFileName As String = Path.GetFileName(cSourceFile)

        If Not IsWebPath(oWj8RowV.Item("xxklj")) Then
            '工程模式----复制文件到工程目录
            Dim cTargetFile As String = cXmlj & "/" & cFileName
            ' The same detail value goes to both the copy and the backup, so the backup records
            ' the change as an added file.
            Dim nDetail As Enums.DatumOperDetail = Enums.DatumOperDetail.AddFjFile
            AddFileToXmlj = FileSysOperation(cSourceFile, cTargetFile, nDetail, True)

            If AddFileToXmlj = "" Then
                '文件备份
                If lCheckBak Then modAutoBackup_s.FjOperate(oWj8RowV, cTargetFile, nDetail)

            End If
        Else
            '网站模式----复制文件到工程目录
            AddFileToXmlj = z_UpLoadFil2(oWj8RowV, cXmlj, cSourceFile, cFileName, True)

        End If

    End Function

    ''' <summary>
    ''' Sends a file through the wjtransfer table. It claims a free row, stamps it with bmc, rqsj,
    ''' file name and a server date, then writes the Base64 content in a second, parameterised
    ''' update. Each stage that fails returns its own message and stops.
    ''' </summary>
    Public Shared Function UpLoadFileToFj_bak(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, ByVal cSourceFile As String) As String

        '非类的标准方法，而是特定的方法。

        UpLoadFileToFj_bak = "" '返回值

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)

        Dim cContent As String = FileToBase64(cSourceFile) '把文件内容转换为Base64字符串

        ' A Nothing result from FileToBase64 is taken as a failure to read the source file.
        If cContent Is Nothing Then
            UpLoadFileToFj_bak = "claDatumBusi.UpLoadFileToFj --提取源文件内容为Base64字符串时有误！"
            Exit Function
        End If

        Dim cXxkConnPara As String = XxkConnPara_jh(oWj8RowV)

        Dim oDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)

        Dim cSqlString As String

        '获取空闲的bh字段值----
        cSqlString = "Select bh From wjtransfer Where rqsj=''"
        ' A row whose rqsj is empty counts as free. The value returned is used as its bh, and zero
        ' or less means no usable row.
        Dim nBh As Integer = oDatumBusin.DatumDealOper(cXxkMM, cXxkConnPara, cSqlString, Enums.DatumOperDetail.SelectValues)
        If nBh <= 0 Then
            UpLoadFileToFj_bak = "claDatumBusi.UpLoadFileToFj --获取wjtransfer表空闲记录的bh字段值时有误！"
            Exit Function
        End If

        '获取时间戳
        Dim cDateIn As String = GetServPara(oWj8RowV.Item("xxklj").ToString.Trim, Enums.ServerPara.NowDateString)
        If cDateIn Is Nothing Then Return "网络不通！"

        ' Each value has its single quotes doubled, so a file name a'b.txt becomes a''b.txt inside
        ' the SQL literal.
        cSqlString = "Update wjtransfer Set bmc='" & Replace(cBmc, "'", "''") & "', rqsj='" & Replace(cRqsj, "'", "''") & "', wjname='" & Replace(cFileName, "'", "''") & "', datein='" & Replace(cDateIn, "'", "''") & "' Where bh=" & nBh.ToString
        Dim nResult1 As Integer = oDatumBusin.DatumDealOper(cXxkMM, cXxkConnPara, cSqlString, Enums.DatumOperDetail.AddNewRecord)

        If nResult1 > 0 Then
            ' The content is bound to the ? placeholder through DatumDealPara rather than
            ' concatenated. This runs only if the first update affected at least one row.
            cSqlString = "Update wjtransfer Set wjContent= ? Where bh=" & nBh.ToString
            nResult1 = oDatumBusin.DatumDealPara(cXxkMM, cXxkConnPara, cSqlString, cContent, nBh)
        End If

        ' nResult1 holds the result of whichever update ran last, so a failure at either step
        ' returns the same message.
        If nResult1 <= 0 Then
            UpLoadFileToFj_bak = "claDatumBusi.UpLoadFileToFj --向wjtransfer表传送数据时有误！"
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' 将源文件传递到文件附件，在不同情况下分别调用不同的方法，并进行文件备份。
    ''' </summary>
    Private Shared Function FjOperate1(ByVal oWj8RowV As DataRowView, ByVal cSourceF As String, ByVal cTargetF As String, ByVal nDetail As Enums.DatumOperDetail) As String

        ' The four-argument form always asks for the wj1c update.
        Dim lHasWj1c As Boolean = True
        Return FjOperate1(oWj8RowV, cSourceF, cTargetF, nDetail, lHasWj1c)

    End Function

    ''' <summary>
    ''' Deletes, copies or moves attachments on the store through DatumDealOper. It returns
    ''' "FjOperate1__No" for any detail outside the two handled ranges. On success it records a
    ''' backup and, if hasWj1c is True, updates wj1c.
    ''' </summary>
    Private Shared Function FjOperate1(ByVal oWj8RowV As DataRowView, ByVal cSourceF As String, ByVal cTargetF As String, ByVal nDetail As Enums.DatumOperDetail, ByVal hasWj1c As Boolean) As String

        FjOperate1 = "FjOperate1__No"

        ' The range tests rely on the numeric order of Enums.DatumOperDetail. A member placed
        ' between DelFjFile and DelFjFolder, or between CopyFjToFj and MoveFjToFj, would be
        ' handled here too.
        If (nDetail >= Enums.DatumOperDetail.DelFjFile AndAlso nDetail <= Enums.DatumOperDetail.DelFjFolder) OrElse (nDetail >= Enums.DatumOperDetail.CopyFjToFj AndAlso nDetail <= Enums.DatumOperDetail.MoveFjToFj) Then
            Dim cXxkConnPara, cOperPath As String
            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
            Dim oDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(SplitXxkLj(oWj8RowV).cUrlDatumFile)
            cXxkConnPara = XxkConnPara_jh(oWj8RowV)

            If nDetail >= Enums.DatumOperDetail.DelFjFile AndAlso nDetail <= Enums.DatumOperDetail.DelFjFolder Then
                cOperPath = cSourceF
            Else
                ' Two-path operations pack source and target into one string, so "a/x.doc" and
                ' "b/x.doc" become "a/x.doc~,~b/x.doc".
                cOperPath = cSourceF & "~,~" & cTargetF
            End If

            FjOperate1 = oDatumBusin.DatumDealOper(cXxkMM, cXxkConnPara, cOperPath, nDetail)

            ' A Nothing result is checked before Length, so it counts as failure rather than
            ' raising an error.
            If FjOperate1 IsNot Nothing AndAlso FjOperate1.Length = 0 Then
                '文件备份
                modAutoBackup_s.FjOperate(oWj8RowV, cOperPath, nDetail)

                If hasWj1c Then
                    ' wj1c is updated only when SplitLjwjJ yields both a bmc and an rqsj from the
                    ' source path; otherwise the step is skipped.
                    Dim oLjwjJ As struLjwjJ = SplitLjwjJ(cSourceF)
                    If oLjwjJ.cBmc.Length > 0 AndAlso oLjwjJ.cRqsj.Length > 0 Then
                        Dim nResult As Integer = Wj1cOper(oWj8RowV, oLjwjJ.cBmc, oLjwjJ.cRqsj, oLjwjJ.cFileName, cTargetF, nDetail)
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Copies (AddFjFile) or moves (MoveFjFile) one attachment to a local path. Any other detail
    ''' returns "FjToLocal__No". If the target exists, the user is asked first, and any answer
    ''' except Yes returns a message before anything is touched.
    ''' </summary>
    Private Shared Function FjToLocal(ByVal oWj8RowV As DataRowView, ByVal cSourceF As String, ByVal cTargetF As String, ByVal nDetail As Enums.DatumOperDetail) As String

        FjToLocal = "FjToLocal__No"

        If nDetail = Enums.DatumOperDetail.AddFjFile OrElse nDetail = Enums.DatumOperDetail.MoveFjFile Then
            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
            Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)

            If File.Exists(cTargetF) Then
                Dim nAnswer As DialogResult = MessageBox.Show("目标：" & cTargetF & vbCrLf & vbCrLf & "‘目标’已有同名文件，是否执行覆盖操作？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If nAnswer <> DialogResult.Yes Then Return "没有覆盖同名文件"
            End If

            ' Local mode: a file-system copy or move. After a successful move, Wj1cOper is called
            ' with an empty target.
            If struXxkLj.cUrlDatumFile.Length = 0 Then
                FjToLocal = FileSysOperation(cSourceF, cTargetF, nDetail, True)
                If FjToLocal.Length = 0 AndAlso nDetail = Enums.DatumOperDetail.MoveFjFile Then
                    Dim oLjwjJ As struLjwjJ = SplitLjwjJ(cSourceF)
                    ' Only bmc is tested here, whereas FjOperate1 requires both bmc and rqsj.
                    If oLjwjJ.cBmc.Length > 0 Then
                        Dim nResult As Integer = Wj1cOper(oWj8RowV, oLjwjJ.cBmc, oLjwjJ.cRqsj, oLjwjJ.cFileName, "", nDetail)
                    End If
                End If
            Else
                ' Web mode: download first. For a move, the remote source is then deleted through
                ' FjOperate1, which does its own backup and wj1c update.
                FjToLocal = z_DownFile(oWj8RowV, cSourceF, cTargetF, True)
                If FjToLocal.Length = 0 AndAlso nDetail = Enums.DatumOperDetail.MoveFjFile Then
                    FjToLocal = FjOperate1(oWj8RowV, cSourceF, "", Enums.DatumOperDetail.DelFjFile)
                End If
            End If

            ' In local mode a successful move is backed up as a deletion of the source. Web mode
            ' skips this because FjOperate1 has already recorded it.
            If nDetail = Enums.DatumOperDetail.MoveFjFile AndAlso struXxkLj.cUrlDatumFile.Length = 0 AndAlso FjToLocal.Length = 0 Then
                modAutoBackup_s.FjOperate(oWj8RowV, cSourceF, Enums.DatumOperDetail.DelFjFile)
            End If
        End If

    End Function

    ''' <summary>
    ''' Deletes the attachment folder derived from the store path alone, with no bmc. It always goes
    ''' through DatumDealOper, with no backup or wj1c step.
    ''' </summary>
    Public Shared Function DeleFjFolder(ByVal oWj8RowV As DataRowView) As String

        Dim cXxkConnPara, cFjPath, cXxkMM As String
        Dim nDetail As Enums.DatumOperDetail = Enums.DatumOperDetail.DelFjFolder
        cXxkMM = z_GetXxkMM(oWj8RowV)
        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        oDatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)
        cXxkConnPara = XxkConnPara_jh(oWj8RowV)
        cFjPath = BmcToLjwjPath(struXxkLj.cXxkPath)

        Return oDatumBusin.DatumDealOper(cXxkMM, cXxkConnPara, cFjPath, nDetail)

    End Function

    ''' <summary>
    ''' Copies rqsj folders of one bmc into a local target directory. Each entry is either one value
    ''' or a comma pair giving separate source and target values through GetFgfLeft and GetFgfRight.
    ''' In local mode each folder is copied in turn and failures do not stop the loop; in web mode
    ''' everything is fetched as one package.
    ''' </summary>
    Public Shared Function z_OperFj_jh(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String, ByVal cXmml_tar As String, ByVal arrRqsj_jh() As String) As String

        Dim cLjwjPath_sou As String
        z_OperFj_jh = ""

        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无附件数组"

        Dim struXxkLj_sou As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cLjwjPath_sou = BmcToLjwjPath(struXxkLj_sou.cXxkPath, cBmc_sou)

        If struXxkLj_sou.cUrlDatumFile = "" Then
            Dim cResult, cRqsj, cRqsj_sou, cRqsj_tar, cTargetFile As String
            For Each cRqsj In arrRqsj_jh
                If cRqsj.IndexOf(",") >= 0 Then
                    cRqsj_sou = GetFgfLeft(cRqsj, ",")
                    cRqsj_tar = GetFgfRight(cRqsj, ",")
                Else
                    cRqsj_sou = cRqsj
                    cRqsj_tar = cRqsj
                End If

                ' An entry without a comma, such as "A1", is copied to cXmml_tar & "/A1".
                cTargetFile = cXmml_tar & "/" & cRqsj_tar
                cResult = LjwjJtoLocal(oWj8RowV_sou, cBmc_sou, cRqsj_sou, cTargetFile)

                ' Errors are joined with vbCrLf, giving one line per failing folder. The result
                ' stays "" only if every folder succeeded.
                If cResult <> "" Then
                    If z_OperFj_jh = "" Then
                        z_OperFj_jh = cResult
                    Else
                        z_OperFj_jh = z_OperFj_jh & vbCrLf & cResult
                    End If
                End If
            Next
        Else
            z_OperFj_jh = z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, cXmml_tar, arrRqsj_jh)
        End If

    End Function

    ''' <summary>
    ''' Copies rqsj folders between two stores. OperLjwjJ handles each item when the source is local
    ''' or both stores have the same URL. Otherwise all items are downloaded as one package into the
    ''' target folder and then backed up under their target names.
    ''' </summary>
    Public Shared Function z_OperFj_jh(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String, ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String, ByVal arrRqsj_jh() As String) As String

        Dim cLjwjPath_sou, cLjwjPath_tar As String
        z_OperFj_jh = ""

        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无附件数组"

        Dim struXxkLj_sou As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cLjwjPath_sou = BmcToLjwjPath(struXxkLj_sou.cXxkPath, cBmc_sou)
        cLjwjPath_tar = BmcToLjwjPath(oWj8RowV_tar.Item("xxklj").Trim, cBmc_tar)
        Dim struXxkLj_tar As struXxkLj = SplitXxkLj(oWj8RowV_tar)

        Dim cResult, cRqsj, cRqsj_sou, cRqsj_tar As String
        Dim arrRqsj_tar() As String
        Dim i As Integer

        ' The URLs are compared after ToUpper, so values differing only in letter case count as
        ' the same store.
        If struXxkLj_sou.cUrlDatumFile = "" OrElse struXxkLj_sou.cUrl.ToUpper = struXxkLj_tar.cUrl.ToUpper Then
            For Each cRqsj In arrRqsj_jh
                If cRqsj.IndexOf(",") >= 0 Then
                    cRqsj_sou = GetFgfLeft(cRqsj, ",")
                    cRqsj_tar = GetFgfRight(cRqsj, ",")
                Else
                    cRqsj_sou = cRqsj
                    cRqsj_tar = cRqsj
                End If

                cResult = OperLjwjJ(oWj8RowV_sou, cBmc_sou, cRqsj_sou, oWj8RowV_tar, cBmc_tar, cRqsj_tar, Enums.DatumOperDetail.CopyLjwjJ, False)

                If cResult <> "" Then
                    If z_OperFj_jh = "" Then
                        z_OperFj_jh = cResult
                    Else
                        z_OperFj_jh = z_OperFj_jh & vbCrLf & cResult
                    End If
                End If
            Next
        Else
            z_OperFj_jh = z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, oWj8RowV_tar, cBmc_tar, arrRqsj_jh)

            If z_OperFj_jh = "" Then
                '文件备份
                ReDim arrRqsj_tar(arrRqsj_jh.Length - 1)
                For i = 0 To arrRqsj_jh.Length - 1
                    If arrRqsj_jh(i).IndexOf(",") >= 0 Then
                        arrRqsj_tar(i) = GetFgfRight(arrRqsj_jh(i), ",")
                    Else
                        arrRqsj_tar(i) = arrRqsj_jh(i)
                    End If
                Next
                ' This backup runs only in the package branch, and only when the whole download
                ' returned "".
                modAutoBackup_s.z_OperFj_jh(oWj8RowV_tar, cBmc_tar, arrRqsj_tar, Enums.DatumOperDetail.CopyLjwjJ)
            End If
        End If

    End Function

    ''' <summary>
    ''' Fetches one sample file from the bmc attachment folder to a local path. In local mode this
    ''' is a file copy; in web mode it uses z_DownFile. No backup is recorded because the store is
    ''' not changed.
    ''' </summary>
    Public Shared Function YbwjDownLoad(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String, ByVal cTargetFile As String) As String

        '2015-11-18 编写

        YbwjDownLoad = "" '返回值

        Dim cRelaXxkFile As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cRelaXxkFile = BmcToLjwjPath(struXxkLj.cXxkPath, cBmc) & "/" & cYbName

        If struXxkLj.cUrlDatumFile.Length = 0 Then
            YbwjDownLoad = FileSysOperation(cRelaXxkFile, cTargetFile, Enums.DatumOperDetail.AddFjFile, True)
        Else
            YbwjDownLoad = z_DownFile(oWj8RowV, cRelaXxkFile, cTargetFile, True)
        End If

    End Function

    ''' <summary>
    ''' Pushes an edited local copy of a sample file back to the bmc attachment folder. It does so
    ''' only when the file exists and was written at or after tOldTime, then records the change with
    ''' modAutoBackup_s.ReportOper.
    ''' </summary>
    Public Shared Function YbwjUpLoad(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String, ByVal cLocalFile As String, ByVal tOldTime As Date) As String

        YbwjUpLoad = "" '返回值

        ' A missing local file returns "", the same as success.
        If Not File.Exists(cLocalFile) Then Exit Function

        Dim cLjwjPath, cXxkMM As String
        Dim struXxkLj As struXxkLj
        Dim tWriteTime As Date = File.GetLastWriteTime(cLocalFile)

        '文件未被修改过----（不比创建时间：Mono 在 Linux 上把它报为最后修改时间）
        If tWriteTime < tOldTime Then Exit Function

        cXxkMM = z_GetXxkMM(oWj8RowV)
        struXxkLj = SplitXxkLj(oWj8RowV)
        cLjwjPath = BmcToLjwjPath(struXxkLj.cXxkPath, cBmc)

        If struXxkLj.cUrlDatumFile.Length = 0 Then
            Dim cTargetFile As String = cLjwjPath & "/" & cYbName
            YbwjUpLoad = FileSysOperation(cLocalFile, cTargetFile, Enums.DatumOperDetail.AddFjFile, True)
        Else
            YbwjUpLoad = z_UpLoadFil2(oWj8RowV, cLjwjPath, cLocalFile, cYbName, True)
        End If

        If YbwjUpLoad = "" Then
            '文件备份
            Dim cRelaFile As String = BmcToLjwjPath("", cBmc) & "/" & cYbName
            modAutoBackup_s.ReportOper(oWj8RowV, cLocalFile, cRelaFile)
        End If

    End Function

    ''' <summary>
    ''' Deletes one sample file, always through DatumDealOper. The result is discarded and no backup
    ''' is recorded.
    ''' </summary>
    Public Shared Sub YbwjDelete(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String)

        '2015-11-19
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim oDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)
        Dim cXxkConnPara As String = XxkConnPara_jh(oWj8RowV)
        Dim cFjPath As String = BmcToLjwjPath(struXxkLj.cXxkPath, cBmc) & "/" & cYbName

        oDatumBusin.DatumDealOper(cXxkMM, cXxkConnPara, cFjPath, Enums.DatumOperDetail.DelFjFile)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Reads the wj1d rows of a model bmc, passes them with the new bmc to ModiTableKey, then
    ''' copies the attachment files they list within the same store. If there are no rows, nothing
    ''' happens.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String)

        ' 2018-02-12

        '1--先复制“wj1d”中的数据行。
        Dim cTabDd As String = "wj1d"
        Dim cSqlString As String = "Select * From " & cTabDd & " Where bmc='" & Replace(cBmc_mod, "'", "''") & "'"
        Dim oWj1dTable As DataTable = claDatumBusi.GetXxkTable(cTabDd, oWj8RowV, cSqlString)
        If oWj1dTable Is Nothing OrElse oWj1dTable.Rows.Count <= 0 Then Exit Sub
        dllLihe_cj.DatumDea_.ModiTableKey(cTabDd, oWj1dTable, cBmc_new, 0)

        '2--复制文件附件目录下的文件到目标路径。
        z_CopyExcelMod(oWj1dTable, oWj8RowV, oWj8RowV, cBmc_mod)
    End Sub

    ''' <summary>
    ''' For each row, ybbh is turned into a file name by z_GetYbName, and OperLjwjFile copies that
    ''' file from the model folder to the new folder. The results are not collected, so the Sub
    ''' reports nothing.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj1dTable As DataTable, ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_mod As DataRowView, ByVal cBmc_mod As String)

        ' 2018-02-08
        '------复制文件附件目录下的文件到目标路径。

        If oWj1dTable Is Nothing Then Exit Sub
        If oWj1dTable.Rows.Count <= 0 Then Exit Sub
        ' The target folder comes from the first row alone, so every row's file goes into that one
        ' folder.
        Dim cBmc As String = oWj1dTable.Rows(0).Item("bmc").ToString.Trim

        Dim cXmlj_new As String = GetXmLj(oWj8RowV_new, cBmc)
        Dim cXmlj_mod As String = GetXmLj(oWj8RowV_mod, cBmc_mod)

        '复制数据行对应文件附件----
        Dim cYbName As String
        Dim oWj1dRow As DataRow
        Dim cSourFile, cTargFile As String
        For Each oWj1dRow In oWj1dTable.Rows

            '目标文件-----源文件-------
            cYbName = modFilesOu2.z_GetYbName(oWj1dRow.Item("ybbh"))
            cSourFile = cXmlj_mod & "/" & cYbName
            cTargFile = cXmlj_new & "/" & cYbName

            Call OperLjwjFile(oWj8RowV_mod, cSourFile, oWj8RowV_new, cTargFile, Enums.DatumOperDetail.AddFjFile)
        Next

    End Sub
    ''' <summary>
    ''' Copies the listed files into a local folder instead, through FjToLocal, so an overwrite
    ''' prompt can appear for each existing file.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj1dTable As DataTable, ByVal oWj8RowV_mod As DataRowView, ByVal cBmc As String, ByVal cLocaXxklj As String)

        '2018-02-08
        '------复制文件附件目录下的文件到目标路径。

        If oWj1dTable Is Nothing Then Exit Sub
        If oWj1dTable.Rows.Count <= 0 Then Exit Sub

        Dim cXmlj_mod As String = GetXmLj(oWj8RowV_mod, cBmc)
        ' For example, cLocaXxklj "D:/db" and bmc "T01" give "D:/db/Slwl_fj/Ljwj_T01".
        Dim cXmlj_new As String = cLocaXxklj & "/Slwl_fj/Ljwj_" & cBmc

        '复制数据行对应文件附件----
        Dim cYbName As String
        Dim oWj1dRow As DataRow
        Dim cSourFile, cTargFile As String
        For Each oWj1dRow In oWj1dTable.Rows

            '目标文件-----源文件-------
            cYbName = modFilesOu2.z_GetYbName(oWj1dRow.Item("ybbh"))
            cSourFile = cXmlj_mod & "/" & cYbName
            cTargFile = cXmlj_new & "/" & cYbName

            Call FjToLocal(oWj8RowV_mod, cSourFile, cTargFile, Enums.DatumOperDetail.AddFjFile)
        Next

    End Sub

    ''' <summary>
    ''' Asks the web side (DatumOpera2 with DownPackFj, with bmc as the first argument) to pack the
    ''' requested rqsj folders. z_DownloadLihe then downloads and unpacks the package into
    ''' cXmml_tar.
    ''' </summary>
    Private Shared Function z_DownloadFj_rqsj(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String, ByVal cXmml_tar As String, ByVal arrRqsj_jh() As String) As String

        Dim cXxkConnPara, cNote, cPackFile As String
        z_DownloadFj_rqsj = ""

        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无RQSJ数组"

        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cXxkConnPara = XxkConnPara_jh(oWj8RowV_sou)
        oDatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)

        '由网站打包----
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        ' A progress note is posted before the pack request, which may take time on the server.
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera2(cBmc_sou, cXxkConnPara, arrRqsj_jh, Enums.DatumOperDetail.DownPackFj)

        '下载并解包----
        z_DownloadFj_rqsj = z_DownloadLihe(oWj8RowV_sou, oDatumBusin, cPackFile, cXmml_tar)

    End Function

    Private Shared Function z_DownloadFj_rqsj(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String, ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String, ByVal arrRqsj_jh() As String) As String

        ' The target folder is derived from the trimmed xxklj text of the target row and its bmc.
        Dim cXmml_tar As String = BmcToLjwjPath(oWj8RowV_tar.Item("xxklj").Trim, cBmc_tar)
        Return z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, cXmml_tar, arrRqsj_jh)

    End Function

    ''' <summary>
    ''' Uses the same names for the source paths and the unpacked names.
    ''' </summary>
    Private Shared Function z_DownloadFj_arr(ByVal oWj8RowV As DataRowView, ByVal cRelaXxkPath As String, ByVal cTargetPath As String, ByVal aRelaXxkFj() As String) As String

        Return z_DownloadFj_arr(oWj8RowV, cRelaXxkPath, cTargetPath, aRelaXxkFj, aRelaXxkFj)

    End Function

    ''' <summary>
    ''' Packs named files under one relative store path and unpacks them locally. The target name
    ''' array must match the source array one for one, and that order is kept.
    ''' </summary>
    Private Shared Function z_DownloadFj_arr(ByVal oWj8RowV As DataRowView, ByVal cRelaXxkPath As String, ByVal cTargetPath As String, ByVal aRelaXxkFj_sou() As String, ByVal aRelaXxkFj_tar() As String) As String

        Dim arrFjPath() As String
        Dim cXxkConnPara, cNote, cPackFile As String
        z_DownloadFj_arr = ""

        If aRelaXxkFj_sou Is Nothing OrElse aRelaXxkFj_sou.Length <= 0 Then Return "无附件数组"
        If aRelaXxkFj_tar Is Nothing OrElse aRelaXxkFj_tar.Length <> aRelaXxkFj_sou.Length Then Return "目标附件数组与源附件数组不匹配"

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim nCount As Integer
        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cXxkConnPara = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)

        nCount = aRelaXxkFj_sou.Length
        ReDim arrFjPath(nCount - 1)
        For i As Integer = 0 To nCount - 1
            ' Each source is prefixed with cRelaXxkPath, so "p" and "a.doc" give "p/a.doc".
            arrFjPath(i) = cRelaXxkPath & "/" & aRelaXxkFj_sou(i)
        Next

        '由网站打包----
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera3(cXxkMM, cXxkConnPara, arrFjPath, aRelaXxkFj_tar, Enums.DatumOperDetail.DownPackFj)

        '下载并解包----
        z_DownloadFj_arr = z_DownloadLihe(oWj8RowV, oDatumBusin, cPackFile, cTargetPath)

    End Function

    ''' <summary>
    ''' Downloads the attachment folders listed in wj1 rows in batches, sized by the running total
    ''' from FilenamesToWjcc. Rows with an empty FileNames are skipped entirely.
    ''' </summary>
    Private Shared Function z_DownloadLjwjJ_wj1(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal cTargPath As String) As String

        Dim arrRqsj(), arrRelaFjPath() As String
        z_DownloadLjwjJ_wj1 = ""

        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then Exit Function

        Dim cMsg As String = ""
        Dim cFjPath As String = ""
        Dim nCount As Integer
        Dim nWjcc As Integer = 0
        arrRqsj = Nothing
        arrRelaFjPath = Nothing
        nCount = 0

        For Each oWj1Row As DataRow In oWj1Table.Rows
            Dim cBmc, cFileNames, cRelaFjPath, cRqsj As String
            cFileNames = oWj1Row.Item("FileNames").Trim
            If cFileNames <> "" Then
                nWjcc = nWjcc + FilenamesToWjcc(cFileNames)

                '累计文件过大时，先分批下载----
                If nWjcc > 300000 AndAlso nCount > 0 Then
                    Dim cResult As String = z_DownloadLjwjJ_arr(oWj8RowV, arrRelaFjPath, arrRqsj, cTargPath)
                    ' The first failing batch ends the method, and its message is returned.
                    If cResult <> "" Then Return cResult

                    nWjcc = FilenamesToWjcc(cFileNames)
                    arrRqsj = Nothing
                    arrRelaFjPath = Nothing
                    nCount = 0
                End If

                cRqsj = oWj1Row.Item("rqsj").Trim
                ' bmc comes from the target path, not the row, so every row uses the same bmc.
                cBmc = dllLihe_cj.DatumDea_.z_GetBmc(cTargPath)
                cRelaFjPath = BmcToLjwjPath("", cBmc) & "/" & cRqsj

                ' Both arrays grow by one per row, keeping path i paired with rqsj i, which
                ' becomes its unpacked name.
                ReDim Preserve arrRqsj(nCount)
                arrRqsj(nCount) = cRqsj
                ReDim Preserve arrRelaFjPath(nCount)
                arrRelaFjPath(nCount) = cRelaFjPath
                nCount = nCount + 1
            End If
        Next

        ' Whatever remains after the last flush is downloaded here.
        If nCount > 0 Then
            z_DownloadLjwjJ_wj1 = z_DownloadLjwjJ_arr(oWj8RowV, arrRelaFjPath, arrRqsj, cTargPath)
        End If

    End Function

    ''' <summary>
    ''' Uses the same relative paths for source and target names.
    ''' </summary>
    Public Shared Function z_DownloadLjwjJ_arr(ByVal oWj8RowV As DataRowView, ByVal aRelaFjPath() As String, ByVal cTargPath As String) As String

        z_DownloadLjwjJ_arr = ""
        Return z_DownloadLjwjJ_arr(oWj8RowV, aRelaFjPath, aRelaFjPath, cTargPath)

    End Function

    ''' <summary>
    ''' Web-only package download: each relative path is prefixed with the store path and packed
    ''' with DownPackLjwjJ. Paired target names decide how items are unpacked into cTargPath.
    ''' </summary>
    Public Shared Function z_DownloadLjwjJ_arr(ByVal oWj8RowV As DataRowView, ByVal aRelaFjPath_sou() As String, ByVal aRelaFjPath_tar() As String, ByVal cTargPath As String) As String

        Dim arrFjPath() As String
        Dim cXxkConnPara, cNote, cPackFile As String
        z_DownloadLjwjJ_arr = ""

        If aRelaFjPath_sou Is Nothing OrElse aRelaFjPath_sou.Length <= 0 Then Return "z_DownloadLjwjJ_arr --无附件数组"
        If aRelaFjPath_tar Is Nothing OrElse aRelaFjPath_tar.Length <> aRelaFjPath_sou.Length Then Return "z_DownloadLjwjJ_arr --目标附件数组与源附件数组不匹配"

        Dim cXxkMM As String
        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        ' A store with no datum URL returns a message instead of downloading.
        If struXxkLj.cUrlDatumFile = "" Then Return "z_DownloadLjwjJ_arr --非Web信息库"

        ReDim arrFjPath(aRelaFjPath_sou.Length - 1)
        For i As Integer = 0 To aRelaFjPath_sou.Length - 1
            arrFjPath(i) = struXxkLj.cXxkPath & "/" & aRelaFjPath_sou(i)
        Next

        cXxkMM = z_GetXxkMM(oWj8RowV)
        cXxkConnPara = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)

        '由网站打包----
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera3(cXxkMM, cXxkConnPara, arrFjPath, aRelaFjPath_tar, Enums.DatumOperDetail.DownPackLjwjJ)

        '下载并解包----
        z_DownloadLjwjJ_arr = z_DownloadLihe(oWj8RowV, oDatumBusin, cPackFile, cTargPath)

    End Function

End Class
