Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.namArrays
Imports System.IO
Imports StudFiles.modDownloadWin

Public Class forUploadWin
    Private zl_isBusy As Boolean = False    '记录webClient是否有文件正上传
    Private zc_RelaFile As String = ""      '正上传的文件相对路径
    Private zl_IgnoreErr As Boolean         '显示中是否发生错 记录 是
    Private zl_IsFolder As Boolean          '标识上载目标是否为文件夹
    Private za_RelaChild As String()        '文件夹下 所有 文件和子目录的相对路径
    ''' <summary>
    ''' Stays -1 for a single-file upload, which z_UploadContinue uses to choose its single-file
    ''' retry path; z_UpLoadDir moves it straight from -1 to 1, so children are taken from index 1
    ''' onward.
    ''' </summary>
    Private zn_ChildIndex As Integer = -1   '上载进度到 第几个子文件  或子文件夹
    Private zc_SourcePath As String         '当前子级 源完整路径  与zc_RelaChild(ind) 合成 目标相对路径
    Private zc_TargetPath As String         '当前子级 目标相对路径 与zc_sourceChild(ind) 合成 源文件完整路径
    Public zc_ErrMess As String = ""        '窗体最终总的错误信息
    Private zc_XxkMm As String              '学校口令
    Private zc_ConnPara_jh As String        '连接参数  由外面传入
    Private zc_WebUrl As String             '网站地址  由外面传入
    Private zc_RelaF As String              '上载目标相对路径
    Private zc_SourceF As String            '上载目标完整源路径
    Private zc_RelaPath As String           '上载目标路相对路径
    ''' <summary>
    ''' Block size in bytes; a 450000-byte file gives DivRem 2 with remainder 50000, so three blocks
    ''' of 200000, 200000 and 50000.
    ''' </summary>
    Private Const zn_BaseLen As Integer = 200000
    Private zc_SplidUrl_pre As String       '第一个上载文件块 的URL 不带具名 字符串t5
    Private zo_FStream As FileStream        '源文件二进制流
    Private zo_BReader As BinaryReader
    Private zc_TmpFileName As String        '传送文件块分割后的 文件块统一名(无索引 无扩展名) 值为 "" 表明无文件块分割 直接传
    Private zn_SplidCount As Integer = 0    '文件分割块数
    Private zn_SplidIndex As Integer = -1   '正上传的文件块索引
    Private zn_LeftStreaLen As Integer = 0  '传送未完的源文件二进制流的长度
    Private za_UploadByte As Byte() = Nothing  '将要上载的字节数组
    ''' <summary>
    ''' Set when the user picks Retry, so z_UpLoadData resends the bytes already held in
    ''' za_UploadByte instead of reading further.
    ''' </summary>
    Private zl_IsCutContinue As Boolean = False  '是否是因为意外中断 继续上载
    Private zt_StartTime As DateTime        '记录开始上载时间
    Private zt_ProceTime As DateTime        '记录上次报告上载进度得时间
    Private zn_SplidInd_pre As Integer = -1 '上次报告上载进度时  的已上载的文件块索引
    Private zl_CancClick As Boolean = False '用户点击了 取消
    ''' <summary>
    ''' For a folder, the source and target bases are the folder itself; for a file with a child
    ''' list, the bases are siblings of the file named by the first list entry.
    ''' </summary>
    Sub New(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWebUrl As String, ByVal cRelaF As String, ByVal cSourceF As String, ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_XxkMm = cXxkMm
        zc_ConnPara_jh = cConnPara_jh
        zc_WebUrl = cWebUrl
        If IsFolder Then
            zc_RelaPath = cRelaF
        Else
            zc_RelaPath = Path.GetDirectoryName(cRelaF)
        End If
        zc_RelaF = cRelaF
        zc_SourceF = cSourceF
        ' Shows the target URL with backslashes turned into slashes, so a relative path "a\b.txt"
        ' is shown as the web address followed by "/a/b.txt".
        Me.texUrl.Text = cWebUrl & "/" & cRelaF.Replace("\", "/")
        Me.texSource.Text = cSourceF
        zl_IsFolder = IsFolder
        ' An empty or Nothing list leaves za_RelaChild as Nothing, which z_UpLoadDir and
        ' z_UploadContinue treat as having no further children.
        If Not cRelaChild_jh Is Nothing AndAlso cRelaChild_jh.Length > 0 Then
            za_RelaChild = StrToArr(cRelaChild_jh, False)
        Else
            za_RelaChild = Nothing
        End If
        Me.checAutoClose.Checked = IsAutoClose
        Dim c_FileName As String = Path.GetFileName(cRelaF)
        If IsFolder Then
            zc_SourcePath = cSourceF
            zc_TargetPath = cRelaF
            Me.Text = "上传文件夹: " & c_FileName
        Else
            If Not za_RelaChild Is Nothing AndAlso za_RelaChild.Length > 0 Then
                zc_SourcePath = z_HtmChildPath(cSourceF, za_RelaChild(0))
                zc_TargetPath = z_HtmChildPath(cRelaF, za_RelaChild(0))
            End If
            Me.Text = "上传: " & c_FileName
        End If
    End Sub
    Private Sub forUpload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.labFsize.Text = ""
        Me.labFSiz_up.Text = ""
        If zl_IsFolder Then
            z_UpLoadDir()
        Else
            z_UpStart(zc_RelaF, zc_SourceF)
        End If
    End Sub
    '--------------------------------------------------------------------------
    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
    '长度大于zn_BaseLen的文件 被分成若干文件块后上载 每当文件块上载完毕后
    '再加载跟进后续文件块的代码 也在此 可有发生错
    Private Sub WebClient1_UploadDataCompleted(ByVal sender As Object, ByVal e As System.Net.UploadDataCompletedEventArgs) Handles WebClient1.UploadDataCompleted
        z_UploadContinue(e.Error)
    End Sub
    Private Sub WebClient1_UploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs) Handles WebClient1.UploadProgressChanged
        ' Returns at once while the block index is unchanged since the last report, so the display
        ' refreshes at most once per block.
        If zn_SplidInd_pre = zn_SplidIndex Then Exit Sub
        Dim n_Index As Integer = zn_SplidIndex ' >=-1
        Dim c_DowLen As String
        Dim c_PastTime As String, c_LeftTime As String
        Dim n_pc As Double, n_Add As Double  '已完成百分比 此次增加百分比
        ' Whole blocks counted as done, plus the current block's own percentage scaled by 1/count;
        ' with 4 blocks, index 1 and 50% reported, n_pc is 25, n_SplidPercent is 12.5 and the bar
        ' gets Math.Round(37.5) = 38.
        n_pc = Math.Round(n_Index / zn_SplidCount * 100, 2)
        Dim n_SplidPercent As Double = 1 / zn_SplidCount * e.ProgressPercentage  '当前文件块进度  所占总进度百分比
        Dim n_PbValue As Integer = Math.Round(n_pc + n_SplidPercent, 0)
        c_DowLen = "已上载 " & Int(n_Index * (zn_BaseLen / 1000)).ToString & "KB"
        c_PastTime = "用时 " & z_PastTime_c(zt_StartTime)
        c_LeftTime = "剩余 " & z_LeftTime_c(n_PbValue, zt_StartTime)
        ' Kilobytes sent since the last report, counted as whole blocks of 200 KB each; z_Rate
        ' pairs this with the time of the last report.
        n_Add = Math.Round((zn_SplidIndex - zn_SplidInd_pre) * (zn_BaseLen / 1000), 1)
        Dim c_Rate As String = "速度 " & z_Rate(zt_ProceTime, n_Add)
        zn_SplidInd_pre = zn_SplidIndex
        zt_ProceTime = Now
        UploadProgressBar.Value = n_PbValue
        Me.labProgress.Text = n_PbValue.ToString & "%"
        Me.labFSiz_up.Text = c_Rate & Space(4) & c_PastTime & Space(4) & c_LeftTime
    End Sub

    Private Sub forUploadWin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While a block is in transit, answering No cancels the close; Yes sets zl_CancClick so
        ' that z_UploadContinue stops instead of retrying or moving on.
        If zl_isBusy Then
            Dim Dwin_res As System.Windows.Forms.DialogResult
            Dwin_res = MessageBox.Show("是否中断当前操作，并关闭窗体。", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Dwin_res <> Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
            Me.zl_CancClick = True
            zc_ErrMess = "上传操作被用户中断！"
        End If
        ' Cancels any pending transfer and closes the reader and stream before the form goes away.
        z_Clear()
    End Sub
    '===========================================================================
    Private Sub z_UpStart(ByVal cRelaFile As String, ByVal cSourceFile As String)
        ' A missing file or a failed open adds to zc_ErrMess, and inside a folder run (index above
        ' 0) the upload moves on to the next child.
        If File.Exists(cSourceFile) Then
            zc_RelaFile = cRelaFile
            ' Releases the previous file's reader and stream and resets the block counters before
            ' the new file is opened.
            z_Clear()
            Dim c_Err As String = z_OpenSourFile(cRelaFile, cSourceFile)
            If c_Err = "" Then
                z_UpLoadData()
            Else
                zc_ErrMess += c_Err & vbCrLf
                If zn_ChildIndex > 0 Then z_UpLoadDir()
            End If
        Else
            zc_ErrMess += "源文件不存在！" & vbCrLf
            If zn_ChildIndex > 0 Then z_UpLoadDir()
        End If
        ' Folder runs set zl_IgnoreErr, so their errors only collect here and are not shown per
        ' file.
        If zl_IgnoreErr = False AndAlso zc_ErrMess <> "" Then
            Me.z_NoteShow(zc_ErrMess)
        End If
    End Sub
    '上载一个目录下所有的文件及子文件    上载目标是文件夹时用
    Private Sub z_UpLoadDir()
        Me.labFoldMess.Visible = True
        zl_IgnoreErr = True
        ' The first call takes the index from -1 to 0 and then to 1, so list entry 0 is never
        ' uploaded as a child here; in file mode it names the sibling base instead.
        zn_ChildIndex += 1
        If zn_ChildIndex = 0 Then
            zn_ChildIndex += 1
        End If
        ' Past the end of the list, the upload ends with either an auto close or a completion
        ' note.
        If (za_RelaChild Is Nothing OrElse za_RelaChild.Length <= zn_ChildIndex) Then '上载全部子文件完毕
            If Me.checAutoClose.Checked Then
                Me.Close()
            Else
                Me.z_NoteShow("上传过程完毕。")
            End If
        Else '上载下一个 子文件
            ' Each child path is the list entry joined with "/" to the target base and to the
            ' source base.
            Dim c_RelaF As String = zc_TargetPath & "/" & za_RelaChild(zn_ChildIndex) '下一个子文件的相对路径
            Dim c_SourceF As String = zc_SourcePath & "/" & za_RelaChild(zn_ChildIndex)
            If zl_IsFolder Then
                Me.labFoldMess.Text = Path.GetFileName(c_RelaF)
            End If
            z_UpStart(c_RelaF, c_SourceF)
        End If
    End Sub
    Private Sub z_NoteShow(ByVal cMess As String)
        ' Text is drawn in red only when it is the accumulated error text itself.
        If cMess = Me.zc_ErrMess Then
            Me.labNote.ForeColor = Color.Red
        End If
        Me.labNote.Text = cMess
        Me.labNote.Visible = True
        Dim n_len As Integer = Me.labNote.Size.Width
        ' Centers the label unless it is nearly as wide as the form; with a 400-wide form and a
        ' 200-wide label, Left becomes 100.
        If n_len >= Me.Width - 28 Then
            Me.labNote.Left = 14
        Else
            Me.labNote.Left = Int((Me.Width - n_len) / 2)
        End If
        ' The cancel button now reads as close, because no transfer is left to cancel.
        Me.butCancel.Text = "关闭"
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.Activate()
    End Sub
    Private Sub z_Clear()
        If Me.zl_isBusy Then
            ' Cancels the asynchronous upload still in flight before the reader and stream it
            ' reads from are closed.
            WebClient1.CancelAsync()
            zl_isBusy = False
        End If
        zn_SplidIndex = -1
        ' Setting the last-reported index to -1 as well makes the first progress event of the next
        ' file wait for a new block.
        zn_SplidInd_pre = Me.zn_SplidIndex
        zn_SplidCount = 0
        za_UploadByte = Nothing
        If Not zo_BReader Is Nothing Then
            zo_BReader.Close()
            zo_BReader = Nothing
        End If
        If Not zo_FStream Is Nothing Then
            zo_FStream.Close()
            zo_FStream = Nothing
        End If
    End Sub
    '由文件 路径 及一个文件夹名   合成一个名 同辈文件夹的路径
    Private Function z_HtmChildPath(ByVal cFile As String, ByVal cFolderName As String) As String
        ' Replaces the file name with the folder name, so "x\y\f.txt" with "sub" gives "x\y/sub".
        Dim c_Path As String = Path.GetDirectoryName(cFile) '路径的最后一个'\'前的部分 
        Return c_Path & "/" & cFolderName
    End Function
    Private Function z_UniqTmpName() As String
        ' Keeps the last ten characters of the UniqueLong value and adds ".tmp", giving the shared
        ' block name sent as t4.
        Dim c_Name As String = UniqueLong.ToString
        c_Name = c_Name.Substring(c_Name.Length - 10)
        Return c_Name & ".tmp"
    End Function
    '控制 分文件块上载时 选择继续 上载后续部分 或继续上载下一个 子文件 或子文件夹时  调用
    Private Sub z_UploadContinue(ByVal oErrExcep As Exception)
        ' The completed event means no block is in transit any more.
        zl_isBusy = False
        Dim errDg_res As DialogResult
        ' Single-file error: Retry resends the same block from the buffer, and Cancel or an
        ' earlier user cancel records the message and stops.
        If zn_ChildIndex = -1 AndAlso Not oErrExcep Is Nothing Then   '单个文件  上载文件时发生中断 此时由用户决定是否继续分块上载。
            If zl_CancClick Then
                errDg_res = System.Windows.Forms.DialogResult.Cancel
            Else
                errDg_res = MessageBox.Show(oErrExcep.Message & vbCrLf & "是否从断点开始继续上载？", "提示", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand)
            End If
            If errDg_res = Windows.Forms.DialogResult.Retry Then
                zl_IsCutContinue = True
                z_UpLoadData()
            Else
                zc_ErrMess += oErrExcep.Message & vbCrLf
                Me.z_NoteShow(zc_ErrMess)
            End If
            Exit Sub
        End If
        ' After the user confirmed closing, nothing further is sent.
        If zl_CancClick Then Exit Sub
        If Not oErrExcep Is Nothing Then '意外中断时 暂停上载   处于 文件夹子文件 或单个文件时
            ' Only errors whose message begins with this connection-closed text offer a retry in
            ' folder mode; any other error is recorded with the file's relative path, and the
            ' upload goes on to the next child.
            If oErrExcep.Message.StartsWith("基础连接已关闭") Then
                errDg_res = MessageBox.Show(oErrExcep.Message & vbCrLf & "是否从断点开始继续上载？", "提示", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand)
                If errDg_res = Windows.Forms.DialogResult.Retry Then
                    zl_IsCutContinue = True
                    z_UpLoadData()
                    Exit Sub
                End If
            End If
            If zc_RelaFile = "" Then
                zc_ErrMess += oErrExcep.Message & vbCrLf
            Else
                zc_ErrMess += zc_RelaFile & vbCrLf & oErrExcep.Message & vbCrLf
            End If
        Else  '没有意外中断时
            ' Success with blocks still left posts the next one; with a count of 3, indices 0 and
            ' 1 continue, and index 2 falls through to the finish checks.
            If zn_SplidIndex >= 0 AndAlso zn_SplidIndex < zn_SplidCount - 1 Then '文件分块尚未传完
                z_UpLoadData()
                Exit Sub
            End If
        End If
        ' With no child list, the single file is complete.
        If za_RelaChild Is Nothing OrElse za_RelaChild.Length = 0 Then  '单个文件 上载完毕 或第一个子文件 无归属文件夹       无后续文件或文件夹要传
            If Me.checAutoClose.Checked Then
                Me.Close()
            Else
                Me.z_NoteShow("上传过程完毕。")
            End If
        Else
            ' The last list entry finishes the run; otherwise z_UpLoadDir advances to the next
            ' child.
            If zn_ChildIndex = za_RelaChild.Length - 1 Then  '最后一个子文件夹 完毕      后续不需要上载其它子文件夹
                If Me.checAutoClose.Checked Then
                    Me.Close()
                Else
                    Me.z_NoteShow("上传过程完毕。")
                End If
            Else
                z_UpLoadDir() '下一个子文件
            End If
        End If
    End Sub
    Private Function z_OpenSourFile(ByVal cRelaFile As String, ByVal cSourceFile As String) As String
        Dim c_Err As String = ""
        Try
            zo_FStream = New FileStream(cSourceFile, FileMode.Open, FileAccess.Read)
            zo_BReader = New BinaryReader(zo_FStream)
            zn_LeftStreaLen = zo_FStream.Length
            Me.UploadProgressBar.Value = 0
            Me.labProgress.Text = "0%"
            zn_SplidIndex = -1
            zn_SplidInd_pre = zn_SplidIndex
            Dim n_Remainder As Integer = 0
            ' Block count is the quotient plus one when there is a remainder; a 200000-byte file
            ' gives exactly 1 block.
            zn_SplidCount = Math.DivRem(zn_LeftStreaLen, zn_BaseLen, n_Remainder)
            If n_Remainder > 0 Then
                zn_SplidCount += 1
            End If
            Dim n_fsiz As Integer = Math.Round(zn_LeftStreaLen / 1000, 0)
            Me.labFsize.Text = "文件尺寸 " & n_fsiz.ToString & "KB"
            Me.labFSiz_up.Left = Me.labFsize.Left + Me.labFsize.Width + 19 '包右空白
            Me.labFSiz_up.Text = ""
            zt_StartTime = Now
            zt_ProceTime = zt_StartTime
            ' An empty temporary name marks an empty file, for which z_GetUploadByte builds a
            ' placeholder block.
            If zn_LeftStreaLen = 0 Then   '上载无内容文件
                zc_TmpFileName = ""
            Else
                zc_TmpFileName = z_UniqTmpName() '临时文件名(无扩展名 无索引)
            End If
            Dim c_params, c_RelaPath As String
            c_RelaPath = System.IO.Path.GetDirectoryName(cRelaFile)
            ' Query fields t1 to t4 are fixed for every block of this file, with t3 as the target
            ' directory and t4 as the shared temporary name; t5 and t6 are added per block in
            ' z_UpLoadData.
            c_params = "?t1=" & Uri.EscapeDataString(zc_XxkMm & "") & "&t2=" & Me.zc_ConnPara_jh & "&t3=" & Uri.EscapeDataString(c_RelaPath & "") & "&t4=" & zc_TmpFileName
            Me.zc_SplidUrl_pre = zc_WebUrl & "/fileUpload.aspx" & c_params
        Catch ex As Exception
            c_Err = "打开文件数据流有误！" & vbCrLf & ex.Message
        End Try
        Return c_Err
    End Function
    Private Function z_GetUploadByte() As String
        Dim c_Err As String = ""
        ' With all bytes read and a real temporary name, the reader and stream are released and
        ' nothing more is read.
        If zn_LeftStreaLen <= 0 AndAlso zc_TmpFileName <> "" Then '表明数据流读取完毕。
            z_Clear()
            Return ""
        End If
        Try
            ' An empty file is sent as one block holding the 4-byte Unicode encoding of "cj", with
            ' the temporary name changed to "abc".
            If zc_TmpFileName = "" Then  '空白文件
                zc_TmpFileName = "abc"
                za_UploadByte = System.Text.Encoding.Unicode.GetBytes("cj")
                zn_SplidCount = 1
                zn_LeftStreaLen = 0
            Else
                ' Reads one full block, or only the remaining bytes for the last block, so the
                ' stream is never read past its length.
                If zn_LeftStreaLen > zn_BaseLen Then
                    za_UploadByte = zo_BReader.ReadBytes(zn_BaseLen) 'Read 返回读取到的数组之长度  Read不能准确读到指定长度
                    zn_LeftStreaLen -= zn_BaseLen
                Else
                    za_UploadByte = zo_BReader.ReadBytes(zn_LeftStreaLen)
                    zn_LeftStreaLen = 0
                End If
            End If
            ' Advances only after a successful read, so the index names the block now held in
            ' za_UploadByte.
            zn_SplidIndex += 1
        Catch ex As Exception
            z_Clear()
            c_Err = "读取数据流有误！" & vbCrLf & ex.Message
        End Try
        Return c_Err
    End Function
    Private Sub z_UpLoadData()
        ' The retry path skips reading, so the block that failed is sent again unchanged.
        If zl_IsCutContinue Then  '文件传到一半时 断线 又恢复连接后 继续上载
            zl_IsCutContinue = False
        Else
            Dim c_Err As String = z_GetUploadByte()
            If c_Err <> "" Then
                zc_ErrMess += c_Err & vbCrLf
                Exit Sub
            End If
            ' Nothing read means there is nothing to post, so the completion logic runs directly.
            If za_UploadByte Is Nothing OrElse za_UploadByte.Length <= 0 Then '上载 无内容文件
                z_UploadContinue(Nothing)
                Exit Sub
            End If
        End If
        Try
            Dim c_Splid_param As String
            ' t5 stays empty until the last block, which carries the escaped file name; with 3
            ' blocks, indices 0 and 1 send an empty t5 and index 2 sends the name.
            If zn_SplidIndex < zn_SplidCount - 1 Then '尚有后续文件  暂时不添加t5
                c_Splid_param = "&t5="
            Else    '最后一个文件块 填入t5
                c_Splid_param = "&t5=" & Uri.EscapeDataString(Path.GetFileName(zc_RelaFile) & "")
            End If
            ' t6 carries this block's byte count, such as 50000 for the last block of a
            ' 450000-byte file.
            Dim c_EndParams As String = "&t6=" & za_UploadByte.Length.ToString
            Dim c_UploadUrl = zc_SplidUrl_pre & c_Splid_param & c_EndParams
            Dim oUploadUri As Uri = New Uri(c_UploadUrl)
            WebClient1.UploadDataAsync(oUploadUri, za_UploadByte)
            ' Marked busy only after the asynchronous call has started, so a failure to build the
            ' URI leaves the form idle.
            zl_isBusy = True
        Catch ex As UriFormatException
            zc_ErrMess += ex.Message & vbCrLf
        Catch ex As Exception
            zc_ErrMess += ex.Message & vbCrLf
        End Try
        If zl_IgnoreErr = False AndAlso zc_ErrMess <> "" Then
            Me.z_NoteShow(zc_ErrMess)
        End If
    End Sub

    '----------------------------------------------
    '将本地文件分成若干文件临时 文件块 存放远端的服务器   '已弃用
    '返回：各 文件块 相对于 服务器端上载目标 的路径
    Private Function UpLoadFSplid(ByVal cLocalFile As String, ByVal nBaseLen As Integer, ByVal cTargetPath As String) As String()
        ' Writes the file into local pieces in cTargetPath, each named with the random prefix, the
        ' piece index and ".tmp", and returns the piece names; a 450000-byte file with nBaseLen
        ' 200000 gives pieces 0, 1 and 2.
        Dim aFiles_rela() As String = Nothing
        Try
            If Not Directory.Exists(cTargetPath) Then
                Directory.CreateDirectory(cTargetPath)
            End If
            Dim zn_Index, n_LeftLen As Integer
            Dim c_RandName, c_TargetSon As String, c_StreamByte() As Byte

            Dim n_name As Long = UniqueLong()
            Dim c_Name As String = n_name.ToString
            c_RandName = c_Name.Substring(c_Name.Length - 10)
            zn_Index = -1
            Dim o_FStream As FileStream = New FileStream(cLocalFile, FileMode.Open, FileAccess.Read)
            Dim o_BReader As BinaryReader = New BinaryReader(o_FStream)
            n_LeftLen = o_FStream.Length
            ' Loops until the remaining length fits in one piece, which is then written and ends
            ' the loop.
            While True
                zn_Index += 1
                ReDim Preserve aFiles_rela(zn_Index)
                aFiles_rela(zn_Index) = c_RandName & zn_Index.ToString & ".tmp"
                c_TargetSon = cTargetPath & "/" & aFiles_rela(zn_Index)
                If n_LeftLen > nBaseLen Then
                    c_StreamByte = o_BReader.ReadBytes(nBaseLen)
                    BinaryToFile(c_StreamByte, c_TargetSon)
                    n_LeftLen -= nBaseLen
                Else
                    c_StreamByte = o_BReader.ReadBytes(n_LeftLen)
                    BinaryToFile(c_StreamByte, c_TargetSon)
                    Exit While
                End If
            End While
            o_BReader.Close()
            o_FStream.Close()
        Catch ex As Exception

        End Try
        Return aFiles_rela
    End Function
End Class
