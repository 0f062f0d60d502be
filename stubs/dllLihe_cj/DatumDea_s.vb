' Stand-in for the maker's library dllLihe_cj: DatumDea_s (data access to SQL Server Compact stores: the data set's
' JL.sdf, local libraries Slwl_wj.sdf and their backups), written from its callers in StudFiles.
' A connection parameter is the .sdf file's path; every member takes an open or closed connection or that path.
Imports System.Data.SqlServerCe

Namespace dllLihe_cj

    Public NotInheritable Class DatumDea_s
        Public Shared Function GetConnectStr(ByVal cConnPara As String, ByVal cPwd As String) As String
            Return "Data Source=" & cConnPara & If(cPwd = "", "", ";Password=" & DatumDea_.z_Quote(cPwd))
        End Function

        ''' <summary>A connection (not opened) to the store at path cConnPara.</summary>
        Public Shared Function GetConnectObj(ByVal cConnPara As String) As SqlCeConnection
            Return New SqlCeConnection(GetConnectStr(cConnPara, ""))
        End Function

        ''' <summary>Rows of cSql ("" = the whole table cTableName) as a table named cTableName; Nothing when it cannot be read.</summary>
        Public Shared Function GetTable(ByVal oConn As SqlCeConnection, ByVal cSql As String, ByVal cTableName As String) As DataTable
            Return DatumDea_.z_Fill(oConn, cSql, cTableName)
        End Function
        Public Shared Function GetTable(ByVal cConnPara As String, ByVal cSql As String, ByVal cTableName As String) As DataTable
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return GetTable(oConn, cSql, cTableName)
            End Using
        End Function

        ''' <summary>Rows affected (-1 for DDL), or -1001 when the statement fails.</summary>
        Public Shared Function ExeNonQuery(ByVal oConn As SqlCeConnection, ByVal cSql As String) As Integer
            Return DatumDea_.z_NonQuery(oConn, {cSql}, Nothing)
        End Function
        Public Shared Function ExeNonQuery(ByVal cConnPara As String, ByVal cSql As String) As Integer
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return ExeNonQuery(oConn, cSql)
            End Using
        End Function

        ''' <summary>As ExeNonQuery, cPara filling the statement's "?" marker.</summary>
        Public Shared Function ExeNonQPara(ByVal oConn As SqlCeConnection, ByVal cSql As String, ByVal cPara As String) As Integer
            Return DatumDea_.z_NonQuery(oConn, {cSql}, {New Object() {cPara}})
        End Function
        Public Shared Function ExeNonQPara(ByVal cConnPara As String, ByVal cSql As String, ByVal cPara As String) As Integer
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return ExeNonQPara(oConn, cSql, cPara)
            End Using
        End Function

        ''' <summary>First value of a query; Nothing when there is none or it cannot be read.</summary>
        Public Shared Function ExeScalar(ByVal oConn As SqlCeConnection, ByVal cSql As String) As Object
            Return DatumDea_.z_Scalar(oConn, cSql)
        End Function
        Public Shared Function ExeScalar(ByVal cConnPara As String, ByVal cSql As String) As Object
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return ExeScalar(oConn, cSql)
            End Using
        End Function

        ''' <summary>The statements in one transaction: "" when done, else the error (and none of them stays).</summary>
        Public Shared Function DatumExec_Tran(ByVal oConn As SqlCeConnection, ByVal aCommands As String()) As String
            Return DatumDea_.z_ExecTran(oConn, aCommands, Nothing, 0)
        End Function
        Public Shared Function DatumExec_Tran(ByVal cConnPara As String, ByVal aCommands As String()) As String
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return DatumExec_Tran(oConn, aCommands)
            End Using
        End Function

        ''' <summary>As DatumExec_Tran, aParas(i) filling the "?" marker of statement i (statements without one ignore it).</summary>
        Public Shared Function DatumExec3_Tran(ByVal cConnPara As String, ByVal aCommands As String(), ByVal aParas As String()) As String
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return DatumDea_.z_ExecTran(oConn, aCommands, If(aParas, New String() {}).Select(Function(c) New Object() {c}).ToArray, 0)
            End Using
        End Function

        ''' <summary>Adds the rows of oData to cTable: the number added, 0 for no rows, -1001 on failure (none added).</summary>
        Public Shared Function AddFromTable(ByVal oConn As SqlCeConnection, ByVal cTable As String, ByVal oData As DataTable) As Integer
            Return DatumDea_.z_AddFromTable(oConn, cTable, oData)
        End Function
        Public Shared Function AddFromTable(ByVal cConnPara As String, ByVal cTable As String, ByVal oData As DataTable) As Integer
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return AddFromTable(oConn, cTable, oData)
            End Using
        End Function

        ''' <summary>Deletes project cBmc's rows from setting table cTable.</summary>
        Public Shared Sub DelXmTb_bmc(ByVal oConn As SqlCeConnection, ByVal cTable As String, ByVal cBmc As String)
            DatumDea_.z_NonQuery(oConn, {"Delete From " & cTable & " Where bmc=?"}, {New Object() {cBmc}})
        End Sub

        ''' <summary>New project from a model in the store: cBmcPair = model &amp; "~,~" &amp; new code. "" when done, else the error.</summary>
        Public Shared Function AddNewXm(ByVal cConnPara As String, ByVal cBmcPair As String) As String
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return DatumDea_.z_AddNewXm(oConn, cBmcPair)
            End Using
        End Function

        ''' <summary>Project cBmc's categories given to every project of the store. "" when done, else the error.</summary>
        Public Shared Function CopyFltoAllXm(ByVal cConnPara As String, ByVal cBmc As String) As String
            Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
                Return DatumDea_.z_CopyFltoAllXm(oConn, cBmc)
            End Using
        End Function
    End Class

End Namespace
