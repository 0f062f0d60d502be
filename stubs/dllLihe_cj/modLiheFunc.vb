' Stand-in for the maker's library dllLihe_cj: modLiheFunc (the "filenames" attachment index and file kinds), written from its callers in StudFiles.
' A record's "filenames" holds one line per attachment: name~,~size in bytes~,~modification time (yyyy-MM-dd HH:mm:ss).
Imports dllLihe_cj.Enums
Imports dllCommon_cj

Namespace dllLihe_cj

    Public Module modLiheFunc
        Private Const conFgf As String = "~,~"

        ''' <summary>The index line of one file: its name (cName, or the file's own), size and time (cTime, e.g. the server's, or the file's).</summary>
        Public Function FInfoToFilenames(ByVal oFile As IO.FileInfo, ByVal cName As String, Optional ByVal cTime As String = "") As String
            Return If(cName = "", oFile.Name, cName) & conFgf & oFile.Length.ToString & conFgf & If(cTime = "", namDates.DateToStr_s(oFile.LastWriteTime), cTime)
        End Function

        ''' <summary>The index of all files directly in a record's attachment folder ("" when there are none).</summary>
        Public Function DirToFilenames(ByVal cDir As String) As String
            Dim aFiles As String() = IO.Directory.GetFiles(cDir).OrderBy(Function(c) c, StringComparer.OrdinalIgnoreCase).ToArray
            Return String.Join(vbCrLf, aFiles.Select(Function(c) FInfoToFilenames(New IO.FileInfo(c), "")))
        End Function

        Private Function z_Entries(ByVal cFilenames As String) As String()()
            If cFilenames Is Nothing Then Return New String()() {}
            Return cFilenames.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries) _
                .Where(Function(c) c.Trim <> "").Select(Function(c) c.Split(New String() {conFgf}, StringSplitOptions.None)).ToArray
        End Function

        Private Function z_Time(ByVal aEntry As String()) As Date
            Return If(aEntry.Length > 2, namDates.StrToDate(aEntry(2), Nothing), Nothing)
        End Function

        ''' <summary>Names of the attachments (an empty array when there are none).</summary>
        Public Function FilenamesToNameArr(ByVal cFilenames As String) As String()
            Return z_Entries(cFilenames).Select(Function(a) a(0).Trim).ToArray
        End Function

        ''' <summary>The attachment names as one display text.</summary>
        Public Function FilenamesToNames(ByVal cFilenames As String) As String
            Return String.Join(", ", FilenamesToNameArr(cFilenames))
        End Function

        ''' <summary>Recorded time of attachment cName (names compared ignoring case); the empty Date when it is not listed.</summary>
        Public Function FilenamesToTime(ByVal cName As String, ByVal cFilenames As String) As Date
            Dim aEntry As String() = z_Entries(cFilenames).FirstOrDefault(Function(a) String.Equals(a(0).Trim, Trim(cName), StringComparison.OrdinalIgnoreCase))
            Return If(aEntry Is Nothing, Nothing, z_Time(aEntry))
        End Function

        ''' <summary>Latest recorded time of all attachments.</summary>
        Public Function FilenamesToNewTime(ByVal cFilenames As String) As Date
            Return z_Entries(cFilenames).Select(AddressOf z_Time).DefaultIfEmpty(Nothing).Max
        End Function

        ''' <summary>Total size of the attachments in KB (what WJ1_I01 文件尺寸_KB holds).</summary>
        Public Function FilenamesToWjcc(ByVal cFilenames As String) As Integer
            Return modSxAutoValue.z_ByteToKB(z_Entries(cFilenames).Sum(Function(a) If(a.Length > 1, CLng(Val(a(1))), 0L)))
        End Function

        ''' <summary>Kind of a file from its extension (".htm") or name.</summary>
        Public Function GetFileType(ByVal cExtOrName As String) As FileType
            Dim cExt As String = IO.Path.GetExtension("x" & If(cExtOrName, "").Trim).ToLowerInvariant
            Select Case cExt
                Case ".htm", ".html", ".shtml" : Return FileType.HTML
                Case ".url", ".asp", ".aspx", ".php", ".jsp", ".asmx" : Return FileType.WebFile
                Case ".xls", ".xlsx", ".xlsm", ".xlt", ".xltx" : Return FileType.Excel
            End Select
            Return FileType.Other
        End Function
    End Module

End Namespace
