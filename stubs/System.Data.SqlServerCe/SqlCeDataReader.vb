' Stand-in for SqlCeDataReader, SqlCeDataAdapter and SqlCeCommandBuilder of Microsoft's SQL Server Compact provider
' (System.Data.SqlServerCe), written from the callers in StudFiles. Values come back with the .NET types of the declared
' column types (int → Integer, nvarchar/ntext → String, datetime → Date, numeric → Decimal, float → Double, bit → Boolean,
' image → Byte()), and an expression without a declared type that SQLite gives as a 64-bit integer (COUNT(*), MAX(…))
' comes back as Integer, as SQL Server Compact gives it.
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeDataReader
        Inherits DbDataReader
        Private ReadOnly zo_Cmd As SqliteCommand
        Private ReadOnly zo_Reader As SqliteDataReader

        Friend Sub New(oCmd As SqliteCommand, oReader As SqliteDataReader)
            zo_Cmd = oCmd
            zo_Reader = oReader
        End Sub

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Dim oType As Type = zo_Reader.GetFieldType(ordinal)
            If oType Is GetType(Long) AndAlso zo_Reader.GetDataTypeName(ordinal) = "" Then Return GetType(Integer)
            Return oType
        End Function

        ''' <summary>A datetime column holding text that is not in one of SQLite's own formats is read leniently, and ''
        ''' (what SQL Server makes of an empty string) is 1900-01-01.</summary>
        Public Overrides Function GetValue(ordinal As Integer) As Object
            If zo_Reader.IsDBNull(ordinal) Then Return DBNull.Value
            Dim oType As Type = GetFieldType(ordinal)
            If oType Is GetType(Date) Then
                Try
                    Return zo_Reader.GetDateTime(ordinal)
                Catch ex As FormatException
                    Dim cText As String = zo_Reader.GetString(ordinal).Trim()
                    Return If(cText = "", New Date(1900, 1, 1), Date.Parse(cText, CultureInfo.InvariantCulture))
                End Try
            End If
            Dim oValue As Object = zo_Reader.GetValue(ordinal)
            Return If(oType Is GetType(Integer) AndAlso TypeOf oValue Is Long, CInt(oValue), oValue)
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        ''' <summary>The provider's schema (base table, key columns: what SqlCeCommandBuilder needs) with the types above.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim oSchema As DataTable = zo_Reader.GetSchemaTable()
            For Each oRow As DataRow In oSchema.Rows
                oRow("DataType") = GetFieldType(CInt(oRow("ColumnOrdinal")))
            Next
            Return oSchema
        End Function

        Public Overrides Sub Close()
            zo_Reader.Close()
            zo_Cmd.Dispose()
        End Sub
        Public Overrides Function Read() As Boolean
            Return zo_Reader.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return zo_Reader.NextResult()
        End Function
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return zo_Reader.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return zo_Reader.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return zo_Reader.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return zo_Reader.RecordsAffected
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property
        Public Overrides Function GetName(ordinal As Integer) As String
            Return zo_Reader.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return zo_Reader.GetOrdinal(name)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return zo_Reader.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return zo_Reader.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return zo_Reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return zo_Reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return zo_Reader.GetGuid(ordinal)
        End Function
        ''' <summary>
        ''' Each typed getter here converts whatever GetValue returns; for example, GetInt32 on a
        ''' numeric column holding 2.5 gives 2 by banker's rounding. SQL Server Compact's reader
        ''' throws InvalidCastException when the column is of another type.
        ''' </summary>
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return CByte(GetValue(ordinal))
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return CChar(GetValue(ordinal))
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return CDate(GetValue(ordinal))
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub
        Public Sub New(selectCommand As SqlCeCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As SqlCeConnection)
            Me.New(New SqlCeCommand(selectCommandText, selectConnection))
        End Sub
        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.New(selectCommandText, New SqlCeConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As SqlCeCommand
            Get
                Return CType(MyBase.SelectCommand, SqlCeCommand)
            End Get
            Set(value As SqlCeCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
        Public Shadows Property InsertCommand As SqlCeCommand
            Get
                Return CType(MyBase.InsertCommand, SqlCeCommand)
            End Get
            Set(value As SqlCeCommand)
                MyBase.InsertCommand = value
            End Set
        End Property
        Public Shadows Property UpdateCommand As SqlCeCommand
            Get
                Return CType(MyBase.UpdateCommand, SqlCeCommand)
            End Get
            Set(value As SqlCeCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property
        Public Shadows Property DeleteCommand As SqlCeCommand
            Get
                Return CType(MyBase.DeleteCommand, SqlCeCommand)
            End Get
            Set(value As SqlCeCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property

        ''' <summary>Raised before each row is sent; SqlCeCommandBuilder fills in the missing commands here.</summary>
        Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)
        Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, value)
        End Sub
    End Class

    Public Class SqlCeCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
        End Sub
        Public Sub New(adapter As SqlCeDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub

        Public Shadows Function GetInsertCommand() As SqlCeCommand
            Return CType(MyBase.GetInsertCommand(), SqlCeCommand)
        End Function
        Public Shadows Function GetUpdateCommand() As SqlCeCommand
            Return CType(MyBase.GetUpdateCommand(), SqlCeCommand)
        End Function
        Public Shadows Function GetDeleteCommand() As SqlCeCommand
            Return CType(MyBase.GetDeleteCommand(), SqlCeCommand)
        End Function

        ''' <summary>
        ''' The body is empty in this stub, so the generated parameters take no column type from the
        ''' schema and SQLite gets the value's own type. SQL Server Compact's builder sets each
        ''' parameter's type from the schema row.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
        End Sub
        Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal.ToString(CultureInfo.InvariantCulture)
        End Function
        Protected Overrides Function GetParameterName(parameterName As String) As String
            Return "@" & parameterName
        End Function
        Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
            Return GetParameterName(parameterOrdinal)
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
            If adapter Is DataAdapter Then
                RemoveHandler CType(adapter, SqlCeDataAdapter).RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler CType(adapter, SqlCeDataAdapter).RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub
        Private Sub OnRowUpdating(sender As Object, e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub
    End Class

End Namespace
