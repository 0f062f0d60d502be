' Stand-in for the maker's library dllLihe_cj2: claPriPara, the saved sizes of windows and combo boxes, written from its callers in StudFiles.
' Each list is kept one value a line in PriPara\Para<name>.ini of the current data set, like the program's own PriPara files.
Imports System.IO

Namespace dllLihe_cj2
    Public NotInheritable Class claPriPara
        ''' <summary>Width and height from aValues(0) and (1); False when they are missing or not positive numbers.</summary>
        Public Shared Function z_GetFormSize(ByVal aValues() As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Boolean
            Dim nW, nH As Integer
            If aValues Is Nothing OrElse aValues.Length < 2 OrElse Not Integer.TryParse(aValues(0), nW) _
                OrElse Not Integer.TryParse(aValues(1), nH) OrElse nW <= 0 OrElse nH <= 0 Then Return False
            nWidth = nW
            nHeight = nH
            Return True
        End Function

        ''' <summary>Moves the point (nX, nY) so that a window of the given size put there stays inside the screen's working area.</summary>
        Public Shared Sub z_GetFormLocation(ByVal nWidth As Integer, ByVal nHeight As Integer, ByRef nX As Integer, ByRef nY As Integer)
            Dim oArea As Rectangle = Screen.GetWorkingArea(New Point(nX, nY))
            nX = Math.Max(oArea.Left, Math.Min(nX, oArea.Right - nWidth))
            nY = Math.Max(oArea.Top, Math.Min(nY, oArea.Bottom - nHeight))
        End Sub

        Private Shared Function z_File(ByVal cName As String) As String
            Return Path.Combine(dllLihe_cj.modGlobal.shaDataConllPath, "PriPara", "Para" & cName & ".ini")
        End Function

        Private Shared Function z_Get(ByVal cName As String) As String()
            If Not File.Exists(z_File(cName)) Then Return Nothing
            Return File.ReadAllLines(z_File(cName))
        End Function

        Private Shared Sub z_Put(ByVal cName As String, ByVal aValues() As String)
            Directory.CreateDirectory(Path.GetDirectoryName(z_File(cName)))
            File.WriteAllLines(z_File(cName), aValues)
        End Sub

        Public Shared Function z_GetFileManaChi() As String()
            Return z_Get("FileManaChi")
        End Function
        Public Shared Sub z_PutFileManaChi(ByVal aValues() As String)
            z_Put("FileManaChi", aValues)
        End Sub

        Public Shared Function z_GetFilesIn() As String()
            Return z_Get("FilesIn")
        End Function
        Public Shared Sub z_PutFilesIn(ByVal aValues() As String)
            z_Put("FilesIn", aValues)
        End Sub

        Public Shared Function z_GetSearchFile() As String()
            Return z_Get("SearchFile")
        End Function
        Public Shared Sub z_PutSearchFile(ByVal aValues() As String)
            z_Put("SearchFile", aValues)
        End Sub

        Public Shared Function z_GetXxkFlComb_1() As String()
            Return z_Get("XxkFlComb_1")
        End Function
        Public Shared Sub z_PutXxkFlComb_1(ByVal aValues() As String)
            z_Put("XxkFlComb_1", aValues)
        End Sub

        Public Shared Function z_GetXxkXd() As String()
            Return z_Get("XxkXd")
        End Function
        Public Shared Sub z_PutXxkXd(ByVal aValues() As String)
            z_Put("XxkXd", aValues)
        End Sub

        Public Shared Function z_Get_NewFile() As String()
            Return z_Get("_NewFile")
        End Function
        Public Shared Sub z_Put_NewFile(ByVal aValues() As String)
            z_Put("_NewFile", aValues)
        End Sub
    End Class
End Namespace
