' Stand-in for Microsoft's SQL Server Compact ADO.NET provider (System.Data.SqlServerCe), written from its callers in
' StudFiles: the SqlCe* types hand on to SQLite through Mono.Data.Sqlite, and an .sdf file is a SQLite database.
' A password in the connection string (Password=…, Pwd=…) is accepted and ignored: the files are not encrypted.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Inherits DbConnection
        Friend Inner As SqliteConnection
        Private zc_ConnStr As String = ""

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            zc_ConnStr = connectionString
        End Sub

        ''' <summary>The file named by "Data Source"; every other key, the password among them, is ignored.</summary>
        Friend Shared Function FilePath(cConnStr As String) As String
            Dim oBuilder As New DbConnectionStringBuilder With {.ConnectionString = cConnStr}
            Dim oValue As Object = Nothing
            If oBuilder.TryGetValue("Data Source", oValue) OrElse oBuilder.TryGetValue("DataSource", oValue) Then Return CStr(oValue)
            Return ""
        End Function

        Public Overrides Property ConnectionString As String
            Get
                Return zc_ConnStr
            End Get
            Set(value As String)
                zc_ConnStr = If(value, "")
            End Set
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return FilePath(zc_ConnStr)
            End Get
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return FilePath(zc_ConnStr)
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return If(Inner Is Nothing, "", Inner.ServerVersion)
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        ''' <summary>Opens an existing file only (a missing file raises SqlCeException, nothing is created) and reads its
        ''' header, so a file that is not a database fails here as it does with SQL Server Compact.</summary>
        Public Overrides Sub Open()
            Dim cFile As String = FilePath(zc_ConnStr)
            If Not IO.File.Exists(cFile) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & cFile & " ]")
            End If
            Inner = New SqliteConnection("Data Source=" & cFile)
            Try
                Inner.Open()
                Using oCmd As New SqliteCommand("PRAGMA schema_version", Inner)
                    oCmd.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                Inner.Dispose()
                Inner = Nothing
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        Public Overrides Sub Close()
            If Inner Is Nothing Then Return
            Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return CType(BeginDbTransaction(IsolationLevel.Unspecified), SqlCeTransaction)
        End Function
        ''' <summary>
        ''' The isolation level passed in is ignored in this stub, and SQLite's own transaction is
        ''' begun whatever is asked for, whereas SQL Server Compact honours ReadCommitted,
        ''' RepeatableRead and Serializable and defaults to ReadCommitted.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New SqlCeTransaction(Me, Inner.BeginTransaction())
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCeCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SqlCeTransaction
        Inherits DbTransaction
        Private ReadOnly zo_Conn As SqlCeConnection
        Private ReadOnly zo_Tran As SqliteTransaction

        Friend Sub New(oConn As SqlCeConnection, oTran As SqliteTransaction)
            zo_Conn = oConn
            zo_Tran = oTran
        End Sub
        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return zo_Conn
            End Get
        End Property
        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return zo_Tran.IsolationLevel
            End Get
        End Property
        Public Overrides Sub Commit()
            zo_Tran.Commit()
        End Sub
        Public Overrides Sub Rollback()
            zo_Tran.Rollback()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then zo_Tran.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SqlCeException
        Inherits DbException
        ''' <summary>
        ''' Only a message and an inner exception are kept in this stub, whereas SQL Server
        ''' Compact's exception also carries an Errors collection and a NativeError number.
        ''' </summary>
        Friend Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Enum RepairOption
        DeleteCorruptedRows
        RecoverCorruptedRows
        RecoverAllPossibleRows
        RecoverAllOrFail
    End Enum

    Public Class SqlCeEngine
        Implements IDisposable
        Private ReadOnly zc_ConnStr As String

        Public Sub New(connectionString As String)
            zc_ConnStr = connectionString
        End Sub

        ''' <summary>VACUUM in place (destConnStr Nothing or "") or into the destination file.</summary>
        Public Sub Compact(destConnStr As String)
            Using oConn As New SqlCeConnection(zc_ConnStr)
                oConn.Open()
                Dim oCmd As New SqlCeCommand("VACUUM", oConn)
                If Not String.IsNullOrEmpty(destConnStr) Then
                    oCmd.CommandText = "VACUUM INTO @file"
                    oCmd.Parameters.AddWithValue("@file", SqlCeConnection.FilePath(destConnStr))
                End If
                oCmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Copies every table (and then its indexes) into the destination file, or into a new file that then
        ''' replaces the source when destConnStr is Nothing. A table that cannot be copied whole is copied row by row,
        ''' skipping the rows that cannot be read; RecoverAllOrFail gives up instead.</summary>
        Public Sub Repair(destConnStr As String, options As RepairOption)
            Dim cSource As String = SqlCeConnection.FilePath(zc_ConnStr)
            Dim cDest As String = If(String.IsNullOrEmpty(destConnStr), cSource & ".repair", SqlCeConnection.FilePath(destConnStr))
            Dim nLost As Integer = 0
            Using oConn As New SqlCeConnection(zc_ConnStr)
                oConn.Open()
                Dim oCn As SqliteConnection = oConn.Inner
                Dim oAttach As New SqliteCommand("ATTACH @file AS repaired", oCn)
                oAttach.Parameters.AddWithValue("@file", cDest)
                oAttach.ExecuteNonQuery()
                Dim oObjects As New DataTable
                Using oDa As New SqliteDataAdapter("SELECT type, name, sql FROM main.sqlite_master WHERE type IN ('table', 'index') AND sql IS NOT NULL AND name NOT LIKE 'sqlite%' ORDER BY type DESC", oCn)
                    oDa.Fill(oObjects)
                End Using
                For Each oRow As DataRow In oObjects.Rows
                    Dim cCreate As String = Regex.Replace(CStr(oRow("sql")), "^(CREATE\s+(UNIQUE\s+)?(TABLE|INDEX)\s+)", "$1repaired.", RegexOptions.IgnoreCase)
                    Dim cName As String = "[" & CStr(oRow("name")).Replace("]", "]]") & "]"
                    If CStr(oRow("type")) = "index" Then
                        Try
                            SqlCeCommand.Exec(oCn, cCreate)
                        Catch ex As SqliteException
                            nLost += 1
                        End Try
                        Continue For
                    End If
                    SqlCeCommand.Exec(oCn, cCreate)
                    Try
                        SqlCeCommand.Exec(oCn, "INSERT INTO repaired." & cName & " SELECT * FROM main." & cName)
                    Catch ex As SqliteException
                        nLost += CopyRowByRow(oCn, cName)
                    End Try
                Next
                SqlCeCommand.Exec(oCn, "DETACH repaired")
            End Using
            ' Only RecoverAllOrFail changes the outcome in this stub, and the other three options
            ' produce the same copy, whereas SQL Server Compact handles corrupted rows differently
            ' for each option.
            If nLost > 0 AndAlso options = RepairOption.RecoverAllOrFail Then
                IO.File.Delete(cDest)
                Throw New SqlCeException("The database cannot be repaired without losing data.")
            End If
            If String.IsNullOrEmpty(destConnStr) Then
                IO.File.Delete(cSource)
                IO.File.Move(cDest, cSource)
            End If
        End Sub

        Private Shared Function CopyRowByRow(oCn As SqliteConnection, cName As String) As Integer
            Dim aRowIds As New List(Of Long), nLost As Integer = 0
            Try
                Using oCmd As New SqliteCommand("SELECT rowid FROM main." & cName, oCn), oReader As SqliteDataReader = oCmd.ExecuteReader()
                    While oReader.Read()
                        aRowIds.Add(oReader.GetInt64(0))
                    End While
                End Using
            Catch ex As SqliteException
                nLost = 1
            End Try
            Using oCmd As New SqliteCommand("INSERT INTO repaired." & cName & " SELECT * FROM main." & cName & " WHERE rowid = @id", oCn)
                For Each nId As Long In aRowIds
                    oCmd.Parameters.Clear()
                    oCmd.Parameters.AddWithValue("@id", nId)
                    Try
                        If oCmd.ExecuteNonQuery() <> 1 Then nLost += 1
                    Catch ex As SqliteException
                        nLost += 1
                    End Try
                Next
            End Using
            Return nLost
        End Function

        Public Function Verify() As Boolean
            Using oConn As New SqlCeConnection(zc_ConnStr)
                oConn.Open()
                Try
                    Return CStr(New SqlCeCommand("PRAGMA integrity_check", oConn).ExecuteScalar()) = "ok"
                Catch ex As SqlCeException
                    Return False
                End Try
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
