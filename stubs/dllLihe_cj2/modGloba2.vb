' Stand-in for the maker's library dllLihe_cj2: modGloba2, the process-wide globals of the second library, written from its callers in StudFiles.
Namespace dllLihe_cj2
    Public Module modGloba2
        ''' <summary>View of table wj8 (one row per library), shared by all windows.</summary>
        Public shaWJ8_v As DataView
        ''' <summary>Shared library/category menu (the program puts its own claXxkCMStrip here).</summary>
        Public shaXxkFlCMStrip As ContextMenuStrip
        ''' <summary>Key of the current saved search; "--NO" = none.</summary>
        Public shaSearUnique As String = "--NO"
        Public shaInsideVersion As dllLihe_cj.Enums.InsideVersion

        ''' <summary>Folder holding the template folders and databases (_modDataGroup, _JL.sdf, _ModXxk, library templates).</summary>
        Public Function Model_Path(ByVal eType As dllLihe_cj.Enums.SjkTYpe) As String
            Return IO.Path.Combine(dllLihe_cj.modGlobal.shaDefaultPath, "model_sdf")
        End Function

        Public Function InstallPath() As String
            Return Application.StartupPath
        End Function

        ''' <summary>
        ''' Removes control characters that break XML/HTML and the database from cText, in place. Line and page
        ''' breaks (Chr 11, 12) become a line break (nMode 1) or a space (nMode 0, single-line cell text).
        ''' Returns True when the text was changed.
        ''' </summary>
        Public Function CheckChar(ByRef cText As String, ByVal nMode As Integer) As Boolean
            If String.IsNullOrEmpty(cText) Then Return False
            Dim sb As New System.Text.StringBuilder(cText.Length)
            For Each ch As Char In cText
                If AscW(ch) >= 32 OrElse ch = vbTab OrElse ch = vbCr OrElse ch = vbLf Then
                    sb.Append(ch)
                ElseIf AscW(ch) = 11 OrElse AscW(ch) = 12 Then
                    sb.Append(If(nMode = 1, vbCrLf, " "))
                End If
            Next
            If sb.ToString = cText Then Return False
            cText = sb.ToString
            Return True
        End Function
    End Module
End Namespace
