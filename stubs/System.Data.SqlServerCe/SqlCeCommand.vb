' Stand-in for SqlCeCommand, SqlCeParameter and SqlCeParameterCollection of Microsoft's SQL Server Compact provider
' (System.Data.SqlServerCe), written from the callers in StudFiles. The T-SQL the program sends is translated where
' SQLite does not take it (see Translate and AlterColumn); everything else goes through as written.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeCommand
        Inherits DbCommand
        Private zo_Conn As SqlCeConnection
        Private zo_Tran As SqlCeTransaction
        Private ReadOnly zo_Paras As New SqlCeParameterCollection()

        Public Sub New()
        End Sub
        Public Sub New(commandText As String)
            Me.CommandText = commandText
        End Sub
        Public Sub New(commandText As String, connection As SqlCeConnection)
            Me.CommandText = commandText
            zo_Conn = connection
        End Sub
        Public Sub New(commandText As String, connection As SqlCeConnection, transaction As SqlCeTransaction)
            Me.New(commandText, connection)
            zo_Tran = transaction
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Public Shadows Property Connection As SqlCeConnection
            Get
                Return zo_Conn
            End Get
            Set(value As SqlCeConnection)
                zo_Conn = value
            End Set
        End Property
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return zo_Conn
            End Get
            Set(value As DbConnection)
                zo_Conn = CType(value, SqlCeConnection)
            End Set
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return zo_Tran
            End Get
            Set(value As DbTransaction)
                zo_Tran = CType(value, SqlCeTransaction)
            End Set
        End Property
        Public Shadows ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return zo_Paras
            End Get
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return zo_Paras
            End Get
        End Property
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function
        Public Overrides Sub Cancel()
        End Sub
        ''' <summary>
        ''' Prepare does nothing in this stub. The real SqlCeCommand prepares the statement on the
        ''' server side, but here each Execute call builds and runs a fresh SQLite command.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        ''' <summary>Rows affected for INSERT/UPDATE/DELETE, -1 for CREATE/ALTER/DROP (as SQL Server Compact).</summary>
        Public Overrides Function ExecuteNonQuery() As Integer
            Dim cSql As String = Translate(CommandText)
            Return Run(Function()
                           Dim oAlter As Match = rxAlterColumn.Match(cSql)
                           If oAlter.Success Then
                               AlterColumn(oAlter.Groups(1).Value, oAlter.Groups(2).Value, oAlter.Groups(3).Value)
                               Return -1
                           End If
                           Using oCmd As SqliteCommand = MakeCommand(cSql)
                               Dim nRows As Integer = oCmd.ExecuteNonQuery()
                               Return If(rxDdl.IsMatch(cSql), -1, nRows)
                           End Using
                       End Function)
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using oReader As DbDataReader = ExecuteReader()
                Return If(oReader.Read(), oReader.GetValue(0), Nothing)
            End Using
        End Function

        Public Shadows Function ExecuteReader() As SqlCeDataReader
            Return CType(ExecuteDbDataReader(CommandBehavior.Default), SqlCeDataReader)
        End Function
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Dim oCmd As SqliteCommand = MakeCommand(Translate(CommandText))
            Return Run(Function() New SqlCeDataReader(oCmd, oCmd.ExecuteReader(behavior)))
        End Function

        Private Shared Function Run(Of T)(oWork As Func(Of T)) As T
            Try
                Return oWork()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>Parameters named "@x" (or "x") go by name; a parameter named "?" or "" fills the next "?" marker.</summary>
        Private Function MakeCommand(cSql As String) As SqliteCommand
            ' Only each parameter's name and value are passed on to SQLite. SqlDbType, DbType,
            ' Size and Direction are dropped, so no type conversion, size check or output value
            ' happens here. The real provider sends typed parameters.
            Dim oCmd As New SqliteCommand(cSql, zo_Conn.Inner)
            For Each oPara As SqlCeParameter In zo_Paras
                Dim oValue As Object = If(oPara.Value, DBNull.Value)
                If oPara.ParameterName = "" OrElse oPara.ParameterName = "?" Then
                    oCmd.Parameters.Add(New SqliteParameter() With {.Value = oValue})
                Else
                    oCmd.Parameters.Add(New SqliteParameter(oPara.ParameterName, oValue))
                End If
            Next
            Return oCmd
        End Function

        Friend Shared Sub Exec(oCn As SqliteConnection, cSql As String)
            Using oCmd As New SqliteCommand(cSql, oCn)
                oCmd.ExecuteNonQuery()
            End Using
        End Sub

#Region "T-SQL to SQLite"
        Private Shared ReadOnly rxConcat As New Regex("'(?:[^']|'')*'(\s*\+)?|\+(?=\s*')")
        Private Shared ReadOnly rxTop As New Regex("^\s*SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxDeleteNoFrom As New Regex("^\s*DELETE\s+(?!FROM\b)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxOffsetFetch As New Regex("\bOFFSET\s+(\d+)\s+ROWS\s+FETCH\s+NEXT\s+(\d+)\s+ROWS\s+ONLY\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxGetDate As New Regex("\bGETDATE\s*\(\s*\)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxInfoColumns As New Regex("\bINFORMATION_SCHEMA\.COLUMNS\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxInfoTables As New Regex("\bINFORMATION_SCHEMA\.TABLES\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxDdl As New Regex("^\s*(CREATE|ALTER|DROP)\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxColumnDef As New Regex("^\s*(\S+)\s+[A-Za-z]+(?:\s*\([^)]*\))?(.*)$", RegexOptions.Singleline)
        Private Shared ReadOnly rxNullability As New Regex("(?<!DEFAULT\s+)\b(NOT\s+)?NULL\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxAlterColumn As New Regex("^\s*ALTER\s+TABLE\s+(\S+)\s+ALTER\s+COLUMN\s+(\S+)\s+(.*?)[\s;]*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        ' Table and column names are compared without case, as SQL Server Compact compares them.
        Private Const cInfoColumns As String = "(SELECT m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, " &
            "lower(trim(substr(p.type, 1, instr(p.type || '(', '(') - 1))) AS DATA_TYPE, " &
            "CASE WHEN p.type LIKE '%char(%' THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH " &
            "FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table')"
        Private Const cInfoTables As String = "(SELECT name COLLATE NOCASE AS TABLE_NAME FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%')"

        ''' <summary>What the program sends that SQLite reads otherwise: 'a'+col (string +), SELECT TOP (n) … (LIMIT n),
        ''' DELETE t WHERE … (no FROM), OFFSET n ROWS FETCH NEXT m ROWS ONLY (LIMIT m OFFSET n), GETDATE(), INFORMATION_SCHEMA.COLUMNS / TABLES.</summary>
        Friend Shared Function Translate(cSql As String) As String
            Dim s As String = rxConcat.Replace(cSql, Function(m) If(m.Value = "+", "||", If(m.Groups(1).Success, m.Value.Substring(0, m.Length - 1) & "||", m.Value)))
            Dim oTop As Match = rxTop.Match(s)
            If oTop.Success Then
                s = "SELECT " & oTop.Groups(1).Value & s.Substring(oTop.Length).TrimEnd(" "c, ";"c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab) & " LIMIT " & oTop.Groups(2).Value
            End If
            s = rxDeleteNoFrom.Replace(s, "DELETE FROM ")
            s = rxOffsetFetch.Replace(s, "LIMIT $2 OFFSET $1")
            ' GETDATE() becomes SQLite's datetime text, "YYYY-MM-DD HH:MM:SS" in local time, which
            ' has no fractional seconds. SQL Server Compact returns a datetime value that keeps
            ' milliseconds.
            s = rxGetDate.Replace(s, "datetime('now', 'localtime')")
            s = rxInfoColumns.Replace(s, cInfoColumns)
            Return rxInfoTables.Replace(s, cInfoTables)
        End Function

        ''' <summary>ALTER TABLE t ALTER COLUMN c &lt;type&gt; [NULL|NOT NULL]: SQLite has no such statement, so the table is
        ''' rebuilt with the new type and nullability (keeping the column's DEFAULT and key constraints), its rows copied and its indexes remade.</summary>
        Private Sub AlterColumn(cTable As String, cColumn As String, cDefinition As String)
            Dim oCn As SqliteConnection = zo_Conn.Inner
            Dim oSchema As New DataTable
            Using oDa As New SqliteDataAdapter("SELECT name, sql FROM sqlite_master WHERE tbl_name = @table COLLATE NOCASE AND type IN ('table', 'index') AND sql IS NOT NULL ORDER BY type DESC", oCn)
                oDa.SelectCommand.Parameters.AddWithValue("@table", Unquote(cTable))
                oDa.Fill(oSchema)
            End Using
            If oSchema.Rows.Count = 0 Then Throw New SqlCeException("The specified table does not exist. [ " & cTable & " ]")
            Dim cCreate As String = CStr(oSchema.Rows(0)("sql"))
            Dim nOpen As Integer = cCreate.IndexOf("("c), nClose As Integer = cCreate.LastIndexOf(")"c)
            Dim aDefs As List(Of String) = SplitTopLevel(cCreate.Substring(nOpen + 1, nClose - nOpen - 1))
            For k As Integer = 0 To aDefs.Count - 1
                Dim oOld As Match = rxColumnDef.Match(aDefs(k))
                If oOld.Success AndAlso Unquote(oOld.Groups(1).Value).Equals(Unquote(cColumn), StringComparison.OrdinalIgnoreCase) Then
                    aDefs(k) = " " & cColumn & " " & cDefinition & rxNullability.Replace(oOld.Groups(2).Value, "")
                End If
            Next
            Dim cName As String = "[" & CStr(oSchema.Rows(0)("name")).Replace("]", "]]") & "]"
            Dim cTemp As String = "[" & CStr(oSchema.Rows(0)("name")).Replace("]", "]]") & "_alter]"
            ' A text column made shorter than a value it holds is refused, as SQL Server Compact refuses it.
            Dim oLength As Match = Regex.Match(cDefinition, "^n?(var)?char\s*\(\s*(\d+)", RegexOptions.IgnoreCase)
            If oLength.Success Then
                Using oCmd As New SqliteCommand("SELECT COUNT(*) FROM " & cName & " WHERE length(" & cColumn & ") > @length", oCn)
                    oCmd.Parameters.AddWithValue("@length", CInt(oLength.Groups(2).Value))
                    If CLng(oCmd.ExecuteScalar()) > 0 Then Throw New SqlCeException("String or binary data would be truncated. [ " & cColumn & " ]")
                End Using
            End If
            Exec(oCn, "SAVEPOINT alter_column")
            Try
                Exec(oCn, "CREATE TABLE " & cTemp & " (" & String.Join(",", aDefs) & ")")
                ' Rows are copied column by column in table order. Values keep what SQLite stores
                ' and are not converted to the new type, so no row is refused except by the length
                ' check above. SQL Server Compact converts each value and fails the statement
                ' where it cannot.
                Exec(oCn, "INSERT INTO " & cTemp & " SELECT * FROM " & cName)
                Exec(oCn, "DROP TABLE " & cName)
                Exec(oCn, "ALTER TABLE " & cTemp & " RENAME TO " & cName)
                ' Only the index entries read from sqlite_master are recreated. Triggers and views
                ' on the table are not recreated, whereas SQL Server Compact alters the column in
                ' place.
                For k As Integer = 1 To oSchema.Rows.Count - 1
                    Exec(oCn, CStr(oSchema.Rows(k)("sql")))
                Next
                Exec(oCn, "RELEASE alter_column")
            Catch
                Exec(oCn, "ROLLBACK TO alter_column")
                Exec(oCn, "RELEASE alter_column")
                Throw
            End Try
        End Sub

        Private Shared Function Unquote(cName As String) As String
            Return cName.Trim("["c, "]"c, """"c, "`"c)
        End Function

        ''' <summary>Splits the body of a CREATE TABLE at the commas outside brackets, quotes and parentheses.</summary>
        Private Shared Function SplitTopLevel(s As String) As List(Of String)
            Dim aParts As New List(Of String), nDepth As Integer = 0, nStart As Integer = 0, cQuote As Char = Nothing
            For i As Integer = 0 To s.Length - 1
                Dim ch As Char = s(i)
                If cQuote <> Nothing Then
                    If ch = cQuote Then cQuote = Nothing
                ElseIf ch = "'"c OrElse ch = """"c Then
                    cQuote = ch
                ElseIf ch = "["c Then
                    cQuote = "]"c
                ElseIf ch = "("c Then
                    nDepth += 1
                ElseIf ch = ")"c Then
                    nDepth -= 1
                ElseIf ch = ","c AndAlso nDepth = 0 Then
                    aParts.Add(s.Substring(nStart, i - nStart))
                    nStart = i + 1
                End If
            Next
            aParts.Add(s.Substring(nStart))
            Return aParts
        End Function
#End Region
    End Class

    Public Class SqlCeParameter
        Inherits DbParameter

        Public Sub New()
        End Sub
        Public Sub New(parameterName As String, value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
        Public Sub New(parameterName As String, dbType As SqlDbType)
            Me.ParameterName = parameterName
            SqlDbType = dbType
        End Sub
        Public Sub New(parameterName As String, dbType As SqlDbType, size As Integer)
            Me.New(parameterName, dbType)
            Me.Size = size
        End Sub

        ''' <summary>
        ''' SqlDbType and DbType are stored separately here, so setting one leaves the other
        ''' unchanged. The constructors that take a SqlDbType therefore leave DbType at String. The
        ''' real SqlCeParameter keeps the two in step.
        ''' </summary>
        Public Property SqlDbType As SqlDbType = SqlDbType.NVarChar
        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object
        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly zo_List As New List(Of SqlCeParameter)

        Public Overloads Function Add(value As SqlCeParameter) As SqlCeParameter
            zo_List.Add(value)
            Return value
        End Function
        Public Function AddWithValue(parameterName As String, value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, value))
        End Function
        Public Overrides Function Add(value As Object) As Integer
            zo_List.Add(CType(value, SqlCeParameter))
            Return zo_List.Count - 1
        End Function
        Public Overrides Sub AddRange(values As Array)
            For Each oValue As Object In values
                Add(oValue)
            Next
        End Sub
        Public Overrides Sub Clear()
            zo_List.Clear()
        End Sub
        Public Overrides Function Contains(value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(zo_List, ICollection).CopyTo(array, index)
        End Sub
        Public Overrides ReadOnly Property Count As Integer
            Get
                Return zo_List.Count
            End Get
        End Property
        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return CType(zo_List, ICollection).SyncRoot
            End Get
        End Property
        Public Overrides Function GetEnumerator() As IEnumerator
            Return zo_List.GetEnumerator()
        End Function
        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return zo_List(index)
        End Function
        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return zo_List(IndexOf(parameterName))
        End Function
        Public Overrides Function IndexOf(value As Object) As Integer
            Return zo_List.IndexOf(TryCast(value, SqlCeParameter))
        End Function
        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return zo_List.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Overrides Sub Insert(index As Integer, value As Object)
            zo_List.Insert(index, CType(value, SqlCeParameter))
        End Sub
        Public Overrides Sub Remove(value As Object)
            zo_List.Remove(CType(value, SqlCeParameter))
        End Sub
        Public Overrides Sub RemoveAt(index As Integer)
            zo_List.RemoveAt(index)
        End Sub
        Public Overrides Sub RemoveAt(parameterName As String)
            zo_List.RemoveAt(IndexOf(parameterName))
        End Sub
        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            zo_List(index) = CType(value, SqlCeParameter)
        End Sub
        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            zo_List(IndexOf(parameterName)) = CType(value, SqlCeParameter)
        End Sub
    End Class

End Namespace
