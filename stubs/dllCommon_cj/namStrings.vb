' Stand-in for the maker's library dllCommon_cj, module namStrings (string helpers), written from its callers in StudFiles.
Namespace dllCommon_cj
    Public Module namStrings
        ' Fgf = 分隔符 (separator). Separators are matched ignoring case (" Values ", "\Slwl_fj\"); an absent one gives "".
        Public Function GetFgfLeft(ByVal cStri As String, ByVal cFgf As String) As String
            Dim n As Integer = cStri.IndexOf(cFgf, StringComparison.OrdinalIgnoreCase)
            Return If(n < 0, "", cStri.Substring(0, n))
        End Function
        Public Function GetFgfRight(ByVal cStri As String, ByVal cFgf As String) As String
            Dim n As Integer = cStri.IndexOf(cFgf, StringComparison.OrdinalIgnoreCase)
            Return If(n < 0, "", cStri.Substring(n + cFgf.Length))
        End Function
        Public Function GetLastFgfLeft(ByVal cStri As String, ByVal cFgf As String) As String
            Dim n As Integer = cStri.LastIndexOf(cFgf, StringComparison.OrdinalIgnoreCase)
            Return If(n < 0, "", cStri.Substring(0, n))
        End Function
        Public Function GetLastFgfRight(ByVal cStri As String, ByVal cFgf As String) As String
            Dim n As Integer = cStri.LastIndexOf(cFgf, StringComparison.OrdinalIgnoreCase)
            Return If(n < 0, "", cStri.Substring(n + cFgf.Length))
        End Function

        ''' <summary>0-based position of the nNth (1, 2, …) cFind in cStri; -1 when there are fewer.</summary>
        Public Function AtC(ByVal cFind As String, ByVal cStri As String, ByVal nNth As Integer) As Integer
            Dim n As Integer = -cFind.Length
            For i As Integer = 1 To nNth
                n = cStri.IndexOf(cFind, n + cFind.Length, StringComparison.OrdinalIgnoreCase)
                If n < 0 Then Exit For
            Next
            Return n
        End Function

        Public Function Replicate(ByVal cStri As String, ByVal nTimes As Integer) As String
            Return String.Concat(Enumerable.Repeat(cStri, nTimes))
        End Function

        ''' <summary>The longest head of cStri that takes at most nBytes bytes in Encoding.Default; no character is split.</summary>
        Public Function TextCut(ByVal cStri As String, ByVal nBytes As Integer) As String
            Dim oEnum = Globalization.StringInfo.GetTextElementEnumerator(cStri)
            Dim nLen As Integer = 0
            While oEnum.MoveNext()
                nLen += Text.Encoding.Default.GetByteCount(oEnum.GetTextElement())
                If nLen > nBytes Then Return cStri.Substring(0, oEnum.ElementIndex)
            End While
            Return cStri
        End Function

        ''' <summary>Writes (or appends) cText to cFile, making its folder, UTF-8 without BOM unless oEnc is given. False when it cannot be written.</summary>
        Public Function StrToFile(ByVal cText As String, ByVal cFile As String, ByVal lAppend As Boolean, Optional ByVal oEnc As Text.Encoding = Nothing) As Boolean
            Try
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cFile))
                Using oWriter As New IO.StreamWriter(cFile, lAppend, If(oEnc, New Text.UTF8Encoding(False)))
                    oWriter.Write(cText)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function FileToStr(ByVal cFile As String) As String
            Return IO.File.ReadAllText(cFile)
        End Function
    End Module
End Namespace
