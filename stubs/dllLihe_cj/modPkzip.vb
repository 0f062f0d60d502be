' Stand-in for the maker's library dllLihe_cj: modPkzip (the .lihe packages, zip files), written from its callers in StudFiles.
Imports System.IO
Imports System.IO.Compression

Namespace dllLihe_cj

    Public Module modPkzip
        ''' <summary>
        ''' Packs the files matching cSourcePattern ("folder\*.*") into a new zip cZipFile, with paths relative
        ''' to the folder. Returns the number of files packed; -1 with the reason in cErr on failure.
        ''' </summary>
        Public Function Compress(ByVal cZipFile As String, ByVal cSourcePattern As String, ByVal eOption As SearchOption, ByRef cErr As String) As Integer
            Dim nAt As Integer = cSourcePattern.LastIndexOfAny({"\"c, "/"c})
            Dim cFolder As String = cSourcePattern.Substring(0, Math.Max(nAt, 0)), cPattern As String = cSourcePattern.Substring(nAt + 1)
            Try
                Dim aFiles As String() = Directory.GetFiles(cFolder, cPattern, eOption)
                Dim nLen As Integer = Path.GetFullPath(cFolder).TrimEnd(Path.DirectorySeparatorChar).Length + 1
                Return Compress(cZipFile, aFiles, aFiles.Select(Function(c) Path.GetFullPath(c).Substring(nLen)).ToArray, cErr, False)
            Catch ex As Exception
                cErr = ex.Message
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Packs aFiles(i) under the entry name aEntryNames(i) into cZipFile (made new, or added to when lAppend).
        ''' Returns the number of files packed; -1 with the reason in cErr on failure.
        ''' </summary>
        Public Function Compress(ByVal cZipFile As String, ByVal aFiles As String(), ByVal aEntryNames As String(), ByRef cErr As String, ByVal lAppend As Boolean) As Integer
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cZipFile)))
                If Not lAppend AndAlso File.Exists(cZipFile) Then File.Delete(cZipFile)
                Using oZip As ZipArchive = ZipFile.Open(cZipFile, If(lAppend, ZipArchiveMode.Update, ZipArchiveMode.Create))
                    For i As Integer = 0 To aFiles.Length - 1
                        oZip.CreateEntryFromFile(aFiles(i), aEntryNames(i).Replace("\"c, "/"c).TrimStart("/"c), CompressionLevel.Optimal)
                    Next
                End Using
                Return aFiles.Length
            Catch ex As Exception
                cErr = ex.Message
                Return -1
            End Try
        End Function

        ''' <summary>Unpacks cZipFile into cTargetDir (existing files are replaced). Returns the number of files, -1 on failure.</summary>
        Public Function DeCompress(ByVal cZipFile As String, ByVal cTargetDir As String, ByVal nFlag As Integer) As Integer
            Try
                Dim nCount As Integer = 0
                Using oZip As ZipArchive = ZipFile.OpenRead(cZipFile)
                    For Each oEntry As ZipArchiveEntry In oZip.Entries
                        Dim cName As String = oEntry.FullName.Replace("\"c, "/"c)
                        Dim cTarget As String = Path.Combine(cTargetDir, cName.Replace("/"c, Path.DirectorySeparatorChar))
                        If cName.EndsWith("/") Then
                            Directory.CreateDirectory(cTarget)
                        Else
                            Directory.CreateDirectory(Path.GetDirectoryName(cTarget))
                            oEntry.ExtractToFile(cTarget, True)
                            nCount += 1
                        End If
                    Next
                End Using
                Return nCount
            Catch ex As Exception
                Return -1
            End Try
        End Function
    End Module

End Namespace
