' Stand-in for the maker's library dllCommon_cj, module namFiles (file helpers), written from its callers in StudFiles.
Namespace dllCommon_cj
    Public Module namFiles
        ''' <summary>
        ''' Whether cName is a legal name (nMode 0: a file, folder or field name) or a legal path (nMode 1: separators
        ''' and a drive colon allowed). Names follow the Windows rules the data sets are written with.
        ''' </summary>
        Public Function FNameOk(ByVal cName As String, ByVal nMode As Integer, ByVal lShowMsg As Boolean) As Boolean
            Dim cBad As String = If(nMode = 0, "\/:*?""<>|", ":*?""<>|")
            Dim cTest As String = If(nMode = 0 OrElse cName.IndexOf(":"c) <> 1, cName, cName.Remove(1, 1))
            Dim lOk As Boolean = Trim(cName) <> "" AndAlso cTest.IndexOfAny(cBad.ToCharArray) < 0 AndAlso Not cTest.Any(Function(c) AscW(c) < 32)
            If Not lOk AndAlso lShowMsg Then
                MessageBox.Show(If(nMode = 0, "名称", "路径") & "‘" & cName & "’不合法：不能为空，也不能含有字符 " & cBad & " 。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return lOk
        End Function

        ''' <summary>Identity of the file on its disk (device and inode, hex), "" when there is no such file.</summary>
        Public Function GetFileId(ByVal cFile As String) As String
            Dim oStat As Mono.Unix.Native.Stat
            If Mono.Unix.Native.Syscall.stat(cFile, oStat) <> 0 Then Return ""
            Return oStat.st_dev.ToString("X") & "-" & oStat.st_ino.ToString("X")
        End Function

        ''' <summary>cBasePath followed by the first number 1, 2, … that names no existing folder or file; lCreate also makes the folder.</summary>
        Public Function UniqueDir(ByVal cBasePath As String, ByVal lCreate As Boolean) As String
            Dim n As Integer = 1
            While IO.Directory.Exists(cBasePath & n) OrElse IO.File.Exists(cBasePath & n)
                n += 1
            End While
            If lCreate Then IO.Directory.CreateDirectory(cBasePath & n)
            Return cBasePath & n
        End Function

        ''' <summary>For each file still held open by another program, asks the user to close it (Retry) or to go on (Cancel).</summary>
        Public Sub z_ChecFileFree(ByVal aFiles As String())
            Dim IsLocked = Function(cFile As String) As Boolean
                               If Not IO.File.Exists(cFile) Then Return False
                               Try
                                   Using New IO.FileStream(cFile, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                                   End Using
                                   Return False
                               Catch ex As IO.IOException
                                   Return True
                               End Try
                           End Function
            For Each cFile As String In aFiles
                While IsLocked(cFile) AndAlso MessageBox.Show("文件‘" & cFile & "’正被其它程序使用。" & vbCrLf & "请先关闭该文件，再按‘重试’。", "提示", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = DialogResult.Retry
                End While
            Next
        End Sub

        Public Sub BinaryToFile(ByVal aBytes As Byte(), ByVal cFile As String)
            IO.File.WriteAllBytes(cFile, aBytes)
        End Sub

        ''' <summary>The file's content as Base64; Nothing when it cannot be read.</summary>
        Public Function FileToBase64(ByVal cFile As String) As String
            Try
                Return Convert.ToBase64String(IO.File.ReadAllBytes(cFile))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Module
End Namespace
