' Stand-in for the maker's library dllCommon_cj, module namArrays (lists held as CRLF text), written from its callers in StudFiles.
Namespace dllCommon_cj
    Public Module namArrays
        ' lKeepBlank: True keeps every line in place (logs with slots, sx_bz whose first line is the default);
        ' False drops blank lines (lists of files, addresses).

        ''' <summary>Splits CRLF text into lines; Nothing for empty text.</summary>
        Public Function StrToArr(ByVal cStri As String, ByVal lKeepBlank As Boolean) As String()
            If String.IsNullOrEmpty(cStri) Then Return Nothing
            Return cStri.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None).Where(Function(c) lKeepBlank OrElse Trim(c) <> "").ToArray
        End Function
        Public Function ArrToStr(ByVal aStr As String(), ByVal lKeepBlank As Boolean) As String
            If aStr Is Nothing Then Return Nothing
            Return String.Join(vbCrLf, aStr.Where(Function(c) lKeepBlank OrElse Trim(c) <> ""))
        End Function

        ''' <summary>The lines of a text file; Nothing when the file does not exist.</summary>
        Public Function FileToArr(ByVal cFile As String, ByVal lKeepBlank As Boolean) As String()
            If Not IO.File.Exists(cFile) Then Return Nothing
            Return IO.File.ReadAllLines(cFile).Where(Function(c) lKeepBlank OrElse Trim(c) <> "").ToArray
        End Function
        Public Function ArrToFile(ByVal aStr As String(), ByVal cFile As String, ByVal lAppend As Boolean) As Boolean
            Return namStrings.StrToFile(String.Join(vbCrLf, aStr) & vbCrLf, cFile, lAppend)
        End Function

        ''' <summary>Splits on a separator of one's choice (",", ", "); Nothing for empty text.</summary>
        Public Function StriToArra(ByVal cStri As String, ByVal cFgf As String) As String()
            If String.IsNullOrEmpty(cStri) Then Return Nothing
            Return cStri.Split(New String() {cFgf}, StringSplitOptions.None)
        End Function
        Public Function ArraToStri(ByVal aStr As String(), ByVal cFgf As String) As String
            Return String.Join(cFgf, If(aStr, New String() {}))
        End Function
    End Module
End Namespace
