' Moves files and folders between this machine and the server behind an information-library row,
' and detaches, deletes or copies library databases and project tables. Downloads and uploads run
' through modal forms (forDownloadWin, forUploadWin) whose zc_ErrMess is turned into a returned
' string, where an empty string means success. Most methods first resolve the row's paths with
' SplitXxkLj, its password with z_GetXxkMM and its connection parameters with XxkConnPara_jh, then
' build relative paths with forward slashes. Child-file lists travel as one string: the folder's
' base name, a line break, then the list. Packed attachments go through a randomly named .lihe
' file under the Temp folder of shaDataConllPath, which is deleted after use.
Imports System.IO
Imports DCOM = dllCommon_cj.namStrings
Imports SCOM = dllCommon_cj.namSqlExcu
Imports BCOM = dllLihe_cj.DataBase
Imports DCOP = dllLihe_cj.DatumDea_
Imports PPUB = dllLihe_cj2.claPubuni2
Imports LMG = dllLihe_cj.modGlobal
Imports GMG2 = dllLihe_cj2.modGloba2
Imports dllCommon_cj
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2


Partial Public Class claDatumBusi

    '*********************************下载及上载文件****************************************
#Region "下载及上载文件"
#Region "下载文件（夹）"

    ''' <summary>
    ''' Downloads a packed attachment from the server into a random temporary .lihe file, unpacks it
    ''' into cTargetPath, deletes the temporary file, then asks the server to delete the package.
    ''' Nothing for cRelaLiheFile1 is reported as a packing failure. An empty string means there is
    ''' nothing to fetch, so it returns "" without a server call.
    ''' </summary>
    Private Shared Function z_DownloadLihe(ByVal oWj8RowV As DataRowView, ByVal oDtBusiness As DatumBusin.DatumBusin, _
                                           ByVal cRelaLiheFile1 As String, ByVal cTargetPath As String) As String
        '下载‘利和包’(Web服务器)，并且要解压缩，到目标文件夹
        Dim cErrMess As String = ""
        If cRelaLiheFile1 IsNot Nothing AndAlso cRelaLiheFile1 <> "" Then
            '下载附件 ...
            '先下载，到本机指定的目标缓存文件夹
            Dim cMess As String = "   下载的附件 " & Path.GetFileName(cRelaLiheFile1)
            forThreadMdi.z_AddNote(cMess, True)
            Dim cTargetFile As String = LMG.shaDataConllPath & "/Temp/" & Path.GetRandomFileName & ".lihe"
            cErrMess = z_DownFile(oWj8RowV, cRelaLiheFile1, cTargetFile, False)
            ' Unpacking only happens when z_DownFile returned exactly "", which is its success
            ' value.
            If cErrMess IsNot Nothing AndAlso cErrMess = "" Then
                '解压缩
                cMess = "   解压缩已下载的附件 …"
                forThreadMdi.z_AddNote(cMess, True)
                ' Only a negative DeCompress result counts as failure; zero or above is accepted.
                Dim nSun As Integer = modPkzip.DeCompress(cTargetFile, cTargetPath, 0)
                If nSun < 0 Then cErrMess = "claDatumBusi.z_DownloadLihe --解压缩附件有误！"
            End If
            ' The temporary package is removed whether or not unpacking succeeded, so repeated
            ' downloads do not pile up in Temp.
            If File.Exists(cTargetFile) Then FileSysOperation(cTargetFile, "", DatumOperDetail.TEM_FILEDEL, True)
        Else
            If cRelaLiheFile1 Is Nothing Then
                cErrMess = "网站打包附件有误！，可能是选择的记录过多，致使打包附件尺寸过大。"
            End If
        End If

        '删除服务器上的‘利和包’
        If cRelaLiheFile1 IsNot Nothing AndAlso cRelaLiheFile1 = "" Then '提前返回
            ' An empty name means no package exists on the server, so the delete request below is
            ' skipped.
            Return cErrMess
        End If
        ' This is also reached when the download or unpacking failed, and when the name is
        ' Nothing; in that case the array sent holds a single Nothing entry.
        Dim aRelaFile() As String = {cRelaLiheFile1}
        oDtBusiness.ServerOper("", "", aRelaFile, DatumOperDetail.TEM_FILEDEL)

        Return cErrMess
    End Function

    Private Shared Function z_DownFile(ByVal oWj8RowV As DataRowView, _
                            ByVal cRelaFile As String, ByVal cTargetFile As String, ByVal IsHtmFile As Boolean) As String
        '下载单个文件，包含其相关子文件
        Dim cErrMess As String = ""
        Dim cUrl_s As String
        Dim oStrXxkLj = SplitXxkLj(oWj8RowV)
        cUrl_s = oStrXxkLj.cUrl & "\" & cRelaFile
        Try
            cUrl_s = cUrl_s.Replace("\", "/")
            Dim cRelaChild_jh As String = z_DownChild_jh(oWj8RowV, cRelaFile, IsHtmFile)
            cErrMess = DownLoad_win(oStrXxkLj.cUrlDatumFile, cUrl_s, cTargetFile, _
                                         False, cRelaChild_jh, True)

        Catch ex As Exception
            cErrMess = "z_DownFile -- " & ex.Message
        End Try

        ' A partly written target file is deleted whenever an error text exists, so callers never
        ' find a half-downloaded file under the expected name.
        If File.Exists(cTargetFile) Then
            If cErrMess.Length > 0 Then FileSysOperation(cTargetFile, "", DatumOperDetail.TEM_FILEDEL, False)
        End If

        Return cErrMess
    End Function

    Private Shared Function DownLoad_win(ByVal cUrlDatumFile As String, ByVal cUrlF As String, ByVal cTargetF As String, _
                            ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean) As String
        Dim cErrMess As String = ""
        ' The form performs the transfer while shown modally. Its zc_ErrMess is read after it
        ' closes, and an empty value means the transfer succeeded.
        Dim forDown As New forDownloadWin(cUrlDatumFile, cUrlF, cTargetF, IsFolder, cRelaChild_jh, IsAutoClose)
        forDown.StartPosition = FormStartPosition.CenterParent
        forDown.ShowDialog()
        cErrMess = Nothing
        If forDown.zc_ErrMess <> "" Then
            If IsFolder = False Then
                cErrMess = "下载文件有误："
            Else
                cErrMess = "下载文件夹有误："
            End If
            ' Assigning to the function name sets the return value: a heading for file or folder,
            ' a line break, then the form's own error text.
            DownLoad_win = cErrMess & vbCrLf & forDown.zc_ErrMess
        Else
            DownLoad_win = ""
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released
        ' explicitly here.
        forDown.Dispose()

    End Function

    ''' <summary>
    ''' Downloads a library folder, but only when the row has a web service URL. It first asks the
    ''' server for the folder's child list. If that list is empty or Nothing, nothing is downloaded
    ''' and "" is returned.
    ''' </summary>
    Private Shared Function DownLoadDir(ByVal oWj8RowV As DataRowView, _
                    ByVal cRelaPath As String, ByVal cTargetDir As String) As String
        '下载信息库文件夹至指定目标文件夹
        Dim cErrMessage As String = ""
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)

        Dim sXxkLj As struXxkLj
        sXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As DatumBusin.DatumBusin = New DatumBusin.DatumBusin(sXxkLj.cUrlDatumFile)
        If sXxkLj.cUrlDatumFile.Length > 0 Then

            Dim cUrl_s As String = sXxkLj.cUrl & "/" & cRelaPath
            cUrl_s = cUrl_s.Replace("\", "/")

            Dim cRelaChild_jh As String = z_DownChildFiles_jh(oWj8RowV, cRelaPath)
            ' An empty child list is treated as nothing to download rather than as an error.
            If cRelaChild_jh IsNot Nothing AndAlso cRelaChild_jh <> "" Then
                cErrMessage = DownLoad_win(sXxkLj.cUrlDatumFile, cUrl_s, cTargetDir, True, cRelaChild_jh, True)
            End If

        End If

        DownLoadDir = cErrMessage
    End Function

    ''' <summary>
    ''' Derives the web-service URL from the update file URL. If that URL comes out empty, it shows
    ''' a message box and returns an error before opening any download form.
    ''' </summary>
    Public Overloads Shared Function z_DownUpdateFile(ByVal cUpdateFileUrl As String, _
                                                     ByVal cTargFile As String) As String
        '作废
        '1  cUpdateFileUrl如下形式：http://localhost/LiheUpdate_new/xxx.XXX
        '2  根据cUpdateFileUrl推断缓存文件相关信息： http://127.0.0.1/WebDatumDeal.asmx
        Dim cErrMessage As String = ""
        '1
        Dim cUrlDatumFile As String = z_GetUrlDatumFile(cUpdateFileUrl)
        If cUrlDatumFile Is Nothing OrElse cUrlDatumFile = "" Then
            MessageBox.Show("‘利和Web服务’路径有误", "claDatumBusi.z_DownUpdateFile")
            Return "claDatumBusi.z_DownUpdateFile --‘利和Web服务’路径有误"
        End If

        ' Passes Nothing as the child list, so only the single file is transferred.
        cErrMessage = DownLoad_win(cUrlDatumFile, cUpdateFileUrl, cTargFile, False, Nothing, True)
        Return cErrMessage
    End Function

    Private Shared Function z_GetUrlDatumFile(ByVal cUpdateUrl As String) As String
        '作废
        '1  cUpdateUrl如下形式：http://localhost/LiheUpdate_new/xxx.XXX
        '2  根据cUpdateUrl推断缓存文件相关信息： http://127.0.0.1/WebDatumDeal.asmx

        Dim cFgfLeft As String = DCOM.GetFgfLeft(cUpdateUrl, "/LiheUpdate_new")
        z_GetUrlDatumFile = cFgfLeft & "/WebDatumDeal.asmx"
    End Function

    ''' <summary>
    ''' Returns Nothing unless IsHtmFile is set and the extension maps to FileType.HTML. For HTML
    ''' files it builds two companion-folder candidates from the path left of the last "." plus
    ''' "_files", then ".files", and keeps the first one for which the server returns a non-empty
    ''' child list.
    ''' </summary>
    Private Shared Function z_DownChild_jh(ByVal oWj8RowV As DataRowView, _
                            ByVal cRelaFile As String, ByVal IsHtmFile As Boolean) As String
        Dim cRelaChild_jh As String = Nothing
        ' Slashes are normalised before the extension and folder names are derived, so both
        ' separator styles give the same folder path.
        cRelaFile = cRelaFile.Replace("\", "/")
        Dim cExtName As String = Path.GetExtension(cRelaFile)
        If IsHtmFile AndAlso GetFileType(cExtName) = FileType.HTML Then
            '该文件为Htm文件，默认应将其相关文件夹一并下载
            Dim childFolders() As String = New String() {"_files", ".files"}
            For Each cFG As String In childFolders
                Dim cRelaFolder1 As String = DCOM.GetLastFgfLeft(cRelaFile, ".") & cFG
                cRelaChild_jh = z_DownChildFiles_jh(oWj8RowV, cRelaFolder1)
                If cRelaChild_jh IsNot Nothing AndAlso cRelaChild_jh <> "" Then
                    Exit For
                End If
            Next
        End If
        Return cRelaChild_jh
    End Function

    ''' <summary>
    ''' Resolves the row's password, paths and connection parameters, then delegates to the string
    ''' overload. Any exception is swallowed, and the caller then gets Nothing, the same as "no
    ''' child files".
    ''' </summary>
    Private Overloads Shared Function z_DownChildFiles_jh(ByVal oWj8RowV As DataRowView, _
                           ByVal cRelaPath As String) As String
        Dim cRelaChild_jh As String = Nothing
        Try
            Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)
            Dim sXxkLj As struXxkLj
            sXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

            cRelaChild_jh = z_DownChildFiles_jh(cXxkMM1, cConnPara_jh, sXxkLj.cUrlDatumFile, cRelaPath)
        Catch ex As Exception
        End Try

        Return cRelaChild_jh 'Web环境下文件列表字符串
    End Function

    ''' <summary>
    ''' Asks the server for the child files of cRelaPath using the WJJ_CHILDFILES operation. For a
    ''' row with an empty service URL, or on any exception, the result is Nothing.
    ''' </summary>
    Public Overloads Shared Function z_DownChildFiles_jh(ByVal cXxkMM1 As String, ByVal cConnPara_jh1 As String, _
                                                         ByVal cUrlDatumFile As String, ByVal cRelaPath As String) As String

        Dim cRelaChild_jh As String = Nothing
        Try
            If cUrlDatumFile.Length > 0 Then
                Dim oDtBusiness As DatumBusin.DatumBusin = New DatumBusin.DatumBusin(cUrlDatumFile)
                cRelaPath = cRelaPath.Replace("\", "/")
                cRelaChild_jh = oDtBusiness.DatumDealOper(cXxkMM1, cConnPara_jh1, cRelaPath, DatumOperDetail.WJJ_CHILDFILES)

                If cRelaChild_jh IsNot Nothing AndAlso cRelaChild_jh <> "" Then
                    Dim cBaseName = Path.GetFileName(cRelaPath)
                    ' Prefixes the folder's base name as the first line. For example,
                    ' "lib/page_files" gives "page_files", a line break, then the server's list,
                    ' which is the format DownLoad_win and the upload forms receive.
                    cRelaChild_jh = cBaseName & vbCrLf & cRelaChild_jh
                End If
            End If
        Catch ex As Exception
        End Try

        Return cRelaChild_jh 'Web环境下文件列表字符串

    End Function

#End Region

#Region "上载文件（夹）"

    '2014-3-20调整
    Public Shared Function z_UpLoadFile(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                         ByVal cLocalFile As String, ByVal cFileName As String, ByVal IsHtmFile As Boolean) As String
        '该函数调整后，调用多有的原函数UpLoadFile()，以避免：修正原UpLoadFile()接口可能导致意外。
        '上载本机新文件至服务器信息库指定目标
        '            cBmc--isnot nothing时，cRqsj可为nothing
        '2012-06-05： 重新调整该函数及同名但参数不同的函数：UpLoadFile
        '2013-3-18调整，可将本ub中，含有多次使用GetJdhLevel()改为使用GetJdhLevel_xmwjj()以提速。
        Dim cRelaPath As String = GetXmLj(oWj8RowV, cBmc)
        ' The date folder is appended only when cRqsj has text. For example, project path "P" with
        ' cRqsj "2014" gives "P/2014"; Nothing or "" leaves "P".
        If cRqsj IsNot Nothing AndAlso cRqsj <> "" Then
            cRelaPath = cRelaPath & "/" & cRqsj
        End If
        Return z_UpLoadFil2(oWj8RowV, cRelaPath, cLocalFile, cFileName, IsHtmFile)
    End Function


#Region "2014-4-2调整，UpLoadFil2() 》》UpLoadF，分调整"
    '该处的UpLoadFil2 ()及以下UpLoadF()，由原UpLoadFile_2012(2013-12-14之前)调整(并重命名)而来。
    '2014-4-2停用UpLoadWeb()，改用UpLoadWin()上载

    Public Shared Function z_UpLoadFil2(ByVal oWj8RowV As DataRowView, ByVal cRelaPath As String, _
                        ByVal cLocalFile As String, ByVal cFileName As String, ByVal IsHtmFile As Boolean) As String
        Dim cMessage As String = ""
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)
        Dim sXxkLj As struXxkLj
        sXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim cTemFile As String
        ' cFileName must not be Nothing because its Length is read. An empty value keeps the local
        ' file's own name as the target name.
        If cFileName.Length > 0 Then
            cTemFile = cRelaPath & "/" & cFileName
        Else
            cTemFile = cRelaPath & "/" & Path.GetFileName(cLocalFile)
        End If
        Dim IsFolder As Boolean = False
        Dim IsAutoClose As Boolean = True

        Dim cChildFiles As String = Nothing
        ' For HTML files the companion list comes from the local companion folder when
        ' GetHtmChildWjj finds one, with the base-name header added. Otherwise GetPrevAndChild
        ' supplies the list.
        If IsHtmFile Then 'Htm文件，将其相关文件夹一并下载和上载
            Dim cChildLj_folder As String = GetHtmChildWjj(cLocalFile)
            If cChildLj_folder.Length > 0 Then
                Dim aChildFiles() As String = GetRelaFiles(cChildLj_folder)
                cChildFiles = ArrToStr(aChildFiles, False)
                If cChildFiles IsNot Nothing AndAlso cChildFiles <> "" Then
                    Dim cBaseName = Path.GetFileName(cChildLj_folder)
                    cChildFiles = cBaseName & vbCrLf & cChildFiles
                End If
            Else
                cChildFiles = GetPrevAndChild(cLocalFile)
            End If
        End If

        ' Refuses the upload when companion files exist and the target name differs from the local
        ' name, because the companion folder would no longer match the renamed file. For example,
        ' local "page.htm" with cFileName "new.htm" is cancelled, while "" or "page.htm" proceeds.
        If cChildFiles IsNot Nothing AndAlso cChildFiles <> "" AndAlso cFileName <> "" _
                AndAlso cFileName <> Path.GetFileName(cLocalFile) Then
            '上传文件包含子文件夹，并且目标文件名与原文件名不同，此时上传后的子文件夹将失去关联，故取消上传。
            MessageBox.Show("上传文件包含子文件夹，并且目标文件名与原文件名不同，此时上传后的子文件夹将失去关联，故取消上传。" & vbCrLf _
                        & "原文件：" & cLocalFile & vbCrLf & "目标文件名：" & cFileName & vbCrLf _
                        , "claDatumBusi.z_UpLoadFil2 --意外错误！", MessageBoxButtons.OK)
            Return "claDatumBusi.z_UpLoadFil2 --意外错误！"
        End If

        ' Uploads receive sXxkLj.cUrl, whereas downloads receive cUrlDatumFile.
        cMessage = UpLoadF(cXxkMM1, cConnPara_jh, sXxkLj.cUrl, cTemFile, cLocalFile, _
                           IsFolder, cChildFiles, IsAutoClose)
        Return cMessage
    End Function

    Public Shared Function z_UpLoadDir(ByVal cLocalPath As String, ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        '上载本机文件夹至服务器信息库指定项目
        Dim cRelaPath As String = GetXmLj(oWj8RowV, cBmc)
        Return UpLoadDir(cLocalPath, oWj8RowV, cRelaPath)
    End Function

    ''' <summary>
    ''' Uploads a whole local folder. The child list is built from the local folder's relative
    ''' files, and the folder's base name is put on the first line.
    ''' </summary>
    Private Shared Function UpLoadDir(ByVal cLocalPath As String, ByVal oWj8RowV As DataRowView, ByVal cRelaPath As String) As String
        Dim cMessage As String = ""
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)
        Dim sXxkLj As struXxkLj
        sXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim IsFolder As Boolean = True
        Dim IsAutoClose As Boolean = True

        Dim aChildFiles() As String = GetRelaFiles(cLocalPath)
        Dim cChildFiles As String = ArrToStr(aChildFiles, False)
        If cChildFiles IsNot Nothing AndAlso cChildFiles <> "" Then
            Dim cBaseName = Path.GetFileName(cLocalPath)
            cChildFiles = cBaseName & vbCrLf & cChildFiles
        End If

        ' cRelaPath is passed unchanged as the server-side target, and IsFolder switches the form
        ' and the error heading to folder mode.
        cMessage = UpLoadF(cXxkMM1, cConnPara_jh, sXxkLj.cUrl, cRelaPath, cLocalPath, _
                           IsFolder, cChildFiles, IsAutoClose)
        Return cMessage
    End Function

    Private Shared Function UpLoadF(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWebUrl As String, ByVal cRelaF As String, _
                                    ByVal cSourceF As String, ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, _
                                    ByVal IsAutoClose As Boolean) As String
        Dim cErrMess As String = ""
        ' The same pattern as DownLoad_win: a modal form does the work, and its zc_ErrMess decides
        ' between "" and a prefixed error text.
        Dim forDown As New forUploadWin(cXxkMm, cConnPara_jh, cWebUrl, cRelaF, cSourceF, IsFolder, cRelaChild_jh, IsAutoClose)
        forDown.StartPosition = FormStartPosition.CenterParent
        forDown.ShowDialog() '这种形式forDown窗口中，某些控件可正常显示

        If forDown.zc_ErrMess <> "" Then
            If IsFolder = False Then
                cErrMess = "上传文件有误："
            Else
                cErrMess = "上传文件夹有误："
            End If
            UpLoadF = cErrMess & vbCrLf & forDown.zc_ErrMess
        Else
            UpLoadF = ""
        End If

        forDown.Dispose()

    End Function

#End Region

    ''' <summary>
    ''' Packs all source files into one random .lihe file, then uploads it as a single file into the
    ''' project named by cBmc_tar, with no date folder and with the fixed target name "LiheCompre".
    ''' A Nothing or empty source array returns "" and nothing is uploaded.
    ''' </summary>
    Public Shared Function z_UpLoadFj_arr(ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String, _
                           ByVal aSourFiles() As String, ByVal aRelaFiles() As String) As String
        '上载多个文件至信息库，为附件方式，即将多个文件先打包后上载:

        z_UpLoadFj_arr = ""
        If aSourFiles Is Nothing OrElse aSourFiles.Length <= 0 Then Return ""

        Dim cLocalFile As String
        cLocalFile = LMG.shaDataConllPath & "/Temp/" & IO.Path.GetRandomFileName & ".lihe"
        Try
            forThreadMdi.z_AddNote(vbCrLf & "打包压缩要上载的附件 …", True)
            Dim cRar As String = ""
            Dim nReturn As Integer = Compress(cLocalFile, aSourFiles, aRelaFiles, cRar, False)
            ' A Compress result of zero or less counts as failure, and the returned message
            ' includes the temporary path and the text Compress left in cRar.
            If nReturn <= 0 Then
                Return "压缩文件过程有误！" & vbCrLf & cLocalFile & vbCrLf & cRar
            End If
            forThreadMdi.z_AddNote("上载附件 …", True)
            z_UpLoadFj_arr = z_UpLoadFile(oWj8RowV_tar, cBmc_tar, "", cLocalFile, _
                                               "LiheCompre", False)
            ' The temporary package is deleted only after the upload call returns. The early
            ' failure returns leave it in place.
            FileSysOperation(cLocalFile, "", DatumOperDetail.TEM_FILEDEL, True)
        Catch ex As Exception
            Return "压缩文件过程有误！" & vbCrLf & cLocalFile & vbCrLf & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Splits a file into pieces of nBaseLen bytes inside cTargetPath and returns the piece names
    ''' in order. For a 25-byte file with nBaseLen 10, the pieces are 10, 10 and 5 bytes. A 20-byte
    ''' file gives two 10-byte pieces, and an empty file gives one empty piece.
    ''' </summary>
    Private Shared Function UpLoadFSplid(ByVal cLocalFile As String, ByVal nBaseLen As Integer, ByVal cTargetPath As String) As String()

        Dim cFile() As String = Nothing
        Try
            If Not Directory.Exists(cTargetPath) Then
                Directory.CreateDirectory(cTargetPath)
            End If
            Dim cTem As String = UniqueLong().ToString
            ' The name prefix is the last ten characters of UniqueLong's text, so a value with
            ' fewer than ten digits throws and the method returns Nothing.
            Dim cShi As String = cTem.Substring(cTem.Length - 10)
            Dim nCircular As Integer = -1
            Using oFileStream = New FileStream(cLocalFile, FileMode.Open, FileAccess.Read)
            Dim oBinary As BinaryReader = New BinaryReader(oFileStream)

            ' The length is held in an Integer, so a file of 2 GB or more overflows here and the
            ' method returns Nothing.
            Dim FileLen As Integer = oFileStream.Length

            Dim abyChildFile() As Byte
            Dim cChildFileLj As String
            Do
                nCircular += 1
                ' The array grows by one for each piece. Piece names are the prefix, the piece
                ' index and ".tmp", for example prefix0.tmp, prefix1.tmp.
                ReDim Preserve cFile(nCircular) '重新定义数组大小
                cFile(nCircular) = cShi & nCircular.ToString & ".tmp"
                cChildFileLj = cTargetPath & "/" & cFile(nCircular)

                ' A file whose length is an exact multiple of nBaseLen still ends in this branch.
                ' When the remaining length equals nBaseLen, the last full piece is written by the
                ' Else branch.
                If FileLen > nBaseLen Then  '需分割
                    abyChildFile = oBinary.ReadBytes(nBaseLen)
                    BinaryToFile(abyChildFile, cChildFileLj)
                    FileLen -= nBaseLen
                Else  '此时最后一个子文本文件
                    abyChildFile = oBinary.ReadBytes(FileLen)
                    BinaryToFile(abyChildFile, cChildFileLj)
                    Exit Do  '结束分割
                End If

            Loop
            oBinary.Close()
            oFileStream.Close()
            End Using

        Catch ex As Exception
            cFile = Nothing
        End Try

        ' Exceptions are swallowed, and Nothing is returned after any failure.
        UpLoadFSplid = cFile
    End Function

#End Region
#End Region

    '***************************************删除和分离，及数据表（及相关数据）复制********************************************
#Region "删除和分离，及数据表（及相关数据）复制"
    ''' <summary>
    ''' Detaches every listed library whose xxklj path starts with shaDataConllPath, compared
    ''' without regard to case. It exits quietly when the list or that path is missing. The first
    ''' exception shows a message box and stops the loop.
    ''' </summary>
    Public Shared Sub DetachSjj()
        Dim cEvMcm As String
        Dim cXxklj As String
        Try

            If shaWJ8_v Is Nothing OrElse dllLihe_cj.modGlobal.shaDataConllPath Is Nothing OrElse dllLihe_cj.modGlobal.shaDataConllPath = "" Then Exit Sub
            cEvMcm = dllLihe_cj.modGlobal.shaDataConllPath
            For Each oWj8RowV As DataRowView In shaWJ8_v
                cXxklj = oWj8RowV("xxklj").ToString.Trim
                If cXxklj.StartsWith(cEvMcm, StringComparison.CurrentCultureIgnoreCase) Then
                    DetachXxk(oWj8RowV)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "claDatumBusi.DetachSjj --错误")
        End Try
    End Sub


    ''' <summary>
    ''' Detaches a local SQL-type library database and returns an error text, or "" on success.
    ''' Other database types return "" at once. Web libraries and missing .mdf files are refused
    ''' without running any SQL.
    ''' </summary>
    Public Overloads Shared Function DetachXxk(ByVal oWj8RowV As DataRowView) As String
        Dim cErrMessage As String = ""
        Try
            If (oWj8RowV("DaType_n") = SjkTYpe.sql) = False Then Return ""

            Dim cQuery As String

            Dim sStrXxfLj = SplitXxkLj(oWj8RowV)

            Dim cMdf_sql As String = sStrXxfLj.cXxkPath & "/Slwl_wj.mdf"

            If sStrXxfLj.cUrlDatumFile <> "" Then
                'Web信息库的目录
                'Web信息库先删除需用户先“关闭”，不能直接“删除”,否则其相关信息库数据无法删除,
                cErrMessage = "不能分离Web信息库！" & vbCrLf & sStrXxfLj.cUrl & "/" & sStrXxfLj.cXxkPath
                DetachXxk = cErrMessage
                Exit Function
            Else
                If File.Exists(cMdf_sql) = False Then
                    cErrMessage = cMdf_sql & vbCrLf & "数据库文件不存在！"
                    DetachXxk = cErrMessage
                    Exit Function
                Else
                    ' The database name used is the full .mdf path, with "]" doubled so that it
                    ' stays one bracketed identifier. For example, "C:/a]b/Slwl_wj.mdf" becomes
                    ' "[C:/a]]b/Slwl_wj.mdf]".
                    cQuery = "USE master; " & vbCrLf & "EXEC sp_detach_db [" & cMdf_sql.Replace("]", "]]") & "]"
                End If
            End If
            Dim cConnPara As String = XxkConnPara_jh(oWj8RowV)
            ' An exception here shows a message box, and the method still returns the current
            ' cErrMessage, which is "" on this path.
            DatumDea_m.ExeNonQuery(cConnPara, cQuery)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "claDatumBusi.DetachXxk --错误")
        End Try
        Return cErrMessage
    End Function

    ''' <summary>
    ''' Deletes a local library. It detaches the database first so the file is released, deletes the
    ''' .mdf or .sdf file depending on DaType_n, and then deletes the library folder. Web libraries
    ''' are refused with a message box.
    ''' </summary>
    Public Shared Function DeleteXxk(ByVal oWj8RowV As DataRowView) As String
        Dim cErrMessage As String = ""

        Dim sStrXxkLj = SplitXxkLj(oWj8RowV)
        If sStrXxkLj.cUrlDatumFile <> "" Then
            'Web信息库的目录
            'Web信息库先删除需用户先“关闭”，不能直接“删除”,否则其相关信息库数据无法删除,
            cErrMessage = "意外错误！，不能删除Web信息库。" & vbCrLf & sStrXxkLj.cUrl & "/" & sStrXxkLj.cXxkPath
            MessageBox.Show(cErrMessage, "claDatumBusi.DeleteXxk --提示：", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return cErrMessage
        Else
            DetachXxk(oWj8RowV)
            Dim cMdf_sql As String
            If (oWj8RowV("DaType_n") = SjkTYpe.sql) Then
                cMdf_sql = sStrXxkLj.cXxkPath & "/Slwl_wj.mdf"
            Else
                cMdf_sql = sStrXxkLj.cXxkPath & "/Slwl_wj.sdf"
            End If
            Dim cBakSuff As String = ""
            cErrMessage = FileSysOperation(cMdf_sql, "", DatumOperDetail.TEM_FILEDEL, False)
            ' When the database file cannot be deleted, the folder is left untouched and a fixed
            ' explanatory message replaces the original error text.
            If cErrMessage <> "" Then
                cErrMessage = PPUB.cMc_Xxk & "路径：" & sStrXxkLj.cXxkPath _
                            & vbCrLf & "该信息库正被系统占用，或他人共享使用，没有删除。需退出本软件后，手动删除！。"
                MessageBox.Show(cErrMessage, "删除信息库  --提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return cErrMessage
            End If

            Dim cLjwjPath As String = sStrXxkLj.cXxkPath
            DeleteXxk = FileSysOperation(cLjwjPath, "", DatumOperDetail.TEM_FOLDEL, False)
            Return DeleteXxk
        End If

    End Function


    ''' <summary>
    ''' Removes a project from a library. It deletes the project's folder first, then the project's
    ''' rows from the shared tables, then drops the project's own two tables. The user is asked
    ''' whether to go on when the folder deletion fails.
    ''' </summary>
    Public Shared Function DeleteXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cBmc_chi As String) As String
        '代删除附件下的项目(cBmc)相关内容文件夹、数据表等
        '2014-3-18调整
        Dim cErrMessage As String = ""
        '00 先删除cLj_bmc相关文件夹
        Dim sXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cLj_bmc As String = BmcToLjwjPath(sXxkLj.cXxkPath, cBmc)
        Dim OperId As Integer = DatumOperDetail.TEM_FOLDEL
        cErrMessage = FjOperate1(oWj8RowV, cLj_bmc, "", OperId)
        If cErrMessage.Length <> 0 Then
            Dim aChoice As DialogResult
            aChoice = MessageBox.Show(cLj_bmc & vbCrLf & "删除该文件夹操作有误！，" & cErrMessage _
                        & vbCrLf & "提示：可退出本软件后，手动删除该文件夹。" _
                        & cErrMessage & vbCrLf & vbCrLf & "是否继续删除数据表？", "提示", MessageBoxButtons.YesNo)
            ' Answering Yes clears the folder error so the table cleanup still runs. Answering No
            ' returns that error, and no table is touched.
            If aChoice = Windows.Forms.DialogResult.Yes Then
                cErrMessage = ""
            End If
        End If
        If cErrMessage <> "" Then Return cErrMessage

        '01 再删除相关数据表
        Dim cWj1, cWj1c As String
        cWj1 = "wj1_" & cBmc
        cWj1c = "wj1_" & cBmc & "c"

        Dim cTbAll() As String
        ' Single quotes in the project name are doubled for the SQL literals. For example, "a'b"
        ' becomes 'a''b'.
        Dim cBmcSql As String = Replace(cBmc, "'", "''")
        If cBmc_chi IsNot Nothing AndAlso cBmc_chi <> "" Then  '存在隶属项目表
            Dim cWj1_chi As String = "wj1_" & cBmc_chi '隶属表
            ' ReDim gives indices 0 to 5 when a subordinate table exists, with the sixth statement
            ' clearing its rows whose bmc_p matches, and 0 to 4 otherwise.
            ReDim cTbAll(5)
            cTbAll(5) = "Delete From [" & Replace(cWj1_chi, "]", "]]") & "] Where bmc_p='" & cBmcSql & "'"
        Else
            ReDim cTbAll(4)
        End If
        cTbAll(0) = "Delete From wj5 Where bmc='" & cBmcSql & "'"
        cTbAll(1) = "Delete From wj1b Where bmc='" & cBmcSql & "'"
        cTbAll(2) = "Delete From wj1d Where bmc='" & cBmcSql & "'"
        cTbAll(3) = "Delete From wj2 Where bmc='" & cBmcSql & "'"
        cTbAll(4) = "Delete From YhzFwqx Where bmc='" & cBmcSql & "'"
        cErrMessage = ChangeTable(oWj8RowV, cTbAll, DatumOperDetail.EXTU_ROWS_2)
        ' Tables are dropped only when every row deletion succeeded. For bmc "003" they are
        ' wj1_003 and wj1_003c. Failures during the drops are swallowed and do not change the
        ' returned message.
        If cErrMessage = "" Then
            Dim cSQL As String
            Try
                cSQL = "Drop Table [" & Replace(cWj1, "]", "]]") & "]"
                ChangeTable(oWj8RowV, cSQL)
                cSQL = "Drop Table [" & Replace(cWj1c, "]", "]]") & "]"
                ChangeTable(oWj8RowV, cSQL)
            Catch ex As Exception
            End Try
        End If

        DeleteXm = cErrMessage
    End Function

    ''' <summary>
    ''' Copies a project's tables within the same library using a single server operation. The
    ''' parameter joins both names with "~,~", so "002" and "007" give "002~,~007". On success it
    ''' also copies the wj1d-related data and the Excel template files.
    ''' </summary>
    Public Overloads Shared Function CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal _
                 cBmc_mod As String, ByVal cBmc_new As String) As String
        '复制原附件下已存在的项目的所有相关表（包含wj1_, wj1_c, wj1_d），至新建项目相关表中。
        '即：用cBmc_op源项目相关表中所有内容完全覆盖当前附件和cBmc_op下的目标子项目相关表。
        Dim cErrMessage As String = ""
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV)
        Dim sStrXxkLj As struXxkLj
        sStrXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim cPara1 As String = cBmc_mod & "~,~" & cBmc_new
        Dim oDtBusiness As DatumBusin.DatumBusin = New DatumBusin.DatumBusin(sStrXxkLj.cUrlDatumFile)
        cErrMessage = oDtBusiness.DatumDealOper(cXxkMM1, cConnPara_jh, cPara1, DatumOperDetail.XM_TB_COPY)

        If cErrMessage = "" Then
            '001 复制-整合wj1d相关表
            modAutoBackup_s.CopyXmTb(oWj8RowV, cBmc_mod, cBmc_new)
            '002 复制-模板附加文件
            z_CopyExcelMod(oWj8RowV, cBmc_mod, cBmc_new)
        End If
        Return cErrMessage
    End Function

    ''' <summary>
    ''' Copies a project from another library, identified by nModXxkbh, into this row's library. For
    ''' tables wj2, wj1d and wj1b it reads the template rows, deletes the target rows for cBmc_new,
    ''' re-keys the template rows to cBmc_new and inserts them. It then creates the new project's
    ''' wj1 and wj1c tables.
    ''' </summary>
    Public Overloads Shared Function CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal nModXxkbh As Integer, ByVal _
                 cBmc_mod As String, ByVal cBmc_new As String) As String
        '复制原信息库下的原附件下已存在的项目的所有相关表（包含wj1_, wj1_d,），至新的所选附件下的新建项目相关表中。
        '即：用cBmc_op源项目相关表中所有内容完全覆盖当前附件和cBmc_op下的目标子项目相关表。
        If oWj8RowV("xxkbh") = nModXxkbh Then
            Return claDatumBusi.CopyXmTb(oWj8RowV, cBmc_mod, cBmc_new)
        End If

        '00 调用模板数据源信息库及预调用表对象
        Dim cErrMessage As String = ""
        Dim rowWj8_mod() As DataRow = shaWJ8_v.Table.Select("xxkbh=" & nModXxkbh.ToString)
        Dim oWj8RowV_mod As DataRowView
        ' When no library row has that number, the built-in base library is used, and the template
        ' project is forced to "002".
        If rowWj8_mod Is Nothing OrElse rowWj8_mod.Length <= 0 Then
            oWj8RowV_mod = z_BaseWj8RowView()
            cBmc_mod = "002"
        Else
            ' Only the first matching row is used.
            oWj8RowV_mod = DataBase.NewRowView(rowWj8_mod(0))
        End If
        Dim cBmc_modSql As String = Replace(cBmc_mod, "'", "''")
        Dim cBmc_newSql As String = Replace(cBmc_new, "'", "''")
        Dim cQuery As String
        Dim cTable As String
        Dim oDt_mod As DataTable

        '01 调用模板数据源wj2表对象，创建wj2
        cTable = "wj2"
        cQuery = "Select * From " & cTable & " Where bmc='" & cBmc_modSql & "'"
        oDt_mod = claDatumBusi.GetXxkTable(cTable, oWj8RowV_mod, cQuery)
        If oDt_mod Is Nothing OrElse oDt_mod.Rows.Count <= 0 Then
            Return "claDatumBusi.CopyXmTb --调用样板数据源wj2表有误！"
        End If
        ' Deleting before inserting makes each step a replacement, so running the copy twice does
        ' not duplicate rows.
        cQuery = "Delete From " & cTable & " Where bmc='" & cBmc_newSql & "'"
        ChangeTable(oWj8RowV, cQuery)
        DCOP.ModiTableKey(cTable, oDt_mod, cBmc_new, 0)  'GouzBm改为bmc
        cErrMessage = AddFromTable(oWj8RowV, oDt_mod, cTable, "")
        If cErrMessage <> "" Then Return cErrMessage

        '01-2 复制模板数据源信息库wj1d的相关表
        cTable = "wj1d"
        cQuery = "Select * From " & cTable & " Where bmc='" & cBmc_modSql & "'"
        oDt_mod = claDatumBusi.GetXxkTable(cTable, oWj8RowV_mod, cQuery)
        ' wj1d is optional. Without template rows it is skipped, along with the Excel template
        ' copy, while empty wj2 or wj1b data aborts the copy.
        If oDt_mod IsNot Nothing AndAlso oDt_mod.Rows.Count > 0 Then
            cQuery = "Delete From " & cTable & " Where bmc='" & cBmc_newSql & "'"
            ChangeTable(oWj8RowV, cQuery)
            DCOP.ModiTableKey(cTable, oDt_mod, cBmc_new, 0)
            cErrMessage = AddFromTable(oWj8RowV, oDt_mod, cTable, "")
            If cErrMessage <> "" Then Return cErrMessage
            '02 复制-模板附加文件:模板数据源复制到只能复制Excel源附件文件
            z_CopyExcelMod(oDt_mod, oWj8RowV, oWj8RowV_mod, cBmc_mod)  '模板数据源复制到新的由oWj8RowV指定的信息库中
        End If

        '03 调用模板数据源wj1b表对象，创建wj1b
        cTable = "wj1b"
        cQuery = "Select * From " & cTable & " Where bmc='" & cBmc_modSql & "'"
        oDt_mod = claDatumBusi.GetXxkTable(cTable, oWj8RowV_mod, cQuery)
        If oDt_mod Is Nothing OrElse oDt_mod.Rows.Count <= 0 Then
            Return "调用样板数据源wj1b表有误！"
        End If
        cQuery = "Delete From " & cTable & " Where bmc='" & cBmc_newSql & "'"
        ChangeTable(oWj8RowV, cQuery)
        DCOP.ModiTableKey(cTable, oDt_mod, cBmc_new, 0)
        cErrMessage = AddFromTable(oWj8RowV, oDt_mod, cTable, "")
        If cErrMessage <> "" Then Return cErrMessage

        '04 创建wj1（SQL2000、SQL+accessm, DataBase.Wj1_y前16项；shqAcce_y不含前16项）
        If oWj8RowV("DaType_n") = SjkTYpe.sql Then
            ' oDt_mod still holds the template wj1b rows at this point, so the new wj1 table's
            ' definition is built from them.
            cQuery = DataBase.Wj1CreateStr(oDt_mod, cBmc_new)
        Else
            cQuery = DataBase.Wj1CreateStr(oDt_mod, cBmc_new)
        End If
        Dim nSta As Integer = ChangeTable(oWj8RowV, cQuery)
        ' Only -1001 from ChangeTable is treated as a failed table creation.
        If nSta = -1001 Then
            Return "创建新表wj1有误！"
        End If

        '05 创建wj1c（SQL2000、SQL+accessm, DataBase.Wj1c_y前16项；shqAcce_c不含前16项）
        If oWj8RowV("DaType_n") = SjkTYpe.sql Then
            cQuery = DataBase.Wj1c_CreateStr(cBmc_new)
        Else
            cQuery = DataBase.Wj1c_CreateStr(cBmc_new)
        End If
        nSta = ChangeTable(oWj8RowV, cQuery)
        If nSta = -1001 Then
            Return "创建新表wj1c有误！"
        End If
        Return cErrMessage
    End Function

    ''' <summary>
    ''' Builds an in-memory library row that points at the base library under the model_sdf folder
    ''' of shaDefaultPath. It is used as the template source when the requested template library is
    ''' not listed.
    ''' </summary>
    Private Shared Function z_BaseWj8RowView() As DataRowView
        Dim cXxklj As String = LMG.shaDefaultPath & "/model_sdf/基本型信息库"
        Dim rowWj8 As DataRow = NewWj8Row(-1, "", cXxklj)
        z_BaseWj8RowView = DataBase.NewRowView(rowWj8)
    End Function


#End Region

End Class
