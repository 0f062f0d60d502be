' Shared helpers that read or change data of the library a wj8 row view points to. Each method
' derives the password (z_GetXxkMM), the path struct (SplitXxkLj) and the connection parameters
' (XxkConnPara_jh) from that row and passes them to DatumBusin or to CreaTable, CreaTbView and
' GetScalar. Commands that IsSqlComm_sq accepts for the row's xxkbh go instead to the JL helpers
' (GetJlTable, GetJlView, ChangeJlTable), and those paths never start an automatic backup. Most
' write paths call modAutoBackup_s.ChangeTable after a result they count as a change;
' ChangeTb_NoBack never does. The view filters delete rows from the view's own table and call
' AcceptChanges, so removed rows are gone from that in-memory table.
Imports dllCommon_cj.namArrays
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj.DatumBusin
Imports Microsoft.VisualBasic
Imports dllLihe_cj.modSortField

Partial Public Class claDatumBusi

    ''' <summary>
    ''' 根据指定文件定义组名称获取指定文件定义的定义行对象
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBmc"></param>
    ''' <returns></returns>
    ''' <remarks>2007-8-26</remarks>
    Public Shared Function GetWj5RowV(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As DataRowView

        ' Stays Nothing on every early exit: an empty group id, a failed load, or an empty view.
        Dim oWj5RowV As DataRowView = Nothing
        Dim cXxkMM As String
        cXxkMM = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)

        Dim cConnPara_jh As String
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)

        Dim cGroupId As String
        cGroupId = GetGroupId(oWj8RowV)

        ' A Nothing or empty group id ends the lookup before any query is built, so the caller
        ' gets Nothing.
        If cGroupId Is Nothing OrElse cGroupId = "" Then
            Return oWj5RowV
        End If
        cGroupId = cGroupId.Trim

        ' The left outer join keeps the wj5 row even when YhzFwqx has no row for this group. All
        ' YhzFwqx columns then come back as DBNull, and the UniqueKey test below depends on that.
        ' Single quotes are doubled in both literals.
        Dim cSqlr As String = "Select a.bmc, a.bmc_c, a.bxm, a.xmsx, a.bkey, a.bpxzd, a.ckpl, " & _
                              "a.bzgd, a.bzx, a.bylms, " & _
                              "b.XmQx_i, b.WjdjAllow_i, b.UniqueKey, b.Zdfw_i, b.Zdfw_m, b.Fjgl_i, b.Flfw_i, b.Flfw_m " & _
                              "from wj5 a Left Outer Join YhzFwqx b On a.bmc=b.bmc and b.GroupId='" & cGroupId.Replace("'", "''") & "' " & _
                              "Where a.bmc='" & cBmc.Replace("'", "''") & "'"
        Dim cTableName As String = "Wj5"

        ' CreaTable returns Nothing when it cannot load, and this method then returns Nothing.
        Dim Wj5Table As DataTable = CreaTable(cXxkMM, cConnPara_jh, strXxkLj.cUrlDatumFile, cSqlr, cTableName)
        If Wj5Table Is Nothing Then Return oWj5RowV
        ' Adds a DataView-typed Wj2View column that exists only in memory. It is set to Nothing
        ' before AcceptChanges, so callers get an empty slot.
        Dim oWj2ViewColumn As New DataColumn("Wj2View", GetType(DataView))
        Wj5Table.Columns.Add(oWj2ViewColumn)

        Dim oWj5View As DataView = CreaTbView(Wj5Table, "")
        If oWj5View Is Nothing OrElse oWj5View.Count = 0 Then Return oWj5RowV

        ' Empty column and value are passed; the SQL already restricts the rows to the requested
        ' bmc.
        oWj5RowV = GetRowView(oWj5View, "", "")
        ' The reset branch runs when there is no YhzFwqx row (UniqueKey is DBNull) or when the
        ' group's XmQx_i is FullControl. OrElse keeps XmQx_i, which is DBNull in the first case,
        ' from being compared.
        If oWj5RowV("UniqueKey") Is DBNull.Value OrElse oWj5RowV("XmQx_i") = XmAccessQx.FullControl Then
            'wj8.UniqueKey 为空，表明原 wj8中的用户组信息没有转移到 YhzFwqx数据表中，等待执行转移

            '访问权限
            If oWj5RowV("UniqueKey") Is DBNull.Value Then
                '此刻，计算角色访问权限
                Dim nQx As XmAccessQx = dllLihe_cj.DatumDea_.z_GroupIdToXmQx(cGroupId)
                ' bmc "998" always gets FullControl, whatever the role. For bmc "997" the role's
                ' FullControl is kept and any other role becomes Query.
                If oWj5RowV("bmc") = "998" Then
                    oWj5RowV("XmQx_i") = XmAccessQx.FullControl
                ElseIf oWj5RowV("bmc") = "997" Then
                    If nQx = XmAccessQx.FullControl Then
                        oWj5RowV("XmQx_i") = XmAccessQx.FullControl
                    Else
                        oWj5RowV("XmQx_i") = XmAccessQx.Query
                    End If
                Else
                    ' Definitions with bzx = 1 follow the "997" rule. For example, a role right of
                    ' Query or DenyAccess both give Query here.
                    If oWj5RowV("bzx") = 1 Then
                        If nQx = XmAccessQx.FullControl Then
                            oWj5RowV("XmQx_i") = nQx
                        Else
                            oWj5RowV("XmQx_i") = XmAccessQx.Query
                        End If
                    Else
                        ' For other definitions the role right is copied, except that DenyAccess
                        ' becomes NoAccessPara. For example, a Query role gives Query and
                        ' DenyAccess gives NoAccessPara.
                        If nQx = XmAccessQx.DenyAccess Then
                            oWj5RowV("XmQx_i") = XmAccessQx.NoAccessPara
                        Else
                            oWj5RowV("XmQx_i") = nQx
                        End If
                    End If
                End If
            End If
            ' Both reset cases land here, including a stored FullControl row. The level limit goes
            ' to lvmax and every field and class range is cleared, so stored ranges of a
            ' FullControl group are ignored.
            oWj5RowV("WjdjAllow_i") = Wjdj.lvmax
            oWj5RowV("Zdfw_i") = 0
            oWj5RowV("Zdfw_m") = ""
            oWj5RowV("Fjgl_i") = 0
            oWj5RowV("Flfw_i") = 0
            oWj5RowV("Flfw_m") = ""
        Else
            ' A stored row that is not FullControl keeps its limits. bylms = 0 lifts the level
            ' limit to lvmax, and an inactive range flag (0) clears any leftover list. An empty
            ' list is what GetWj1bView and GetWj2View treat as no filtering.
            If oWj5RowV("bylms") = 0 Then oWj5RowV("WjdjAllow_i") = Wjdj.lvmax
            If oWj5RowV("Zdfw_i") = 0 AndAlso oWj5RowV("Zdfw_m") <> "" Then oWj5RowV("Zdfw_m") = ""
            '添加 2013-5-26
            If oWj5RowV("Flfw_i") = 0 AndAlso oWj5RowV("Flfw_m") <> "" Then
                oWj5RowV("Flfw_m") = ""
            End If
        End If
        ' The edits stay in this in-memory table and nothing here writes them back. AcceptChanges
        ' makes the adjusted values read as the row's original state.
        oWj5RowV("Wj2View") = Nothing
        oWj5RowV.Row.Table.AcceptChanges()
        Return oWj5RowV
    End Function

    ''' <summary>
    ''' 根据 指定的文件定义 wj5View，获取指定文件定义的定义行对象
    ''' </summary>
    ''' <param name="oWJ5View"></param>
    ''' <param name="cBmc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj5RowV(ByVal oWJ5View As DataView, ByVal cBmc As String) As DataRowView

        ' Looks up a view the caller has already loaded by matching its bmc column, without any
        ' database access.
        Return GetRowView(oWJ5View, "bmc", cBmc)
    End Function

    ''' <summary>
    ''' 查找 WJ6 ，获取 wj6 数据表的行视图对象
    ''' </summary>
    ''' <param name="oWj8RowV">信息库行视图对象</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj6RowV(ByVal oWj8RowV As DataRowView) As System.Data.DataRowView
        '最新整理、测试， 2011-5-6
        Dim oWj6RowV As DataRowView = Nothing

        ' Returns Nothing when the loaded data set is missing or has no Wj6 table.
        Dim oDataSet As DataSet = GetXmDataSet(oWj8RowV, "", 2)
        If oDataSet Is Nothing OrElse Not oDataSet.Tables.Contains("Wj6") Then Return oWj6RowV

        Dim oWj6Table As DataTable = oDataSet.Tables("Wj6")
        Dim oWj6View As DataView = CreaTbView(oWj6Table, "")
        If oWj6View Is Nothing OrElse oWj6View.Count = 0 Then Return oWj6RowV

        ' Empty column and value are passed to GetRowView, as in the wj8 overload of GetWj5RowV.
        oWj6RowV = GetRowView(oWj6View, "", "")

        Return oWj6RowV
    End Function
    ''' <summary>
    ''' 根据附件定义各字段的归属动作名称、获取工作卷内各文件、或知识库文件的附件信息记录列表（ wjdb_sx ）
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="arrCommandStr">为索引 CommandStr 字符串数组、索引为0代表命令语句、索引为1代表日期</param>
    ''' <returns></returns>
    ''' <remarks>2007-9-11</remarks>
    Public Shared Function DatumOpera3_sele(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr As String()) As String
        Dim cResult As String = Nothing

        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)

        Dim arrParaStr() As String = Nothing
        ' No parameter strings are sent, so arrParaStr stays Nothing. The result string is
        ' returned as DatumOpera3 gives it, and no backup follows.
        Dim nDetail As DatumOperDetail = DatumOperDetail.GetValueLength
        cResult = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrCommandStr, arrParaStr, nDetail)
        Return cResult
    End Function

    ''' <summary>
    ''' 1、过滤不能访问的附件、2、并添加附件定义表中的类型说明字段
    ''' </summary>
    ''' <param name="TbName"></param>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cSqlCommand"></param>
    ''' <param name="cZdFw_m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj1bView(ByVal TbName As String, ByVal oWj8RowV As DataRowView, ByVal cSqlCommand As String, ByVal cZdFw_m As String) As DataView
        ' Loaded through GetXmTbView, which sorts WJ1B tables by sx_sx and may route the command
        ' to the JL side.
        Dim oWj1bView As DataView = GetXmTbView(TbName, oWj8RowV, cSqlCommand)
        '过滤与cZdFw数组中的成员相同的记录
        If cZdFw_m = "" OrElse oWj1bView Is Nothing OrElse oWj1bView.Count = 0 Then Return oWj1bView

        Dim arr() As String = StrToArr(cZdFw_m, False)

        If arr IsNot Nothing AndAlso arr.Length > 0 Then
            Dim cFilterStr As String
            Dim oWj1bTab As DataTable = oWj1bView.Table
            ' Pending changes are committed first, so the AcceptChanges after the deletes removes
            ' only the rows deleted here.
            oWj1bTab.AcceptChanges()

            For i = 0 To arr.Length - 1
                ' Each name is placed verbatim inside the quoted filter. For a list of two names,
                ' rows whose sx_zd equals either name are deleted.
                cFilterStr = "sx_zd='" & arr(i) & "'"
                Dim arrDataRow() As DataRow = oWj1bTab.Select(cFilterStr)
                If arrDataRow IsNot Nothing AndAlso arrDataRow.Length > 0 Then
                    For j = 0 To arrDataRow.Length - 1
                        arrDataRow(j).Delete()
                    Next
                End If
            Next
            oWj1bTab.AcceptChanges()
        End If
        Return oWj1bView
    End Function

    ''' <summary>
    ''' 根据附件定义字段bmc取得附件表"wj2+fjBmc"的数据视图
    ''' </summary>
    ''' <param name="oWj8RowV">信息库行视图</param>
    ''' <param name="cBmc">附件类所属文件定义主键名称</param>
    ''' <param name="cFlFw_m">分类范围，代表附件定义字段 flfw_m 的内容，便于检测哪些附件可用于执行当前操作，添加方便用户操作</param>
    ''' <returns></returns>
    ''' <remarks>2007-8-29,1-15修改</remarks>
    Public Shared Function GetWj2View(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cFlFw_m As String) As DataView

        Dim TbName As String = "wj2"
        ' Loads the wj2 rows of one definition; cBmc is trimmed and its quotes are doubled.
        Dim cSqlCommand As String = "Select * From " & TbName & " Where bmc='" & cBmc.Trim.Replace("'", "''") & "'"

        Dim oWj2View As DataView = GetXmTbView(TbName, oWj8RowV, cSqlCommand)
        '过滤与cZdFw数组中的成员相同的记录
        If cFlFw_m = "" OrElse oWj2View Is Nothing OrElse oWj2View.Count = 0 Then Return oWj2View

        Dim arr() As String = StrToArr(cFlFw_m, False)
        Dim cFilterStr As String
        If arr IsNot Nothing AndAlso arr.Length > 0 Then
            Dim oWj2Table As DataTable = oWj2View.Table
            oWj2Table.AcceptChanges()

            For i = 0 To arr.Length - 1
                ' Prefixing a comma to both the name and wjfl makes the LIKE match only at the
                ' start of a comma-separated entry. For example, name "ab" matches wjfl "x,ab"
                ' because ",x,ab" contains ",ab". The name passes through z_ChecLikeStri with '$',
                ' the same character the expression declares as escape.
                cFilterStr = "," & arr(i)
                Dim cFilterString As String = "','+wjfl Like '%" & dllLihe_cj.DatumDea_.z_ChecLikeStri(cFilterStr, "$"c) & "%' Escape '$'"
                Dim arrDataRow() As DataRow = oWj2Table.Select(cFilterString)
                If arrDataRow IsNot Nothing AndAlso arrDataRow.Length > 0 Then
                    For j = 0 To arrDataRow.Length - 1
                        arrDataRow(j).Delete()
                    Next
                End If
            Next
            ' Matching rows are deleted above and removed from the table here, so the returned
            ' view shows only the rows that were kept.
            oWj2Table.AcceptChanges()
        End If

        Return oWj2View
    End Function


    ''' <summary>
    ''' 返回记录集的 DataView 对象
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <param name="cWj1Name">用于指定装载的信息库--代表文件定义名称</param>
    ''' <param name="cFieldList">别名列表</param>
    ''' <param name="cWhere">查询条件</param>
    ''' <param name="cSortFD_jh">排序字段</param>
    ''' <param name="nStartNu">起始页</param>
    ''' <param name="nRecCount">记录条数</param>
    ''' <returns></returns>
    ''' <remarks>2012-1-26，改写接口函数。</remarks>
    Public Shared Function GetWj1View(ByVal oWj8RowV As DataRowView, ByVal cWj1Name As String, _
                        ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, _
                        ByVal nStartNu As Integer, ByVal nRecCount As Integer) As DataView
        Dim cUser As String = z_GetXxkMM(oWj8RowV)
        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim oWj1Table As DataTable = Nothing

        ' The WJ1_998 case builds the table name from the row's xxkbh and loads through
        ' GetJlTable. " Where " is always appended, so cWhere must not be empty.
        If cWj1Name.ToUpper = "WJ1_998" Then
            Dim cTbName As String = "wj1_" & oWj8RowV("xxkbh").ToString
            Dim cSqlstr As String = "Select " & cFieldList & " From " & cTbName & " Where " & cWhere
            oWj1Table = GetJlTable(cWj1Name, cSqlstr)
        Else
            Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)
            ' The library path instead lets DatumBusin build, page and sort the query; only the
            ' first table of the returned set is used.
            Dim oWj1DataSet As DataSet = oDtBusiness.GetWj1DataSet(cUser, cConnPara_jh, cWj1Name, _
                                                cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount)
            If oWj1DataSet IsNot Nothing Then oWj1Table = oWj1DataSet.Tables(0)
        End If


        Dim cSort As String
        If oWj1Table IsNot Nothing Then
            ' The sort is applied only when BpxzdToSort yields a column that exists in the loaded
            ' table; otherwise the view is unsorted. Ascending uses the bare name, and descending
            ' gives, for example, "[rqsj] DESC".
            Dim strSortFD As struGridSort = BpxzdToSort(cSortFD_jh)

            If strSortFD.cColName Is Nothing OrElse strSortFD.cColName = "" OrElse Not oWj1Table.Columns.Contains(strSortFD.cColName) Then
                cSort = ""
            Else
                If strSortFD.nSortDirection = ComponentModel.ListSortDirection.Ascending Then
                    cSort = strSortFD.cColName
                Else
                    cSort = "[" & strSortFD.cColName & "] DESC"
                End If
            End If
            GetWj1View = CreaTbView(oWj1Table, cSort)
        Else
            ' Both branches can yield no table, and the caller then receives Nothing.
            GetWj1View = Nothing
        End If
    End Function

    ''' <summary>
    ''' 获取记录集的 DataView 对象 wj1_998 时调用，被关闭
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cWher_jh">条件从句</param>    
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetHbjsCount(ByVal oWj8RowV As DataRowView, ByVal cWher_jh As String) As Integer

        GetHbjsCount = 0
        '获取信息库密码
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)
        ' Counting is done entirely by DatumBusin; this method only supplies the connection
        ' inputs.
        GetHbjsCount = oDtBusiness.GetHbjsCount(cXxkMM, cConnPara_jh, cWher_jh)
    End Function

    ''' <summary>
    ''' 返回记录集的 DataView 对象 根据操作流程组信息名称的内容，还是后期操作默认字段的有无决定数据表列表排序方式
    '''      tablename 参数代表不代表表名，可能为数据表别名，或字符串“wj1_998”
    '''      cSqlCommand 用于指定装载内容的条件
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <returns></returns>
    ''' <remarks>2007-5-9,2011-1--</remarks>
    Public Shared Function GetXmTbView(ByVal TbName As String, ByVal oWj8RowV As DataRowView, ByVal cSqlCommand As String) As DataView
        '获取信息库密码
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim cSort As String = ""
        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString()

        Dim bIsSqlCommand As Boolean = False
        ' WJ2 and WJ1B commands are checked with IsSqlComm_sq and sorted by flsx and sx_sx. WJ1D
        ' is sorted by ybbh without a check, and other names get no sort. The comparison ignores
        ' case.
        If TbName.ToUpper = "WJ2" Then
            bIsSqlCommand = IsSqlComm_sq(cSqlCommand, cXxkBh)
            cSort = "flsx"
        ElseIf TbName.ToUpper = "WJ1B" Then
            bIsSqlCommand = IsSqlComm_sq(cSqlCommand, cXxkBh)
            cSort = "sx_sx"
        ElseIf TbName.ToUpper = "WJ1D" Then
            cSort = "ybbh"
        Else
            cSort = ""
        End If

        ' WJ1_998 goes straight to GetJlView, so the sort chosen above is not used.
        If TbName.ToUpper = "WJ1_998" Then
            Return GetJlView(TbName, cSqlCommand)
        ElseIf bIsSqlCommand Then
            ' Commands accepted by IsSqlComm_sq are loaded from the JL side. Every row's bmc is
            ' then set to "998", and AcceptChanges makes that value look original.
            Dim oDataTable As DataTable = GetJlTable(TbName, cSqlCommand)
            GetXmTbView = CreaTbView(oDataTable, cSort)
            '处理掉信息库 HB_998 的优先级限制：
            For Each oDataRowView As DataRowView In GetXmTbView
                oDataRowView.Item("bmc") = "998"
            Next
            GetXmTbView.Table.AcceptChanges()
        Else
            ' All remaining names load through the library connection with the chosen sort.
            GetXmTbView = CreaTbView(cXxkMM, cConnPara_jh, strXxkLj.cUrlDatumFile, cSqlCommand, TbName, cSort)
        End If
    End Function
    ''' <summary>
    ''' 获取单个数据，避免了对源表的修改操作
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cCommandStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetXmTbScalar(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String) As Object
        '获取信息库密码
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        ' Runs the command as a scalar query; the result comes back as an Object and this method
        ' does no conversion.
        Return GetScalar(cXxkMM, cConnPara_jh, strXxkLj.cUrlDatumFile, cCommandStr)
    End Function

    ''' <summary>
    ''' 析构符合规定的事先处理、执行提交／信息库操作、事后处理
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <param name="cCommandStr">Sql命令字符串</param>
    ''' <returns></returns>
    ''' <remarks>2012-6-13</remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String) As Integer
        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString
        ' A command accepted for this xxkbh runs through ChangeJlTable, and its count is returned
        ' without a backup.
        If IsSqlComm_sq(cCommandStr, cXxkBh) Then
            Return ChangeJlTable(cCommandStr)
        End If

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)

        ' DatumDealOper's result is converted with CInt. Any value other than 0 and -1001 starts a
        ' backup, so 3 backs up and 0 does not.
        ChangeTable = CInt(oDtBusiness.DatumDealOper(cXxkMM, cConnPara_jh, cCommandStr, DatumOperDetail.ChangeDatum))
        If ChangeTable <> -1001 AndAlso ChangeTable <> 0 Then
            '自动备份工作文件，由于文件修改时间保持不变，在方法中执行 oConnec.Close ：
            modAutoBackup_s.ChangeTable(oWj8RowV, cCommandStr)
        End If
    End Function

    ''' <summary>
    '''返回操作ADOX库中的一条 SQL 命令的结果信息。注意 wj8 和 起始文件操作时不包括事前、事后扩展，
    '''  只执行该条命令。
    '''  oWj8RowV 是工作文件的 wj8 记录
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <param name="cCommandStr">sql命令</param>
    ''' <param name="cPara1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String, ByVal cPara1 As String) As Integer

        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString
        ' Same routing as the single-command overload, with cPara1 passed along to ChangeJlTable.
        If IsSqlComm_sq(cCommandStr, cXxkBh) Then
            Return ChangeJlTable(cCommandStr, cPara1)
        End If

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        ' nDetail starts at 0 and is passed to both DatumDealPara and the backup call.
        Dim nDetail As Integer = 0
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)

        ChangeTable = oDtBusiness.DatumDealPara(cXxkMM, cConnPara_jh, cCommandStr, cPara1, nDetail)
        If ChangeTable <> -1001 AndAlso ChangeTable <> 0 Then
            '自动备份工作文件，由于文件修改时间保持不变，在方法中执行 oConnec.Close ：
            modAutoBackup_s.ChangeTable(oWj8RowV, cCommandStr, cPara1, nDetail)
        End If
    End Function

    ''' <summary>
    ''' 执行 arrCommandStr 事后 cCommandStr、cCommandStr_h 事后数组中的 sql 命令：
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <param name="arrCommandStr">用于依次执行的命令数组</param>
    ''' <param name="nDetail">事务操作的操作焦点标识（自定义）</param>
    ''' <returns></returns>
    ''' <remarks>2011-12-26，更新 2012-2-20</remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String, _
                                       ByVal nDetail As DatumOperDetail) As String
        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString
        ' Only the first command decides whether the whole array goes to the JL side. The return
        ' values of the loop over the remaining commands are not used.
        If IsSqlComm_sq(arrCommandStr(0), cXxkBh) Then
            If arrCommandStr.Length > 1 Then
                For i As Integer = 1 To arrCommandStr.Length - 1
                    IsSqlComm_sq(arrCommandStr(i), cXxkBh)
                Next
            End If

            Dim cCommand1 As String = ChangeJlTable(arrCommandStr)
            ' A non-empty result is shown in a message box and then returned to the caller.
            If cCommand1 <> "" Then
                MessageBox.Show(cCommand1 &
                                vbCrLf & "本过程是 arrCommandStr 数组的事务操作，出错原因可能是arrCommandStr数组中包含了调用 JL数据库和‘信息库’这两个数据库的语句。",
                                "claDatumBusi.ChangeTable --错误提示")
            End If
            Return cCommand1
        End If

        Dim cConnPara_jh As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)
        ' A backup runs only when the result is an empty string and nDetail is ChangeDatum. A
        ' Nothing result never backs up.
        ChangeTable = oDtBusiness.DatumOpera2(cXxkMM, cConnPara_jh, arrCommandStr, nDetail)
        If ChangeTable IsNot Nothing Then
            If ChangeTable = "" AndAlso nDetail = DatumOperDetail.ChangeDatum Then
                '自动备份工作文件，由于文件修改时间保持不变，在方法中执行 oConnec.Close ：
                modAutoBackup_s.ChangeTable(oWj8RowV, arrCommandStr)
            End If
        End If
    End Function

    ''' <summary>
    ''' 用于执行事务操作后对数据库文件保存
    ''' </summary>
    ''' <param name="oWj8RowV">wj8 数据行视图对象</param>
    ''' <param name="arrCommandStr">事务操作的命令语句数组</param>
    ''' <param name="arrParaStri">事务操作的认为定义的字符串数组</param>
    ''' <param name="nDetail">事务操作的操作焦点标识</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String, _
                                       ByVal arrParaStri() As String, ByVal nDetail As DatumOperDetail) As String
        Dim cXxkBh As String = oWj8RowV("xxkbh").ToString

        Dim cConnPara_jh As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)
        ' This overload has no JL routing; every command set goes to DatumOpera3 with its
        ' parameter strings.
        ChangeTable = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrCommandStr, arrParaStri, nDetail)
        If ChangeTable IsNot Nothing Then
            ' AndAlso binds tighter than OrElse. A backup therefore runs for an empty result with
            ' ChangeDatum, or for any non-Nothing result with ChangeDatumAttOne.
            If ChangeTable = "" AndAlso nDetail = DatumOperDetail.ChangeDatum _
                    OrElse nDetail = DatumOperDetail.ChangeDatumAttOne Then
                '自动备份工作文件，由于文件修改时间保持不变，在方法中执行 oConnec.Close ：
                modAutoBackup_s.ChangeTable(oWj8RowV, arrCommandStr, arrParaStri)
            End If
        End If
    End Function

    ''' <summary>
    ''' 执行一条 SQL 命令，不自动备份工作文件
    ''' </summary>
    ''' <param name="oWj8RowV">信息库数据视图的行视图对象</param>
    ''' <param name="cCommandStr">Sql命令字符串</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTb_NoBack(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String) As Integer
        Dim cXxkBh As String
        ChangeTb_NoBack = 0
        cXxkBh = oWj8RowV("xxkbh").ToString
        ' Routed like ChangeTable, but library commands use ChangeDatumNoBack and no backup call
        ' follows on either path.
        If IsSqlComm_sq(cCommandStr, cXxkBh) Then
            ChangeTb_NoBack = ChangeJlTable(cCommandStr)
        Else
            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

            Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
            Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)

            ChangeTb_NoBack = CInt(oDtBusiness.DatumDealOper(cXxkMM, cConnPara_jh, cCommandStr, DatumOperDetail.ChangeDatumNoBack))
        End If
    End Function

    ''' <summary>
    ''' 执行事务操作，事务失败时逐条执行命令，返回执行出错的命令列表
    ''' </summary>
    ''' <param name="oWj8RowV">wj8 数据行视图对象</param>
    ''' <param name="arrCommand1">命令语句数组</param>
    ''' <param name="arrCommand1a">参数字符串数组</param>
    ''' <param name="enDetail">事务操作的操作焦点标识</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function ChangeTabl_every(ByVal oWj8RowV As DataRowView, ByVal arrCommand1() As String, _
                                             ByVal arrCommand1a() As String, ByVal enDetail As DatumOperDetail) As String
        Dim cConnPara_jh As String
        Dim cResult As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)

        Dim strXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As New DatumBusin(strXxkLj.cUrlDatumFile)
        ' nFlag 1 turns on the one-command-at-a-time retry when the transaction fails.
        cResult = z_DatumOpera3FromArr(oDtBusiness, cXxkMM, cConnPara_jh, arrCommand1, arrCommand1a, enDetail, 1)
        ' The backup depends only on enDetail, so it runs even when cResult lists failed commands.
        If enDetail = DatumOperDetail.ChangeDatum Then
            '自动备份工作文件
            modAutoBackup_s.ChangeTable(oWj8RowV, arrCommand1, arrCommand1a)
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' 执行事务操作；nFlag 为 1 且事务失败时，逐条执行命令
    ''' </summary>
    ''' <param name="oDtBusiness"></param>
    ''' <param name="cXxkMM"></param>
    ''' <param name="cConnPara_jh"></param>
    ''' <param name="arrCommand1"></param>
    ''' <param name="arrCommand1a"></param>
    ''' <param name="enDetail"></param>
    ''' <param name="nFlag"></param>
    ''' <returns>返回执行出错的命令列表，成功则返回“”</returns>
    ''' <remarks></remarks>
    Private Shared Function z_DatumOpera3FromArr(ByVal oDtBusiness As DatumBusin, ByVal cXxkMM As String, _
                                                 ByVal cConnPara_jh As String, ByVal arrCommand1() As String, _
                                                 ByVal arrCommand1a() As String, ByVal enDetail As DatumOperDetail, _
                                                 ByVal nFlag As Integer) As String
        Dim cResult As String = ""
        ' The whole array runs first as a single DatumOpera3 call.
        cResult = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrCommand1, arrCommand1a, enDetail)
        ' On failure with nFlag 1, each command is retried alone with its paired parameter, so
        ' arrCommand1a must be at least as long as arrCommand1. Commands that succeed alone stay
        ' applied. For example, if only the second of three commands fails, the result is that
        ' command followed by CRLF.
        If cResult <> "" AndAlso nFlag = 1 Then
            cResult = ""
            Dim arrCommand(0) As String
            Dim arrPara(0) As String
            Dim cResult1 As String
            For i As Integer = 0 To arrCommand1.Length - 1
                arrCommand(0) = arrCommand1(i)
                arrPara(0) = arrCommand1a(i)
                cResult1 = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrCommand, arrPara, enDetail)
                If cResult1 <> "" Then
                    cResult = cResult & arrCommand(0) & vbCrLf
                End If
            Next
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' 删除指定的采编信息
    ''' </summary>
    ''' <param name="oWj1Row"></param>
    ''' <returns></returns>
    ''' <remarks>2007-10-1</remarks>
    Public Shared Function Wj1Delete(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView) As Integer
        Wj1Delete = 0

        '删除wj1_bmc对象，附件文件夹：
        If oWj1Row Is Nothing Then Return Wj1Delete

        Dim cRqsj, cBmc As String
        cRqsj = oWj1Row("rqsj").ToString.Trim
        cBmc = oWj1Row("bmc").ToString.Trim

        ' The attachment location comes from this record's bmc and rqsj, and attachments are
        ' handled before the record itself.
        Dim cLjwjJ As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)

        Dim cResult As String = FjOperate1(oWj8RowV, cLjwjJ, "", DatumOperDetail.DeleteWj1)
        ' Returns 0 if the attachment step reports an error, before any child or main record is
        ' deleted.
        If cResult <> "" Then
            Return Wj1Delete
        End If

        '2011-3-14
        Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc)
        If oWj5RowV IsNot Nothing Then
            If oWj5RowV("bmc_c") <> "" Then
                Wj1DelChi(oWj5RowV("bmc_c").Trim, cBmc, cRqsj, oWj8RowV)
            End If
        End If

        '从事后操作开始：
        Dim cTbname As String = "wj1_" & cBmc
        Dim cCommandStr As String = "Delete From " & cTbname & " Where rqsj='" & cRqsj.Replace("'", "''") & "'"
        ' The delete goes through ChangeTable, so a JL route or an automatic backup follows the
        ' same rules as there.
        Wj1Delete = ChangeTable(oWj8RowV, cCommandStr)
    End Function

    ''' <summary>
    ''' 删除指定的采编信息，一次删除一个文件定义中的多条信息，最后返回错误信息，成功则返回“”
    ''' </summary>
    ''' <param name="oWj8RowV">wj8 数据行视图对象</param>
    ''' <param name="cBmc1"></param>
    ''' <param name="aRqsj"></param>
    ''' <param name="hasFj">是否需要删除采编信息的附件文件</param>
    ''' <returns>返回 ""，则操作成功</returns>
    ''' <remarks></remarks>
    Public Shared Function Wj1Delete(ByVal oWj8RowV As DataRowView, ByVal cBmc1 As String, _
                                     ByVal aRqsj() As String, ByVal hasFj As Boolean) As String
        '删除 wj1_bmc对象，附件文件夹：            
        '附件操作完成后，再次执行SQL命令操作：
        Wj1Delete = ""
        '添加 2012-4-11
        Dim nResultId As Integer

        ' A Nothing or empty aRqsj array leaves the result as "".
        If aRqsj IsNot Nothing AndAlso aRqsj.Length > 0 Then
            Dim cLjwjJ As String, cCommandStr As String, cResult As String
            Dim cTbname As String
            For i = 0 To aRqsj.Length - 1
                If hasFj Then
                    cLjwjJ = GetLjwjJ(oWj8RowV, cBmc1, aRqsj(i))
                    cResult = FjOperate1(oWj8RowV, cLjwjJ, "", DatumOperDetail.DeleteWj1) '删除单个文件或整个文件
                    ' Attachment errors are recorded, but the loop still goes on to delete the
                    ' child and main records for that rqsj.
                    If cResult <> "" Then Wj1Delete &= aRqsj(i) & " -- " & cResult & vbCrLf
                End If

                '2011-3-14
                Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc1)
                If oWj5RowV IsNot Nothing Then
                    If oWj5RowV("bmc_c") <> "" Then
                        Wj1DelChi(oWj5RowV("bmc_c").Trim, cBmc1, aRqsj(i), oWj8RowV)
                    End If
                End If

                '从事后操作开始：
                cTbname = "wj1_" & cBmc1
                cCommandStr = "Delete From " & cTbname & " Where rqsj='" & aRqsj(i).Replace("'", "''") & "'"
                nResultId = ChangeTable(oWj8RowV, cCommandStr)
                ' Any negative ChangeTable result, including -1001, is reported for that rqsj, and
                ' the loop continues with the next one.
                If nResultId < 0 Then
                    Wj1Delete &= aRqsj(i) & " --删除" & cTbname & "源表记录有误" & vbCrLf
                End If
            Next
        End If
    End Function

End Class
