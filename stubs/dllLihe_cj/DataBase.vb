' Stand-in for the maker's library dllLihe_cj: DataBase (the record tables wj1_<bmc>, their field lists, row helpers
' and the CREATE TABLE statements of the library and data-set tables), written from its callers in StudFiles.
' Field codes follow the program's convention: WJ1_Cnn text (length sx_cd), WJ1_Inn number (sx_cd decimals, 0 = int),
' WJ1_Tnn date; "Tmp_…" columns are working columns that are never stored.
Imports dllCommon_cj

Namespace dllLihe_cj

    Public Module DataBase
        ''' <summary>Base columns of every record table wj1_&lt;bmc&gt; (user fields WJ1_… follow from wj1b).</summary>
        Private ReadOnly zaWj1 As String() = {"rqsj nvarchar(30)", "bmc nvarchar(3)", "wjfl nvarchar(62)", "wjzy ntext", "filenames ntext",
                                              "wj1mtime datetime", "rowfcolor int", "wjdj int", "rqsj_p nvarchar(30)"}
        ''' <summary>Attachment text index wj1_&lt;bmc&gt;c.</summary>
        Private ReadOnly zaWj1c As String() = {"uniquekey nvarchar(18)", "rqsj_1c nvarchar(30)", "wjmc_1c nvarchar(255)", "wbnr_1c ntext",
                                               "wbnr_sy nvarchar(99)", "xgrq_1c datetime", "wjcc_1c int"}
        ''' <summary>Field dictionary wj1b.</summary>
        Private ReadOnly zaWj1b As String() = {"bmc nvarchar(3)", "sx_mc nvarchar(50)", "sx_zd nvarchar(20)", "uniquekey nvarchar(18)", "sx_bz ntext",
                                               "sx_sx float", "sx_cd int", "sx_kd int", "sx_yh int", "sx_tp int"}

#Region "columns and CREATE TABLE"
        ''' <summary>.NET type of a column definition "name type".</summary>
        Private Function z_NetType(ByVal cDef As String) As Type
            Dim cKind As String = cDef.Split(" "c)(1).ToLowerInvariant
            If cKind.Contains("char") OrElse cKind.Contains("text") Then Return GetType(String)
            Select Case cKind
                Case "datetime" : Return GetType(Date)
                Case "int" : Return GetType(Integer)
                Case "float" : Return GetType(Double)
                Case Else : Return GetType(Decimal)
            End Select
        End Function

        ''' <summary>A column definition with its NULL rule: text '' and numbers 0 by default, dates may stay empty.</summary>
        Private Function z_ColDef(ByVal cDef As String) As String
            If cDef.Contains("IDENTITY") Then Return cDef & " NOT NULL"
            Dim oType As Type = z_NetType(cDef)
            Return cDef & If(oType Is GetType(String), " NOT NULL DEFAULT ''", If(oType Is GetType(Date), " NULL", " NOT NULL DEFAULT 0"))
        End Function

        Private Function z_CreateStr(ByVal cTable As String, ByVal aDefs As IEnumerable(Of String), Optional ByVal cKey As String = "") As String
            Return "CREATE TABLE " & cTable & " (" & String.Join(", ", aDefs.Select(AddressOf z_ColDef)) & If(cKey = "", "", ", PRIMARY KEY (" & cKey & ")") & ")"
        End Function

        ''' <summary>An empty DataTable of these columns; new rows start with '' and 0.</summary>
        Private Function z_Table(ByVal cName As String, ByVal aDefs As IEnumerable(Of String)) As DataTable
            Dim oTable As New DataTable(cName)
            For Each cDef As String In aDefs
                Dim oCol As DataColumn = oTable.Columns.Add(cDef.Split(" "c)(0), z_NetType(cDef))
                If oCol.DataType Is GetType(String) Then oCol.DefaultValue = "" Else If oCol.DataType IsNot GetType(Date) Then oCol.DefaultValue = 0
            Next
            Return oTable
        End Function

        ''' <summary>Column definition of a user field by its code: "WJ1_Cnn nvarchar(nLen)" (ntext when no length or over 4000),
        ''' "WJ1_Inn int" or "numeric(18,nLen)" with nLen decimals, "WJ1_Tnn datetime".</summary>
        Public Function Wj1FNameType(ByVal cFieldName As String, ByVal nLen As Integer) As String
            Dim cZd As String = Trim(cFieldName)
            If cZd.StartsWith("WJ1_I", StringComparison.OrdinalIgnoreCase) Then Return cZd & If(nLen > 0, " numeric(18," & nLen & ")", " int")
            If cZd.StartsWith("WJ1_T", StringComparison.OrdinalIgnoreCase) Then Return cZd & " datetime"
            Return cZd & If(nLen <= 0 OrElse nLen > 4000, " ntext", " nvarchar(" & nLen & ")")
        End Function

        ''' <summary>The user fields (WJ1_…) of wj1b rows, as column definitions, each code once.</summary>
        Private Function z_UserDefs(ByVal aRows As IEnumerable(Of DataRow)) As List(Of String)
            Dim aDefs As New List(Of String)
            For Each oRow As DataRow In aRows
                If oRow.RowState = DataRowState.Deleted Then Continue For
                Dim cZd As String = oRow("sx_zd").ToString.Trim
                If cZd.StartsWith("WJ1_", StringComparison.OrdinalIgnoreCase) AndAlso
                   Not aDefs.Any(Function(c) c.StartsWith(cZd & " ", StringComparison.OrdinalIgnoreCase)) Then
                    aDefs.Add(Wj1FNameType(cZd, CInt(Val(oRow("sx_cd").ToString))))
                End If
            Next
            Return aDefs
        End Function

        ''' <summary>CREATE TABLE of record table wj1_&lt;cBmc&gt;: the base columns and the user fields of the wj1b rows; rqsj is the key.</summary>
        Public Function Wj1CreateStr(ByVal oWj1bTable As DataTable, ByVal cBmc As String) As String
            Dim aRows As IEnumerable(Of DataRow) = If(oWj1bTable Is Nothing, New DataRow() {}, oWj1bTable.Rows.Cast(Of DataRow))
            ' A child table (901–999) also names its parent's table: bmc_p, as modUpdate.AddBmc_p adds it at the next start.
            Dim aBase As IEnumerable(Of String) = If(Trim(cBmc).Length = 3 AndAlso Trim(cBmc) >= "901", zaWj1.Append("bmc_p nvarchar(3)"), zaWj1)
            Return z_CreateStr("wj1_" & Trim(cBmc), aBase.Concat(z_UserDefs(aRows)), "rqsj")
        End Function

        ''' <summary>CREATE TABLE of the attachment text index wj1_&lt;cBmc&gt;c.</summary>
        Public Function Wj1c_CreateStr(ByVal cBmc As String) As String
            Return z_CreateStr("wj1_" & Trim(cBmc) & "c", zaWj1c)
        End Function

        ''' <summary>CREATE TABLE of a library or data-set table (YhzCode, YhzFwqx, YhCode, Wj1d, Wj1b, Wj2, AccessLog,
        ''' XxkModiLog); "" for another name.</summary>
        Public Function GetCreaTbStr(ByVal cTbName As String) As String
            Dim aDefs As String()
            Select Case Trim(cTbName).ToUpperInvariant
                Case "YHZCODE" : aDefs = {"GroupName nvarchar(50)", "GroupNote nvarchar(255)", "GroupId nvarchar(20)"}
                Case "YHZFWQX" : aDefs = {"bmc nvarchar(3)", "GroupId nvarchar(20)", "UniqueKey nvarchar(18)", "XmQx_i int", "WjdjAllow_i int",
                                          "Yhfw_i int", "Yhfw_m ntext", "Zdfw_i int", "Zdfw_m ntext", "Fjgl_i int", "Flfw_i int", "Flfw_m ntext", "wjnr_i int"}
                Case "YHCODE" : aDefs = {"YhName nvarchar(24)", "AccessMm nvarchar(24)", "MmNote nvarchar(255)", "UniqueKey nvarchar(18)",
                                         "GroupId nvarchar(20)", "Yhcan_i int", "IsForbid_i int"}
                Case "WJ1D" : aDefs = {"bmc nvarchar(3)", "ybbh int", "ybmc nvarchar(50)", "ybgs nvarchar(255)", "uniquekey nvarchar(18)"}
                Case "WJ1B" : aDefs = zaWj1b
                Case "WJ2" : aDefs = {"bmc nvarchar(3)", "wjfl nvarchar(18)", "flsm nvarchar(50)", "flsx nvarchar(18)", "bkey nvarchar(18)"}
                Case "ACCESSLOG" : aDefs = {"RowNumber_i int IDENTITY(1,1)", "CreaTime_t datetime", "YhName nvarchar(24)", "Detail_i int", "CommStr_m ntext"}
                Case "XXKMODILOG" : aDefs = {"RowNumber_i int IDENTITY(1,1)", "CreaTime_t datetime", "CommStr_m ntext", "Content_m ntext", "Detail_i int"}
                Case Else : Return ""
            End Select
            Return z_CreateStr(Trim(cTbName), aDefs)
        End Function
#End Region

#Region "record tables in memory"
        ''' <summary>A new record table of the base columns with the working columns (Tmp_…); a fresh table on every call.</summary>
        Public Function Wj1BaseTable() As DataTable
            Dim oTable As DataTable = z_Table("wj1", zaWj1)
            Wj1TempFd_add(oTable)
            Return oTable
        End Function

        ''' <summary>An empty record table: the base columns, the fields of the wj1b view and the working column Tmp_ChiXm
        ''' (the reminder window shows it in the data manager's grid and preview).</summary>
        Public Function Wj1Table_new(ByVal oWj1bView As DataView) As DataTable
            Dim oTable As DataTable = z_Table("wj1", zaWj1.Concat(z_UserDefs(oWj1bView.Cast(Of DataRowView).Select(Function(v) v.Row))))
            Wj1TempFd_add(oTable)
            Return oTable
        End Function

        ''' <summary>An empty attachment text index table (wj1c).</summary>
        Public Function Wj1cTable() As DataTable
            Return z_Table("wj1c", zaWj1c)
        End Function

        ''' <summary>A new row of an attachment text index table, text '' and numbers 0.</summary>
        Public Function Wj1cNewRow() As DataRow
            Return Wj1cTable.NewRow
        End Function

        ''' <summary>Adds the working column a record table needs in the grid: Tmp_ChiXm (the child rows). Only the reminder
        ''' window's rows name their library (z_ChecWj8RowV looks for Tmp_Xxkbh only there).</summary>
        Public Sub Wj1TempFd_add(ByVal oTable As DataTable)
            If Not oTable.Columns.Contains("Tmp_ChiXm") Then oTable.Columns.Add("Tmp_ChiXm", GetType(DataView))
        End Sub

        ''' <summary>As above, with Tmp_Xxkbh and Tmp_FonStyle; when nXxkbh or nFontStyle is given its rows are stamped with them.</summary>
        Public Sub Wj1TempFd_add(ByVal oTable As DataTable, ByVal nXxkbh As Integer, ByVal nFontStyle As Integer)
            Wj1TempFd_add(oTable)
            If Not oTable.Columns.Contains("Tmp_Xxkbh") Then oTable.Columns.Add("Tmp_Xxkbh", GetType(Integer))
            If Not oTable.Columns.Contains("Tmp_FonStyle") Then oTable.Columns.Add("Tmp_FonStyle", GetType(Integer))
            If (nXxkbh <> 0 OrElse nFontStyle <> 0) AndAlso oTable.Rows.Count > 0 Then
                For Each oRow As DataRow In oTable.Rows
                    oRow("Tmp_Xxkbh") = nXxkbh
                    oRow("Tmp_FonStyle") = nFontStyle
                Next
                oTable.AcceptChanges()
            End If
        End Sub

        ''' <summary>The select list of a record table: the base columns and the fields of the wj1b view.</summary>
        Public Function Wj1FieldList(ByVal oWj1bView As DataView) As String
            Dim aNames As New List(Of String)(zaWj1.Select(Function(c) c.Split(" "c)(0)))
            For Each oRowV As DataRowView In oWj1bView
                Dim cZd As String = oRowV("sx_zd").ToString.Trim
                If cZd <> "" AndAlso Not aNames.Contains(cZd, StringComparer.OrdinalIgnoreCase) Then aNames.Add(cZd)
            Next
            Return String.Join(", ", aNames)
        End Function

        ''' <summary>A new record added to oTable (the imports fill the table row by row and hand it to Wj1AddFromTb): text '',
        ''' numbers 0, a new key rqsj, wj1mtime now, owner WJ1_C99 = cYhname.</summary>
        Public Function Wj1NewRow(ByVal oTable As DataTable, ByVal cYhname As String) As DataRow
            Dim oRow As DataRow = oTable.NewRow
            For Each oCol As DataColumn In oTable.Columns
                If oCol.ReadOnly OrElse oCol.AutoIncrement Then Continue For
                Dim nCode As TypeCode = Type.GetTypeCode(oCol.DataType)
                If nCode = TypeCode.String Then
                    oRow(oCol) = ""
                ElseIf nCode >= TypeCode.SByte AndAlso nCode <= TypeCode.Decimal Then
                    oRow(oCol) = 0
                ElseIf nCode = TypeCode.Boolean Then
                    oRow(oCol) = False
                End If
            Next
            If oTable.Columns.Contains("rqsj") Then oRow("rqsj") = modUniqueId.UniqueStr
            If oTable.Columns.Contains("wj1mtime") Then oRow("wj1mtime") = Now
            If oTable.Columns.Contains("WJ1_C99") Then oRow("WJ1_C99") = If(cYhname, "")
            oTable.Rows.Add(oRow)
            Return oRow
        End Function

        ''' <summary>A new row of oRow's table with oRow's values, added to it as Wj1NewRow adds its row (the record form's
        ''' next record, whose changes are accepted later).</summary>
        Public Function NewRow(ByVal oRow As DataRow) As DataRow
            Dim oNew As DataRow = oRow.Table.NewRow
            oNew.ItemArray = oRow.ItemArray
            oRow.Table.Rows.Add(oNew)
            Return oNew
        End Function

        ''' <summary>A detached copy of a row (a DataRow or DataRowView), alone in a copy of its table: changes to it leave the
        ''' original alone.</summary>
        Public Function NewRowView(ByVal oRow As Object) As DataRowView
            Dim oSource As DataRow = If(TypeOf oRow Is DataRowView, CType(oRow, DataRowView).Row, CType(oRow, DataRow))
            Dim oTable As DataTable = oSource.Table.Clone
            oTable.Rows.Add(oSource.ItemArray)
            oTable.AcceptChanges()
            Return oTable.DefaultView(0)
        End Function

        ''' <summary>The title of a record: the first non-empty text field of the wj1b view (WJ1_C01 without a view); "" when none.</summary>
        Public Function Wj1Title(ByVal oRow As DataRow, Optional ByVal oWj1bView As DataView = Nothing) As String
            Dim aZd As New List(Of String)
            If oWj1bView IsNot Nothing Then aZd.AddRange(oWj1bView.Cast(Of DataRowView).Select(Function(v) v("sx_zd").ToString.Trim))
            aZd.Add("WJ1_C01")
            For Each cZd As String In aZd
                If cZd.StartsWith("WJ1_C", StringComparison.OrdinalIgnoreCase) AndAlso oRow.Table.Columns.Contains(cZd) AndAlso oRow(cZd).ToString.Trim <> "" Then
                    Return oRow(cZd).ToString.Trim
                End If
            Next
            Return ""
        End Function

        ''' <summary>An empty wj1b table (field dictionary) with its standard columns.</summary>
        Public Function z_CreaWj1bTable() As DataTable
            Return z_Table("wj1b", zaWj1b)
        End Function

        ''' <summary>A wj1b view built from rows of (name, field code, length, width), in that order (sx_sx 1, 2, …).</summary>
        Public Function z_CreaWj1bView(ByVal aFields As String(,)) As DataView
            Dim oTable As DataTable = z_CreaWj1bTable()
            For k As Integer = 0 To aFields.GetLength(0) - 1
                Dim oRow As DataRow = oTable.NewRow
                oRow("sx_mc") = aFields(k, 0)
                oRow("sx_zd") = aFields(k, 1)
                oRow("sx_cd") = CInt(Val(aFields(k, 2)))
                ' Without a width (forKeyFdGrid gives three values) the grid's own width, not 0 = a hidden column.
                oRow("sx_kd") = If(aFields.GetLength(1) > 3, CObj(CInt(Val(aFields(k, 3)))), DBNull.Value)
                oRow("sx_sx") = k + 1
                oTable.Rows.Add(oRow)
            Next
            Return New DataView(oTable, "", "sx_sx", DataViewRowState.CurrentRows)
        End Function

        ''' <summary>True when some row of oDt has cValue in column cField.</summary>
        Public Function z_FdValueExist(ByVal oDt As DataTable, ByVal cField As String, ByVal cValue As String) As Boolean
            For Each oRow As DataRow In oDt.Rows
                If oRow.RowState <> DataRowState.Deleted AndAlso oRow(cField).ToString.Trim = Trim(cValue) Then Return True
            Next
            Return False
        End Function
#End Region

#Region "rows and SQL text"
        ''' <summary>Upper-case names of a comma list ("bmc,rqsj,", ",uniquekey,").</summary>
        Private Function z_Names(ByVal cList As String) As String()
            Return If(cList, "").Split(","c).Select(Function(c) c.Trim.ToUpperInvariant).Where(Function(c) c <> "").ToArray
        End Function

        ''' <summary>The columns of a row that are stored: not working columns (Tmp_…) and not in cExcept.</summary>
        Private Function z_StoredCols(ByVal oRow As DataRow, ByVal cExcept As String) As IEnumerable(Of DataColumn)
            Dim aExcept As String() = z_Names(cExcept)
            Return oRow.Table.Columns.Cast(Of DataColumn).Where(Function(c) Not c.ColumnName.StartsWith("Tmp_", StringComparison.OrdinalIgnoreCase) AndAlso
                                                                           Not aExcept.Contains(c.ColumnName.ToUpperInvariant))
        End Function

        ''' <summary>A value as an SQL literal.</summary>
        Private Function z_SqlValue(ByVal oValue As Object) As String
            If oValue Is Nothing OrElse TypeOf oValue Is DBNull Then Return "NULL"
            Select Case Type.GetTypeCode(oValue.GetType)
                Case TypeCode.DateTime : Return DatumDea_.z_Quote(namDates.DateToStr_s(CDate(oValue)))
                Case TypeCode.Boolean : Return If(CBool(oValue), "1", "0")
                Case TypeCode.SByte To TypeCode.Decimal : Return CType(oValue, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
                Case Else : Return DatumDea_.z_Quote(oValue.ToString)
            End Select
        End Function

        ''' <summary>"(f1, f2, …) Values (v1, v2, …)" of an INSERT from a row, leaving out the fields of the comma list cFieldsList.</summary>
        Public Function InsertFdValExpe(ByVal oRow As DataRow, ByVal cFieldsList As String) As String
            Dim aCols As DataColumn() = z_StoredCols(oRow, cFieldsList).ToArray
            Return "(" & String.Join(", ", aCols.Select(Function(c) c.ColumnName)) & ") Values (" & String.Join(", ", aCols.Select(Function(c) z_SqlValue(oRow(c)))) & ")"
        End Function

        ''' <summary>"f1=v1, f2=v2" of an UPDATE: the fields changed since the row was read (all of a new row), leaving out
        ''' cExceptFields; "" when nothing changed, Nothing without a row (the data manager's first table has no search row yet).</summary>
        Public Function UpdateFdValExpe(ByVal oRow As DataRow, ByVal cExceptFields As String) As String
            If oRow Is Nothing Then Return Nothing
            Dim lOriginal As Boolean = oRow.HasVersion(DataRowVersion.Original)
            Return String.Join(", ", z_StoredCols(oRow, cExceptFields).Where(Function(c) Not lOriginal OrElse Not Object.Equals(oRow(c, DataRowVersion.Original), oRow(c))) _
                                                                     .Select(Function(c) c.ColumnName & "=" & z_SqlValue(oRow(c))))
        End Function

        ''' <summary>Copies the values of same-named columns from oSource to oTarget, but not the fields of the comma list cExceptFields.</summary>
        Public Sub RowDataCopy(ByVal oTarget As DataRow, ByVal oSource As DataRow, ByVal cExceptFields As String)
            Dim aExcept As String() = z_Names(cExceptFields)
            For Each oCol As DataColumn In oTarget.Table.Columns
                If oCol.ReadOnly OrElse aExcept.Contains(oCol.ColumnName.ToUpperInvariant) OrElse Not oSource.Table.Columns.Contains(oCol.ColumnName) Then Continue For
                oTarget(oCol) = oSource(oCol.ColumnName)
            Next
        End Sub

        ''' <summary>"" when every stored column of oTable2 (the source) is in oTable1 (the target), else the names that are not.</summary>
        Public Function RowDataComp(ByVal oTable1 As DataTable, ByVal oTable2 As DataTable) As String
            Dim aMissing As String() = oTable2.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName) _
                .Where(Function(c) Not c.StartsWith("Tmp_", StringComparison.OrdinalIgnoreCase) AndAlso Not oTable1.Columns.Contains(c)).ToArray
            Return If(aMissing.Length = 0, "", "目标中没有这些字段：" & String.Join(", ", aMissing))
        End Function
#End Region
    End Module

End Namespace
