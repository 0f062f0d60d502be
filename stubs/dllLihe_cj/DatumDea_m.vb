' Stand-in for the maker's library dllLihe_cj: DatumDea_m (data access to SQL Server libraries, Slwl_wj.mdf attached
' from its folder), written from its callers in StudFiles. A connection parameter is the .mdf file's path.
Imports System.Data.SqlClient

Namespace dllLihe_cj

    Public NotInheritable Class DatumDea_m
        ''' <summary>A connection (not opened) to the local SQL Server Express with the database file cConnPara attached
        ''' (its name is then the file's path, which sp_detach_db is given).</summary>
        Public Shared Function GetConnectObj(ByVal cConnPara As String) As SqlConnection
            Dim oBuilder As New SqlConnectionStringBuilder With {.DataSource = ".\SQLEXPRESS", .AttachDBFilename = cConnPara,
                                                                 .IntegratedSecurity = True, .ConnectTimeout = 5}
            Return New SqlConnection(oBuilder.ConnectionString)
        End Function

        ''' <summary>Rows of cSql ("" = the whole table cTableName) as a table named cTableName; Nothing when it cannot be read.</summary>
        Public Shared Function GetTable(ByVal oConn As SqlConnection, ByVal cSql As String, ByVal cTableName As String) As DataTable
            Return DatumDea_.z_Fill(oConn, cSql, cTableName)
        End Function

        ''' <summary>Rows affected (-1 for DDL), or -1001 when the statement fails.</summary>
        Public Shared Function ExeNonQuery(ByVal oConn As SqlConnection, ByVal cSql As String) As Integer
            Return DatumDea_.z_NonQuery(oConn, {cSql}, Nothing)
        End Function
        Public Shared Function ExeNonQuery(ByVal cConnPara As String, ByVal cSql As String) As Integer
            Using oConn As SqlConnection = GetConnectObj(cConnPara)
                Return ExeNonQuery(oConn, cSql)
            End Using
        End Function

        ''' <summary>Adds the rows of oData to cTable: the number added, 0 for no rows, -1001 on failure (none added).</summary>
        Public Shared Function AddFromTable(ByVal oConn As SqlConnection, ByVal cTable As String, ByVal oData As DataTable) As Integer
            Return DatumDea_.z_AddFromTable(oConn, cTable, oData)
        End Function
    End Class

End Namespace
