Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports dllLihe_cj
Imports dllLihe_cj.DataBase
Imports dllLihe_cj.Enums
Imports dllCommon_cj
Partial Public Class claDatumBusi

    ''' <summary>
    ''' Returns the affected-row count of the last command it ran, or 0 when there is nothing to
    ''' write. RowDataCopy is first given the fields bmc, rqsj and wjzy with oRow0 as the second
    ''' argument. UpdateFdValExpe then builds the SET text from oRow_sq, and the row is updated in
    ''' TbName_sq where rqsj equals cRqsj. A changed filenames value is written by a second update.
    ''' </summary>
    Public Shared Function UpdateRow_sq(ByVal TbName_sq As String, _
                ByVal oRow_sq As DataRow, _
                ByVal oRow0 As DataRow, _
                ByVal cRqsj As String) As Integer 'sfBuild

        '修改方式查询到的Tb_sq表的一行数据，存储到oRaSq中
        Dim nRetu As Integer = 0
        Dim cSqlComm As String  '修改方式查询命令

        '当发生变化时，修改附件中提示
        RowDataCopy(oRow_sq, oRow0, "bmc,rqsj,wjzy,")
        Dim cXgExpress As String = UpdateFdValExpe(oRow_sq, "bmc,rqsj,wjzy,filenames,")
        ' An empty expression means nothing needs writing, so the database is not touched.
        If cXgExpress = "" Then Return nRetu

        ' Single quotes in the key are doubled before it is placed inside quotes. For example, O'k
        ' becomes 'O''k'.
        cSqlComm = "Update " & TbName_sq & " Set " & cXgExpress & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
        nRetu = ChangeJlTable(cSqlComm)

        '当像数据库中修改时存在 的问题
        If nRetu > 0 Then
            ' Compares the Current value with the Original value. The row must therefore have an
            ' Original version: reading it on a newly added row throws VersionNotFoundException.
            ' This second update runs only after the first one reported at least one row.
            If oRow_sq.Item("filenames") <> oRow_sq.Item("filenames", DataRowVersion.Original) Then
                cSqlComm = "Update " & TbName_sq & " Set filenames= ? Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
                ' filenames is passed as a separate argument that fills the ? placeholder, not
                ' pasted into the SQL text. Its count replaces the earlier one.
                nRetu = ChangeJlTable(cSqlComm, oRow_sq.Item("filenames").ToString)
            End If
        End If
        Return nRetu
    End Function

    ''' <summary>
    ''' Picks the template item and hands it to the private overload. The Wj5 view comes from
    ''' modXxkCMStripAcce first and falls back to GetWj5View. The first row that has XmQx_i at or
    ''' above Query, bzx not equal to 1 and a numeric bmc below 900 wins. For example, with bmc
    ''' values "950" then "12", "950" is skipped and "12" is chosen.
    ''' </summary>
    Public Shared Function CreaTb_sq(ByVal oWj8RowV As DataRowView) As String
        '实现功能：重新创建书签数据库表
        'oWj8RowV.Row.Table.TableName：创建的wj1类数据库表名为：Wj1_'oWj5Row.Item("xxkbh")
        'Wj5Row.Item("xxkbh")中包含关于该表的模版(xxkbh,不分类型)

        Dim oWj5View As DataView
        Dim cBmc_yb As String

        oWj5View = modXxkCMStripAcce.GetWj5View(CType(oWj8RowV.Item("xxkbh"), Integer))
        If oWj5View Is Nothing Then oWj5View = GetWj5View(oWj8RowV)
        ' Stays Nothing when no row qualifies, and the private overload then returns its error
        ' text.
        cBmc_yb = Nothing
        If oWj5View Is Nothing = False Then
            If oWj5View.Count > 0 Then
                Dim oRowV As DataRowView
                For Each oRowV In oWj5View
                    Dim cBmc As String = oRowV.Item("bmc").ToString.Trim
                    ' Val of a non-numeric bmc gives 0, so such a value passes the below-900 test.
                    If oRowV.Item("XmQx_i") >= XmAccessQx.Query AndAlso oRowV.Item("bzx") <> 1 AndAlso CDbl(Val(cBmc)) < 900 Then
                        cBmc_yb = cBmc
                        Exit For
                    End If
                Next
            End If
        End If
        Return CreaTb_sq(oWj8RowV, cBmc_yb)
    End Function
    ''' <summary>
    ''' Returns "" on success or an error message. The order is fixed: check the template code, and
    ''' clear old data for this xxkbh. Then copy the template's wj1b rows and then its wj2 rows.
    ''' Next refresh the strip, read back the new wj1b rows, and create the table from them.
    ''' </summary>
    Private Shared Function CreaTb_sq(ByVal oWj8RowV As DataRowView, ByVal cBmc_yb As String) As String
        Dim cWarn As String = ""
        Dim cError As String
        Dim nXxkbh As Integer = oWj8RowV.Item("xxkbh")
        '主要用于删除 Wj1_sq开头的数据库表
        '和wj1b,wj2等中的数据
        If cBmc_yb Is Nothing OrElse cBmc_yb = "" Then Return "claDatumBusi.CreaTb_sq --项目标识有误！"
        ' Clearing first means a rerun replaces the earlier table and rows instead of adding a
        ' second copy of the template rows.
        DeleTb_sq(nXxkbh) '主要删除wj1b表数据

        Dim cSqlcomm1 As String

        '在wj2中添加属性数据
        cError = AddXmSet_sq(oWj8RowV, cBmc_yb, "Wj1b")
        ' Each copy stops the sequence on failure, so wj2 is not touched if wj1b failed.
        If cError <> "" Then Return cError
        cError = AddXmSet_sq(oWj8RowV, cBmc_yb, "Wj2")
        If cError <> "" Then Return cError

        '开始对综合设置进行配置
        Dim oWj1bTable As DataTable
        Dim oClaWork As modXxkCMStripCrea.claXmFlCMStrip
        oClaWork = GetXmFlCMStrip(CType(oWj8RowV.Item("xxkbh"), Integer))
        FrashFlCMStrip(False, "998", oClaWork)
        Dim cXxkbh_sq As String = oWj8RowV.Item("xxkbh").ToString

        ' Reads back the rows just copied, which now carry the xxkbh value in bmc. The CREATE
        ' statement is generated from them.
        cSqlcomm1 = "Select * From wj1b Where bmc='" & cXxkbh_sq & "'"
        oWj1bTable = GetJlTable("wj1b", cSqlcomm1)
        ' Without field rows no table is created, and the copied wj2 rows stay in place.
        If oWj1bTable Is Nothing OrElse oWj1bTable.Rows.Count <= 0 Then Return "claDatumBusi.CreaTb_sq --字段设置表wj1b中不包含‘书签’项目的字段记录！"

        '创建wj1书签数据库表
        Dim cSqlcreatb As String
        ' The table name uses nXxkbh as its suffix. The result of the create command is not
        ' checked, and cWarn stays "" in this method.
        cSqlcreatb = Wj1CreateStr(oWj1bTable, nXxkbh.ToString)
        ChangeJlTable(cSqlcreatb)

        Return cWarn

    End Function

    ''' <summary>
    ''' Removes every trace of one item for a given nXxkbh. For 57 it drops wj1_57 and deletes the
    ''' wj1b and wj2 rows whose bmc is '57'. None of the three results are checked.
    ''' </summary>
    Public Shared Sub DeleTb_sq(ByVal nXxkbh As Integer)
        Dim cSqlcomm1 As String, cTbName1 As String
        Dim cBmc_mod As String = nXxkbh.ToString
        cTbName1 = "wj1_" & cBmc_mod
        cSqlcomm1 = "Drop Table " & cTbName1
        ChangeJlTable(cSqlcomm1)

        cTbName1 = "wj1b"
        cSqlcomm1 = "Delete From " & cTbName1 & " Where bmc='" & cBmc_mod & "'"
        ChangeJlTable(cSqlcomm1)

        cTbName1 = "wj2"
        cSqlcomm1 = "Delete From " & cTbName1 & " Where bmc='" & cBmc_mod & "'"
        ChangeJlTable(cSqlcomm1)
    End Sub
    ''' <summary>
    ''' Copies the template's rows in cTbName1 (bmc = cBmc_mod) to the new item. It returns "" on
    ''' success or a message when the read fails, finds no rows, or inserts none. Each copied row
    ''' gets a fresh key and the xxkbh value in bmc. The table is then inserted as a batch.
    ''' </summary>
    Private Shared Function AddXmSet_sq(ByVal oWj8RowV As DataRowView, _
                    ByVal cBmc_mod As String, ByVal cTbName1 As String) As String
        '功能：在wj2等类标准模版数据库表中，按照设定项目的模板，创建新的项目
        '此函数可以同时用于添加wj1b,wj2等类数据库表（无特殊要求wj7c除外）
        Dim cBmc_sq As String = oWj8RowV.Item("xxkbh").ToString
        Dim cDjbh_sq As String
        Dim oTable_bh As DataTable  '待保存
        Dim oRow_bh As DataRow

        Dim cSqlComm As String = "Select * From " & cTbName1 & " Where bmc='" & cBmc_mod & "'"
        oTable_bh = GetXxkTable(cTbName1, oWj8RowV, cSqlComm)
        If oTable_bh Is Nothing Then Return "claDatumBusi.AddXmSet_sq --字段设置表有误！"
        If oTable_bh.Rows.Count <= 0 Then Return "claDatumBusi.AddXmSet_sq --样板项目 " & cBmc_mod & " 中没有属性字段记录！"

        ' The table-name test ignores case. WJ2 rows are keyed by bkey, and all other tables by
        ' uniquekey.
        If cTbName1.ToUpper = "WJ2" Then
            cDjbh_sq = "bkey"
        Else
            cDjbh_sq = "uniquekey"
        End If

        ' Keys are UniqueStr2 of lBase+1, lBase+2 and so on. Rows in one call therefore get
        ' consecutive, distinct values.
        Dim lBase As Long = namEnvironment.UniqueLong()
        Dim i As Integer = 0
        For Each oRow_bh In oTable_bh.Rows
            i += 1
            oRow_bh.Item(cDjbh_sq) = UniqueStr2(lBase + i)
            oRow_bh.Item("bmc") = cBmc_sq
        Next ' oRow_bh
        Dim nCount As Integer
        ' Uses the shared connection object when z_JLConn reports one. Otherwise it builds
        ' connection parameters from shaDataConllPath.
        If z_JLConn() Then
            nCount = DatumDea_s.AddFromTable(zo_JLConnObj, cTbName1, oTable_bh)
        Else
            Dim cConnParaR As String = SjjConnPara_jh(shaDataConllPath)
            nCount = DatumDea_s.AddFromTable(cConnParaR, cTbName1, oTable_bh)
        End If
        If nCount <= 0 Then Return "claDatumBusi.AddXmSet_sq --添加数据有误！"

        Return ""
    End Function
    ''' <summary>
    ''' Builds two new wj2 rows for the item and inserts them. Row 0 gets flsm "不分类型" with empty
    ''' wjfl and flsx. Row 1 gets "废纸篓" with "zzzzzz" in both, keyed lBase+0 and lBase+1.
    ''' </summary>
    Private Shared Function AddWj2_sq(ByVal oWj8RowV As DataRowView) As String
        '功能：在wj2中添加书签属性
        Dim cBmc_sq As String = oWj8RowV.Item("xxkbh").ToString
        Dim cDjbh_sq As String
        Dim cTbName1 As String
        Dim cSqlComm As String
        '创建数据结构
        Dim nCount As Integer, oTable_bh As DataTable '待保存
        Dim oRow_bh As DataRow
        cTbName1 = "wj2"
        ' 1=2 is never true, so the query returns the column layout with no rows, ready for
        ' NewRow.
        cSqlComm = "Select * From " & cTbName1 & " Where 1=2"
        cDjbh_sq = "bkey"
        oTable_bh = GetXxkTable(cTbName1, oWj8RowV, cSqlComm)
        If oTable_bh Is Nothing Then Return "claDatumBusi.Addwj2_sq --字段设置表wj2有误！"

        Dim lBase As Long = namEnvironment.UniqueLong()
        Dim i As Integer
        For i = 0 To 1
            oRow_bh = oTable_bh.NewRow
            oRow_bh.Item(cDjbh_sq) = UniqueStr2(lBase + i)
            oRow_bh.Item("bmc") = cBmc_sq
            If i = 0 Then
                oRow_bh.Item("flsm") = "不分类型"
                oRow_bh.Item("wjfl") = ""
                oRow_bh.Item("flsx") = ""
            Else
                oRow_bh.Item("flsm") = "废纸篓"
                oRow_bh.Item("wjfl") = "zzzzzz"
                oRow_bh.Item("flsx") = "zzzzzz"
            End If
            oTable_bh.Rows.Add(oRow_bh)
        Next ' oRow_bh
        If z_JLConn() Then
            nCount = DatumDea_s.AddFromTable(zo_JLConnObj, cTbName1, oTable_bh)
        Else
            Dim cConnParaR As String = SjjConnPara_jh(shaDataConllPath)
            nCount = DatumDea_s.AddFromTable(cConnParaR, cTbName1, oTable_bh)
        End If
        If nCount <= 0 Then Return "claDatumBusi.Addwj2_sq --添加数据有误！"

        Return ""

    End Function

    '通用函数
    Private Shared Function IsSqlComm_sq(ByRef cSqlCommand As String, ByVal cXxkbh1 As String) As Boolean
        'cXxkbh1为数据库以外的ID
        Dim arrExtra() As String = {" Wj2 ", " Wj1b "}
        ' Works on the ByRef cSqlCommand. It returns True only when it replaced the literal '998'
        ' bmc value with cXxkbh1. The command changes only when the text from ExtractFromSQL
        ' contains " Wj2 " or " Wj1b ", matched with the spaces and ignoring case.
        Dim cExtractS As String = DatumDea_.ExtractFromSQL(cSqlCommand, 2)
        Dim bLogi As Boolean = False
        Dim i As Integer
        For i = 0 To arrExtra.Length - 1
            If cExtractS.IndexOf(arrExtra(i), StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                bLogi = True : Exit For
            End If
        Next
        If bLogi = False Then Return False
        ' For an INSERT whose column list ends in bmc, the value is replaced only if the command
        ' ends with '998').
        If cSqlCommand.StartsWith("Insert into ", StringComparison.CurrentCultureIgnoreCase) AndAlso _
            cSqlCommand.IndexOf(" bmc) Values (", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            If cSqlCommand.Substring(cSqlCommand.Length - "'998')".Length) = "'998')" Then
                ' String.Replace changes every occurrence of '998') in the command, not only the
                ' final one.
                cSqlCommand = cSqlCommand.Replace("'998')", "'" & cXxkbh1 & "')") : Return True
            End If
        ElseIf cSqlCommand.IndexOf(" bmc='998'", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            ' For other commands only the first " bmc='998'" is rewritten. With cXxkbh1 "57",
            ' "Delete From Wj2 Where bmc='998'" becomes "...Where bmc='57'".
            Dim nIndex As Integer = cSqlCommand.IndexOf(" bmc='998'", StringComparison.CurrentCultureIgnoreCase)
            cSqlCommand = cSqlCommand.Substring(0, nIndex) & " bmc='" & cXxkbh1 & "'" & cSqlCommand.Substring(nIndex + " bmc='998'".Length)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Packs user name, AccessMm and DaType_n into one string joined by "~,~", for example
    ''' "u~,~p~,~1". A name or AccessMm that contains a single quote is sent as empty instead.
    ''' </summary>
    Private Shared Function z_GetXxkMM(ByVal oWj8RowV As DataRowView) As String
        Dim cYhname As String = oWj8RowV.Item("Yhname").ToString.Trim
        If cYhname.IndexOf("'") >= 0 Then cYhname = ""
        Dim cAccessMm As String = oWj8RowV.Item("AccessMm").ToString.Trim
        If cAccessMm.IndexOf("'") >= 0 Then cAccessMm = ""
        Return cYhname & "~,~" & cAccessMm & "~,~" & oWj8RowV.Item("DaType_n").ToString
    End Function

    ''' <summary>
    ''' Looks up the non-forbidden YhCode row for the packed credentials. It stores the derived
    ''' access level and Yhcan in the temporary columns of oRowView. Both stay 0 when no user
    ''' matches.
    ''' </summary>
    Private Shared Function GetWjmmWj6RowV(ByVal cXxkMM As String, ByVal cConnPara_jh As String, _
                        ByVal cUrlDatumFile As String, ByVal oRowView As DataRowView) As DataRowView
        Dim cYhname As String = ""
        Dim cAccessMm As String = ""
        DatumDea_.z_SplitXxkMm(cXxkMM, cYhname, cAccessMm)
        Dim cSqlComm As String = "Select GroupId, Yhcan_i From YhCode Where Yhname='" & Replace(cYhname, "'", "''") & _
                                "' and AccessMm='" & Replace(cAccessMm, "'", "''") & "' and IsForbid_i=0"
        Dim cTableName As String = "YhCode", cSortField As String = ""
        Dim nXxkQx As XxkAccessQx = 0, nYhcan As Yhcan = 0
        Dim oDtView As DataView = CreaTbView(cXxkMM, cConnPara_jh, cUrlDatumFile, cSqlComm, cTableName, cSortField)
        If oDtView Is Nothing = False AndAlso oDtView.Count > 0 Then
            ' An empty key field makes GetRowView return the first row.
            Dim oWj6RowV As DataRowView = GetRowView(oDtView, "", "")
            nXxkQx = DatumDea_.z_GroupIdToXxkQx(oWj6RowV.Item("GroupId").ToString.Trim)
            nYhcan = CType(oWj6RowV.Item("Yhcan_i"), Yhcan)
        End If
        oRowView.Item("Tmp_nXxkQx") = nXxkQx
        oRowView.Item("Tmp_nYhcan") = nYhcan
        ' AcceptChanges keeps these temporary values from showing as pending edits on the row.
        oRowView.Row.AcceptChanges()

        Return oRowView
    End Function

    Private Shared Function GetWebPath(ByVal cUrlDatumFile As String) As String
        Dim nLastFg As Integer = cUrlDatumFile.LastIndexOf("/")
        If nLastFg = -1 Then nLastFg = cUrlDatumFile.LastIndexOf("\")
        Return cUrlDatumFile.Substring(0, nLastFg)
    End Function

    Private Shared Function AddFromTable(ByVal oWj8RowV As DataRowView, _
                        ByVal oTable0 As DataTable, ByVal cTbName As String, _
                        ByVal cNoFields As String) As String
        '用于保存 用户变化 的结果，并将之添加到 数据源表中
        Dim nRowNum As Integer

        ' Returns "无数据" for a missing or empty table before anything is sent.
        If oTable0 Is Nothing OrElse oTable0.Rows.Count <= 0 Then Return "无数据"

        nRowNum = oTable0.Rows.Count
        ' The array holds exactly one INSERT per row. nRow starts at -1 so the first command lands
        ' at index 0.
        Dim cSqlCommand(nRowNum - 1) As String, nRow As Integer = -1

        Dim oRow As DataRow, cFdValEp As String '用于添加的表达式
        For Each oRow In oTable0.Rows
            cFdValEp = InsertFdValExpe(oRow, cNoFields)
            nRow += 1
            cSqlCommand(nRow) = "Insert into " & cTbName & " " & cFdValEp
        Next
        Return ChangeTable(oWj8RowV, cSqlCommand, DatumOperDetail.DtAdapterUpdate)
    End Function

    Private Shared Sub z_ChecYhzFwqx_bmc(ByVal oWj8RowV As DataRowView, _
                ByVal nXxkQx As XxkAccessQx, ByVal oWj5Table1 As DataTable)
        '功能：如果删除wj5中的文件夹，则相应的要将对应的x权限删除
        '检查授权类型的一致性，即WJ5,Wj6,YhzFwqx
        Dim cUniqueKey_1() As String = Nothing, nCountUn As Integer = 0
        ' Removes rows whose trimmed bmc repeats inside oWj5Table1 and collects their Uniquekey
        ' values. Only when nXxkQx is Total does it delete the matching YhzFwqx rows. A Nothing
        ' table does nothing.
        If oWj5Table1 Is Nothing = False Then
            If oWj5Table1.Rows.Count <= 0 Then Exit Sub
            If oWj5Table1.Columns.Contains("Uniquekey") = False Then Exit Sub
            Dim oRowT As DataRow, cWhere As String
            Dim oDataR() As DataRow
            ' Makes every row Unchanged, so Delete only marks rows as Deleted. Rows that were
            ' Added would leave the collection at once and disturb the loop.
            oWj5Table1.AcceptChanges()
            For Each oRowT In oWj5Table1.Rows
                cWhere = "bmc='" & oRowT.Item("bmc").trim & "'"
                oDataR = oWj5Table1.Select(cWhere)
                ' Select skips rows already marked Deleted. With three rows sharing bmc "5", the
                ' first two are deleted and the last, now alone, is kept.
                If oDataR Is Nothing OrElse oDataR.Length < 2 Then Continue For
                If oRowT.Item("Uniquekey") Is DBNull.Value Then Continue For
                ReDim Preserve cUniqueKey_1(nCountUn)
                cUniqueKey_1(nCountUn) = oRowT.Item("Uniquekey").trim
                nCountUn += 1
                oRowT.Delete()
            Next
            If nCountUn <= 0 Then Exit Sub
            oWj5Table1.AcceptChanges()
            If nXxkQx <> XxkAccessQx.Total Then Exit Sub
            Dim cSqlCommand(nCountUn - 1) As String, cSqlHead As String
            cSqlHead = "Delete From YhzFwqx Where Uniquekey='"
            Dim i As Integer
            For i = 0 To nCountUn - 1
                cSqlCommand(i) = cSqlHead & cUniqueKey_1(i) & "'"
            Next
            Dim cError As String
            ' The error text returned by ChangeTable is not used.
            cError = ChangeTable(oWj8RowV, cSqlCommand, DatumOperDetail.DtAdapterUpdate)
        End If


    End Sub

    ''' <summary>
    ''' Holds the three parts a stored path splits into: the service file URL, its base URL, and the
    ''' data path. Local paths leave both URLs empty.
    ''' </summary>
    Friend Structure struXxkLj
        Dim cUrlDatumFile As String  'WebDatumDeal.asmx
        Dim cUrl As String
        Dim cXxkPath As String
    End Structure
    Private Shared Function SplitXxkLj_a(ByVal cXxklj As String) As struXxkLj
        Dim cXxklj1 As String = cXxklj.Trim
        Dim struXxklj1 As struXxkLj = Nothing
        ' The chosen splitter depends on IsWebPath.
        If IsWebPath(cXxklj1) Then
            struXxklj1 = SplitXxkLj_web(cXxklj1)
        Else
            struXxklj1 = SplitXxkLj_Local(cXxklj1)
        End If
        Return struXxklj1
    End Function
    Private Shared Function SplitXxkLj_web(ByVal cXxkLj1 As String) As struXxkLj
        'http://127.2.7.2/ : "c:\wj_23\"
        Dim struXxklj As struXxkLj = Nothing
        Dim nIndex As Integer, cshaSplitCharc As Char = ":"
        nIndex = cXxkLj1.LastIndexOf(cshaSplitCharc)
        If nIndex > "http://".Length Then  '存在":"
            Dim cXxkLjS As String = namStrings.GetLastFgfLeft(cXxkLj1, cshaSplitCharc).Trim
            ' A left part ending in ".asmx" (case ignored) is the service file itself. Otherwise
            ' "/WebDatumDeal.asmx" is appended to it. The left part must be at least five
            ' characters long, or Substring throws.
            If cXxkLjS.Substring(cXxkLjS.Length - 5).ToLower = ".asmx" Then
                struXxklj.cUrlDatumFile = cXxkLjS
                struXxklj.cUrl = namStrings.GetLastFgfLeft(struXxklj.cUrlDatumFile, "/").Trim
            Else
                struXxklj.cUrlDatumFile = cXxkLjS & "/WebDatumDeal.asmx"
                struXxklj.cUrl = cXxkLjS
            End If
            struXxklj.cXxkPath = namStrings.GetLastFgfRight(cXxkLj1, cshaSplitCharc).Trim
        Else
            '不存在分号“:”，即cXxkLj="Http://127.2.7.2/"
            If cXxkLj1.Substring(cXxkLj1.Length - 1) = "/" Then cXxkLj1 = cXxkLj1.Substring(0, cXxkLj1.Length - 1)
            If cXxkLj1.Substring(cXxkLj1.Length - 5).ToLower = ".asmx" Then
                struXxklj.cUrlDatumFile = cXxkLj1
                struXxklj.cUrl = namStrings.GetLastFgfLeft(struXxklj.cUrlDatumFile, "/").Trim
                struXxklj.cXxkPath = ""
            Else
                ' Without ".asmx", the text before the last "/" becomes the base URL and the part
                ' after it becomes the data path.
                struXxklj.cUrl = namStrings.GetLastFgfLeft(cXxkLj1, "/").Trim
                struXxklj.cUrlDatumFile = struXxklj.cUrl & "/WebDatumDeal.asmx"
                struXxklj.cXxkPath = namStrings.GetLastFgfRight(cXxkLj1, "/")

            End If

        End If
        Return struXxklj
    End Function
    Private Shared Function SplitXxkLj_Local(ByVal cXxklj1 As String) As struXxkLj
        Dim struXxklj As struXxkLj = Nothing '本地“c:\”
        '在此地后加上Pc_NameComput，比如c:\Pc_004(本地）
        ' 计算机名\c:\，比如Pc_004\e:\(远程)
        Dim cshaSplitCharc As Char = ":"
        struXxklj.cUrlDatumFile = ""
        struXxklj.cUrl = ""
        Dim cXxkLjS As String = namStrings.GetLastFgfLeft(cXxklj1, cshaSplitCharc).Trim
        ' A left part longer than three characters is joined to the right part with "/". Otherwise
        ' the trimmed input is kept unchanged as the path.
        If cXxkLjS.Length > 3 Then
            struXxklj.cXxkPath = cXxkLjS & "/" & namStrings.GetLastFgfRight(cXxklj1, cshaSplitCharc)
        Else
            struXxklj.cXxkPath = cXxklj1
        End If
        Return struXxklj
    End Function

    Private Shared Function SplitXxkLj(ByVal oWj8RowV As DataRowView) As struXxkLj
        Dim cXxkljAppl As String = oWj8RowV.Item("xxklj").ToString.Trim
        Dim struXxklj As struXxkLj = SplitXxkLj_a(cXxkljAppl)
        ' A web path with no data path falls back to a relative path. It is computed once by
        ' z_XxkRelaPath and cached in the row's Tmp_cXxkRelaPath column, so the row must have that
        ' column.
        If struXxklj.cUrlDatumFile <> "" AndAlso struXxklj.cXxkPath = "" Then
            If oWj8RowV.Item("Tmp_cXxkRelaPath") Is DBNull.Value Then oWj8RowV.Item("Tmp_cXxkRelaPath") = z_XxkRelaPath(struXxklj)
            struXxklj.cXxkPath = oWj8RowV.Item("Tmp_cXxkRelaPath")
        End If
        Return struXxklj
    End Function
    Private Shared Function GetXxkljAppl(ByVal cXxkljInit As String) As String
        Dim cXxkljAppl As String
        Dim cShubzfu As String = "<Sjjlj>"
        ' Expands a leading "<Sjjlj>" into shaDataConllPath. The prefix test here is
        ' case-sensitive, while GetXxkljInit ignores case when folding back.
        If cXxkljInit.StartsWith("<Sjjlj>") Then
            cXxkljAppl = shaDataConllPath & cXxkljInit.Substring(cShubzfu.Length)
        Else
            cXxkljAppl = cXxkljInit
        End If
        Return cXxkljAppl
    End Function
    Public Shared Function GetXxkljInit(ByVal cXxkljAppl As String) As String
        Dim cXxkljInit As String
        ' The reverse of GetXxkljAppl: a path under shaDataConllPath is stored with "<Sjjlj>" in
        ' its place. If shaDataConllPath is "D:\d\", then "D:\d\a.mdb" becomes "<Sjjlj>a.mdb".
        If cXxkljAppl.StartsWith(shaDataConllPath, StringComparison.CurrentCultureIgnoreCase) Then
            cXxkljInit = "<Sjjlj>" & cXxkljAppl.Substring(shaDataConllPath.Length)
        Else
            cXxkljInit = cXxkljAppl
        End If
        Return cXxkljInit
    End Function

    Private Structure struLjwjJ
        Dim cBmc As String
        Dim cRqsj As String
        Dim cFileName As String
    End Structure
    Private Shared Function SplitLjwjJ(ByVal cSourceF As String) As struLjwjJ
        Dim cSourceFJ1 As String
        Dim cSourceFJ As String
        Dim struLjwjJ1 As struLjwjJ = Nothing
        struLjwjJ1.cBmc = "" : struLjwjJ1.cRqsj = "" : struLjwjJ1.cFileName = ""
        Dim cFgf As String = "/Slwl_fj/"
        ' Only the text after the last "/Slwl_fj/" is examined, and it must begin with "Ljwj_"
        ' (case ignored). Otherwise all three fields stay "".
        cSourceFJ1 = namStrings.GetLastFgfRight(cSourceF, cFgf)
        If cSourceFJ1.Length > 0 AndAlso cSourceFJ1.StartsWith("Ljwj_", StringComparison.CurrentCultureIgnoreCase) Then
            cSourceFJ = namStrings.GetFgfLeft(cSourceFJ1, "/")
            If cSourceFJ.Length = 0 Then Return struLjwjJ1
            ' The first segment minus "Ljwj_" gives cBmc, and the following segment gives cRqsj.
            struLjwjJ1.cBmc = cSourceFJ.Substring("Ljwj_".Length)
            cSourceF = namStrings.GetFgfRight(cSourceFJ1, "/")
            ' A "/" at position 0 is not treated as a further level. In that case the whole
            ' remainder becomes cRqsj and the file name stays "".
            If cSourceF.IndexOf("/") > 0 Then
                struLjwjJ1.cRqsj = namStrings.GetFgfLeft(cSourceF, "/")
                struLjwjJ1.cFileName = namStrings.GetLastFgfRight(cSourceF, "/")
            Else '只是时间文件夹
                struLjwjJ1.cRqsj = cSourceF
                struLjwjJ1.cFileName = ""
            End If
        End If
        Return struLjwjJ1
    End Function


    Private Shared Function CreaTable(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, _
                  ByVal cUrlFile As String, ByVal cCommandStr As String, ByVal cTableName As String) As DataTable
        Dim oTableRet As DataTable
        ' Each call creates a new DatumBusin bound to cUrlFile.
        Dim datumService As New DatumBusin.DatumBusin(cUrlFile)

        Dim dsetRet As DataSet = datumService.DatumDealAcce_ds(cXxkMiMa, cConnPara_jh, cCommandStr, cTableName)
        If dsetRet Is Nothing Then Return Nothing

        ' A Nothing DataSet gives Nothing. A DataSet with no tables would make Tables(0) throw.
        oTableRet = dsetRet.Tables(0)
        Return oTableRet
    End Function

    Private Shared Function CreaTbView(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, _
          ByVal cUrlFile As String, ByVal cCommandStr As String, ByVal cTableName As String, ByVal SortField As String) As DataView
        Dim oDtView As DataView
        Dim oTable As DataTable = CreaTable(cXxkMiMa, cConnPara_jh, cUrlFile, cCommandStr, cTableName)
        oDtView = CreaTbView(oTable, SortField)
        Return oDtView
    End Function
    Public Shared Function CreaTbView(ByVal oDtTable As DataTable, ByVal cSortField As String) As DataView
        Dim oDtView As DataView
        If oDtTable Is Nothing Then Return Nothing
        ' A blank sort returns the table's shared DefaultView. Otherwise a separate view is
        ' created that shows current rows sorted by cSortField, with no filter.
        If cSortField.Trim.Length = 0 Then
            oDtView = oDtTable.DefaultView
        Else
            oDtView = New DataView(oDtTable, "", cSortField, DataViewRowState.CurrentRows)
        End If
        Return oDtView
    End Function
    ''' <summary>
    ''' Returns the first row whose KeyField equals nKeyValue, or Nothing when the view is empty or
    ''' nothing matches.
    ''' </summary>
    Public Shared Function GetRowView(ByVal DtView As DataView, _
                    ByVal KeyField As String, ByVal nKeyValue As Integer) As DataRowView
        Dim oRowView As DataRowView = Nothing
        If DtView Is Nothing = False Then
            If DtView.Count > 0 Then
                Dim oRowTem As DataRowView
                For Each oRowTem In DtView
                    If oRowTem.Item(KeyField) = nKeyValue Then oRowView = oRowTem : Exit For
                Next
            End If
        End If
        Return oRowView
    End Function
    Public Shared Function GetRowView(ByVal DtView As DataView, _
                    ByVal KeyField As String, ByVal cKeyValue As String) As DataRowView
        Dim oRowView As DataRowView = Nothing
        If DtView Is Nothing = False Then
            If DtView.Count > 0 Then
                Dim oRowTem As DataRowView, cFieldV As String
                For Each oRowTem In DtView
                    ' A blank KeyField returns the first row, which is how callers take row one.
                    If KeyField.Trim.Length = 0 Then oRowView = oRowTem : Exit For
                    ' Only the field value is trimmed, and the comparison is case-sensitive. For
                    ' example, " 12 " in the field matches "12", but the key " 12" does not.
                    cFieldV = oRowTem.Item(KeyField).ToString.Trim
                    If cFieldV = cKeyValue Then oRowView = oRowTem : Exit For
                Next
            End If
        End If
        Return oRowView
    End Function

    Public Shared Function GetScalar(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, _
                   ByVal cUrlFile As String, ByVal cCommandStr As String) As Object

        Dim oScalarRet As Object
        Dim datumService As New DatumBusin.DatumBusin(cUrlFile)
        ' Sends the command as a ScalarQuery through the service at cUrlFile and returns its
        ' single value.
        oScalarRet = datumService.DatumDealOper(cXxkMiMa, cConnPara_jh, cCommandStr, DatumOperDetail.ScalarQuery)
        Return oScalarRet

    End Function
    Public Shared Function GetDataSet(ByVal oWj8RowV As DataRowView, _
                        ByVal arrSqlComma() As String) As DataSet
        ' The credentials, split path and connection parameters all come from the same oWj8RowV.
        ' The service is then addressed by its cUrlDatumFile.
        Dim cXxkMiMa As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        '创建数据库连接
        Dim datumService As New DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)
        Dim dsRet As DataSet

        dsRet = datumService.GetDataSet(cXxkMiMa, cConnPara_jh, arrSqlComma, 0)
        Return dsRet
    End Function
    Public Shared Function GetXmDataSet(ByVal oWj8RowV As DataRowView, _
                        ByVal cNoBmc_jh As String, ByVal nFlag As Integer) As DataSet
        Dim cXxkMiMa As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim dsRet As DataSet
        '创建数据库连接
        Dim datumService As New DatumBusin.DatumBusin(struXxkLj.cUrlDatumFile)
        ' nFlag is passed through unchanged. GetWj5View sends 3 or 4 here.
        dsRet = datumService.GetXmDataSet(cXxkMiMa, cConnPara_jh, cNoBmc_jh, nFlag)
        Return dsRet
    End Function
    Public Shared Function GetXxkTable(ByVal TbName As String, ByVal oWj8RowV As DataRowView, _
                                        ByVal cSqlCommand As String) As DataTable

        Dim cXxkMiMa As String = z_GetXxkMM(oWj8RowV)
        Dim struXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oTable As DataTable

        ' Returns Nothing when the service gives no DataSet.
        oTable = CreaTable(cXxkMiMa, cConnPara_jh, struXxkLj.cUrlDatumFile, cSqlCommand, TbName)

        Return oTable
    End Function
    Public Shared Function GetWj5View(ByVal oWj8RowV As DataRowView) As DataView
        ' The overloads chain down with an empty exclusion list and ChildXm_i 0.
        Return GetWj5View(oWj8RowV, "")
    End Function
    Public Shared Function GetWj5View(ByVal oWj8RowV As DataRowView, _
                ByVal cNoInBmc_jh As String) As DataView
        Return GetWj5View(oWj8RowV, cNoInBmc_jh, 0)
    End Function
    Public Shared Function GetWj5View(ByVal oWj8RowV As DataRowView, _
              ByVal cNoInBmc_jh As String, ByVal ChildXm_i As Integer) As DataView
        '查询属性字段处理
        '功能：获得大类和项目信息，创建并保存到Wj5Table中
        '调用GetXmDataSet函数，得到数据集，从其中获取Wj5表
        Dim nCodeM As Integer, oWj5DtSet As DataSet, oWj5Table As DataTable
        Dim oCoColu As DataColumn, oViewRet As DataView = Nothing
        ' ChildXm_i = 1 selects flag 4. Any other value selects 3.
        If ChildXm_i = 1 Then
            nCodeM = 4
        Else
            nCodeM = 3
        End If
        oWj5DtSet = GetXmDataSet(oWj8RowV, cNoInBmc_jh, nCodeM)
        ' Returns Nothing when no DataSet comes back or it has no Wj5 table.
        If oWj5DtSet Is Nothing OrElse oWj5DtSet.Tables.Contains("Wj5") = False Then
            Return oViewRet
        Else
            oWj5Table = oWj5DtSet.Tables("Wj5")
        End If

        ' Adds a per-row Wj2View column of type DataView, which starts empty.
        oCoColu = New DataColumn("Wj2View", GetType(DataView))
        oWj5Table.Columns.Add(oCoColu)

        Dim oWj5Row As DataRow
        For Each oWj5Row In oWj5Table.Rows
            oWj5Row.Item("Wj2View") = Nothing
        Next
        ' AcceptChanges keeps the column setup from leaving every row marked Modified.
        oWj5Table.AcceptChanges()

        Dim cSortFdlist As String
        cSortFdlist = "xmsx"
        ' The result is a new view sorted by xmsx, not the table's DefaultView.
        oViewRet = CreaTbView(oWj5Table, cSortFdlist)
        Return oViewRet

    End Function

End Class
