' Downloads one or more server files or folders into local paths and shows progress in this form.
' A constructor stores the url/target pairs and calls z_New2, through z_New1 for lists, to fill
' the url and target boxes and the child list. The Load event then starts either one file through
' z_DownStart or a folder walk through z_DownLoadDir. Each transfer starts asynchronously on
' WebClient1, and its completion event calls z_DownloadEnd, which picks the next child or the next
' list entry, or finishes. Errors from every step are appended to zc_ErrMess and do not stop the
' chain.
Imports System.IO
Imports dllLihe_cj.Enums
Imports dllLihe_cj
Imports dllCommon_cj

Public Class forDownloadWin
    Dim zc_UrlDatumFile As String = Nothing             '当相对路径时，存放主 Url ，即源目录。
    Dim zl_isBusy As Boolean = False '是否正在处理下载。
    Dim zc_RelaFile As String = ""             'UI 上显示的相对路径文件。
    ''' <summary>
    ''' True when each url names a folder whose child files are fetched one by one through
    ''' za_RelaChild.
    ''' </summary>
    Dim zl_IsFolder As Boolean
    Dim zc_UrlFile As String = ""              '正在下载的服务器文件名称。
    ''' <summary>
    ''' Parallel with za_TargF: entry i of each is one url and its local target; only the list
    ''' constructor fills them.
    ''' </summary>
    Dim za_UrlF() As String
    Dim za_TargF() As String

    Dim za_RelaChild() As String                          '所有相对路径
    ''' <summary>
    ''' -1 marks single-file mode for z_Clear; z_DownLoadDir advances it past 0, because entry 0 is
    ''' skipped.
    ''' </summary>
    Dim zn_ChildIndex As Integer = -1                     '正处理文件夹的子文件，在程序中分隔操作。 
    Dim zc_UrlPath As String
    Dim zc_TargetPath As String
    Public zc_ErrMess As String = ""                      '报错信息
    Dim zt_StartTime As Date
    Dim zn_FileSize As Long
    ''' <summary>
    ''' Counts chunks read by z_DownloadData; reset to -1 before each file.
    ''' </summary>
    Dim zn_SplidIndex As Integer = -1
    Dim zc_TargFile As String
    ''' <summary>
    ''' Largest chunk, in bytes, that z_DownloadData requests from the stream per read.
    ''' </summary>
    Const zn_BaseLen As Integer = 3000
    ''' <summary>
    ''' Time and byte count at the last progress refresh; the progress handler measures speed from
    ''' the difference to them.
    ''' </summary>
    Dim zt_ProceTime As Date
    Dim zn_ProceNum As Integer = 0

    ''' <summary>
    ''' Passed only to claDatumBusi.z_DownChildFiles_jh when a folder's child list is fetched.
    ''' </summary>
    Dim zc_XxkMM As String = Nothing
    Dim zc_ConnPara_jh As String = Nothing

    ''' <summary>
    ''' The single-file constructor leaves it at -1, so the AndAlso checks in z_DownloadEnd and
    ''' z_DownLoadDir stop before touching za_TargF, which is then Nothing.
    ''' </summary>
    Dim zn_ArrIndex As Integer = -1 '进入下载的数组位置。

    Public Sub New(ByVal cXxkMM As String, ByVal cConnPara_jh As String, ByVal cUrlDatumFile As String, ByVal aUrlF() As String, _
                   ByVal aTargF() As String, ByVal IsFolder As Boolean, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_XxkMM = cXxkMM
        zc_ConnPara_jh = cConnPara_jh
        zc_UrlDatumFile = cUrlDatumFile
        za_UrlF = aUrlF
        za_TargF = aTargF
        zl_IsFolder = IsFolder
        checAutoClose.Checked = IsAutoClose
        ' Starting at 0 lets z_DownloadEnd later advance through the remaining entries of
        ' za_TargF.
        zn_ArrIndex = 0
        z_New1(zn_ArrIndex)


    End Sub

    ''' <summary>
    ''' Reads the pair at the current zn_ArrIndex, so callers set zn_ArrIndex first. For a folder it
    ''' fetches the child list string for the folder's path relative to the datum file, then hands
    ''' everything to z_New2.
    ''' </summary>
    Private Sub z_New1(ByVal nArrIndex As Integer)
        Dim cRelaF_jh As String '相对文件。
        Dim cUrlF As String = za_UrlF(zn_ArrIndex)
        Dim cTargF As String = za_TargF(zn_ArrIndex)

        If zl_IsFolder Then
            Dim cRelaF As String = z_GetRelaF(cUrlF)
            cRelaF_jh = claDatumBusi.z_DownChildFiles_jh(zc_XxkMM, zc_ConnPara_jh, zc_UrlDatumFile, cRelaF)
        Else
            cRelaF_jh = Nothing
        End If
        z_New2(cUrlF, cTargF, cRelaF_jh)
    End Sub


    '-----------Is 单文件调用。
    Public Sub New(ByVal cUrlDatumFile As String, ByVal cUrlF As String, ByVal cTargetF As String, ByVal IsFolder As Boolean, _
                   ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_UrlDatumFile = cUrlDatumFile
        zl_IsFolder = IsFolder
        checAutoClose.Checked = IsAutoClose
        z_New2(cUrlF, cTargetF, cRelaChild_jh)

    End Sub

    ''' <summary>
    ''' Turns the url's backslashes into forward slashes, fills the two text boxes that z_Load later
    ''' reads, and parses the child list. In folder mode the url and target become the base paths
    ''' for children; otherwise a non-empty list makes z_GetChildPath replace the last segment of
    ''' both with the first child name.
    ''' </summary>
    Private Sub z_New2(ByVal cUrlF As String, ByVal cTargetF As String, ByVal cRelaChild_jh As String)
        '--------Begin 正式处理。
        cUrlF = cUrlF.Replace("\", "/").Trim
        cTargetF = cTargetF.Trim
        texUrl.Text = cUrlF
        texTarget.Text = cTargetF
        If Not cRelaChild_jh Is Nothing AndAlso cRelaChild_jh.Length > 0 Then
            za_RelaChild = namArrays.StrToArr(cRelaChild_jh, False)
        Else
            za_RelaChild = Nothing
        End If
        If zl_IsFolder Then 'http://.../aaa 、 d:\aaa 
            zc_UrlPath = cUrlF
            zc_TargetPath = cTargetF
            Text = "下载文件夹: " & namStrings.GetLastFgfRight(cUrlF, "/")
        Else
            If Not za_RelaChild Is Nothing AndAlso za_RelaChild.Length > 0 Then
                zc_UrlPath = z_GetChildPath(cUrlF, za_RelaChild(0))
                zc_TargetPath = z_GetChildPath(cTargetF, za_RelaChild(0))
            End If
            Text = "下载: " & namStrings.GetLastFgfRight(cUrlF, "/")
        End If
    End Sub

    Private Sub forDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        z_Load()
    End Sub

    ''' <summary>
    ''' Runs again for every list entry, so the child and chunk indexes are reset here before the
    ''' next folder or file begins.
    ''' </summary>
    Private Sub z_Load()

        zn_ChildIndex = -1
        zn_SplidIndex = -1
        labFsize.Text = ""
        labFSiz_up.Text = ""

        If zl_IsFolder Then
            z_DownLoadDir()
        Else
            Dim cUrlF As String = texUrl.Text.Trim
            Dim cTargetF As String = texTarget.Text.Trim
            z_DownStart(cUrlF, cTargetF)
        End If
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    '----------function 下载具体操作。cTargetFile 已经 Check 有效。
    Private Sub z_DownStart(ByVal cUrlFile As String, ByVal cTargetFile As String)
        zc_UrlFile = cUrlFile '
        Dim cErrMess As String = ""
        ' Every path that does not start an async download falls through to z_DownloadEnd at the
        ' end, so the chain moves on to the next item even after a failure.
        Try
            '------checkEntry
            If z_PathOk(cTargetFile) Then  '目标文件路径ok  ,, 否则是目标路径错误。
                zc_TargFile = cTargetFile
                labFSiz_up.Text = ""
                zn_SplidIndex = -1
                downloadProgressBar.Value = 0
                labProgress.Text = "0%"
                zn_ProceNum = 0

                ' Gives -1 when the url has no relative part after the datum folder; a conversion
                ' error lands in the Catch below.
                zn_FileSize = z_GetUrlFileSize(cUrlFile)
                If zn_FileSize > 0 Then  '文件尺寸获取 ok，成功才下载。
                    ' Sizes are shown in units of 1000 bytes, rounded: 1,234,567 bytes shows as
                    ' 1235KB.
                    Dim iSum As Integer = Convert.ToInt32(System.Math.Round(zn_FileSize / 1000, 0))
                    labFsize.Text = "文件尺寸 " + iSum.ToString + "KB"
                    labFSiz_up.Left = labFsize.Left + labFsize.Width + 19
                    zt_StartTime = Now
                    zt_ProceTime = zt_StartTime
                    Dim oUriUrl As New Uri(cUrlFile)
                    ' The call returns at once; from here the completion event, not this method,
                    ' calls z_DownloadEnd.
                    WebClient1.DownloadFileAsync(oUriUrl, cTargetFile)
                    zl_isBusy = True
                    '-------------下载成功，或者下载完毕时，均调用 zDownloadEnd 结束。
                    Exit Sub
                Else
                    labFsize.Text = ""
                    ' A size of zero gets an empty text file through FileSysOperation instead of a
                    ' transfer.
                    If zn_FileSize = 0 Then  '0时是文件不能处理。
                        '------Test 处理。
                        FileSysOperation(cTargetFile, "", DatumOperDetail.新增文本文件, True)
                        '-----Test end。
                        z_DownloadEnd("")
                        Exit Sub
                    Else  '获取文件尺寸时报错。文件不存在，网络中断等情况。
                        cErrMess = "查看文件尺寸报错！，可能是文件不存在。" + vbCrLf
                    End If
                End If
            Else
                cErrMess = "目标路径有误，不能新增文件夹！" & vbCrLf
            End If
        Catch ex As UriFormatException
            cErrMess = ex.Message & vbCrLf
        Catch ex As Exception
            cErrMess = ex.Message & vbCrLf
        End Try
        If cErrMess <> "" Then
            zc_ErrMess &= cErrMess & vbCrLf
        End If
        z_DownloadEnd("")  '异常时，也要 End 做后续处理。
    End Sub

    '============去除一层文件夹。
    Private Sub z_DownLoadDir()
        labFoldMess.Visible = True
        ' The first call moves from -1 to 0 and then to 1, so entry 0 of the child list is never
        ' downloaded.
        zn_ChildIndex += 1
        If zn_ChildIndex = 0 Then '跳过目录文件夹。
            zn_ChildIndex += 1
        End If
        ' When the children run out, the next list entry is loaded; at the last entry the form
        ' closes only with auto close, and nothing is shown otherwise.
        If za_RelaChild Is Nothing OrElse za_RelaChild.Length <= zn_ChildIndex Then
            If zn_ArrIndex >= 0 AndAlso zn_ArrIndex < za_TargF.Length - 1 Then
                zn_ArrIndex += 1
                z_New1(zn_ArrIndex)
                z_Load()
            Else
                If checAutoClose.Checked Then
                    Me.Close()
                End If
            End If
            Exit Sub
        End If
        ' The url gets forward slashes while the target keeps the child name as given.
        Dim cUrlFile As String = zc_UrlPath & "/" & za_RelaChild(zn_ChildIndex).Replace("\", "/")
        Dim cTargetFile As String = zc_TargetPath & "/" & za_RelaChild(zn_ChildIndex)
        ' A child whose resolved full path falls outside zc_TargetPath, such as one starting with
        ' ..\, is reported and skipped; z_DownloadEnd then moves to the next child.
        If Not z_InTargetPath(zc_TargetPath, cTargetFile) Then
            zc_UrlFile = cUrlFile
            z_DownloadEnd("目标路径有误，超出存放文件夹：" & za_RelaChild(zn_ChildIndex))
            Exit Sub
        End If
        If zl_IsFolder Then
            labFoldMess.Text = namStrings.GetLastFgfRight(cUrlFile, "/")
        End If
        zc_RelaFile = ".../" & za_RelaChild(zn_ChildIndex).Replace("\", "/")
        z_DownStart(cUrlFile, cTargetFile)
    End Sub

    '--------备注显示。要求不能重复显示。
    Private Sub z_NoteShow(ByVal cMess As String)
        ' Only text equal to the accumulated errors counts as an error: with auto close the
        ' current url is appended and the form closes without showing it; otherwise it is shown in
        ' red.
        If cMess = zc_ErrMess Then
            If checAutoClose.Checked Then
                zc_ErrMess &= zc_UrlFile & vbCrLf
                Close()
                Exit Sub
            Else
                labNote.ForeColor = Color.Red
            End If
        End If

        labNote.Text = cMess
        labNote.Visible = True
        Dim iWid As Integer = labNote.Size.Width
        ' Centers the label when it fits with 14 pixels each side: a form 400 wide and a label 200
        ' wide give Left 100; wider labels are pinned at 14.
        If iWid >= Me.Width - 28 Then
            labNote.Left = 14
        Else
            labNote.Left = Int((Me.Width - iWid) / 2)
        End If
        butCancel.Text = "关闭"
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.Activate()
    End Sub

    '---------function 销毁后续任务。主要本窗体关闭时，
    Private Sub z_Clear()
        ' CancelAsync raises DownloadFileCompleted with Cancelled set, which that handler ignores,
        ' so closing does not start the next item.
        If zl_isBusy Then
            WebClient1.CancelAsync()
            zl_isBusy = False
        End If
        '--------Begin 如果文件下载报错，则删除目标空文件。
        If zc_ErrMess.Length > 0 AndAlso zn_ChildIndex = -1 Then  '0 认为是文件夹，不能删除。
            Dim cFile As String = texTarget.Text.Trim
            If File.Exists(cFile) Then
                FileSysOperation(cFile, "", DatumOperDetail.删除文件, False)
            End If
        End If
    End Sub

    '-------Calc 按尾部添加 cFile 文件夹。。  即 download 文件夹，根据主目录，在目标下对应添加下级同名文件夹。
    '             如外面有相对路径时，得到当前文件夹。
    Private Function z_GetChildPath(ByVal cFile As String, ByVal cFolderName As String) As String
        ' Both branches use "/", so the result is whatever namStrings.GetLastFgfLeft returns for
        ' cFile and "/", then "/" and cFolderName.
        Dim cFgf As String
        If IsWebPath(cFile) Then
            cFgf = "/"
        Else
            cFgf = "/"
        End If
        Dim cLeft As String = namStrings.GetLastFgfLeft(cFile, cFgf)

        Return cLeft & cFgf & cFolderName
    End Function

    '-----------function: cFile 是否位于 cBasePath 文件夹之下。
    Private Function z_InTargetPath(ByVal cBasePath As String, ByVal cFile As String) As Boolean
        Try
            ' Trimming separators and adding one "/" makes the prefix end at a folder boundary, so
            ' a sibling such as d:\aaab cannot match d:\aaa. Any exception from GetFullPath, as
            ' for an invalid path, gives False.
            Dim cFullBase As String = Path.GetFullPath(cBasePath & "/").TrimEnd("\"c, "/"c) & "/"
            Dim cFullFile As String = Path.GetFullPath(cFile)
            Return cFullFile.StartsWith(cFullBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    '-----------function: 本地文件的路径是否存在。若 cFile 路径不存在，则创建文件夹。
    Private Function z_PathOk(ByVal cLocalFile As String) As Boolean
        Dim lSuccess As Boolean = True
        Try
            Dim cPath As String = Path.GetDirectoryName(cLocalFile)
            ' An empty directory part, as for a bare file name, needs no folder; a failed create
            ' returns False, which z_DownStart reports as a bad target path.
            If cPath <> "" AndAlso Not Directory.Exists(cPath) Then
                Directory.CreateDirectory(cPath)
            End If
        Catch ex As Exception
            lSuccess = False
        End Try
        Return lSuccess
    End Function

    Private Function z_GetFileSize(ByVal cFile As String) As Integer
        Dim oFileInfo As New FileInfo(cFile)

        If Not oFileInfo Is Nothing AndAlso oFileInfo.Exists Then
            ' Math.Round rounds halves to even, so 2500 bytes gives 2 and 3500 gives 4.
            Dim iSum As Integer = Convert.ToInt32(System.Math.Round(oFileInfo.Length / 1000, 0))
            Return iSum
        Else
            Return 0
        End If
    End Function

    '-------------Get 获取远程服务器的文件尺寸。
    '                -1 错误。 只要返回正常都已经计算过相对路径。以及路圈 out。
    Private Function z_GetUrlFileSize(ByVal cUrlFile As String) As Long
        Dim cRelaF As String = z_GetRelaF(cUrlFile)
        If cRelaF = "" Then
            Return -1
        End If
        ' The server reply goes through CLng, so a non-numeric reply throws and z_DownStart
        ' records the message.
        Return CLng(claDatumBusi.GetServPara2(zc_UrlDatumFile, ServerPara.源文件尺寸, cRelaF))
    End Function

    Private Function z_GetRelaF(ByVal cUrlF As String) As String
        Dim cLeft As String = namStrings.GetLastFgfLeft(zc_UrlDatumFile, "/")
        ' The relative part starts one character past cLeft, skipping the separator: with a cLeft
        ' of 10 characters, the url text from index 11 on is returned. A url no longer than that
        ' yields "", which callers treat as an error.
        If cLeft.Length + 1 >= cUrlF.Length Then Return ""
        Dim cRelaF As String = cUrlF.Substring(cLeft.Length + 1)
        Return cRelaF.Replace("\", "/")
    End Function

    '------Event: 文件下载完毕时事件。遇到报错也调用这里。
    Private Sub WebClient1_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles WebClient1.DownloadFileCompleted
        Dim cErrMess As String
        ' Cancellation is requested in z_Clear while closing; returning here keeps z_DownloadEnd
        ' from loading the next item.
        If e.Cancelled Then Exit Sub
        If Not e.Error Is Nothing Then
            cErrMess = e.Error.Message.Trim
        Else
            cErrMess = "" '""时表示成功。
        End If
        z_DownloadEnd(cErrMess)
    End Sub

    Private Sub WebClient1_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles WebClient1.DownloadProgressChanged
        ' Refreshes only when the clock's second differs from the last refresh, so roughly once
        ' per second; only the Second field is compared, so refreshes exactly a minute apart also
        ' skip.
        If Now.Second = zt_ProceTime.Second Then
            Exit Sub
        End If

        downloadProgressBar.Value = e.ProgressPercentage
        labProgress.Text = System.Convert.ToString(e.ProgressPercentage) + "%"
        If e.ProgressPercentage > 0 Then
            ' KB received since the last refresh: a size of 2,000,000, 30% and zn_ProceNum of
            ' 500,000 give (600,000 − 500,000) / 1000 = 100.0.
            Dim dRate As Double = System.Math.Round(((zn_FileSize * e.ProgressPercentage / 100 - zn_ProceNum) / 1000), 1)
            ' Returning here keeps the previous time and count, so the next refresh measures over
            ' the longer span.
            If dRate <= 0 Then Exit Sub
            Dim cRate As String = "速度 " + z_Rate(zt_ProceTime, dRate)
            Dim cLeftTime As String = "剩余 " + z_LeftTime_c(e.ProgressPercentage, zt_StartTime)
            Dim cPastTime As String = "用时 " + z_PastTime_c(zt_StartTime)
            labFSiz_up.Text = cRate & Space(4) & cPastTime & Space(4) & cLeftTime
        End If
        '--------Begin 获取速度。
        zt_ProceTime = Now
        zn_ProceNum = zn_FileSize * e.ProgressPercentage / 100

    End Sub

    Private Sub forDownloadWin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If zl_isBusy Then
            Dim CR As DialogResult = MessageBox.Show("是否中断当前操作，并关闭窗体。", "提示", _
             MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Answering No cancels the close, and the download keeps running.
            If CR <> DialogResult.Yes Then
                e.Cancel = True
                Exit Sub
            Else
                ' This replaces the earlier error text instead of appending to it, and it makes
                ' z_Clear see an error and delete a single-file target.
                zc_ErrMess = "下载操作被用户中断！" & vbCrLf
            End If
        End If

        z_Clear()
    End Sub

    '----------Event 文件数据处理，从流式文件中读取。完成后提交 zDownloadEnd 执行后续操作。
    Private Sub WebClient1_OpenReadCompleted(ByVal sender As Object, ByVal e As System.Net.OpenReadCompletedEventArgs) Handles WebClient1.OpenReadCompleted
        Dim oStream1 As Stream, cErrMess As String
        oStream1 = e.Result
        '------Begin 存入本地。
        cErrMess = z_DownloadData(oStream1)
        z_DownloadEnd(cErrMess)
    End Sub
    '-----------下载结束的后续处理。不论下载文件夹、多文件时均要处理。
    '       cErrMss 文件定位、下载报错。不为空时加入错误信息串，准备通知用户。
    Private Sub z_DownloadEnd(ByVal cErrMss As String)
        zl_isBusy = False
        If cErrMss <> "" Then
            zc_ErrMess &= cErrMss & vbCrLf
        End If

        ' Without a child list every item is a single file, so the next list entry is loaded or
        ' the run ends here.
        If za_RelaChild Is Nothing OrElse za_RelaChild.Length = 0 Then
            If zn_ArrIndex >= 0 AndAlso zn_ArrIndex < za_TargF.Length - 1 Then
                zn_ArrIndex += 1
                z_New1(zn_ArrIndex)
                z_Load()
            Else
                If Not checAutoClose.Checked Then
                    z_NoteShow("下载过程完毕。")
                Else
                    Me.Close()
                End If
            End If
            Exit Sub
        End If
        If zn_ChildIndex = za_RelaChild.Length - 1 Then
            If zn_ArrIndex >= 0 AndAlso zn_ArrIndex < za_TargF.Length - 1 Then
                zn_ArrIndex += 1
                z_New1(zn_ArrIndex)
                z_Load()
            Else
                If Not checAutoClose.Checked Then
                    z_NoteShow("下载过程完毕。")
                Else
                    Me.Close()
                End If
            End If
        Else
            '-----递进文件夹。
            z_DownLoadDir()
        End If
    End Sub

    '-------将 oStream1 读取了数据，存入本地文件。
    Private Function z_DownloadData(ByVal oStream1 As Stream) As String
        ' Appends the stream to zc_TargFile in chunks of at most zn_BaseLen bytes, relying on
        ' zn_FileSize for the total: 7000 bytes are read as 3000, 3000 and a final 1000. It
        ' returns "" on success or the error text, which OpenReadCompleted passes to
        ' z_DownloadEnd.
        Dim cErrMess As String = ""
        Try
            Dim oBinaryReader As BinaryReader = New BinaryReader(oStream1)
            Dim oFileStream2 As FileStream = New FileStream(zc_TargFile, FileMode.OpenOrCreate, FileAccess.Write)
            Dim oBinaryWriter As BinaryWriter = New BinaryWriter(oFileStream2)
            ' Seeking to the end means an existing target keeps its content, and the data is added
            ' after it.
            oBinaryWriter.Seek(0, SeekOrigin.End)
            Dim iPosit As Long = 0  '每片获取后的实际位置。
            Dim lLess As Boolean
            Dim iActual As Integer

            Do While True
                zn_SplidIndex += 1
                Dim oBytes(zn_FileSize - 1) As Byte '读取整个文件
                If zn_FileSize - iPosit > zn_BaseLen Then
                    iActual = zn_BaseLen
                    lLess = False
                Else
                    iActual = zn_FileSize - iPosit
                    lLess = True
                End If
                ' Each chunk goes into the buffer at offset iPosit; a short read advances iPosit
                ' only by what arrived, and a read of zero stops with an error.
                Dim iSuccLen As Integer = oBinaryReader.Read(oBytes, iPosit, iActual)  '返回多少实际长度。
                If iSuccLen = 0 Then
                    cErrMess = "下载数据流有误！"
                    Exit Do
                End If
                Dim aSuccBytes(iSuccLen - 1) As Byte
                Array.Copy(oBytes, iPosit, aSuccBytes, 0, iSuccLen)

                '-----以上是取得数组，可为实际长度。
                oBinaryWriter.Write(aSuccBytes)
                ' The final chunk ends the loop even if it returned fewer bytes than requested.
                If lLess Then Exit Do
                iPosit += iSuccLen
            Loop

            oBinaryReader.Close()
            oStream1.Close()
            oBinaryWriter.Flush()
            oBinaryWriter.Close()
            oFileStream2.Close()
            '------End 关闭资源，写入本地文件结束。
        Catch ex As Exception

            cErrMess = ex.Message
        End Try
        Return cErrMess
    End Function

End Class
