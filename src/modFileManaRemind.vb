' Builds and shows the file-management reminder list from two parameter files under the PriPara
' folder. ParaFileManaRemin_1.xml holds one row per reminder (library number, department, query
' and end date fields), and ParaFileManaRemind.ini holds a start time. z_RemindWj1View reads both,
' looks up each row's library and department views, runs a paged query per row, and merges the
' results into the shared zo_RemiWj1V. It then sets zl_Remind. z_FileManaRemind opens or refreshes
' the reminder form, and z_GetTbFromFile(1) reconciles the reference table against shaWJ8_v and
' writes back any changes.
Imports System
Imports System.IO
Imports System.Data
Imports System.Xml

Imports dllLihe_cj
Imports dllLihe_cj.DataBase
Imports dllLihe_cj.modLiheJudge
Imports dllLihe_cj.Enums

Imports dllCommon_cj
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namStrFs
Imports dllCommon_cj.namArrays
Imports dllCommon_cj.namFiles

Imports dllLihe_cj2
Imports dllLihe_cj2.modGloba2

'3.22.0110.7
Public Class modFileManaRemind
  Public Shared zo_RemiWj1V As DataView = Nothing
  Public Shared zl_Remind As Boolean = True

  Public Shared Function z_FileManaRemind( _
      ByVal nOpera As Integer _
      ) As Boolean

    ' A form zn_Opera of zero or less is treated as not yet shown, so the form is opened;
    ' otherwise the open form is restored, brought forward and its grid refreshed with the new
    ' operation code.
    If forFileManaRemind.zn_Opera <= 0 Then

      forFileManaRemind.zn_Opera = nOpera

      forFileManaRemind.Show()

    Else

      forFileManaRemind.zn_Opera = nOpera

      If forFileManaRemind.WindowState = FormWindowState.Minimized Then forFileManaRemind.WindowState = FormWindowState.Normal

      forFileManaRemind.Activate()

      forFileManaRemind.z_RefreshGrid(nOpera)

    End If

    ' The result reads zn_Opera after the form has run, so a negative value, whether passed in or
    ' left by the form, yields False.
    If forFileManaRemind.zn_Opera < 0 Then Return False
    Return True

  End Function

  ''' <summary>
  ''' Returns Val of the first line of ParaFileManaRemin_1.ini, or 0 when the file is missing or
  ''' empty; for example, a first line of "1" gives 1.
  ''' </summary>
  Public Shared Function z_IsAutoRun() As Integer
    Dim cArr_txt() As String

    cArr_txt = z_GetFileManaRemin_1()

    If Not cArr_txt Is Nothing AndAlso cArr_txt.Length > 0 Then
      Return Val(cArr_txt(0))
    Else
      Return 0
    End If

  End Function

  Private Shared Function z_GetFileManaRemin_1() As String()
    Dim cFileNamePa_txt As String
    Dim cArr_txt() As String

    cArr_txt = Nothing

    cFileNamePa_txt = modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.ini"

    If File.Exists(cFileNamePa_txt) Then
      cArr_txt = FileToArr(cFileNamePa_txt, True)
    End If

    Return cArr_txt
  End Function

  '获取参照表Table
  Public Shared Function z_GetTbFromFile(ByVal nFlag As Integer) As DataTable
    Dim oTable1 As DataTable
    Dim cFileName As String

    oTable1 = Nothing

    cFileName = modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.xml"

    If Not File.Exists(cFileName) Then
      Return Nothing
    End If

    oTable1 = modXmlFile.XmlToTable(cFileName)

    ' Only nFlag 1 runs the reconciliation, which can delete rows and rewrite the XML file; any
    ' other value returns the table as read.
    If nFlag = 1 Then z_ChecXxkBmc(oTable1)

    Return oTable1
  End Function

  ''删除没有权限的用户
  Private Shared Sub z_ChecXxkBmc( _
      ByVal oTable1 As DataTable _
      )
    Dim lExist As Boolean = False
    Dim nXxkbh As Integer
    Dim cBmc As String
    Dim cQuerRq_zd As String, cEndRq_zd As String
    Dim oWj5RowV As DataRowView, oWj8RowV As DataRowView

    ' Accepting changes first makes every row Unchanged, so Delete inside the loop only marks a
    ' row rather than removing it from the collection being enumerated.
    oTable1.AcceptChanges()

    Dim oRow As DataRow
    Dim lOk As Boolean

    For Each oRow In oTable1.Rows

      lOk = True
      nXxkbh = oRow.Item("xxkbh")
      cBmc = oRow.Item("bmc")
      cQuerRq_zd = oRow.Item("QuerRq_zd")
      cEndRq_zd = oRow.Item("EndRq_zd")

      oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
      ' A reference row whose library number no longer exists in shaWJ8_v is dropped.
      If oWj8RowV Is Nothing Then
        oRow.Delete()
        If Not lExist Then lExist = True
        Continue For
      End If

      If oRow.Item("xxkmc") <> oWj8RowV.Item("xxkmc") Then
        oRow.Item("xxkmc") = oWj8RowV.Item("xxkmc")
        If Not lExist Then lExist = True
      End If

      oWj5RowV = z_GetWj5RowV(oWj8RowV, cBmc)

      If oWj5RowV Is Nothing Then
        ' With no department view found, rows for web-path libraries are kept and all others are
        ' dropped.
        If IsWebPath(oWj8RowV("xxklj")) Then
          Continue For
        Else
          oRow.Delete()
          If Not lExist Then lExist = True
          Continue For
        End If
      End If

      If oRow.Item("Bxm") <> oWj5RowV.Item("Bxm") Then
        oRow.Item("Bxm") = oWj5RowV.Item("Bxm")
        If Not lExist Then lExist = True
      End If

    Next

    ' The file is rewritten only when a row was deleted or a name changed; AcceptChanges here
    ' removes the rows marked Deleted before saving.
    If lExist Then
      oTable1.AcceptChanges()
      Dim cFileName As String = modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemin_1.xml"
      modXmlFile.TableToXml(oTable1, cFileName)
    End If

  End Sub

  '获取表格记录所指的 小型信息库 的 部门
  '  oWj8RowV1：参照表记录视图
  '  cBmc1：参照表 部门名称
  Private Shared Function z_GetWj5RowV( _
        ByVal oWj8RowV1 As DataRowView, _
        ByVal cBmc1 As String _
        ) As DataRowView
    Dim cLabel_ts As cjLabel_a

    Dim nXxkbh As Integer

    Dim oOutLabel As modXxkCMStripCrea.claXmFlCMStrip
    Dim oWj5RowV As DataRowView = Nothing

    If oWj8RowV1 Is Nothing Then Return Nothing

    ' A DBNull Tmp_nConn routes the lookup through a label from GetLabel_a and
    ' MainMdiForm.z_AddXmFlLink; otherwise the department view is found by library number
    ' directly.
    If oWj8RowV1.Item("Tmp_nConn") Is DBNull.Value Then

      nXxkbh = oWj8RowV1.Item("xxkbh")

      cLabel_ts = modXxkCMStripAcce.GetLabel_a(oWj8RowV1.Item("xxkbh"))
      If Not cLabel_ts Is Nothing Then
        oOutLabel = MainMdiForm.z_AddXmFlLink(cLabel_ts, 1)
        oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oOutLabel, cBmc1)
      End If
    Else
      oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oWj8RowV1("xxkbh"), cBmc1)
    End If

    Return oWj5RowV

  End Function

  '判断 参照表 的 小型信息库 是否已经连接
  '   如果没有连接则 建立连接。初始化 oWj8RowV 和 oWj5RowV，我们约定oWj5RowV 应该是 oWj8RowV的 子级数据行视图
  Public Shared Sub z_ChecWj8RowV( _
      ByRef oWj8RowV As DataRowView, _
      ByRef oWj5RowV As DataRowView, _
      ByVal oWj1Row As DataRow _
      )
    ' Returns quietly, leaving both ByRef views as they were, when there is no row or the row
    ' lacks a Tmp_xxkbh column.
    If oWj1Row Is Nothing Then Exit Sub

    If oWj1Row.Table.Columns.Contains("Tmp_xxkbh") = False Then Exit Sub

    ' The ByRef views act as a cache across calls: the library view is reloaded only when the
    ' row's library number differs, and the department view only when the library changed or the
    ' department name differs.
    If oWj8RowV Is Nothing OrElse oWj8RowV("xxkbh") <> oWj1Row("Tmp_xxkbh") Then
      oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, oWj1Row("Tmp_xxkbh"))
      If Not oWj8RowV Is Nothing Then
        oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), oWj1Row("bmc"))
      End If
    ElseIf oWj5RowV Is Nothing OrElse oWj5RowV("bmc") <> oWj1Row("bmc") Then
      oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), oWj1Row("bmc"))
    End If

  End Sub

  Public Shared Sub z_RemindWj1View()
    Dim oWj1bView_v As DataView, oWj1bTable As DataTable
    Dim oRemindTable1 As DataTable

    Dim cQuerRq_zd, cEndRq_zd As String
    Dim cBmc As String
    Dim nXxkbh As Integer

    Dim oWj8RowV As DataRowView, oWj5RowV As DataRowView
    Dim oWj1View_ts As DataView
    Dim oRemindView As DataView
    Dim dStartTime As DateTime
    Dim cArr_s() As String
    Dim dTime1 As DateTime

    oRemindTable1 = z_GetTbFromFile(0)

    ' A missing or empty reference table clears the shared view so no reminders are shown.
    If oRemindTable1 Is Nothing OrElse oRemindTable1.Rows.Count <= 0 Then
      zo_RemiWj1V = Nothing
      zl_Remind = True
      Exit Sub
    End If

    oWj1bView_v = z_CreaWj1bView()
    oWj1bTable = DataBase.Wj1Table_new(oWj1bView_v)
    zo_RemiWj1V = claDatumBusi.CreaTbView(oWj1bTable, "")

    '设置临时字段
    Wj1TempFd_add(zo_RemiWj1V.Table, 0, 0)

    ' The window starts ten days back and moves to the ini date only if that date lies between
    ' then and now. For example, a date three days ago is used, while one twenty days ago is
    ' ignored.
    dStartTime = Now.AddDays(-10)

    cArr_s = z_GetFileManaRemind()

    If Not cArr_s Is Nothing AndAlso cArr_s.Length > 0 Then

      dTime1 = StrToDate(cArr_s(0))

      If dTime1 > dStartTime AndAlso dTime1 < Now Then dStartTime = dTime1

    End If

    Dim oRow As DataRow


    Try

      For Each oRow In oRemindTable1.Rows

        nXxkbh = oRow.Item("xxkbh")
        cBmc = oRow.Item("bmc")
        cEndRq_zd = oRow.Item("EndRq_zd")
        cQuerRq_zd = oRow.Item("QuerRq_zd")

        oWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)

        ' Rows whose library or department can no longer be found are skipped rather than removed.
        If oWj8RowV Is Nothing Then Continue For

        oWj5RowV = modXxkCMStripAcce.GetWj5RowV(oWj8RowV.Item("xxkbh"), cBmc)

        If oWj5RowV Is Nothing Then Continue For

        oWj1View_ts = z_FrashSCondiView(cQuerRq_zd, cEndRq_zd, dStartTime)

        oRemindView = z_NewWj1View(oWj8RowV, oWj5RowV, oWj1bView_v, oWj1View_ts)

        If oRemindView Is Nothing Then Continue For

        z_MergeWj1(zo_RemiWj1V, oRemindView.Table)

      Next

    Catch ex As Exception
      ' Any failure while querying or merging discards all reminders collected so far.
      zo_RemiWj1V = Nothing
    End Try

    zl_Remind = True

  End Sub

  '获取 “ParaFileManaRemind.ini”的内容
  Private Shared Function z_GetFileManaRemind() As Array
    Dim cArr_txt() As String
    Dim cFileNamePa_tx As String

    cArr_txt = Nothing

    cFileNamePa_tx = modGlobal.shaDataConllPath & "/PriPara/ParaFileManaRemind.ini"

    If File.Exists(cFileNamePa_tx) Then
      cArr_txt = FileToArr(cFileNamePa_tx, True)
    End If

    Return cArr_txt
  End Function

  ''' <summary>
  ''' Defines the two listed columns, title WJ1_C01 (120, 431) and modification date wj1mtime (8,
  ''' 140), numbered 1 and 2 in sx_sx, which orders the returned view.
  ''' </summary>
  Private Shared Function z_CreaWj1bView() As DataView
    Dim oWj1bTable As DataTable
    Dim oRow As DataRow
    Dim nSx As Integer

    oWj1bTable = DataBase2.z_CreaWj1bTable()

    nSx = 0

    oRow = oWj1bTable.NewRow
    oRow.Item("sx_mc") = "标题"
    oRow.Item("sx_zd") = "WJ1_C01"
    oRow.Item("sx_cd") = 120
    oRow.Item("sx_kd") = 431
    nSx = nSx + 1
    oRow.Item("sx_sx") = nSx
    oWj1bTable.Rows.Add(oRow)


    oRow = oWj1bTable.NewRow()
    oRow.Item("sx_mc") = "修改日期"
    oRow.Item("sx_zd") = "wj1mtime"
    oRow.Item("sx_cd") = 8
    oRow.Item("sx_kd") = 140
    nSx = nSx + 1
    oRow.Item("sx_sx") = nSx
    oWj1bTable.Rows.Add(oRow)

    Return claDatumBusi.CreaTbView(oWj1bTable, "sx_sx")

  End Function

  Private Shared Function z_FrashSCondiView( _
        ByVal cQuerRq_zd1 As String, _
        ByVal cEndRq_zd1 As String, _
        ByVal tTime As DateTime _
      ) As DataView
    Dim oSCondiView As DataView

    oSCondiView = modSearCondi.CreaSCondiView()

    modSearCondi.AddSCondiTable(oSCondiView.Table)

    oSCondiView.Item(0).Item("jstj") = 1
    oSCondiView.Item(0).Item("jszd") = cQuerRq_zd1

    ' When the query field is WJ1_Tsta, condition 1 compares against the current time with
    ' relation 1; any other field is compared with relation 0 against the given start time.
    If cQuerRq_zd1.ToUpper = "WJ1_Tsta".ToUpper Then
      oSCondiView.Item(0).Item("jsgx") = 1
      oSCondiView.Item(0).Item("jsnr1") = DateToStr_s(Now)
    Else
      oSCondiView.Item(0).Item("jsgx") = 0
      oSCondiView.Item(0).Item("jsnr1") = DateToStr_s(tTime)
    End If

    ' An empty end-date field adds no second condition; otherwise condition 2 compares that field
    ' against the current time.
    If Not cEndRq_zd1 = "" Then

      modSearCondi.AddSCondiTable(oSCondiView.Table)

      oSCondiView.Item(1).Item("jstj") = 2
      oSCondiView.Item(1).Item("jszd") = cEndRq_zd1
      oSCondiView.Item(1).Item("jsgx") = 0
      oSCondiView.Item(1).Item("jsnr1") = DateToStr_s(Now)

    End If

    Return oSCondiView

  End Function

  Public Shared Function z_NewWj1View( _
         ByVal oWj8RowV As DataRowView, _
         ByVal oWj5RowV As DataRowView, _
         ByVal oWj1bView As DataView, _
         ByVal oSCondiView As DataView _
         ) As DataView
    Dim cBmc, cFlfw, cWhere, cFonsZd, cFieldList, cTableName As String
    Dim nPageNo As Integer = 1
    Dim nPageCount As Integer = 100
    Dim nCount As Integer = 0

    Dim nStarIndex1 As Integer
    Dim oWj1View As DataView = Nothing

    If oWj5RowV Is Nothing OrElse oWj1bView Is Nothing Then
      Return oWj1View
    End If

    cFlfw = ""
    cBmc = oWj5RowV.Item("BMC").Trim
    cTableName = "wj1_" & cBmc
    cFieldList = Wj1FieldList(oWj1bView)

    cFonsZd = "wj1mtime_DES"
    cWhere = modFileManager.GetWhere_sql(oWj1bView, cBmc, cFlfw, oWj5RowV.Item("Flfw_m").Trim, oSCondiView)

    ' Paging is sized from a row count, which is queried for every department except "998". When
    ' the count is no more than 100, the page size drops to 0. A count of 250 keeps size 100 and
    ' start index 1, while 40, or the skipped count of 0, gives size 0 with start index 1.
    If nPageNo = 1 AndAlso nPageCount <> 0 Then
      If Not cBmc = "998" Then
        Dim cCommand As String
        cCommand = "Select Count(*) From " & cTableName & " Where " & cWhere
        nCount = claDatumBusi.GetXmTbScalar(oWj8RowV, cCommand)

      End If

      If nCount <= nPageCount Then nPageCount = 0

    End If

    nStarIndex1 = (nPageNo - 1) * nPageCount + 1

    oWj1View = claDatumBusi.GetWj1View(oWj8RowV, cTableName, cFieldList, cWhere, cFonsZd, nStarIndex1, nPageCount)

    If oWj1View Is Nothing Then
      Return oWj1View
    End If

    '设置临时字段
    DataBase.Wj1TempFd_add(oWj1View.Table)

    Dim oFontStyle As FontStyle
    ' Rows from a WJ1_Tsta query are marked Bold in Tmp_FonStyle and all others Regular.
    If oSCondiView.Item(0).Item("jszd").ToUpper = "WJ1_Tsta".ToUpper Then
      oFontStyle = FontStyle.Bold
    Else
      oFontStyle = FontStyle.Regular
    End If

    Wj1TempFd_add(oWj1View.Table, oWj8RowV("xxkbh"), oFontStyle)

    Return oWj1View
  End Function

  '设置表的临时字段
  Public Shared Sub Wj1TempFd_add( _
        ByVal oWj1Table As DataTable, _
        ByVal nXxkbh As Integer, _
        ByVal nFontStyle As Integer _
        )
    Dim oColumn As DataColumn
    Dim cTmp As String
    Dim oRow As DataRow

    cTmp = "Tmp_Xxkbh" '信息库编号
    If Not oWj1Table.Columns.Contains(cTmp) Then
      oColumn = New DataColumn(cTmp)
      oColumn.DataType = GetType(Integer)
      oWj1Table.Columns.Add(oColumn)
    End If

    cTmp = "Tmp_FonStyle" '字体风格
    If Not oWj1Table.Columns.Contains(cTmp) Then
      oColumn = New DataColumn(cTmp)
      oColumn.DataType = GetType(Integer)
      oWj1Table.Columns.Add(oColumn)
    End If

    ' Every row is stamped with the same library number and font style, then accepted so these
    ' values do not leave rows Modified; an empty table only gains the columns.
    If oWj1Table.Rows.Count > 0 Then
      For Each oRow In oWj1Table.Rows
        oRow.Item("Tmp_Xxkbh") = nXxkbh
        oRow.Item("Tmp_FonStyle") = nFontStyle
      Next
      oWj1Table.AcceptChanges()
    End If


  End Sub

  '合并表, 如果有记录需要合并，则确保最终合并到 oWj1View_sou 里。
  '如果oWj1View是null，则 直接赋值给它
  Public Shared Sub z_MergeWj1( _
       ByVal oWj1View_sou As DataView, _
       ByVal oWj1Table2 As DataTable _
       )
    If oWj1Table2 Is Nothing OrElse oWj1Table2.Rows.Count <= 0 Then Exit Sub

    If oWj1View_sou Is Nothing Then
      oWj1View_sou = oWj1Table2.DefaultView
    Else
      ' Merging with preserveChanges True and MissingSchemaAction.Ignore adds the source rows
      ' while dropping source columns the target lacks.
      oWj1View_sou.Table.Merge(oWj1Table2, True, Data.MissingSchemaAction.Ignore)
    End If

  End Sub

End Class
