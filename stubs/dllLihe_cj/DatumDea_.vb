' Stand-in for the maker's library dllLihe_cj: DatumDea_ (SQL text helpers, user rights, and the data access that
' DatumDea_s, DatumDea_m and DatumBusin share), written from its callers in StudFiles.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports dllCommon_cj
Imports dllLihe_cj.Enums

Namespace dllLihe_cj

    Public NotInheritable Class DatumDea_
        ''' <summary>What a failed non-query returns (the program tests for it).</summary>
        Friend Const ErrRows As Integer = -1001

#Region "SQL text"
        ''' <summary>Part of an SQL statement: 1 the verb; 2 what lies between the verb and " Where " / " Values " (table,
        ''' columns, SET list), with a space on each side; 3 the rest.</summary>
        Public Shared Function ExtractFromSQL(ByVal cSql As String, ByVal nPart As Integer) As String
            Dim cText As String = cSql.Trim
            Dim nVerb As Integer = cText.IndexOf(" "c) : If nVerb < 0 Then nVerb = cText.Length
            Dim nEnd As Integer = cText.Length
            For Each cKey As String In {" Where ", " Values "}
                Dim n As Integer = cText.IndexOf(cKey, nVerb, StringComparison.OrdinalIgnoreCase)
                If n >= 0 AndAlso n < nEnd Then nEnd = n
            Next
            Select Case nPart
                Case 1 : Return cText.Substring(0, nVerb)
                Case 2 : Return " " & cText.Substring(nVerb, nEnd - nVerb).Trim & " "
                Case Else : Return cText.Substring(nEnd).Trim
            End Select
        End Function

        ''' <summary>"TOP (n)" — the form SQL Server Compact and SQL Server both read.</summary>
        Public Shared Function GetTopSqlComm(ByVal enType As SjkTYpe, ByVal nRows As Integer) As String
            Return "TOP (" & nRows & ")"
        End Function

        ''' <summary>Rows nStart..nEnd (1-based, inclusive) of a select, in the paging form of SQL Server Compact 4 and SQL Server
        ''' (ORDER BY … OFFSET … FETCH); cOrderBy is a sort spec "field_ASC" / "field_DES" (rqsj when empty).</summary>
        Public Shared Function GetWj1SqlComm_00(ByVal enType As SjkTYpe, ByVal cTable As String, ByVal cFields As String, ByVal cWhere As String,
                                                ByVal cOrderBy As String, ByVal nStart As Integer, ByVal nEnd As Integer) As String
            Return "Select " & cFields & " From " & cTable & If(Trim(cWhere) = "", "", " Where " & cWhere) &
                   " Order By " & z_OrderBy(cOrderBy, "rqsj") & " OFFSET " & (nStart - 1) & " ROWS FETCH NEXT " & (nEnd - nStart + 1) & " ROWS ONLY"
        End Function

        ''' <summary>ORDER BY text of a sort spec ("field_ASC" / "field_DES"); cDefault when it names no field.</summary>
        Friend Shared Function z_OrderBy(ByVal cSpec As String, ByVal cDefault As String) As String
            Dim oSort As modSortField.struGridSort = modSortField.BpxzdToSort(If(cSpec, ""))
            If oSort.cColName = "" Then Return cDefault
            Return oSort.cColName & If(oSort.nSortDirection = ComponentModel.ListSortDirection.Descending, " DESC", "")
        End Function

        ''' <summary>cText with the LIKE wildcards (and the escape character itself) escaped by cEscape.</summary>
        Public Shared Function z_ChecLikeStri(ByVal cText As String, ByVal cEscape As Char) As String
            Dim oSb As New Text.StringBuilder
            For Each ch As Char In cText
                If ch = cEscape OrElse "%_[".IndexOf(ch) >= 0 Then oSb.Append(cEscape)
                oSb.Append(ch)
            Next
            Return oSb.ToString
        End Function

        ''' <summary>A quoted SQL text literal.</summary>
        Friend Shared Function z_Quote(ByVal cText As String) As String
            Return "'" & If(cText, "").Replace("'", "''") & "'"
        End Function

        ''' <summary>"cField Like '%text%' Escape '$'".</summary>
        Private Shared Function z_Like(ByVal cField As String, ByVal cText As String, ByVal cBefore As String, ByVal cAfter As String) As String
            Return cField & " Like " & z_Quote(cBefore & z_ChecLikeStri(cText, "$"c) & cAfter) & " Escape '$'"
        End Function

        ''' <summary>Records of category cWjfl and its sub-categories (wjfl holds a comma list of codes; "" = every category but
        ''' the waste basket zzzzzz), leaving out the hidden categories listed one a line in cFlfw.</summary>
        Public Shared Function GetWj1SqlComm_2(ByVal cWjfl As String, ByVal cFlfw As String) As String
            Dim InFl = Function(c As String) "(" & z_Like("wjfl", c, "", "%") & " OR " & z_Like("wjfl", c, "%,", "%") & ")"
            Dim cExpr As String = If(Trim(cWjfl) = "", "NOT " & InFl("zzzzzz"), InFl(Trim(cWjfl)))
            Dim aHide As String() = namArrays.StrToArr(cFlfw, False)
            If aHide IsNot Nothing Then
                For Each cFl As String In aHide
                    cExpr &= " AND NOT " & InFl(Trim(cFl))
                Next
            End If
            Return cExpr
        End Function

        ''' <summary>
        ''' Adds one search condition to cExpr (nJstj 1 = OR with what is there, &gt; 1 = AND). Text conditions (cJszd "", WJ1_C…,
        ''' RQSJ, RQSJ_P the parent key of a child manager) look for cJsnr0 (cJsnr1 "True" = NOT); a blank field searches by nJsgx: 10 the text fields of oWj1bView,
        ''' 11 the notes (wjzy), 12 the attachment texts (wj1_&lt;bmc&gt;c), 1 fields + notes, 2 fields + attachments, 0 all three.
        ''' Other fields compare by nJsgx (0 &gt;=, 1 &lt;=, 2 =, 3 &lt;&gt;, 4 &gt;, 5 &lt;, 6 range cJsnr0..cJsnr1): WJ1_I… as numbers, WJDJ as a
        ''' Wjdj name, the rest as dates. False (cExpr unchanged) when the condition cannot be built.
        ''' </summary>
        Public Shared Function GetWj1SqlComm_tj(ByRef cExpr As String, ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nJstj As Integer,
                                                ByVal cJszd As String, ByVal nJsgx As Integer, ByVal cJsnr0 As String, ByVal cJsnr1 As String) As Boolean
            If nJstj <= 0 Then Return False
            Dim cField As String = Trim(cJszd), cCond As String
            If cField = "" OrElse cField.StartsWith("WJ1_C", StringComparison.OrdinalIgnoreCase) OrElse cField.ToUpper = "RQSJ" OrElse cField.ToUpper = "RQSJ_P" Then
                Dim aParts As New List(Of String)
                If cField <> "" Then
                    aParts.Add(z_Like(cField, cJsnr0, "%", "%"))
                Else
                    If nJsgx = 10 OrElse nJsgx >= 0 AndAlso nJsgx <= 2 Then
                        If oWj1bView IsNot Nothing Then
                            For Each oRowV As DataRowView In oWj1bView
                                Dim cZd As String = oRowV("sx_zd").ToString.Trim
                                If cZd.StartsWith("WJ1_C", StringComparison.OrdinalIgnoreCase) Then aParts.Add(z_Like(cZd, cJsnr0, "%", "%"))
                            Next
                        End If
                    End If
                    If nJsgx = 11 OrElse nJsgx = 1 OrElse nJsgx = 0 Then aParts.Add(z_Like("wjzy", cJsnr0, "%", "%"))
                    If nJsgx = 12 OrElse nJsgx = 2 OrElse nJsgx = 0 Then
                        aParts.Add("rqsj IN (Select rqsj_1c From wj1_" & cBmc & "c Where " & z_Like("wbnr_1c", cJsnr0, "%", "%") & ")")
                    End If
                End If
                If aParts.Count = 0 Then Return False
                cCond = "(" & String.Join(" OR ", aParts) & ")"
                If cJsnr1 = "True" Then cCond = "NOT " & cCond
            Else
                Dim lWjdj As Boolean = cField.ToUpper = "WJDJ", lNum As Boolean = cField.StartsWith("WJ1_I", StringComparison.OrdinalIgnoreCase)
                Dim Key As Func(Of String, Object) = Function(c) If(lWjdj, CObj(CInt([Enum].Parse(GetType(Wjdj), Trim(c)))), If(lNum, CObj(Val(c)), CObj(CDate(c))))
                Dim Literal As Func(Of Object, String) = Function(o) If(TypeOf o Is Date, z_Quote(namDates.DateToStr_s(CDate(o))),
                                                                        CType(o, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture))
                Dim aOper As String() = {">=", "<=", "=", "<>", ">", "<"}
                ' A date given without a time (数据检索 stores yyyy-MM-dd) stands for that whole day, up to the next one.
                Dim lDay As Boolean = Not lWjdj AndAlso Not lNum AndAlso Not cJsnr0.Contains(":")
                Try
                    If lDay AndAlso nJsgx >= 1 AndAlso nJsgx <= 4 Then
                        Dim cDay As String = Literal(Key(cJsnr0)), cNext As String = Literal(CDate(Key(cJsnr0)).AddDays(1))
                        cCond = {"", cField & " < " & cNext, "(" & cField & " >= " & cDay & " AND " & cField & " < " & cNext & ")",
                                 "(" & cField & " < " & cDay & " OR " & cField & " >= " & cNext & ")", cField & " >= " & cNext}(nJsgx)
                    ElseIf nJsgx >= 0 AndAlso nJsgx <= 5 Then
                        cCond = cField & " " & aOper(nJsgx) & " " & Literal(Key(cJsnr0))
                    ElseIf nJsgx = 6 Then
                        Dim oMin As Object = Key(cJsnr0), oMax As Object = Key(cJsnr1)
                        If oMin > oMax Then
                            Dim oSwap As Object = oMin : oMin = oMax : oMax = oSwap
                        End If
                        cCond = "(" & cField & " >= " & Literal(oMin) & " AND " & cField & If(lDay, " < " & Literal(CDate(oMax).AddDays(1)), " <= " & Literal(oMax)) & ")"
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
            cExpr = If(Trim(cExpr) = "", cCond, "(" & cExpr & ")" & If(nJstj = 1, " OR ", " AND ") & cCond)
            Return True
        End Function

        ''' <summary>The table code in an attachment path (…\Ljwj_&lt;bmc&gt;\…) or a statement on wj1_&lt;bmc&gt;; "" when there is none.</summary>
        Public Shared Function z_GetBmc(ByVal cPath As String) As String
            For Each cMark As String In {"Ljwj_", "wj1_"}
                Dim n As Integer = cPath.IndexOf(cMark, StringComparison.OrdinalIgnoreCase)
                If n >= 0 Then
                    Dim cRest As String = cPath.Substring(n + cMark.Length)
                    Dim nEnd As Integer = cRest.IndexOfAny({"\"c, "/"c, " "c, "("c, ","c})
                    Return If(nEnd < 0, cRest, cRest.Substring(0, nEnd))
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' The text-field values of a record cut to the lengths in its wj1b rows (sx_cd), and empty text for DBNull.
        ''' </summary>
        Public Shared Sub z_ChecFdLen_wj1(ByVal oRow As DataRow, ByVal oWj1bTable As DataTable)
            For Each oSx As DataRow In oWj1bTable.Rows
                Dim cZd As String = oSx("sx_zd").ToString.Trim
                If Not cZd.StartsWith("WJ1_C", StringComparison.OrdinalIgnoreCase) OrElse Not oRow.Table.Columns.Contains(cZd) Then Continue For
                Dim cValue As String = oRow(cZd).ToString
                Dim nLen As Integer = CInt(Val(oSx("sx_cd").ToString))
                If nLen > 0 AndAlso cValue.Length > nLen Then cValue = cValue.Substring(0, nLen)
                If Not cValue.Equals(oRow(cZd)) Then oRow(cZd) = cValue
            Next
        End Sub
#End Region

#Region "users and rights"
        ''' <summary>User name and access password out of a library password "YhName~,~AccessMm~,~DaType_n".</summary>
        Public Shared Sub z_SplitXxkMm(ByVal cXxkMM As String, ByRef cYhname As String, ByRef cAccessMm As String)
            Dim aPart As String() = If(cXxkMM, "").Split(New String() {"~,~"}, StringSplitOptions.None)
            cYhname = aPart(0).Trim
            cAccessMm = If(aPart.Length > 1, aPart(1).Trim, "")
        End Sub

        ''' <summary>The statement that changes user cName's access password from cOldMm to cNewMm.</summary>
        Public Shared Function z_XxkMmCahnge(ByVal cName As String, ByVal cOldMm As String, ByVal cNewMm As String) As String
            Return "Update YhCode Set AccessMm=" & z_Quote(cNewMm) & " Where YhName=" & z_Quote(cName) & " AND AccessMm=" & z_Quote(cOldMm)
        End Function

        ''' <summary>A group id in its current name (older libraries keep the numbered ids of the standard groups).</summary>
        Private Shared Function z_GroupName(ByVal cGroupId As String) As String
            Dim cId As String = Trim(cGroupId)
            Dim aOld As String() = {"_0123456781", "_0123456782", "_0123456783", "_0123456784", "_0123456789", "_5218E061626A766"}
            Dim aNew As String() = {"ReadOnly", "CanCreate", "ModifyMyData", "ModifyAllData", "Unlimited", "RegistUsers"}
            Dim n As Integer = Array.IndexOf(aOld, cId)
            Return If(n < 0, cId, aNew(n))
        End Function

        ''' <summary>Library right of a user group: the administrators (Unlimited) full, the other groups
        ''' read-only; none without a group.</summary>
        Public Shared Function z_GroupIdToXxkQx(ByVal cGroupId As String) As XxkAccessQx
            Select Case z_GroupName(cGroupId)
                Case "" : Return CType(0, XxkAccessQx)
                Case "Unlimited" : Return XxkAccessQx.Full
                Case Else : Return XxkAccessQx.只读
            End Select
        End Function

        ''' <summary>Table right of a user group that has no YhzFwqx row for the table.</summary>
        Public Shared Function z_GroupIdToXmQx(ByVal cGroupId As String) As XmAccessQx
            Select Case z_GroupName(cGroupId)
                Case "Unlimited" : Return XmAccessQx.FullControl
                Case "ModifyAllData" : Return XmAccessQx.更改
                Case "ModifyMyData" : Return XmAccessQx.修改自建
                Case "CanCreate", "RegistUsers" : Return XmAccessQx.新建
                Case "ReadOnly" : Return XmAccessQx.Query
                Case Else : Return XmAccessQx.DenyAccess
            End Select
        End Function

        ''' <summary>True when library path cXxklj lies under one of the paths (one a line) the user may output from.</summary>
        Public Shared Function z_hasOutputQx(ByVal cXxklj As String, ByVal cOutputQx As String) As Boolean
            Dim aPath As String() = namArrays.StrToArr(cOutputQx, False)
            Return aPath IsNot Nothing AndAlso aPath.Any(Function(c) Trim(cXxklj).StartsWith(c.Trim, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' Content right of a record by its key: 0 a plain key (digits, as modUniqueId makes them); 1 a key the program can
        ''' decode (material data "key_xx", or a coded key with a hex body), which needs the record password; 2 anything else.
        ''' </summary>
        Public Shared Function z_GetWjnrQx(ByVal cRqsj As String) As Integer
            Dim cKey As String = Trim(cRqsj)
            If cKey.All(AddressOf Char.IsDigit) Then Return 0
            If cKey.Length > 3 AndAlso cKey(cKey.Length - 3) = "_"c Then Return 1
            If cKey.Length > 7 AndAlso cKey.Substring(5, cKey.Length - 7).All(AddressOf Uri.IsHexDigit) Then Return 1
            Return 2
        End Function

        ''' <summary>Replays one logged attachment operation on a backup path ("source" or "source~,~target"): 附件_改名 renames,
        ''' 附件_另存新位置 copies, 附件_删除 / 删除文件夹_all delete. Needs at least the right to change records.</summary>
        Public Shared Sub z_FjOperat1(ByVal enQx As XmAccessQx, ByVal cPath As String, ByVal enDetail As DatumOperDetail)
            If enQx < XmAccessQx.更改 OrElse Trim(cPath) = "" Then Exit Sub
            Dim aPart As String() = cPath.Split(New String() {"~,~"}, StringSplitOptions.None)
            Dim enOper As DatumOperDetail = If(enDetail = DatumOperDetail.附件_改名, DatumOperDetail.Rename,
                                               If(enDetail = DatumOperDetail.附件_另存新位置, DatumOperDetail.复制文件, DatumOperDetail.删除文件夹_all))
            modFileSystem.FileSysOperation(aPart(0), If(aPart.Length > 1, aPart(1), ""), enOper, True)
        End Sub
#End Region

#Region "table rows"
        ''' <summary>Gives the rows of a project's setting table (wj2, wj1d, wj1b, wj5 …) to project cBmcNew: bmc is set and the
        ''' row key (bkey or uniquekey) made new, so the rows can be added beside the originals.</summary>
        Public Shared Sub ModiTableKey(ByVal cTable As String, ByVal oDt As DataTable, ByVal cBmcNew As String, ByVal nFlag As Integer)
            Dim cKey As String = If(oDt.Columns.Contains("bkey"), "bkey", If(oDt.Columns.Contains("uniquekey"), "uniquekey", Nothing))
            Dim nBase As Long = namEnvironment.UniqueLong
            For i As Integer = 0 To oDt.Rows.Count - 1
                oDt.Rows(i)("bmc") = cBmcNew
                If cKey IsNot Nothing Then oDt.Rows(i)(cKey) = modUniqueId.UniqueStr2(nBase + i)
            Next
        End Sub
#End Region

#Region "data access shared by DatumDea_s, DatumDea_m and DatumBusin"
        ''' <summary>A command on oConn: the "?" markers outside quotes become @p0, @p1 …, filled from aValues in order.</summary>
        Friend Shared Function z_Command(ByVal oConn As DbConnection, ByVal cSql As String, ByVal aValues As Object()) As DbCommand
            Dim oSb As New Text.StringBuilder, lQuote As Boolean, n As Integer
            For Each ch As Char In cSql
                If ch = "'"c Then lQuote = Not lQuote
                If ch = "?"c AndAlso Not lQuote Then
                    oSb.Append("@p" & n) : n += 1
                Else
                    oSb.Append(ch)
                End If
            Next
            Dim oCmd As DbCommand = oConn.CreateCommand()
            oCmd.CommandText = oSb.ToString
            For i As Integer = 0 To n - 1
                Dim oPara As DbParameter = oCmd.CreateParameter()
                oPara.ParameterName = "@p" & i
                oPara.Value = If(aValues IsNot Nothing AndAlso i < aValues.Length, If(aValues(i), DBNull.Value), DBNull.Value)
                oCmd.Parameters.Add(oPara)
            Next
            Return oCmd
        End Function

        ''' <summary>Rows of cSql ("" = the whole table) as a table named cTableName; with nCount &gt; 0 only rows
        ''' nStart..nStart+nCount-1 (1-based). Nothing when it cannot be read.</summary>
        Friend Shared Function z_Fill(ByVal oConn As DbConnection, ByVal cSql As String, ByVal cTableName As String, Optional ByVal aValues As Object() = Nothing,
                                      Optional ByVal nStart As Integer = 1, Optional ByVal nCount As Integer = 0) As DataTable
            If Trim(cSql) = "" Then cSql = "Select * From " & cTableName
            Dim oTable As New DataTable(cTableName)
            Try
                Dim oCmd As DbCommand = z_Command(oConn, cSql, aValues)
                Using oAdapter As DbDataAdapter = If(TypeOf oCmd Is SqlCommand, New SqlDataAdapter(CType(oCmd, SqlCommand)),
                                                     CType(New SqlCeDataAdapter(CType(oCmd, SqlCeCommand)), DbDataAdapter))
                    If nCount > 0 Then oAdapter.Fill(nStart - 1, nCount, oTable) Else oAdapter.Fill(oTable)
                End Using
                Return oTable
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>Opens oConn when it is not open; True when this call opened it.</summary>
        Private Shared Function z_Open(ByVal oConn As DbConnection) As Boolean
            If oConn.State = ConnectionState.Open Then Return False
            If oConn.State <> ConnectionState.Closed Then oConn.Close()
            oConn.Open()
            Return True
        End Function

        ''' <summary>
        ''' Runs the statements on oConn, several in one transaction, statement i with the values aValues(i) for its "?"
        ''' markers; nRows is the sum of the rows they affected (-1 for one DDL statement). "" when done, else the error
        ''' (and nothing of the batch stays).
        ''' </summary>
        Friend Shared Function z_ExecTran(ByVal oConn As DbConnection, ByVal aSql As String(), ByVal aValues As Object()(), ByRef nRows As Integer) As String
            Dim lOpened As Boolean, oTran As DbTransaction = Nothing
            nRows = 0
            Try
                lOpened = z_Open(oConn)
                If aSql.Length > 1 Then oTran = oConn.BeginTransaction()
                For i As Integer = 0 To aSql.Length - 1
                    Using oCmd As DbCommand = z_Command(oConn, aSql(i), If(aValues IsNot Nothing AndAlso i < aValues.Length, aValues(i), Nothing))
                        oCmd.Transaction = oTran
                        nRows += oCmd.ExecuteNonQuery()
                    End Using
                Next
                If oTran IsNot Nothing Then oTran.Commit()
                Return ""
            Catch ex As Exception
                If oTran IsNot Nothing Then oTran.Rollback()
                Return ex.Message
            Finally
                If lOpened Then oConn.Close()
            End Try
        End Function

        ''' <summary>z_ExecTran as a row count: the rows affected, or ErrRows.</summary>
        Friend Shared Function z_NonQuery(ByVal oConn As DbConnection, ByVal aSql As String(), ByVal aValues As Object()()) As Integer
            Dim nRows As Integer
            Return If(z_ExecTran(oConn, aSql, aValues, nRows) = "", nRows, ErrRows)
        End Function

        ''' <summary>First value of a query; Nothing when there is none (or NULL) or it cannot be read.</summary>
        Friend Shared Function z_Scalar(ByVal oConn As DbConnection, ByVal cSql As String, Optional ByVal aValues As Object() = Nothing) As Object
            Dim lOpened As Boolean
            Try
                lOpened = z_Open(oConn)
                Using oCmd As DbCommand = z_Command(oConn, cSql, aValues)
                    Dim oValue As Object = oCmd.ExecuteScalar()
                    Return If(TypeOf oValue Is DBNull, Nothing, oValue)
                End Using
            Catch ex As Exception
                Return Nothing
            Finally
                If lOpened Then oConn.Close()
            End Try
        End Function

        ''' <summary>Adds to aSql / aValues one parameterised INSERT into cTable for each row of oData (working columns
        ''' "Tmp_…" left out).</summary>
        Friend Shared Sub z_InsertCmds(ByVal cTable As String, ByVal oData As DataTable, ByVal aSql As List(Of String), ByVal aValues As List(Of Object()))
            Dim aCols As DataColumn() = oData.Columns.Cast(Of DataColumn).Where(Function(c) Not c.ColumnName.StartsWith("Tmp_", StringComparison.OrdinalIgnoreCase)).ToArray
            Dim cSql As String = "Insert Into " & cTable & " (" & String.Join(", ", aCols.Select(Function(c) "[" & c.ColumnName & "]")) &
                                 ") Values (" & String.Join(", ", aCols.Select(Function(c) "?")) & ")"
            For Each oRow As DataRow In oData.Rows
                If oRow.RowState = DataRowState.Deleted Then Continue For
                aSql.Add(cSql)
                aValues.Add(aCols.Select(Function(c) oRow(c)).ToArray)
            Next
        End Sub

        ''' <summary>Adds every row of oData to cTable in one transaction: the number added, or ErrRows.</summary>
        Friend Shared Function z_AddFromTable(ByVal oConn As DbConnection, ByVal cTable As String, ByVal oData As DataTable) As Integer
            If oData Is Nothing Then Return 0
            Dim aSql As New List(Of String), aValues As New List(Of Object())
            z_InsertCmds(cTable, oData, aSql, aValues)
            If aSql.Count = 0 Then Return 0
            Dim nRows As Integer
            Return If(z_ExecTran(oConn, aSql.ToArray, aValues.ToArray, nRows) = "", aSql.Count, ErrRows)
        End Function

        ''' <summary>
        ''' New project made from a model project of the same store (cBmcPair = model &amp; "~,~" &amp; new code): the model's wj2,
        ''' wj1d and wj1b rows copied (replacing any of the new one), then the new empty tables wj1_&lt;new&gt; and wj1_&lt;new&gt;c
        ''' created. "" when done, else the error.
        ''' </summary>
        Friend Shared Function z_AddNewXm(ByVal oConn As DbConnection, ByVal cBmcPair As String) As String
            Dim aPair As String() = cBmcPair.Split(New String() {"~,~"}, StringSplitOptions.None)
            Dim cMod As String = aPair(0).Trim, cNew As String = aPair(aPair.Length - 1).Trim
            Dim aSql As New List(Of String), aValues As New List(Of Object()), oWj1b As DataTable = Nothing
            For Each cTable As String In {"wj2", "wj1d", "wj1b"}
                Dim oDt As DataTable = z_Fill(oConn, "Select * From " & cTable & " Where bmc=?", cTable, {cMod})
                If oDt Is Nothing Then Return "读取项目 " & cMod & " 的 " & cTable & " 表有误！"
                If cTable = "wj1b" Then oWj1b = oDt
                ModiTableKey(cTable, oDt, cNew, 0)
                aSql.Add("Delete From " & cTable & " Where bmc=?") : aValues.Add({cNew})
                z_InsertCmds(cTable, oDt, aSql, aValues)
            Next
            Dim nRows As Integer
            Dim cError As String = z_ExecTran(oConn, aSql.ToArray, aValues.ToArray, nRows)
            If cError = "" Then cError = z_ExecTran(oConn, {DataBase.Wj1CreateStr(oWj1b, cNew)}, Nothing, nRows)
            If cError = "" Then cError = z_ExecTran(oConn, {DataBase.Wj1c_CreateStr(cNew)}, Nothing, nRows)
            Return cError
        End Function

        ''' <summary>The categories (wj2 rows) of project cBmc given to every other project of the store (bookmarks 998
        ''' excepted), replacing theirs. "" when done, else the error.</summary>
        Friend Shared Function z_CopyFltoAllXm(ByVal oConn As DbConnection, ByVal cBmc As String) As String
            Dim oWj5 As DataTable = z_Fill(oConn, "Select bmc From wj5", "wj5")
            Dim oWj2 As DataTable = z_Fill(oConn, "Select * From wj2 Where bmc=?", "wj2", {cBmc})
            If oWj5 Is Nothing OrElse oWj2 Is Nothing Then Return "读取 wj5、wj2 表有误！"
            Dim aSql As New List(Of String), aValues As New List(Of Object())
            For Each oRow As DataRow In oWj5.Rows
                Dim cOther As String = oRow("bmc").ToString.Trim
                If cOther = Trim(cBmc) OrElse cOther = "998" Then Continue For
                Dim oCopy As DataTable = oWj2.Copy
                ModiTableKey("wj2", oCopy, cOther, 0)
                aSql.Add("Delete From wj2 Where bmc=?") : aValues.Add({cOther})
                z_InsertCmds("wj2", oCopy, aSql, aValues)
            Next
            Dim nRows As Integer
            Return If(aSql.Count = 0, "", z_ExecTran(oConn, aSql.ToArray, aValues.ToArray, nRows))
        End Function
#End Region
    End Class

End Namespace
