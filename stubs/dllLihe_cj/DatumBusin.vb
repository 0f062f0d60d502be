' Stand-in for the maker's library dllLihe_cj: DatumBusin.DatumBusin (where claDatumBusi sends a library's data and
' attachment operations), written from its callers in StudFiles.
Imports System.Data.Common
Imports dllCommon_cj
Imports dllLihe_cj.Enums

Namespace dllLihe_cj.DatumBusin

    ''' <summary>
    ''' One library's store. cMm is the library password "YhName~,~AccessMm~,~DaType_n", cConnPara the path of the database
    ''' file. A local library (cUrlDatumFile "") is served here: a ".sdf" file through DatumDea_s (SQL Server Compact), any
    ''' other (Slwl_wj.mdf) through DatumDea_m (SQL Server). A web library (cUrlDatumFile = the address of its data service,
    ''' …/WebDatumDeal.asmx) is served by that service: each call is posted to it (z_Web) and the service runs it as a
    ''' local call on its own folder (cConnPara and attachment paths relative to the service's folder). When the service
    ''' cannot be reached a call answers as the lines marked "web:" say — Nothing, an empty data set, -1001 or 0 — which the
    ''' callers report ("网络不通" and the like).
    ''' </summary>
    Public Class DatumBusin
        ''' <summary>Records an unregistered installation may keep in one library (the limit RegiNote and modFilesIn state).</summary>
        Private Const conFreeRecords As Integer = 1000
        ''' <summary>The operations that run cPara as a statement and answer the rows affected (or -1001).</summary>
        Private Shared ReadOnly zaNonQuery As DatumOperDetail() = {DatumOperDetail.ChangeDatum, DatumOperDetail.ChangeDatumNoBack,
            DatumOperDetail.ExeSqlCommand, DatumOperDetail.AddNewRecord, DatumOperDetail.其它_其它_更新数据}
        Private ReadOnly zc_UrlDatumFile As String

        Public Sub New(ByVal cUrlDatumFile As String)
            zc_UrlDatumFile = Trim(cUrlDatumFile)
        End Sub

        Private ReadOnly Property IsWeb As Boolean
            Get
                Return zc_UrlDatumFile <> ""
            End Get
        End Property

        ''' <summary>A connection (not opened) to a local store by the path of its database file.</summary>
        Private Shared Function z_Conn(ByVal cConnPara As String) As DbConnection
            If IO.Path.GetExtension(cConnPara).Equals(".sdf", StringComparison.OrdinalIgnoreCase) Then Return DatumDea_s.GetConnectObj(cConnPara)
            Return DatumDea_m.GetConnectObj(cConnPara)
        End Function

        ''' <summary>The answer of the data service to call cMethod with aArgs; oNoAnswer when it cannot be reached.</summary>
        Private Function z_Web(ByVal oNoAnswer As Object, ByVal cMethod As String, ByVal ParamArray aArgs As Object()) As Object
            Try
                Using oWeb As New Net.WebClient
                    Return z_ReadResult(oWeb.UploadData(zc_UrlDatumFile, Text.Encoding.UTF8.GetBytes(z_WireCall(cMethod, aArgs))))
                End Using
            Catch ex As Exception       ' no service, or no result in its answer
                Return oNoAnswer
            End Try
        End Function

        ''' <summary>A call as posted to the data service: the method's name, then one line per argument: "~" for Nothing, the
        ''' Base64 of its UTF-8 text (an enum as its number), or for a String() "*" followed by ",element" for each element.</summary>
        Private Shared Function z_WireCall(ByVal cMethod As String, ByVal aArgs As Object()) As String
            Dim fOne As Func(Of Object, String) = Function(o) If(o Is Nothing, "~", Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(If(TypeOf o Is [Enum], CInt(o), o).ToString)))
            Return cMethod & String.Concat(aArgs.Select(Function(o) vbLf & If(TypeOf o Is String(), "*" & String.Concat(CType(o, String()).Select(Function(c) "," & fOne(c))), fOne(o))))
        End Function

        ''' <summary>The method's name and arguments of a call made by z_WireCall.</summary>
        Public Shared Function z_ReadCall(ByVal cWire As String, ByRef cMethod As String) As Object()
            Dim fOne As Func(Of String, String) = Function(c) If(c = "~", Nothing, Text.Encoding.UTF8.GetString(Convert.FromBase64String(c)))
            Dim aLine As String() = cWire.Split(ChrW(10))
            cMethod = aLine(0)
            Return aLine.Skip(1).Select(Function(c) If(c.StartsWith("*"), CObj(c.Split(","c).Skip(1).Select(fOne).ToArray), fOne(c))).ToArray
        End Function

        ''' <summary>A call's result as XML with its schema: a data set as it is, any other value as the one row of table "v" of
        ''' data set "LiheValue" (no row for Nothing). Line ends are written as character references, so that they come back
        ''' as they were.</summary>
        Public Shared Function z_WireResult(ByVal oResult As Object) As Byte()
            Dim oDs As DataSet = TryCast(oResult, DataSet)
            If oDs Is Nothing Then
                oDs = New DataSet("LiheValue")
                oDs.Tables.Add("v").Columns.Add("v", If(oResult Is Nothing, GetType(String), oResult.GetType))
                If oResult IsNot Nothing Then oDs.Tables(0).Rows.Add(oResult)
            End If
            Using oStream As New IO.MemoryStream
                Using oWriter As Xml.XmlWriter = Xml.XmlWriter.Create(oStream, New Xml.XmlWriterSettings With {.NewLineHandling = Xml.NewLineHandling.Entitize})
                    oDs.WriteXml(oWriter, XmlWriteMode.WriteSchema)
                End Using
                Return oStream.ToArray
            End Using
        End Function

        Private Shared Function z_ReadResult(ByVal aXml As Byte()) As Object
            Dim oDs As New DataSet
            oDs.ReadXml(New IO.MemoryStream(aXml), XmlReadMode.ReadSchema)
            If oDs.DataSetName <> "LiheValue" Then Return oDs
            Return If(oDs.Tables(0).Rows.Count = 0, Nothing, oDs.Tables(0).Rows(0)(0))
        End Function

        Private Shared Function z_DataSet(ByVal oTable As DataTable) As DataSet
            If oTable Is Nothing Then Return Nothing
            Dim oDs As New DataSet
            oDs.Tables.Add(oTable)
            Return oDs
        End Function

#Region "data"
        ''' <summary>Rows of cCommand ("" = the whole table) as a data set of one table cTableName; Nothing when it cannot be read.</summary>
        Public Function DatumDealAcce_ds(ByVal cMm As String, ByVal cConnPara As String, ByVal cCommand As String, ByVal cTableName As String) As DataSet
            If IsWeb Then Return z_Web(Nothing, NameOf(DatumDealAcce_ds), cMm, cConnPara, cCommand, cTableName)        ' web: Nothing
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return z_DataSet(DatumDea_.z_Fill(oConn, cCommand, cTableName))
            End Using
        End Function

        ''' <summary>The selects of aSql as one data set, each table named by the table it reads (those that cannot be read left out).</summary>
        Public Function GetDataSet(ByVal cMm As String, ByVal cConnPara As String, ByVal aSql As String(), ByVal nFlag As Integer) As DataSet
            Dim oDs As New DataSet
            If IsWeb Then Return z_Web(oDs, NameOf(GetDataSet), cMm, cConnPara, aSql, nFlag)     ' web: empty
            Using oConn As DbConnection = z_Conn(cConnPara)
                For Each cSql As String In aSql
                    Dim cTable As String = namStrings.GetFgfRight(cSql, " From ").Trim.Split(" "c, ","c)(0)
                    Dim oTable As DataTable = DatumDea_.z_Fill(oConn, cSql, cTable)
                    If oTable IsNot Nothing AndAlso Not oDs.Tables.Contains(cTable) Then oDs.Tables.Add(oTable)
                Next
            End Using
            Return oDs
        End Function

        ''' <summary>
        ''' One operation on the library, chosen by nDetail: SQL (ChangeDatum, ChangeDatumNoBack, ExeSqlCommand, AddNewRecord,
        ''' 其它_其它_更新数据: rows affected or -1001; ScalarQuery: the value; SelectValues, SelectGetCount_b: a number), the
        ''' user (GetGroupId, GetXxkAccessQx, YhCodeChangeMm with cPara the new password), the whole store (DataBaseClear,
        ''' XM_TB_COPY "model~,~new", 其它_Wj2_复制附件相关的色 cPara = bmc, 其它_其它_综合用判别信息库是否注册或满额), or the
        ''' attachment folders (DelFjFile..DelFjFolder, CopyFjToFj..MoveFjToFj on "source[~,~target]", FjsTime_infoPath).
        ''' Nothing for what the store does not do (GetSoftZchm: no registration number is made).
        ''' </summary>
        Public Function DatumDealOper(ByVal cMm As String, ByVal cConnPara As String, ByVal cPara As String, ByVal nDetail As DatumOperDetail) As Object
            If IsWeb Then Return z_Web(If(zaNonQuery.Contains(nDetail), CObj(DatumDea_.ErrRows), Nothing), NameOf(DatumDealOper), cMm, cConnPara, cPara, nDetail)   ' web: -1001 or Nothing
            Select Case nDetail
                Case DatumOperDetail.DelFjFile To DatumOperDetail.DelFjFolder, DatumOperDetail.CopyFjToFj To DatumOperDetail.MoveFjToFj
                    Dim aPath As String() = cPara.Split(New String() {"~,~"}, StringSplitOptions.None)
                    Return modFileSystem.FileSysOperation(aPath(0), If(aPath.Length > 1, aPath(1), ""), nDetail, True)
                Case DatumOperDetail.FjsTime_infoPath
                    Return z_FilesTime(cPara, cPara)
            End Select
            Using oConn As DbConnection = z_Conn(cConnPara)
                If zaNonQuery.Contains(nDetail) Then Return DatumDea_.z_NonQuery(oConn, {cPara}, Nothing)
                Select Case nDetail
                    Case DatumOperDetail.ScalarQuery
                        Return DatumDea_.z_Scalar(oConn, cPara)
                    Case DatumOperDetail.SelectValues, DatumOperDetail.SelectGetCount_b
                        Dim oValue As Object = DatumDea_.z_Scalar(oConn, cPara)
                        Return If(oValue Is Nothing, 0, CInt(oValue))
                    Case DatumOperDetail.GetGroupId
                        Return z_GroupId(z_User(oConn, cMm))
                    Case DatumOperDetail.GetXxkAccessQx
                        Return CInt(DatumDea_.z_GroupIdToXxkQx(z_GroupId(z_User(oConn, cMm))))
                    Case DatumOperDetail.YhCodeChangeMm
                        Dim cYhname As String = "", cAccessMm As String = ""
                        DatumDea_.z_SplitXxkMm(cMm, cYhname, cAccessMm)
                        Return DatumDea_.z_NonQuery(oConn, {"Update YhCode Set AccessMm=? Where YhName=? AND AccessMm=?"}, {New Object() {cPara, cYhname, cAccessMm}})
                    Case DatumOperDetail.DataBaseClear
                        Return z_Clear(oConn, cMm)
                    Case DatumOperDetail.XM_TB_COPY
                        Return DatumDea_.z_AddNewXm(oConn, cPara)
                    Case DatumOperDetail.其它_Wj2_复制附件相关的色
                        Return DatumDea_.z_CopyFltoAllXm(oConn, cPara)
                    Case DatumOperDetail.其它_其它_综合用判别信息库是否注册或满额
                        Return CInt(z_IsFull(oConn))
                    Case Else
                        Return Nothing
                End Select
            End Using
        End Function

        ''' <summary>One statement with value cParaValue for its "?" marker: rows affected, or -1001.</summary>
        Public Function DatumDealPara(ByVal cMm As String, ByVal cConnPara As String, ByVal cSql As String, ByVal cParaValue As String, ByVal nFlag As Integer) As Integer
            If IsWeb Then Return z_Web(DatumDea_.ErrRows, NameOf(DatumDealPara), cMm, cConnPara, cSql, cParaValue, nFlag)      ' web: -1001
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return DatumDea_.z_NonQuery(oConn, {cSql}, {New Object() {cParaValue}})
            End Using
        End Function

        ''' <summary>The statements in one transaction ("" when done, else the error); FjGetDiffFiles: the files under the
        ''' folders aCommands, one "path below Slwl_fj~,~time" a line.</summary>
        Public Function DatumOpera2(ByVal cMm As String, ByVal cConnPara As String, ByVal aCommands As String(), ByVal nDetail As DatumOperDetail) As String
            Return DatumOpera3(cMm, cConnPara, aCommands, Nothing, nDetail)
        End Function

        ''' <summary>As DatumOpera2, statement i taking aParas(i) for its "?" marker; GetValueLength: one line per select,
        ''' "i" when it finds nothing, else "i,first value". Download packages (DownPackFj, DownPackLjwjJ) are made by a data
        ''' service only: Nothing.</summary>
        Public Function DatumOpera3(ByVal cMm As String, ByVal cConnPara As String, ByVal aCommands As String(), ByVal aParas As String(), ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Return z_Web(Nothing, NameOf(DatumOpera3), cMm, cConnPara, aCommands, aParas, nDetail)      ' web: Nothing
            Select Case nDetail
                Case DatumOperDetail.FjGetDiffFiles
                    Return String.Join(vbCrLf, aCommands.Select(Function(c) z_FilesTime(c, z_FjRoot(c))).Where(Function(c) c <> ""))
                Case DatumOperDetail.DownPackFj, DatumOperDetail.DownPackLjwjJ
                    Return Nothing
            End Select
            Using oConn As DbConnection = z_Conn(cConnPara)
                If nDetail = DatumOperDetail.GetValueLength Then
                    Return String.Join(vbCrLf, aCommands.Select(Function(c, i)
                                                                    Dim oValue As Object = DatumDea_.z_Scalar(oConn, c)
                                                                    Return i & If(oValue Is Nothing, "", "," & oValue.ToString)
                                                                End Function))
                End If
                Return DatumDea_.z_ExecTran(oConn, aCommands, If(aParas, New String() {}).Select(Function(c) New Object() {c}).ToArray, 0)
            End Using
        End Function
#End Region

#Region "records"
        ''' <summary>
        ''' Records of cTable with cFields, rows nStart.. (1-based; nCount 0 = all) in the order of cOrderBy ("field_ASC" /
        ''' "field_DES"). Table wj1_001 is the merged search: cWhere is then its search spec and the rows come from every
        ''' table the user may read.
        ''' </summary>
        Public Function GetWj1DataSet(ByVal cMm As String, ByVal cConnPara As String, ByVal cTable As String, ByVal cFields As String, ByVal cWhere As String,
                                      ByVal cOrderBy As String, ByVal nStart As Integer, ByVal nCount As Integer) As DataSet
            If IsWeb Then Return z_Web(Nothing, NameOf(GetWj1DataSet), cMm, cConnPara, cTable, cFields, cWhere, cOrderBy, nStart, nCount)     ' web: Nothing
            Dim cOrder As String = DatumDea_.z_OrderBy(cOrderBy, "")
            Using oConn As DbConnection = z_Conn(cConnPara)
                If Not cTable.Trim.Equals("wj1_001", StringComparison.OrdinalIgnoreCase) Then
                    Return z_DataSet(DatumDea_.z_Fill(oConn, "Select " & cFields & " From " & cTable & If(Trim(cWhere) = "", "", " Where " & cWhere) &
                                                      If(cOrder = "", "", " Order By " & cOrder), cTable, Nothing, nStart, nCount))
                End If
                Dim oAll As New DataTable(cTable)
                For Each oPair As KeyValuePair(Of String, String) In z_HbjsWhere(oConn, cMm, cWhere)
                    Dim oPart As DataTable = DatumDea_.z_Fill(oConn, "Select * From wj1_" & oPair.Key & " Where " & oPair.Value, cTable)
                    Try
                        If oPart IsNot Nothing Then oAll.Merge(oPart, False, MissingSchemaAction.Add)
                    Catch ex As DataException
                    End Try
                Next
                Dim aFields As String() = If(cFields.Trim = "*", oAll.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray,
                                             cFields.Split(","c).Select(Function(c) c.Trim).Where(Function(c) oAll.Columns.Contains(c)).ToArray)
                Dim oSort As modSortField.struGridSort = modSortField.BpxzdToSort(If(cOrderBy, ""))
                Dim oResult As DataTable = New DataView(oAll, "", If(oAll.Columns.Contains(oSort.cColName), cOrder, ""), DataViewRowState.CurrentRows).ToTable(cTable, False, aFields)
                If nCount > 0 Then
                    For i As Integer = oResult.Rows.Count - 1 To 0 Step -1
                        If i < nStart - 1 OrElse i >= nStart - 1 + nCount Then oResult.Rows.RemoveAt(i)
                    Next
                End If
                Return z_DataSet(oResult)
            End Using
        End Function

        ''' <summary>Number of records the merged search (table 001) finds with search spec cWhere.</summary>
        Public Function GetHbjsCount(ByVal cMm As String, ByVal cConnPara As String, ByVal cWhere As String) As Integer
            If IsWeb Then Return z_Web(0, NameOf(GetHbjsCount), cMm, cConnPara, cWhere)     ' web: 0
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return z_HbjsWhere(oConn, cMm, cWhere).Sum(Function(p)
                                                               Dim oValue As Object = DatumDea_.z_Scalar(oConn, "Select Count(*) From wj1_" & p.Key & " Where " & p.Value)
                                                               Return If(oValue Is Nothing, 0, CInt(oValue))
                                                           End Function)
            End Using
        End Function

        ''' <summary>
        ''' The tables a merged search covers (every table the user may read but 001, 998 and child tables) with the WHERE of
        ''' each, built from search spec cSpec: line 1 the category, then one condition a line
        ''' "jstj~,~jszd~,~jsgx~,~jsnr1~,~jsnr2" up to the line "~,~" that starts the child-table conditions.
        ''' </summary>
        Private Shared Function z_HbjsWhere(ByVal oConn As DbConnection, ByVal cMm As String, ByVal cSpec As String) As Dictionary(Of String, String)
            Dim oResult As New Dictionary(Of String, String)
            Dim oWj5 As DataTable = z_Wj5Rights(oConn, z_GroupId(z_User(oConn, cMm)))
            Dim oWj1b As DataTable = DatumDea_.z_Fill(oConn, "Select bmc, sx_zd, sx_sx From wj1b", "wj1b")
            If oWj5 Is Nothing OrElse oWj1b Is Nothing Then Return oResult
            Dim aLine As String() = If(cSpec, "").Split(New String() {vbCrLf}, StringSplitOptions.None)
            For Each oRow As DataRow In oWj5.Rows
                Dim cBmc As String = oRow("bmc").ToString.Trim
                If cBmc = "001" OrElse cBmc = "998" OrElse oRow("bzx").ToString = "1" OrElse CInt(oRow("XmQx_i")) <= 0 Then Continue For
                Dim oWj1bView As New DataView(oWj1b, "bmc=" & DatumDea_.z_Quote(cBmc), "sx_sx", DataViewRowState.CurrentRows)
                Dim cExpr As String = ""
                For i As Integer = 1 To aLine.Length - 1
                    Dim aCond As String() = aLine(i).Split(New String() {"~,~"}, StringSplitOptions.None)
                    If aCond.Length < 5 OrElse Not DatumDea_.GetWj1SqlComm_tj(cExpr, oWj1bView, cBmc, CInt(Val(aCond(0))), aCond(1), CInt(Val(aCond(2))), aCond(3), aCond(4)) Then Exit For
                Next
                oResult(cBmc) = DatumDea_.GetWj1SqlComm_2(aLine(0), oRow("Flfw_m").ToString) & If(cExpr = "", "", " AND (" & cExpr & ")")
            Next
            Return oResult
        End Function
#End Region

#Region "library, user and rights"
        ''' <summary>
        ''' The library's header Wj6 (with the user's state: Tmp_nXxkIsFull, Tmp_nXxkQx, Tmp_cOutputQx, Tmp_nYhcan) and its
        ''' tables Wj5 with the user's rights (XmQx_i …), leaving out the codes of cNoBmcList ("'999','998'"); nFlag 3 only
        ''' parent tables, 4 only child tables; nFlag 1 adds each readable table's categories as Wj2_&lt;bmc&gt; (hidden ones left out).
        ''' </summary>
        Public Function GetXmDataSet(ByVal cMm As String, ByVal cConnPara As String, ByVal cNoBmcList As String, ByVal nFlag As Integer) As DataSet
            If IsWeb Then Return z_Web(Nothing, NameOf(GetXmDataSet), cMm, cConnPara, cNoBmcList, nFlag)     ' web: Nothing
            Using oConn As DbConnection = z_Conn(cConnPara)
                Dim oUser As DataRow = z_User(oConn, cMm)
                Dim oWj6 As DataTable = DatumDea_.z_Fill(oConn, "Select * From wj6", "Wj6")
                Dim oWj5 As DataTable = z_Wj5Rights(oConn, z_GroupId(oUser))
                If oWj6 Is Nothing OrElse oWj5 Is Nothing Then Return Nothing

                Dim aNo As String() = If(cNoBmcList, "").Split(","c).Select(Function(c) c.Trim(" "c, "'"c)).ToArray
                For Each oRow As DataRow In oWj5.Rows
                    Dim lChild As Boolean = oRow("bzx").ToString = "1"
                    If aNo.Contains(oRow("bmc").ToString.Trim) OrElse nFlag = 3 AndAlso lChild OrElse nFlag = 4 AndAlso Not lChild Then oRow.Delete()
                Next
                oWj5.AcceptChanges()

                For Each cCol As String In {"Tmp_nXxkIsFull", "Tmp_nXxkQx", "Tmp_nYhcan"}
                    oWj6.Columns.Add(cCol, GetType(Integer))
                Next
                oWj6.Columns.Add("Tmp_cOutputQx", GetType(String))
                Dim nIsFull As Integer = z_IsFull(oConn)
                For Each oRow As DataRow In oWj6.Rows
                    oRow("Tmp_nXxkIsFull") = nIsFull
                    oRow("Tmp_nXxkQx") = CInt(DatumDea_.z_GroupIdToXxkQx(z_GroupId(oUser)))
                    oRow("Tmp_nYhcan") = If(oUser Is Nothing, 0, CInt(Val(oUser("Yhcan_i").ToString)))
                    ' A registered installation may output from all its local libraries: the library's own folder.
                    If claZchm.IsRegist Then oRow("Tmp_cOutputQx") = cConnPara.Substring(0, Math.Max(cConnPara.LastIndexOfAny({"\"c, "/"c}), 0))
                Next
                oWj6.AcceptChanges()

                Dim oDs As New DataSet
                oDs.Tables.Add(oWj6)
                oDs.Tables.Add(oWj5)
                If nFlag = 1 Then
                    Dim oWj2 As DataTable = DatumDea_.z_Fill(oConn, "Select * From wj2", "wj2")
                    If oWj2 Is Nothing Then Return Nothing
                    For Each oRow As DataRow In oWj5.Rows
                        If CInt(oRow("XmQx_i")) <= 0 Then Continue For
                        Dim cBmc As String = oRow("bmc").ToString.Trim
                        Dim aHide As String() = If(namArrays.StrToArr(oRow("Flfw_m").ToString, False), New String() {})
                        Dim oFl As DataTable = oWj2.Clone
                        oFl.TableName = "Wj2_" & cBmc
                        For Each oFlRow As DataRow In oWj2.Select("bmc=" & DatumDea_.z_Quote(cBmc))
                            If Not aHide.Any(Function(h) ("," & oFlRow("wjfl").ToString.Trim).Contains("," & h.Trim)) Then oFl.ImportRow(oFlRow)
                        Next
                        If Not oDs.Tables.Contains(oFl.TableName) Then oDs.Tables.Add(oFl)
                    Next
                End If
                Return oDs
            End Using
        End Function

        ''' <summary>The YhCode row (GroupId, Yhcan_i) of the user of library password cMm; Nothing when there is no such user.</summary>
        Private Shared Function z_User(ByVal oConn As DbConnection, ByVal cMm As String) As DataRow
            Dim cYhname As String = "", cAccessMm As String = ""
            DatumDea_.z_SplitXxkMm(cMm, cYhname, cAccessMm)
            Dim oDt As DataTable = DatumDea_.z_Fill(oConn, "Select GroupId, Yhcan_i From YhCode Where YhName=? AND AccessMm=? AND IsForbid_i=0", "YhCode", {cYhname, cAccessMm})
            Return If(oDt Is Nothing OrElse oDt.Rows.Count = 0, Nothing, oDt.Rows(0))
        End Function

        Private Shared Function z_GroupId(ByVal oUser As DataRow) As String
            Return If(oUser Is Nothing, "", oUser("GroupId").ToString.Trim)
        End Function

        ''' <summary>The tables (wj5) with the rights of group cGroupId: its YhzFwqx row, or for a table without one the group's
        ''' standard right (998 always full; 997 and child tables full for full groups, else browse).</summary>
        Private Shared Function z_Wj5Rights(ByVal oConn As DbConnection, ByVal cGroupId As String) As DataTable
            Dim oWj5 As DataTable = DatumDea_.z_Fill(oConn, "Select a.bmc, a.bmc_c, a.bxm, a.xmsx, a.bkey, a.bpxzd, a.ckpl, a.bzgd, a.bzx, a.bylms, " &
                "b.XmQx_i, b.WjdjAllow_i, b.UniqueKey, b.Zdfw_i, b.Zdfw_m, b.Fjgl_i, b.Flfw_i, b.Flfw_m " &
                "From wj5 a Left Outer Join YhzFwqx b On a.bmc=b.bmc AND b.GroupId=?", "Wj5", {cGroupId})
            If oWj5 Is Nothing Then Return Nothing
            Dim nGroupQx As XmAccessQx = DatumDea_.z_GroupIdToXmQx(cGroupId)
            For Each oRow As DataRow In oWj5.Rows
                Dim cBmc As String = oRow("bmc").ToString.Trim
                If oRow("UniqueKey") Is DBNull.Value OrElse Val(oRow("XmQx_i").ToString) = XmAccessQx.FullControl Then
                    If oRow("UniqueKey") Is DBNull.Value Then
                        If cBmc = "998" Then
                            oRow("XmQx_i") = CInt(XmAccessQx.FullControl)
                        ElseIf cBmc = "997" OrElse oRow("bzx").ToString = "1" Then
                            oRow("XmQx_i") = CInt(If(nGroupQx = XmAccessQx.FullControl, XmAccessQx.FullControl, XmAccessQx.Query))
                        Else
                            oRow("XmQx_i") = CInt(If(nGroupQx = XmAccessQx.DenyAccess, XmAccessQx.NoAccessPara, nGroupQx))
                        End If
                    End If
                    oRow("WjdjAllow_i") = CInt(Wjdj.lvmax) : oRow("Zdfw_i") = 0 : oRow("Zdfw_m") = "" : oRow("Fjgl_i") = 0 : oRow("Flfw_i") = 0 : oRow("Flfw_m") = ""
                Else
                    If Val(oRow("bylms").ToString) = 0 Then oRow("WjdjAllow_i") = CInt(Wjdj.lvmax)
                    If Val(oRow("Zdfw_i").ToString) = 0 Then oRow("Zdfw_m") = ""
                    If Val(oRow("Flfw_i").ToString) = 0 Then oRow("Flfw_m") = ""
                End If
            Next
            oWj5.AcceptChanges()
            Return oWj5
        End Function

        ''' <summary>Registration state of the library: READY when this installation is registered or the library holds fewer
        ''' than 90 % of the records allowed unregistered; 没注册_不满 near that limit, 没注册_已满 at it.</summary>
        Private Shared Function z_IsFull(ByVal oConn As DbConnection) As XxkIsFull
            If claZchm.IsRegist Then Return XxkIsFull.READY
            Dim oWj5 As DataTable = DatumDea_.z_Fill(oConn, "Select bmc From wj5", "wj5")
            Dim nRecords As Integer
            If oWj5 IsNot Nothing Then
                For Each oRow As DataRow In oWj5.Rows
                    Dim cBmc As String = oRow("bmc").ToString.Trim
                    If cBmc = "001" OrElse cBmc = "998" Then Continue For
                    Dim oValue As Object = DatumDea_.z_Scalar(oConn, "Select Count(*) From wj1_" & cBmc)
                    If oValue IsNot Nothing Then nRecords += CInt(oValue)
                Next
            End If
            Return If(nRecords >= conFreeRecords, XxkIsFull.没注册_已满, If(nRecords >= conFreeRecords * 9 \ 10, XxkIsFull.没注册_不满, XxkIsFull.READY))
        End Function

        ''' <summary>Empties the store before a restore: drops every record table and its text index, deletes the rows of the
        ''' setting and user tables. Nothing when the user has no full right; "" when done, else the error.</summary>
        Private Shared Function z_Clear(ByVal oConn As DbConnection, ByVal cMm As String) As String
            If DatumDea_.z_GroupIdToXxkQx(z_GroupId(z_User(oConn, cMm))) <> XxkAccessQx.Full Then Return Nothing
            Dim oWj5 As DataTable = DatumDea_.z_Fill(oConn, "Select bmc From wj5", "wj5")
            If oWj5 Is Nothing Then Return "读取 wj5 表有误！"
            For Each oRow As DataRow In oWj5.Rows
                ' A table that is not there (the bookmarks 998 live in the data set) is no error here.
                DatumDea_.z_NonQuery(oConn, {"Drop Table wj1_" & oRow("bmc").ToString.Trim}, Nothing)
                DatumDea_.z_NonQuery(oConn, {"Drop Table wj1_" & oRow("bmc").ToString.Trim & "c"}, Nothing)
            Next
            Return DatumDea_.z_ExecTran(oConn, {"wj2", "wj1d", "wj1b", "wj6", "wj5", "YhzFwqx", "YhzCode", "YhCode"}.Select(Function(c) "Delete From " & c).ToArray, Nothing, 0)
        End Function
#End Region

#Region "files and server"
        ''' <summary>The files under cFolder with their times, one "path below cBase~,~yyyy-MM-dd HH:mm:ss" a line; "" when none.</summary>
        Private Shared Function z_FilesTime(ByVal cFolder As String, ByVal cBase As String) As String
            Dim aFiles As String() = modFileSystem.GetRelaFiles(cFolder)
            If aFiles Is Nothing Then Return ""
            Dim cBelow As String = cFolder.Substring(Math.Min(cBase.Length, cFolder.Length)).Trim("\"c, "/"c)
            Return String.Join(vbCrLf, aFiles.Select(Function(f) IO.Path.Combine(cBelow, f) & "~,~" & namDates.DateToStr_s(IO.File.GetLastWriteTime(IO.Path.Combine(cFolder, f)))))
        End Function

        ''' <summary>The attachment root (…\Slwl_fj) of a path in it.</summary>
        Private Shared Function z_FjRoot(ByVal cPath As String) As String
            Dim n As Integer = cPath.IndexOf("Slwl_fj", StringComparison.OrdinalIgnoreCase)
            Return If(n < 0, cPath, cPath.Substring(0, n + "Slwl_fj".Length))
        End Function

        ''' <summary>Copies or moves (nDetail) an attachment file or folder of one library to another.</summary>
        Public Function DatumFjToFj(ByVal cMm1 As String, ByVal cPara1 As String, ByVal cSourceF As String, ByVal cMm2 As String, ByVal cPara2 As String,
                                    ByVal cTargetF As String, ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Return z_Web(Nothing, NameOf(DatumFjToFj), cMm1, cPara1, cSourceF, cMm2, cPara2, cTargetF, nDetail)     ' web: Nothing
            Return modFileSystem.FileSysOperation(cSourceF, cTargetF, nDetail, True)
        End Function

        ''' <summary>A file or sync operation on the server (nDetail a DatumOperDetail or a ServerOperDetail); there is a server
        ''' only behind a data service, so -1 (failed) here.</summary>
        Public Function ServerOper(ByVal cMm As String, ByVal cConnPara As String, ByVal aNames As String(), ByVal nDetail As Integer) As Integer
            Return -1                               ' web: and local alike
        End Function

        ''' <summary>A parameter of the store's host. A local library's host is this machine: the times are its clock
        ''' (yyyy-MM-dd HH:mm:ss), the identification code is this installation's; parameters that only a data service has
        ''' give Nothing.</summary>
        Public Function ServerPara(ByVal enPara As ServerPara, ByVal cPara As String) As String
            If IsWeb Then Return z_Web(Nothing, NameOf(ServerPara), enPara, cPara)     ' web: Nothing
            Select Case enPara
                Case Enums.ServerPara.服务器时间, Enums.ServerPara.ServTime, Enums.ServerPara.ServerTime, Enums.ServerPara.g台服务器系统时间, Enums.ServerPara.Now, Enums.ServerPara.DateTime,
                     Enums.ServerPara.NowDateString, Enums.ServerPara.LocalTime, Enums.ServerPara.ManageTime, Enums.ServerPara.sjkTime, Enums.ServerPara.在线时间,
                     Enums.ServerPara.iSharePath, Enums.ServerPara.JdBackDate_d
                    Return namDates.DateToStr_s(Now)
                Case Enums.ServerPara.信息库的识别码和到期日
                    Return claZchm.GetZCHM1 & "~,~"
                Case Else
                    Return Nothing
            End Select
        End Function
#End Region
    End Class

End Namespace
