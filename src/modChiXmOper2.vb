' Adds records marked with bmc 997 to a library's Wj1 data, one for each row of a given table.
' Each record holds an operation text, the library's yhname and a time, and points back to its
' source row through bmc_p and rqsj_p. The table overload numbers the rows and hands each to the
' row overload, which builds the new row with z_CreaWj1Row and stores it with
' claDatumBusi.Wj1AddJl. The returned value is the sum of the Wj1AddJl results.
Imports dllCommon = dllCommon_cj
Imports dllLihe = dllLihe_cj
Module modChiXmOper2
    Public Function z_AddWj1Row_sj(ByVal oWj8RowV As DataRowView, ByVal oWj1Table_p As DataTable, ByVal cOperMs As String, ByVal tOperRq As DateTime) As Integer
        Dim nReturn As Integer = 0
        ' One base value serves the whole batch, and adding the 1-based row number gives each new
        ' rqsj its own input: a base of 1000 with 3 rows feeds 1001, 1002 and 1003 to UniqueStr2.
        Dim nUniKeyB_l As Long = dllCommon.namEnvironment.UniqueLong
        Dim nNum_i As Integer = 0
        For Each dRow As DataRow In oWj1Table_p.Rows
            nNum_i = nNum_i + 1
            nReturn = nReturn + z_AddWj1Row_sj(oWj8RowV, dRow, cOperMs, tOperRq, nUniKeyB_l, nNum_i)
        Next

        Return nReturn
    End Function
    Public Function z_AddWj1Row_sj(ByVal oWj8RowV As DataRowView, ByVal oWj1Row_p As DataRow, ByVal cOperMs As String, ByVal tScrq As DateTime, ByVal nLong As Long, ByVal nNum As Integer) As Integer
        Dim nReturn As Integer = 0
        Dim cYhName_e As String = oWj8RowV("yhname").Trim
        Dim oWj1Row_s As DataRow = z_CreaWj1Row()

        ' z_CreaChiTable adds only the three WJ1 columns, so bmc_p is added here when the base
        ' table does not already hold it.
        If Not oWj1Row_s.Table.Columns.Contains("bmc_p") Then
            oWj1Row_s.Table.Columns.Add("bmc_p", GetType(String))
        End If

        oWj1Row_s("WJ1_C01") = cOperMs
        oWj1Row_s("WJ1_C02") = cYhName_e
        oWj1Row_s("WJ1_T01") = tScrq

        oWj1Row_s("bmc") = "997" '调用来源于修改操作。
        oWj1Row_s("bmc_p") = oWj1Row_p("bmc").Trim '该分类有可能是"998"（用户所有文件）。

        oWj1Row_s("rqsj_p") = oWj1Row_p("rqsj").Trim
        ' rqsj_p keeps the source row's key, while the new row's own rqsj comes from the batch
        ' base plus its number.
        oWj1Row_s("rqsj") = dllLihe.modUniqueId.UniqueStr2(nLong + nNum)

        nReturn = claDatumBusi.Wj1AddJl(oWj8RowV, oWj1Row_s)

        Return nReturn
    End Function
    Private Function z_CreaChiTable() As DataTable
        Dim dtChiTableS As DataTable = dllLihe.DataBase.Wj1BaseTable
        Dim dColum_s As DataColumn
        dColum_s = New DataColumn("WJ1_C01", GetType(String))
        dtChiTableS.Columns.Add(dColum_s)
        dColum_s = New DataColumn("WJ1_C02", GetType(String))
        dtChiTableS.Columns.Add(dColum_s)
        dColum_s = New DataColumn("WJ1_T01", GetType(DateTime))
        dtChiTableS.Columns.Add(dColum_s)

        Return dtChiTableS
    End Function
    Private Function z_CreaWj1Row() As DataRow
        Dim dtChiTable_s As DataTable = z_CreaChiTable()
        Dim dRow As DataRow = dllLihe.DataBase.Wj1NewRow(dtChiTable_s, "")

        Return dRow
    End Function
End Module
