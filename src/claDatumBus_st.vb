' The program's own class claDatumBus_st (missing from the tree), written from its callers
' (cj2TexBut, forFileProperty, mod_NewFile_st, modXlsRepo): the student and exam ("_st") data access
' beside claDatumBusi. Score items are rows of Wj1_903 under a parent record (bmc_p, rqsj_p) with
' the item name in WJ1_C01 and its value in WJ1_I02; an exam is a record of Wj1_403 whose exam
' number is WJ1_C83, and its items (one per subject) carry the score bands in WJ1_I03..WJ1_I06.
Imports dllLihe_cj

Public Class claDatumBus_st

    ''' <summary>The score items under record cRqsj of table cBmc, in the order they were added;
    ''' Nothing when the library cannot be read.</summary>
    Public Shared Function z_GetWj1_903(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String) As DataTable
        Dim cSql As String = "Select * From Wj1_903 Where bmc_p='" & cBmc.Replace("'", "''") & "' AND rqsj_p='" & _
                             cRqsj.Replace("'", "''") & "' Order By wj1mtime"
        Return claDatumBusi.GetXxkTable("Wj1_903", oWj8RowV, cSql)
    End Function

    ''' <summary>The field definitions of a record form with one number field "WJ1_ITmp_nn" for
    ''' every score item, placed before the total (WJ1_I81) or at the end; each is captioned with
    ''' the item name and preset with its value. The decimals follow table 903's WJ1_I02. The
    ''' student and project fields (WJ1_C81..WJ1_C84) are left out: the form holds them in its key
    ''' boxes (for_NewFile), which a second, empty box of the same field would overwrite.</summary>
    ''' <param name="nFlag">1: the items as number fields (the only use)</param>
    Public Shared Function z_ChangeWj1bV_ks(ByVal oWj8RowV As DataRowView, ByVal oTable_903 As DataTable, _
                                            ByVal oWj1bView As DataView, ByVal nFlag As Integer) As DataView
        Dim oWj1bTb As DataTable = oWj1bView.ToTable()
        For Each oKey As DataRow In oWj1bTb.Select("sx_zd IN ('WJ1_C81','WJ1_C82','WJ1_C83','WJ1_C84')")
            oWj1bTb.Rows.Remove(oKey)
        Next
        If oTable_903 Is Nothing OrElse oTable_903.Rows.Count = 0 OrElse oWj1bTb.Rows.Count = 0 Then Return New DataView(oWj1bTb)

        ' The template of the new rows: table 903's own definition of its value field, else the
        ' last field of this table.
        Dim oDefView As DataView = claDatumBusi.GetWj1bView("wj1b", oWj8RowV, "Select * From wj1b Where bmc='903' AND sx_zd='WJ1_I02'", "")
        Dim aTemplate() As Object
        If oDefView IsNot Nothing AndAlso oDefView.Count > 0 AndAlso oDefView.Table.Columns.Count = oWj1bTb.Columns.Count Then
            aTemplate = oDefView(0).Row.ItemArray
        Else
            aTemplate = oWj1bTb.Rows(oWj1bTb.Rows.Count - 1).ItemArray
        End If

        Dim nPos As Integer = oWj1bTb.Rows.Count
        For i As Integer = 0 To oWj1bTb.Rows.Count - 1
            If oWj1bTb.Rows(i)("sx_zd").ToString.Trim.ToUpper = "WJ1_I81" Then nPos = i : Exit For
        Next
        For i As Integer = 0 To oTable_903.Rows.Count - 1
            Dim oRow As DataRow = oWj1bTb.NewRow
            oRow.ItemArray = aTemplate
            oRow("sx_zd") = "WJ1_ITmp_" & (i + 1).ToString("00")
            oRow("sx_mc") = oTable_903.Rows(i)("WJ1_C01").ToString.Trim
            oRow("sx_bz") = oTable_903.Rows(i)("WJ1_I02").ToString
            If oRow("sx_tp").ToString = "2" Then oRow("sx_tp") = 0     '2 = 不显示
            oWj1bTb.Rows.InsertAt(oRow, nPos + i)
        Next
        oWj1bTb.AcceptChanges()
        Return New DataView(oWj1bTb)
    End Function

    ''' <summary>A new, empty table with the base columns of a record table.</summary>
    Public Shared ReadOnly Property z_Wj1BaseTable As DataTable
        Get
            Return DataBase.Wj1BaseTable.Clone()
        End Get
    End Property

    ''' <summary>The item of subject table cKmBmc in the exam whose number is cKsbh (its score bands
    ''' in WJ1_I03..WJ1_I06); Nothing when the exam or the item is not found.</summary>
    Public Shared Function z_GetKsxm_fsdj(ByVal oWj8RowV As DataRowView, ByVal cKmBmc As String, ByVal cKsbh As String) As DataRow
        Dim oKmRowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(CInt(oWj8RowV("xxkbh")), cKmBmc)
        If oKmRowV Is Nothing Then Return Nothing
        Dim oRqsj As Object = claDatumBusi.GetXmTbScalar(oWj8RowV, "Select rqsj From Wj1_403 Where WJ1_C83='" & cKsbh.Replace("'", "''") & "'")
        If oRqsj Is Nothing OrElse IsDBNull(oRqsj) Then Return Nothing
        Dim cSql As String = "Select * From Wj1_903 Where bmc_p='403' AND rqsj_p='" & oRqsj.ToString.Trim.Replace("'", "''") & _
                             "' AND WJ1_C01='" & oKmRowV("bxm").ToString.Trim.Replace("'", "''") & "'"
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("Wj1_903", oWj8RowV, cSql)
        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then Return Nothing
        Return oTable.Rows(0)
    End Function
End Class
