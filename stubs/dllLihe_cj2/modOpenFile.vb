' Stand-in for the maker's library dllLihe_cj2: modOpenFile, opening a file with the desktop's program for it, written from its callers in StudFiles.
Namespace dllLihe_cj2
    Public Module modOpenFile
        ''' <summary>Hands cFile (a file, folder, URL or mailto: link) to xdg-open; returns the id of that process, -1 when it cannot be opened.</summary>
        Public Function OpenFileID(ByVal cFile As String, Optional ByVal eStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Integer
            If Not (IO.File.Exists(cFile) OrElse IO.Directory.Exists(cFile) OrElse cFile.Contains("://") OrElse cFile.StartsWith("mailto:")) Then Return -1
            Try
                Using oProc As Process = Process.Start(New ProcessStartInfo("xdg-open", """" & cFile & """") With {.UseShellExecute = False, .WindowStyle = eStyle})
                    Return oProc.Id
                End Using
            Catch
                Return -1
            End Try
        End Function
    End Module
End Namespace
