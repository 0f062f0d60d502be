' Stand-in for the maker's library dllLihe_cj2: claExtractTex, the text of attachments (for the search index), previews
' and the Office application objects, written from its callers in StudFiles.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace dllLihe_cj2
    Public Class claExtractTex
        ''' <summary>Application objects made by z_GetSourceApp, by ProgId, until ReleaseApp.</summary>
        Private Shared zo_Apps As New Dictionary(Of String, Object)

        ''' <summary>Plain text of cFile; "" when the format holds no text, Nothing when the file cannot be read.</summary>
        Public Function ExtractTex(ByVal cFile As String) As String
            Dim cText As String
            Try
                Select Case Path.GetExtension(cFile).ToLowerInvariant
                    Case ".txt", ".text", ".csv", ".log", ".ini", ".xml", ".json", ".sql", ".md"
                        cText = z_ReadText(cFile)
                    Case ".htm", ".html"
                        cText = z_GetHtmTex2(z_ReadText(cFile))
                    Case ".docx", ".xlsx", ".pptx"
                        cText = z_ZipText(cFile)
                    Case ".doc", ".rtf"
                        cText = z_WordText(cFile)
                    Case ".xls"
                        cText = z_ExcelText(cFile)
                    Case Else
                        Return ""
                End Select
            Catch
                Return Nothing
            End Try
            If cText Is Nothing Then Return Nothing
            cText = cText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
            CheckChar(cText, 1)
            Return cText
        End Function

        ''' <summary>Text of an HTML note: tags removed, block ends turned into line breaks, entities decoded.</summary>
        Public Function z_GetHtmTex2(ByVal cHtml As String) As String
            If cHtml Is Nothing Then Return ""
            Dim c As String = Regex.Replace(cHtml, "<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            c = Regex.Replace(c, "\s*[\r\n]+\s*", " ")
            Return z_TagsToText(c, "<br\s*/?>|</p>|</div>|</tr>|</li>|</h\d>")
        End Function

        Private Shared Function z_TagsToText(ByVal cMarkup As String, ByVal cBreaks As String) As String
            Dim c As String = Regex.Replace(cMarkup, cBreaks, vbCrLf, RegexOptions.IgnoreCase)
            Return Net.WebUtility.HtmlDecode(Regex.Replace(c, "<[^>]*>", ""))
        End Function

        ''' <summary>Reads a text file: UTF-8/UTF-16 (by byte order mark or valid UTF-8), otherwise GBK.</summary>
        Private Shared Function z_ReadText(ByVal cFile As String) As String
            Dim aBytes() As Byte = File.ReadAllBytes(cFile)
            Try
                Using oReader As New StreamReader(New MemoryStream(aBytes), New System.Text.UTF8Encoding(False, True), True)
                    Return oReader.ReadToEnd
                End Using
            Catch ex As System.Text.DecoderFallbackException
                Return System.Text.Encoding.GetEncoding(936).GetString(aBytes)
            End Try
        End Function

        ''' <summary>Text of the Office Open XML formats (.docx, .xlsx, .pptx), read from the package.</summary>
        Private Shared Function z_ZipText(ByVal cFile As String) As String
            Dim sb As New System.Text.StringBuilder
            Using oZip As Compression.ZipArchive = Compression.ZipFile.OpenRead(cFile)
                For Each oEntry As Compression.ZipArchiveEntry In oZip.Entries
                    Dim cName As String = oEntry.FullName
                    If cName = "word/document.xml" OrElse cName = "xl/sharedStrings.xml" OrElse Regex.IsMatch(cName, "^ppt/slides/slide\d+\.xml$") Then
                        Using oReader As New StreamReader(oEntry.Open)
                            sb.Append(z_TagsToText(oReader.ReadToEnd.Replace("<w:tab/>", vbTab), "</w:p>|</a:p>|</si>")).Append(vbCrLf)
                        End Using
                    End If
                Next
            End Using
            Return sb.ToString
        End Function

        Private Function z_WordText(ByVal cFile As String) As String
            Dim oApp As Object = z_GetApp("Word.Application")
            If oApp Is Nothing Then Return Nothing
            Dim oDoc As Object = oApp.Documents.Open(cFile, False, True)
            Try
                Return CStr(oDoc.Content.Text)
            Finally
                oDoc.Close(False)
            End Try
        End Function

        Private Function z_ExcelText(ByVal cFile As String) As String
            Dim oApp As Object = z_GetApp("Excel.Application")
            If oApp Is Nothing Then Return Nothing
            oApp.Workbooks.Open(cFile, , True)
            Dim oBook As Object = oApp.ActiveWorkbook
            Dim sb As New System.Text.StringBuilder
            Try
                For i As Integer = 1 To CInt(oBook.Sheets.Count)
                    Dim oRange As Object = oBook.Sheets(i).UsedRange
                    For r As Integer = 1 To CInt(oRange.Rows.Count)
                        For c As Integer = 1 To CInt(oRange.Columns.Count)
                            Dim oValue As Object = oRange.Cells(r, c).Value
                            If oValue IsNot Nothing Then sb.Append(oValue.ToString)
                            sb.Append(vbTab)
                        Next
                        sb.Append(vbCrLf)
                    Next
                Next
            Finally
                oBook.Close(False)
            End Try
            Return sb.ToString
        End Function

        ''' <summary>The Excel application object for FileType.Excel, otherwise the Word one; Nothing when it cannot be made.</summary>
        Public Function z_GetSourceApp(ByVal eFileType As dllLihe_cj.Enums.FileType) As Object
            Return z_GetApp(If(eFileType = dllLihe_cj.Enums.FileType.Excel, "Excel.Application", "Word.Application"))
        End Function

        Private Shared Function z_GetApp(ByVal cProgId As String) As Object
            Dim oApp As Object = Nothing
            If zo_Apps.TryGetValue(cProgId, oApp) Then Return oApp
            Try
                oApp = CreateObject(cProgId)
            Catch
                Return Nothing
            End Try
            If oApp IsNot Nothing Then zo_Apps(cProgId) = oApp
            Return oApp
        End Function

        ''' <summary>Quits oApp; without oApp quits every application made here that the user does not see.</summary>
        Public Shared Sub ReleaseApp(Optional ByVal oApp As Object = Nothing, Optional ByVal eFileType As Integer = 0)
            For Each cKey As String In zo_Apps.Keys.ToArray
                If oApp Is Nothing OrElse zo_Apps(cKey) Is oApp Then
                    Dim oOne As Object = zo_Apps(cKey)
                    zo_Apps.Remove(cKey)
                    Try
                        If oApp IsNot Nothing OrElse Not CBool(oOne.Visible) Then oOne.Quit()
                    Catch
                    End Try
                End If
            Next
        End Sub

        ''' <summary>
        ''' Preview picture (PNG) of an attachment, kept in _TempFjPreview beside it: the picture itself scaled down, or a
        ''' page with its text (or its name and size). A URL is first downloaded into the data set's _TempFjPreview.
        ''' nCount counts the previews made. Returns "" when the file is missing or no preview can be made.
        ''' </summary>
        Public Function z_GetPrevFile(ByVal cFile As String, Optional ByRef nCount As Integer = 0) As String
            Try
                If cFile.Contains("://") Then
                    Dim cDir As String = Path.Combine(dllLihe_cj.modGlobal.shaDataConllPath, "_TempFjPreview", Guid.NewGuid.ToString("N"))
                    Directory.CreateDirectory(cDir)
                    Dim cLocal As String = Path.Combine(cDir, Path.GetFileName(New Uri(cFile).LocalPath))
                    Using oWeb As New Net.WebClient
                        oWeb.DownloadFile(cFile, cLocal)
                    End Using
                    cFile = cLocal
                End If
                If Not File.Exists(cFile) Then Return ""
                Dim cPrev As String = Path.Combine(Path.GetDirectoryName(cFile), "_TempFjPreview", Path.GetFileName(cFile) & ".png")
                If File.Exists(cPrev) AndAlso File.GetLastWriteTime(cPrev) >= File.GetLastWriteTime(cFile) Then Return cPrev
                Directory.CreateDirectory(Path.GetDirectoryName(cPrev))
                Dim oImg As Image = Nothing
                Try
                    oImg = Image.FromFile(cFile)
                Catch
                End Try
                Dim nScale As Single = If(oImg Is Nothing, 1, Math.Min(1.0F, 800.0F / Math.Max(oImg.Width, oImg.Height)))
                Using oBmp As New Bitmap(If(oImg Is Nothing, 600, Math.Max(1, CInt(oImg.Width * nScale))), If(oImg Is Nothing, 800, Math.Max(1, CInt(oImg.Height * nScale)))),
                      g As Graphics = Graphics.FromImage(oBmp)
                    g.Clear(Color.White)
                    If oImg IsNot Nothing Then
                        g.DrawImage(oImg, 0, 0, oBmp.Width, oBmp.Height)
                        oImg.Dispose()
                    Else
                        Dim cText As String = ExtractTex(cFile)
                        If cText Is Nothing OrElse cText.Trim = "" Then cText = Path.GetFileName(cFile) & vbCrLf & (New FileInfo(cFile).Length \ 1024).ToString & " KB    " & File.GetLastWriteTime(cFile).ToString
                        Using oFont As New Font(FontFamily.GenericSansSerif, 10.5F)
                            g.DrawString(Left(cText, 4000), oFont, Brushes.Black, New RectangleF(12, 12, 576, 776))
                        End Using
                    End If
                    oBmp.Save(cPrev, Imaging.ImageFormat.Png)
                End Using
                nCount += 1
                Return cPrev
            Catch
                Return ""
            End Try
        End Function
    End Class
End Namespace
