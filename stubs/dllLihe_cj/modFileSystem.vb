' Stand-in for the maker's library dllLihe_cj: modFileSystem (local file operations), written from its callers in StudFiles.
Imports System.IO
Imports dllLihe_cj.Enums

Namespace dllLihe_cj

    Public Module modFileSystem
        ''' <summary>
        ''' Local file-system operation chosen by nDetail on cSource (a file or a folder, whichever exists):
        ''' delete; clear (empty a folder); copy or move to cTarget (a folder is copied as its contents into
        ''' cTarget, missing folders are made); rename (cTarget a bare name stays in the same folder);
        ''' make an empty text file; check that a file is not in use. lOverWrite lets a copy, move or rename
        ''' replace what is at the target. Returns "" on success, else the error text.
        ''' </summary>
        Public Function FileSysOperation(ByVal cSource As String, ByVal cTarget As String, ByVal nDetail As DatumOperDetail, ByVal lOverWrite As Boolean) As String
            Try
                Select Case nDetail
                    Case DatumOperDetail.删除文件, DatumOperDetail.删除文件夹, DatumOperDetail.DelFile, DatumOperDetail.TEM_FILEDEL,
                         DatumOperDetail.TEM_FOLDEL, DatumOperDetail.DeletingFile, DatumOperDetail.DeleteFolder, DatumOperDetail.删除文件夹_all,
                         DatumOperDetail.SysFileDeleteWhole_FjDir, DatumOperDetail.SysFileDeleteWhole_Path, DatumOperDetail.Ljwj_Del,
                         DatumOperDetail.OnlyDelFj_Sub, DatumOperDetail.DeleteOut, DatumOperDetail.DelFjFile, DatumOperDetail.DelFjFolder,
                         DatumOperDetail.TClientWork_XmDel, DatumOperDetail.TClientWork_XmXgmc,
                         DatumOperDetail.ytDelete, DatumOperDetail.DeleteWj1
                        If File.Exists(cSource) Then
                            File.SetAttributes(cSource, FileAttributes.Normal)
                            File.Delete(cSource)
                        ElseIf Directory.Exists(cSource) Then
                            Directory.Delete(cSource, True)
                        End If

                    Case DatumOperDetail.清空, DatumOperDetail.清理, DatumOperDetail.Lj_Clearall
                        If Directory.Exists(cSource) Then
                            For Each cFile As String In Directory.GetFiles(cSource) : File.Delete(cFile) : Next
                            For Each cDir As String In Directory.GetDirectories(cSource) : Directory.Delete(cDir, True) : Next
                        End If

                    Case DatumOperDetail.Move_LjToFile, DatumOperDetail.Move_LJtoLJ, DatumOperDetail.MoveOut, DatumOperDetail.MoveFjFile,
                         DatumOperDetail.MoveFjToFj
                        z_Move(cSource, cTarget, lOverWrite)

                    Case DatumOperDetail.SysFileRename, DatumOperDetail.Rename, DatumOperDetail.Renamee
                        If Path.GetFileName(cTarget) = cTarget AndAlso cTarget.IndexOf("\"c) < 0 Then
                            cTarget = Path.Combine(Path.GetDirectoryName(cSource.TrimEnd("\"c, "/"c)), cTarget)
                        End If
                        z_Move(cSource, cTarget, lOverWrite)

                    Case DatumOperDetail.新增文本文件
                        If Not File.Exists(cSource) Then
                            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cSource)))
                            File.WriteAllText(cSource, "")
                        End If

                    Case DatumOperDetail.ChecOccuFile
                        If File.Exists(cSource) Then
                            Using New FileStream(cSource, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                            End Using
                        End If

                    Case Else       ' every other detail copies (AddFjFile, Copy*, 复制*, 覆盖*, AutoBackup_*, NewXxk_CopyPath …)
                        z_Copy(cSource, cTarget, lOverWrite)
                End Select
                Return ""
            Catch ex As Exception
                Return ex.Message & vbCrLf & cSource & If(cTarget = "", "", " → " & cTarget)
            End Try
        End Function

        Private Sub z_Copy(ByVal cSource As String, ByVal cTarget As String, ByVal lOverWrite As Boolean)
            If Directory.Exists(cSource) Then
                Directory.CreateDirectory(cTarget)
                For Each cFile As String In Directory.GetFiles(cSource)
                    File.Copy(cFile, Path.Combine(cTarget, Path.GetFileName(cFile)), lOverWrite)
                Next
                For Each cDir As String In Directory.GetDirectories(cSource)
                    z_Copy(cDir, Path.Combine(cTarget, Path.GetFileName(cDir)), lOverWrite)
                Next
            ElseIf File.Exists(cSource) Then
                If Directory.Exists(cTarget) Then cTarget = Path.Combine(cTarget, Path.GetFileName(cSource))
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cTarget)))
                File.Copy(cSource, cTarget, lOverWrite)
            Else
                Throw New FileNotFoundException("源文件或文件夹不存在！", cSource)
            End If
        End Sub

        Private Sub z_Move(ByVal cSource As String, ByVal cTarget As String, ByVal lOverWrite As Boolean)
            If File.Exists(cSource) Then
                If lOverWrite AndAlso File.Exists(cTarget) Then File.Delete(cTarget)
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cTarget)))
                File.Move(cSource, cTarget)
            ElseIf Directory.Exists(cSource) Then
                If Directory.Exists(cTarget) Then
                    z_Copy(cSource, cTarget, lOverWrite)
                    Directory.Delete(cSource, True)
                Else
                    Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cTarget.TrimEnd("\"c, "/"c))))
                    Directory.Move(cSource, cTarget)
                End If
            Else
                Throw New FileNotFoundException("源文件或文件夹不存在！", cSource)
            End If
        End Sub

        ''' <summary>Companion folder of a saved web page ("name_files" or "name.files" beside it); "" when there is none.</summary>
        Public Function GetHtmChildWjj(ByVal cHtmFile As String) As String
            Dim cBase As String = Path.Combine(Path.GetDirectoryName(cHtmFile), Path.GetFileNameWithoutExtension(cHtmFile))
            For Each cSuffix As String In {"_files", ".files", "_file"}
                If Directory.Exists(cBase & cSuffix) Then Return cBase & cSuffix
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Files that belong to a web page kept without a companion folder: the other files beside it whose names
        ''' start with the page's name ("a.htm" → "a_1.htm", "a.css" …), one name a line; "" when there are none.
        ''' </summary>
        Public Function GetPrevAndChild(ByVal cFile As String) As String
            Dim cDir As String = Path.GetDirectoryName(cFile), cBase As String = Path.GetFileNameWithoutExtension(cFile)
            If Not Directory.Exists(cDir) Then Return ""
            Return String.Join(vbCrLf, Directory.GetFiles(cDir, cBase & "*").Select(Function(c) Path.GetFileName(c)) _
                .Where(Function(c) Not String.Equals(c, Path.GetFileName(cFile), StringComparison.OrdinalIgnoreCase) AndAlso
                                   (c.Length > cBase.Length AndAlso "._-".Contains(c(cBase.Length)))).OrderBy(Function(c) c))
        End Function

        ''' <summary>Files under cFolder matching cPattern, as paths relative to it (sorted); Nothing when the folder does not exist.</summary>
        Public Function GetRelaFiles(ByVal cFolder As String, Optional ByVal cPattern As String = "*.*", Optional ByVal eOption As SearchOption = SearchOption.AllDirectories) As String()
            If Not Directory.Exists(cFolder) Then Return Nothing
            Dim nLen As Integer = Path.GetFullPath(cFolder).TrimEnd(Path.DirectorySeparatorChar).Length + 1
            Return Directory.GetFiles(cFolder, cPattern, eOption).Select(Function(c) Path.GetFullPath(c).Substring(nLen)) _
                .OrderBy(Function(c) c, StringComparer.OrdinalIgnoreCase).ToArray
        End Function

        ''' <summary>Whether cFile may be made: asks before replacing an existing file (and removes it); 0 = stop, 1 = go on.</summary>
        Public Function z_NewFileOk(ByVal cFile As String) As Integer
            If File.Exists(cFile) Then
                If MessageBox.Show(cFile & vbCrLf & "文件已经存在，是否覆盖？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return 0
                Dim cErr As String = FileSysOperation(cFile, "", DatumOperDetail.删除文件, True)
                If cErr <> "" Then
                    MessageBox.Show("原文件正在被使用，不能覆盖！" & vbCrLf & cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return 0
                End If
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cFile)))
            End If
            Return 1
        End Function
    End Module

End Namespace
