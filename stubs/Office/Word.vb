' Stand-in for the Word automation server (CreateObject("Word.Application")), written from its callers in StudFiles:
' opening a document to read its text (.docx through NPOI, Word 97-2003 .doc from its piece table, RTF).
Imports System.IO
Imports System.Text

Namespace Word
    <Runtime.InteropServices.ProgId("Word.Application")>
    Public Class Application
        Public ReadOnly Property Documents As New Documents
        Public Property Visible As Boolean

        ''' <summary>Nothing to close: a document keeps no file open.</summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Documents
        ''' <summary>Reads the document's text; the kind is told by the file's first bytes, as Word does.</summary>
        Public Function Open(ByVal FileName As String, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Document
            Dim aFile() As Byte = File.ReadAllBytes(FileName)
            Dim cHead As String = Encoding.ASCII.GetString(aFile, 0, Math.Min(5, aFile.Length))
            If cHead.StartsWith("PK") Then
                Return New Document(New NPOI.XWPF.Extractor.XWPFWordExtractor(New NPOI.XWPF.UserModel.XWPFDocument(New MemoryStream(aFile))).Text)
            ElseIf cHead = "{\rtf" Then
                Using oRtf As New RichTextBox
                    oRtf.Rtf = Encoding.Default.GetString(aFile)
                    Return New Document(oRtf.Text)
                End Using
            End If
            Return New Document(z_DocText(aFile))
        End Function

        ''' <summary>
        ''' The main text of a Word 97-2003 file: the pieces of the piece table (CLX, at fcClx of the FIB in the table
        ''' stream), each 8-bit (Windows-1252) or UTF-16 in the WordDocument stream, cut to ccpText characters.
        ''' </summary>
        Private Shared Function z_DocText(ByVal aFile() As Byte) As String
            Dim oFs As New NPOI.POIFS.FileSystem.POIFSFileSystem(New MemoryStream(aFile))
            Dim aWord() As Byte = z_Stream(oFs, "WordDocument")
            Dim aTable() As Byte = z_Stream(oFs, If((BitConverter.ToUInt16(aWord, &HA) And &H200) <> 0, "1Table", "0Table"))
            Dim i As Integer = BitConverter.ToInt32(aWord, &H1A2)
            Do While aTable(i) = 1
                i += 3 + BitConverter.ToInt16(aTable, i + 1)
            Loop
            Dim nPieces As Integer = (BitConverter.ToInt32(aTable, i + 1) - 4) \ 12
            i += 5
            Dim sb As New StringBuilder
            For k As Integer = 0 To nPieces - 1
                Dim nChars As Integer = BitConverter.ToInt32(aTable, i + 4 * k + 4) - BitConverter.ToInt32(aTable, i + 4 * k)
                Dim nFc As Integer = BitConverter.ToInt32(aTable, i + 4 * (nPieces + 1) + 8 * k + 2)
                If (nFc And &H40000000) <> 0 Then
                    sb.Append(Encoding.GetEncoding(1252).GetString(aWord, (nFc And &H3FFFFFFF) \ 2, nChars))
                Else
                    sb.Append(Encoding.Unicode.GetString(aWord, nFc, nChars * 2))
                End If
            Next
            Return sb.ToString(0, Math.Min(sb.Length, BitConverter.ToInt32(aWord, &H4C)))
        End Function

        Private Shared Function z_Stream(ByVal oFs As NPOI.POIFS.FileSystem.POIFSFileSystem, ByVal cName As String) As Byte()
            Using oIn As Stream = oFs.Root.CreateDocumentInputStream(cName), oOut As New MemoryStream
                oIn.CopyTo(oOut)
                Return oOut.ToArray
            End Using
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Content As Range

        Friend Sub New(ByVal cText As String)
            Content = New Range(cText)
        End Sub

        ''' <summary>Nothing is written back: documents are only read here.</summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Range
        Public ReadOnly Property Text As String

        Friend Sub New(ByVal cText As String)
            Text = cText
        End Sub
    End Class
End Namespace
