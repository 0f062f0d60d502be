' Stand-in for the maker's library dllLihe_cj2: modRepeatCheck, finding repeated questions in a question bank, written from its callers in StudFiles.
' The statements go to the library through DatumOpera3, which takes no parameters, so values are quoted ('' doubled).
Namespace dllLihe_cj2
    Public Module modRepeatCheck
        ''' <summary>
        ''' Key of a question text (stored in wbnr_sy): MD5 (hex) of its letters and digits in lower case, so texts that
        ''' differ only in spacing, punctuation or case get the same key. "" for a text without letters or digits.
        ''' </summary>
        Public Function z_GetDocKeys_sy(ByVal oText As Object) As String
            Dim sb As New System.Text.StringBuilder
            For Each ch As Char In Convert.ToString(oText)
                If Char.IsLetterOrDigit(ch) Then sb.Append(Char.ToLowerInvariant(ch))
            Next
            If sb.Length = 0 Then Return ""
            Using oMd5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                Return BitConverter.ToString(oMd5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sb.ToString))).Replace("-", "")
            End Using
        End Function

        ''' <summary>Statement finding the records of table cBmc (other than cExclude) whose 题.doc has the key oKeys; "" = nothing to check.</summary>
        Public Function z_GetRepeaTiSQL_sy(ByVal cBmc As String, ByVal cExclude As String, ByVal oKeys As Object) As String
            Dim cKeys As String = Convert.ToString(oKeys).Trim
            If cKeys = "" Then Return ""
            Dim cSql As String = "Select rqsj_1c From wj1_" & cBmc & "c Where wbnr_sy='" & cKeys.Replace("'", "''") & "'"
            If cExclude <> "" Then cSql &= " And rqsj_1c<>'" & cExclude.Replace("'", "''") & "'"
            Return cSql
        End Function

        ''' <summary>
        ''' Statement finding the records with title oTitle in the ordinary tables (002..900) of oWj5View; Nothing for an
        ''' empty title, "" when the library has no such table.
        ''' </summary>
        Public Function z_GetRepeaTiSQL_wj1(ByVal oWj5View As DataView, ByVal oTitle As Object) As String
            Dim cTitle As String = Convert.ToString(oTitle).Trim
            If cTitle = "" Then Return Nothing
            Dim aSql As New List(Of String)
            For Each oRowV As DataRowView In oWj5View
                Dim cBmc As String = oRowV("bmc").ToString.Trim
                If cBmc > "001" AndAlso cBmc <= "900" Then aSql.Add("Select rqsj From wj1_" & cBmc & " Where WJ1_C01='" & cTitle.Replace("'", "''") & "'")
            Next
            Return String.Join(" Union All ", aSql)
        End Function

        ''' <summary>First non-blank line of a question text (the default title).</summary>
        Public Function z_GetStriLine2(ByVal cText As String) As String
            For Each cLine As String In cText.Split({ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                If cLine.Trim <> "" Then Return cLine.Trim
            Next
            Return ""
        End Function
    End Module
End Namespace
