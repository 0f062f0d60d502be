Imports System.Text.Encoding
Imports System.Runtime.InteropServices
Imports System.IO
Imports dllCommon_cj.namSetFocus
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namDates
Imports dllLihe_cj.enums
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj.modPkzip
Imports dllLihe_cj2.claPubuni2
Imports dllLihe_cj2.forComm

''' <summary>
''' Shared helpers that check for an upgrade package, download it, unpack it and mark it complete.
''' z_AutoUpdate limits how often a check runs, z_CheckUpdate asks the user, z_Download fetches and
''' unpacks each file, and z_CreaDownOkFile writes a marker once every file succeeded.
''' </summary>
Public Class modCheckUpdate

    ''' <summary>
    ''' 自动检查升级
    ''' </summary>	
    Public Shared Sub z_AutoUpdate()

        ' When the stored check date still equals this literal, no check is made. The reminder
        ' flag is still set, as it is on every exit path of this method.
        If My.Settings.tVersionCheckDate = #1/1/1900# Then
            modFileManaRemind.zl_Remind = True
            Exit Sub
        End If

        Dim nCheckInterval As Integer = 1 '检查更新， 间隔天数（自然日）
        ' TimesMinus with mode 2 gives the difference between now and the last check. Math.Abs
        ' treats a stored date later than now the same as an earlier one, so with nCheckInterval =
        ' 1 a check runs only once the difference reaches 1 in either direction.
        Dim nIntervalTime As Integer = dllCommon_cj.namDates.TimesMinus(Now, My.Settings.tVersionCheckDate, 2)
        If Math.Abs(nIntervalTime) < nCheckInterval Then
            modFileManaRemind.zl_Remind = True
            Exit Sub
        End If

        ' The returned message is not shown here; any dialogs come from z_CheckUpdate itself.
        Dim cMess As String = z_CheckUpdate()

        modFileManaRemind.zl_Remind = True

    End Sub

    ''' <summary>
    ''' 检查并下载更新
    ''' </summary>
    Public Shared Function z_CheckUpdate() As String

        Dim cMess As String
        Dim tOldCheckDate As Date = My.Settings.tVersionCheckDate
        ' Nothing from z_GetUpdateLink is treated as no network and leaves the check date
        ' untouched, so the next start checks again. An empty string means no update, and it
        ' stamps the check date.
        Dim cUrlCj As String = claDatumBusi.z_GetUpdateLink()
        If cUrlCj Is Nothing Then
            Return "网络不通。"
        End If

        If cUrlCj = "" Then
            My.Settings.tVersionCheckDate = Now
            Return "当前软件已是最新版本。"
        End If

        ' Must stay the same folder that z_CreaDownOkFile writes its marker into.
        Dim cTargetPath1 As String = shaDefaultPath & "/EvrerelUpdate_new"

        Dim cStmt As String = "《" & dllLihe_cj2.claPubuni2.MainCaption & "》 升级提示：" & vbCrLf & vbCrLf & _
                                "已经检查到本软件的新升级文件，是否开始下载？" & vbCrLf
        Dim oMess As New dllLihe_cj2.forCommMess("升级提示", cStmt, 0)
        oMess.MinimizeBox = True
        oMess.TopMost = True
        Dim eResu As DialogResult = oMess.ShowDialog()
        ' Only OK starts the download. Any other result leaves the check date unchanged, so the
        ' prompt returns at the next due check.
        If eResu = Windows.Forms.DialogResult.OK Then
            cMess = z_Download(cUrlCj, cTargetPath1)
            If Not cMess Is Nothing AndAlso cMess <> "" Then
                MessageBox.Show(cMess, "升级提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            cMess = "已经检查到本软件的新升级文件，尚未下载。"
        End If

        Return cMess
    End Function

    ''' <summary>
    ''' 下载
    ''' </summary>
    ''' <param name="cUrlFiles_jh">Url文件清单（逗号分隔）</param>
    ''' <param name="cTargetPath1">保存下载文件，所在目录</param>
    Public Shared Function z_Download(ByVal cUrlFiles_jh As String, ByVal cTargetPath1 As String) As String

        Dim cMess As String = ""

        '先删除 临时文件保存文件夹
        If Directory.Exists(cTargetPath1) Then
            Directory.Delete(cTargetPath1, True)
        End If
        Directory.CreateDirectory(cTargetPath1)

        '-------------------------------------------------------------

        Dim cSaveFile As String
        Dim cMess1 As String = ""
        Dim aUrlFiles_ As String() = dllCommon_cj.namArrays.StrToArr(cUrlFiles_jh, False)
        For Each cUrlFile As String In aUrlFiles_
            cSaveFile = cTargetPath1 & "/" & Path.GetFileName(cUrlFile)
            cMess1 = claDatumBusi.z_DownUpdateFile(cUrlFile, cSaveFile)
            ' The first download or unpack failure stops the loop, and the remaining URLs are not
            ' fetched.
            If cMess1 <> "" Then
                Exit For
            End If

            Dim lTrue As Boolean = z_AutoDeCompr(cSaveFile)
            If Not lTrue Then
                cMess1 = cSaveFile & vbCrLf & "文件不存在，或解压缩有误。"
                Exit For
            End If
        Next

        ' Only a complete run stamps the check date and writes the completion marker. On failure
        ' the whole folder is deleted, so no partial set is left behind.
        If cMess1 = "" Then
            cMess = "最新升级程序已经下载完毕，下次启动本软件时，完成升级操作。"
            '升级日期
            My.Settings.tVersionCheckDate = Now
            z_CreaDownOkFile()
        Else
            cMess = "下载升级程序有误！" & vbCrLf & cMess1
            Directory.Delete(cTargetPath1, True)
        End If

        Return cMess

    End Function

    ''' <summary>
    ''' 下载文件 解压缩 到同一个目录
    ''' </summary>  
    ''' <param name="cFile">升级文件 名称</param>  
    Public Shared Function z_AutoDeCompr(ByVal cFile As String) As Boolean

        '-------------------------------------------------
        ' 自动解压缩
        '-------------------------------------------------	
        If File.Exists(cFile) Then
            ' Only files with this extension, in any letter case, are unpacked, into the folder
            ' they sit in, and the archive is deleted once DeCompress returns zero or more. Any
            ' other existing file is kept as it is and counts as success.
            If Path.GetExtension(cFile).ToUpper = ".EVREREL" Then
                Dim nResult As Integer
                Dim cFolderUnZip__ As String = Path.GetDirectoryName(cFile)
                nResult = DeCompress(cFile, cFolderUnZip__, 0)
                If nResult >= 0 Then
                    File.Delete(cFile)
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 创建下载完成标志文件
    ''' </summary>  
    Public Shared Sub z_CreaDownOkFile()

        ' An empty file marks the download folder as complete. Any exception is swallowed, so a
        ' failure here leaves no marker and shows nothing.
        Try
            Dim cFileName As String = shaDefaultPath & "/EvrerelUpdate_new/DownOk_all.cj"
            Dim sw As System.IO.StreamWriter = File.CreateText(cFileName)
            sw.Close()

        Catch ex As Exception

        End Try

    End Sub

End Class
