' Shared helpers for a file-management screen that works on catalog rows (wj8) and their record
' tables, named wj1_ plus a bmc, with a further c suffix for attachment text. Lookups go from a
' wj8 row and a bmc through wj1b to one wj1 row keyed by rqsj. Condition views are turned into
' WHERE text for parent and child lists. Permission checks may open a dialog and then refresh
' forFileMana_.zo_FileMana_cur, the current form shared through that field. Attachment paths,
' previews and texts are resolved from the xxklj path, with texts cached in a table the caller
' supplies, and every quoted value built here passes through z_SqlQuote.
Imports dllLihe_cj.DatumDea_
Imports dllLihe_cj.modLiheJudge
Imports dllLihe_cj.modNoWaitMess
Imports dllLihe_cj2.modGloba2
Imports dllLihe_cj2.modBmc_Xmml
Imports dllCommon_cj.namDates

''' <summary>
''' All members are Shared and the class has no fields, so state comes only from the arguments and
''' from shared objects such as shaWJ8_v and forFileMana_.zo_FileMana_cur.
''' </summary>
Public Class modFileManager

    '''<summary>查找指定的 wj1 行。</summary>
    Public Shared Function z_GetWj1Row(oWj8RowV As DataRowView, cBmc As String, cRqsj As String) As DataRow
        Dim oWj1bView As DataView
        Dim oWj1Row As DataRow
        Dim cZdfw As String

        ' A Nothing field range ends the lookup before any query runs; otherwise the range goes to
        ' GetWj1bView together with the wj1b query.
        cZdfw = modXxkCMStripAcce.GetZdfw(oWj8RowV.Item("xxkbh"), cBmc)
        If cZdfw Is Nothing Then Return Nothing

        Dim sql_w As String = "Select * From wj1b Where bmc='" & z_SqlQuote(cBmc) & "'"
        oWj1bView = claDatumBusi.GetWj1bView("wj1b", oWj8RowV, sql_w, cZdfw)
        ' Inside this method, the overload below is reached only with a non-empty wj1b view.
        If oWj1bView Is Nothing OrElse oWj1bView.Count <= 0 Then
            Return Nothing
        Else
            Return z_GetWj1Row(oWj8RowV, oWj1bView, cBmc, cRqsj)
        End If

    End Function

    Public Shared Function z_GetWj1Row(oWj8RowV As DataRowView, oWj1bView As DataView, cBmc As String, cRqsj As String) As DataRow
        Dim oWj1Row As DataRow = Nothing
        Dim oWj1Table As DataTable
        Dim cWj1Field As String
        Dim cWj1_tab As String
        Dim sql_w As String

        ' The record table is wj1_ plus the bmc, e.g. bmc ab reads wj1_ab; wjzy is added to the
        ' field list so the row has that column for z_CheckWjnrQx to fill later.
        cWj1_tab = "wj1_" & cBmc
        cWj1Field = dllLihe_cj.DataBase.Wj1FieldList(oWj1bView)
        cWj1Field &= ", wjzy"
        sql_w = "Select " & cWj1Field & " From " & cWj1_tab & " Where rqsj='" & z_SqlQuote(cRqsj) & "'"

        oWj1Table = claDatumBusi.GetXxkTable(cWj1_tab, oWj8RowV, sql_w)
        If oWj1Table IsNot Nothing AndAlso oWj1Table.Rows.Count > 0 Then
            ' Temporary fields are added before the row is taken, so the returned row carries
            ' them; only the first row is returned, even if several match rqsj.
            dllLihe_cj.DataBase.Wj1TempFd_add(oWj1Table)

            oWj1Row = oWj1Table.Rows(0)
            ' bmc is set to the requested name and the change accepted, so the row carries the
            ' caller's bmc without showing as modified.
            If oWj1Row.Item("bmc").Trim <> cBmc Then
                oWj1Row.Item("bmc") = cBmc
                oWj1Row.AcceptChanges()
            End If
        Else
            oWj1Row = Nothing
        End If

        Return oWj1Row
    End Function

    ''' <summary>检查指定的档案目录文件, 并自动建立连接, 可能只是重建虚连接, 也可能本机就有实体文件, 重建实连接。</summary>
    Public Shared Sub z_ChecAutoConn(nXxkbh As Integer)
        Dim cFilter As String
        Dim aiRowo() As DataRow

        ' Only the first wj8 row with this xxkbh is checked; no match does nothing.
        cFilter = "xxkbh=" & nXxkbh.ToString
        aiRowo = shaWJ8_v.Table.Select(cFilter)
        If aiRowo IsNot Nothing AndAlso aiRowo.Length > 0 Then
            z_ChecAutoConn(aiRowo(0))
        End If

    End Sub

    ''' <summary>检查指定的档案目录文件, 并自动建立连接, 可能只是重建虚连接, 也可能本机就有实体文件, 重建实连接。</summary>
    Public Shared Sub z_ChecAutoConn(oWj8Row As DataRow)
        Dim oLabel_a As cjLabel_a
        Dim oXmStripLink As modXxkCMStripCrea.claXmFlCMStrip

        If oWj8Row Is Nothing Then Return

        ' DBNull in Tmp_nConn triggers the link setup; a row holding any value there is left as it
        ' is.
        If oWj8Row.Item("Tmp_nConn") Is System.DBNull.Value Then
            oLabel_a = modXxkCMStripAcce.GetLabel_a(oWj8Row.Item("xxkbh"))
            oXmStripLink = MainMdiForm.z_AddXmFlLink(oLabel_a, 1)
            '如果当前不可访问，上述函数会自动修改连接参数、建立【健康度】显示、建立连接 xxklj ！
            '病是重新生成实连接还是生成虚连接，存入连接参数 xxklj! 取决于是否有缓存的实体文件存在！
        End If

    End Sub

    ''' <summary>检查单个事项的文件内容权限，第一个参数是有效 wj1 行，第二个参数提示时是否有输入。</summary>
    Public Shared Function z_CheckWjnrQx(oWj1Row As DataRow, hasInput As Boolean) As Integer
        ' Results: 0 for a missing row or rqsj; the z_GetWjnrQx value when it is zero or less, or
        ' when hasInput is False; 0 after a confirmed dialog; the unchanged positive value when
        ' the dialog is cancelled.
        Dim nRela As Integer = 2    '权限不足
        Dim forWjnrQx1 As forWjnrQx

        If oWj1Row Is Nothing OrElse oWj1Row.Item("rqsj") Is DBNull.Value Then
            Return 0
        Else
            nRela = z_GetWjnrQx(oWj1Row.Item("rqsj").trim)
            If nRela <= 0 Then
                '通行，或无权限，就不作处理了。
            ElseIf hasInput Then
                Dim nResult As DialogResult

                forWjnrQx1 = New forWjnrQx(oWj1Row)
                nResult = forWjnrQx1.ShowDialog()
                If nResult = DialogResult.OK Then
                    ' The typed id replaces rqsj and is then used for the wjzy lookup below.
                    oWj1Row.Item("rqsj") = forWjnrQx1.texWjId.Text.Trim
                    nRela = 0
                    ' The current grid row is taken to show this wj1 row; its text colour comes
                    ' from rowfcolor with alpha forced to 255, since a stored ARGB integer may
                    ' carry any alpha.
                    Dim oDtgrRow As DataGridViewRow = forFileMana_.zo_FileMana_cur.CjWj1Grid1.CurrentRow
                    oDtgrRow.DefaultCellStyle.ForeColor = Color.FromArgb(255, Color.FromArgb(oWj1Row.Item("rowfcolor")))

                    '扩展色彩按判断是否成功，应该只由 wjzy 确定，改原判断的 wj5_O.ckpl！
                    '按逻辑是，如果有权限，且有 wjzy 则已经获取到内容，应该显示更新内容！
                    If forFileMana_.zo_FileMana_cur.wj5RowV.Item("ckpl") >= 0 Then
                        '将密码赋给相应的 wj1 字段 wjzy, 再通知 browse 从密文检索时获取
                        oWj1Row.Item("wjzy") = forFileMana_.zo_FileMana_cur.z_GetWjzy(forFileMana_.zo_FileMana_cur.Wj8RowV, oWj1Row.Item("bmc").Trim, oWj1Row.Item("rqsj").Trim)

                        ' The browser is given wjzy only after it has been stored in the row, and
                        ' the attachment view gets filenames and the purpose of the current xxkbh;
                        ' both happen only when ckpl is not negative.
                        forFileMana_.zo_FileMana_cur.zo_DhtmlBrowse.z_init(oWj1Row.Item("wjzy"))

                        Dim nPurpose As dllLihe_cj.Enums.XxkPurpose = modXxkCMStripAcce.GetXxPurpose(forFileMana_.zo_FileMana_cur.Wj8RowV.Item("xxkbh"))
                        forFileMana_.zo_FileMana_cur.zo_FjTextView.z_init(oWj1Row.Item("filenames").ToString.Trim, _
                                                                          Nothing, nPurpose)
                    End If
                    ' Accepting keeps the new rqsj and wjzy from appearing as pending edits.
                    oWj1Row.AcceptChanges()
                End If
            Else    '后台显示档案内容, 只有密码正确时, 才可进入
                Return nRela
            End If
        End If

        Return nRela

    End Function

    ''' <summary>获取文件名称列表的 where SQL 语句。</summary>
    Public Shared Function GetWhere_sql(oWj1bView As DataView, cBmc As String, cWjfl As String, cFlfw_m As String, _
                          oSCondiView As DataView) As String
        Dim cXtjCzk As String      '空值表示无条件，非空值则取条件表达式
        Dim cWhere_sql As String = ""
        Dim cSql_com As String = ""

        ' Each condition row is passed with cXtjCzk to GetWj1SqlComm_tj; the loop stops at the
        ' first row that can't be read or that GetWj1SqlComm_tj rejects, keeping whatever was
        ' built before it.
        cSql_com = GetWj1SqlComm_2(cWjfl, cFlfw_m)
        cXtjCzk = ""
        If oSCondiView IsNot Nothing AndAlso oSCondiView.Count > 0 Then
            Dim nJstj As Integer = 0, cJszd As String = "", nJsgx As Integer
            Dim cJsnr0 As String = "", cJsnr1 As String = ""

            For Each oSCondiRowV As DataRowView In oSCondiView
                If Not z_GetJstjVal(oSCondiRowV, nJstj, cJszd, nJsgx, cJsnr0, cJsnr1) Then Exit For

                If Not GetWj1SqlComm_tj(cXtjCzk, oWj1bView, cBmc, nJstj, cJszd, nJsgx, cJsnr0, cJsnr1) Then Exit For
            Next
        End If

        ' Example: base A and condition B give A AND (B); with no condition the base is returned
        ' unchanged.
        If cXtjCzk.Length > 0 Then          '仅有一个表达式
            cWhere_sql = cSql_com & " AND (" & cXtjCzk & ")"
        Else
            cWhere_sql = cSql_com
        End If

        Return cWhere_sql
    End Function

    ''' <summary>获取主 wj1 文件名称列表的 where SQL 语句。</summary>
    Public Shared Function GetWhere_sql_c(oWj8RowV As DataRowView, cBmc_c As String, oSCondiView_c As DataView, cBmc_par As String) As String
        Dim cXtjCzk As String      '空值表示无条件，非空值则取条件表达式
        Dim cWj1Tab As String = "Wj1_" & cBmc_c
        Dim cInSql As String = ""
        Dim cWhere_sql As String

        ' No child conditions means no restriction on the parent list, signalled by an empty
        ' string.
        If oSCondiView_c Is Nothing OrElse oSCondiView_c.Count <= 0 Then Return ""

        Dim nJstj As Integer = 0, cJszd As String = "", nJsgx As Integer
        Dim cJsnr0 As String = "", cJsnr1 As String = ""
        Dim cCpiMana As String = ""
        Dim cBmc_p As String

        cXtjCzk = ""

        For Each oSCondiRowV As DataRowView In oSCondiView_c
            If Not z_GetJstjVal(oSCondiRowV, nJstj, cJszd, nJsgx, cJsnr0, cJsnr1) Then Exit For

            '构建子 wj1 条件表达式，限于当 wj1 只有一条控制记录时，该子 wj1 条件才有效!
            '获取管理径表达式，必须选择具有相同取值范围的下级 wj1，否则，出现脱节的情况！
            '或者文件之间不是并列关系，不要用 in 语句的结果作为返回值，而是应用平面数据对应法 ！
            If Not GetWj1SqlComm_tj(cInSql, Nothing, cBmc_c, nJstj, cJszd, nJsgx, cJsnr0, cJsnr1) Then Exit For
        Next

        ' Example: cBmc_c k, cBmc_par p and condition C give (rqsj IN (Select Distinct rqsj_p AS
        ' rqsj FROM Wj1_k WHERE (C) AND bmc_p='p')), keeping parent rows whose rqsj is the rqsj_p
        ' of a matching child row.
        If cInSql <> "" Then
            Dim cCmp_In As String
            Dim cWj1Tab_p As String = "wj1_" & cBmc_par
            ' Only the first condition row decides the sense: jstj 9 makes the match NOT IN,
            ' whatever the other rows hold.
            If oSCondiView_c.Item(0).Item("jstj") = 9 Then
                cCmp_In = "NOT "
            Else
                cCmp_In = ""
            End If
            '里面 NOT 改为了单独一个 wj1 可控制多条 wj1_d 的情况!
            ' bmc_p is a column of the child table (the parent table has none): it belongs inside the subquery.
            cWhere_sql = "(rqsj " & cCmp_In & "IN (Select Distinct rqsj_p AS rqsj FROM " & _
                         cWj1Tab & " WHERE (" & cInSql & ") AND bmc_p='" & z_SqlQuote(cBmc_par) & "'))"
            '原来是：(bmc_p, rqsj_p) IN              改为：rqsj IN
        Else
            cWhere_sql = ""
        End If

        Return cWhere_sql
    End Function

    ''' <summary>获取指定 row view 里的条件值，若不成功返回 false。</summary>
    Private Shared Function z_GetJstjVal(oSCondiRowV As DataRowView, _
                                  ByRef nJstj1 As Integer, ByRef cJszd1 As String, ByRef nJsgx1 As Integer, _
                                  ByRef cJsnr1 As String, ByRef cJsnr2 As String) As Boolean
        Dim lReturn As Boolean = True

        ' Any failure, such as a missing column or a DBNull that can't be trimmed or converted,
        ' returns False; ByRef values assigned before the failure stay changed.
        Try
            nJstj1 = oSCondiRowV.Item("jstj")
            cJszd1 = oSCondiRowV.Item("jszd").Trim
            nJsgx1 = oSCondiRowV.Item("jsgx")
            cJsnr1 = oSCondiRowV.Item("jsnr1").Trim
            cJsnr2 = oSCondiRowV.Item("jsnr2").Trim
        Catch ex As Exception
            lReturn = False
        End Try

        Return lReturn
    End Function

    ''' <summary>获取目前选定记录的 Dataview，构建 oDtView.RowFilter 的条件语句串。</summary>
    Public Shared Function z_GetSeleDtView(oDtView As DataView, oDtGrid As DataGridView) As DataView
        Dim oTable_new As DataTable, aRow_new() As DataRow
        Dim oRowV As DataRowView
        Dim nCol As Integer, nRow As Integer, nI As Integer, nJ As Integer, nK As Integer
        Dim oDtView_sele As DataView = Nothing

        ' Nothing is returned when there is no view or no selected row; oDtGrid itself is
        ' dereferenced and must be set.
        If oDtView Is Nothing OrElse oDtGrid.SelectedRows.Count <= 0 Then
            Return oDtView_sele
        End If

        ' Clone copies only the schema, so the result sits in a separate table and edits to it
        ' don't reach the source view.
        oTable_new = oDtView.Table.Clone
        nCol = oTable_new.Columns.Count

        nRow = oDtGrid.SelectedRows.Count
        ReDim aRow_new(nRow - 1)

        For nI = 0 To nRow - 1
            aRow_new(nI) = oTable_new.NewRow
        Next

        ' Slots are filled from the last one backward, so the row enumerated first from
        ' SelectedRows ends up last in the new table.
        nJ = nRow
        For Each oDtGrdRow As DataGridViewRow In oDtGrid.SelectedRows
            nJ -= 1
            oRowV = oDtGrdRow.DataBoundItem
            ' Values are copied by column index, so each bound row must share the column order of
            ' oDtView.Table.
            For nK = 0 To nCol - 1
                aRow_new(nJ).Item(nK) = oRowV.Row.Item(nK)
            Next
        Next

        For nK = 0 To nRow - 1
            oTable_new.Rows.Add(aRow_new(nK))
        Next

        oTable_new.AcceptChanges()
        aRow_new = Nothing

        oDtView_sele = oTable_new.DefaultView
        Return oDtView_sele

    End Function

    Public Shared Function z_OpenChiFileMana(oWj8RowV As DataRowView, cBmc_c As String, oWj1Row As DataRow, _
                               oWj1bView As DataView, oForFileMana As forFileMana_) As DataView
        Dim forFileManaChi1 As forFileManaChi
        Dim cTitle As String
        Dim oWj1View_c As DataView

        ' wj1View is read after the modal dialog closes and before Dispose releases the form.
        cTitle = dllLihe_cj.DataBase.Wj1Title(oWj1Row, oWj1bView)
        forFileManaChi1 = New forFileManaChi()
        forFileManaChi1.z_Load(cTitle, oWj8RowV("xxkbh"), cBmc_c, oWj1Row, oForFileMana)
        forFileManaChi1.ShowDialog()
        oWj1View_c = forFileManaChi1.wj1View
        forFileManaChi1.Dispose()

        Return oWj1View_c
    End Function

    Public Shared Sub z_OpenChiFileMana(oWj8RowV As DataRowView, cBmc_c As String, oWj1Row As DataRow, oWj1bView As DataView, oForFileMana As forFileMana_, nFlag As Integer)
        Dim forFileManaChi1 As forFileManaChi
        Dim cTitle As String

        cTitle = dllLihe_cj.DataBase.Wj1Title(oWj1Row, oWj1bView)
        ' nFlag 1 opens a new non-modal window on each call; nFlag 2 loads into the form's default
        ' instance, so repeated calls reuse one window; other values do nothing.
        If nFlag = 1 Then    '第一次调用，单窗口
            forFileManaChi1 = New forFileManaChi()
            forFileManaChi1.z_Load(cTitle, oWj8RowV("xxkbh"), cBmc_c, oWj1Row, oForFileMana)
            forFileManaChi1.Show()
        ElseIf nFlag = 2 Then     '第二次调用，多窗口
            forFileManaChi.Show()
            forFileManaChi.z_Load(cTitle, oWj8RowV("xxkbh"), cBmc_c, oWj1Row, oForFileMana)
        End If

    End Sub

    Public Shared Function z_GetPreviewFile(oWj8RowV As DataRowView, oWaitMess As Label, oWj1Row As DataRow, _
                              cFjName As String, dXgrq0 As Date) As String
        Dim cResult As String = ""
        Dim cLjwjPath As String, cBmc As String, cRqsj As String, cLjwjJ_url As String = Nothing
        Dim cFile1 As String = Nothing
        Dim oTextPrev As dllLihe_cj2.claExtractTex

        dXgrq0 = ConvToD_s(dXgrq0)

        cLjwjPath = oWj8RowV.Item("xxklj").ToString.Trim
        cBmc = oWj1Row.Item("bmc").ToString.Trim
        cRqsj = oWj1Row.Item("rqsj").ToString.Trim

        ' Local example: if BmcToLjwjPath returns D:/dat, rqsj 001 and x.doc give
        ' D:/dat/001/x.doc; a web path instead joins the rqsj URL from GetLjwjJ_url and the file
        ' name.
        If Not IsWebPath(cLjwjPath) Then
            Dim cWjPath As String = BmcToLjwjPath(cLjwjPath, cBmc)
            cFile1 = cWjPath & "/" & cRqsj & "/" & cFjName
        Else
            cLjwjJ_url = claDatumBusi.GetLjwjJ_url(oWj8RowV, cBmc, cRqsj)
            cFile1 = cLjwjJ_url & "/" & cFjName
            '这是 z_GetFjText() 函数的题材
        End If

        If cFile1 IsNot Nothing AndAlso cFile1 <> "" Then
            oTextPrev = New dllLihe_cj2.claExtractTex()
            cResult = oTextPrev.z_GetPrevFile(cFile1)
        End If

        Return cResult
    End Function

    Private Shared Function z_DownloadFj(oWj8RowV As DataRowView, oWaitMess As Label, cBmc1 As String, _
                                  cRqsj1 As String, cFjName As String, cTargetFile As String, _
                                  tXgrq As Date) As String
        Dim cErrMess As String
        Dim oFileInfo As IO.FileInfo

        ' An empty message from OperLjwjFile means success; only then is the local file's last
        ' write time set to tXgrq. The wait label is hidden either way.
        ShowMess("正在下载附件 ...", oWaitMess)
        cErrMess = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc1, cRqsj1, cFjName, cTargetFile, _
                        dllLihe_cj.Enums.DatumOperDetail.z_DownloadJrwjX)
        If cErrMess = "" Then
            oFileInfo = New IO.FileInfo(cTargetFile)
            If oFileInfo Is Nothing Then
                cErrMess = "文件有误或不存在：" & cTargetFile
            Else
                oFileInfo.LastWriteTime = tXgrq
            End If
        End If
        NoShow(oWaitMess)

        Return cErrMess
    End Function

    Public Shared Function z_GetFjText(oWj8RowV As DataRowView, oWaitMess As Label, oWj1Row As DataRow, _
                         zo_wj1cTable As DataTable, cFjName As String) As String
        Dim cFjText As String = ""
        Dim cBmc As String, cRqsj As String
        Dim cWhere As String
        Dim aiRow_rqsj() As DataRow, oRow_rqsj As DataRow
        Dim cWj1_tabc As String
        Dim oWj1cTable_1row As DataTable
        Dim oRowNew As DataRow

        cBmc = oWj1Row.Item("bmc").ToString.Trim
        cRqsj = oWj1Row.Item("rqsj").ToString.Trim

        ' zo_wj1cTable acts as a cache keyed by rqsj_1c and wjmc_1c; a hit returns the stored text
        ' without a query.
        cWhere = "rqsj_1c='" & z_SqlQuote(cRqsj) & "' AND wjmc_1c='" & z_SqlQuote(cFjName) & "'"
        aiRow_rqsj = zo_wj1cTable.Select(cWhere)
        If aiRow_rqsj IsNot Nothing AndAlso aiRow_rqsj.Length > 0 Then
            oRow_rqsj = aiRow_rqsj(0)
            cFjText = oRow_rqsj.Item("wbnr_1c")
            Return cFjText
        End If

        cWj1_tabc = "wj1_" & cBmc & "c"
        cWhere = "Select wbnr_1c From " & cWj1_tabc & " Where rqsj_1c='" & z_SqlQuote(cRqsj) & "' AND wjmc_1c='" & z_SqlQuote(cFjName) & "'"
        ShowMess("正在检索附件文本 ...", oWaitMess)
        cFjText = claDatumBusi.GetXmTbScalar(oWj8RowV, cWhere)
        NoShow(oWaitMess)
        ' A missing scalar becomes an empty string, and that is still cached below, so a second
        ' request for the same file makes no query.
        If cFjText Is Nothing Then cFjText = ""

        oRowNew = zo_wj1cTable.NewRow
        oRowNew.Item("rqsj_1c") = cRqsj
        oRowNew.Item("wjmc_1c") = cFjName
        oRowNew.Item("wbnr_1c") = cFjText
        zo_wj1cTable.Rows.Add(oRowNew)
        ' The cache row is marked unchanged so it isn't taken for a pending insert.
        oRowNew.AcceptChanges()

        Return cFjText
    End Function

    ''' <summary>【此程序要分段处理】检查当前 wj1_bmc 所有 wj1c 数据输入错误的记录，返回其 rqsj_1c 列表。</summary>
    Private Shared Function z_ChecWj1cErr(oWj8RowV As DataRowView, oWaitMess As Label, cBmc1 As String) As String
        Dim cReturn As String = ""
        Dim oWj1cTable_0 As DataTable, oWj1cTable_all As DataTable, oWj1cTable_ok As DataTable
        Dim cWhere As String, cWj1cTab As String
        Dim nLoop As Integer, nCheckCount As Integer
        Dim cRqsj_in As String, aRqsj As String()
        Dim oRow_0 As DataRow
        Dim nUnit As Integer, nCounter As Integer
        Dim cErrRqsj As String

        cWj1cTab = "wj1_" & cBmc1 & "c"
        cWhere = "Select DISTINCT rqsj_1c From " & cWj1cTab
        oWj1cTable_0 = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV, cWhere)

        ' No distinct rqsj_1c values means nothing to report.
        If oWj1cTable_0 Is Nothing OrElse oWj1cTable_0.Rows.Count <= 0 Then Return ""

        ShowMess("正在核查全部附件文本 ...", oWaitMess)

        ' Example: 250 keys give batches of 100 and 100 inside the loop, then 50 after it.
        nUnit = 100        '检索阀值，分段检索，每段的记录数，避免超过 SQL 上限
        nCounter = 0
        cRqsj_in = ""
        aRqsj = Nothing
        nCheckCount = 0
        For Each oRow_0 In oWj1cTable_0.Rows
            nCheckCount += 1

            ' cRqsj_in holds the quoted IN list and aRqsj the raw keys of the same batch for the
            ' per-key recheck.
            If cRqsj_in = "" Then
                cRqsj_in += "'" + z_SqlQuote(oRow_0("rqsj_1c").ToString) + "'"
            Else
                cRqsj_in += ",'" + z_SqlQuote(oRow_0("rqsj_1c").ToString) + "'"
            End If
            ''附注：SqlServer不支持 Nvarchar 参数, 不过，in 的表达式可以用 Nvarchar？
            ReDim Preserve aRqsj(nCounter)
            aRqsj(nCounter) = oRow_0("rqsj_1c")
            nCounter += 1

            If nCounter >= nUnit Then
                cWhere = "Select * From " & cWj1cTab & " Where rqsj_1c IN (" & cRqsj_in & ")"
                oWj1cTable_ok = claDatumBusi.GetXxkTable("Wj1c_2", oWj8RowV, cWhere)
                ' Only when a whole batch query returns no rows are its keys rechecked one by one;
                ' each non-empty result adds its keys followed by a blank line.
                If oWj1cTable_ok Is Nothing OrElse oWj1cTable_ok.Rows.Count <= 0 Then
                    cErrRqsj = z_GetWj1cErrRqsj(oWj8RowV, cBmc1, aRqsj)
                    If Not String.IsNullOrEmpty(cErrRqsj) Then cReturn &= cErrRqsj & vbCrLf
                End If
                ' All three are reset after a full batch, so the check after the loop sees only
                ' the leftover partial batch.
                cRqsj_in = ""
                nCounter = 0
                aRqsj = Nothing
            End If
        Next

        If nCounter > 0 Then
            cWhere = "Select * From " & cWj1cTab & " Where rqsj_1c IN (" & cRqsj_in & ")"
            oWj1cTable_all = claDatumBusi.GetXxkTable("Wj1c_2", oWj8RowV, cWhere)
            If oWj1cTable_all Is Nothing OrElse oWj1cTable_all.Rows.Count <= 0 Then
                cErrRqsj = z_GetWj1cErrRqsj(oWj8RowV, cBmc1, aRqsj)
                If Not String.IsNullOrEmpty(cErrRqsj) Then cReturn &= cErrRqsj & vbCrLf
            End If
        End If

        NoShow(oWaitMess)
        Return cReturn

    End Function

    Private Shared Function z_GetWj1cErrRqsj(oWj8RowV As DataRowView, cBmc1 As String, aRqsj As String()) As String
        Dim cErrRqsj As String = ""
        Dim cWhere As String, cWj1cTab As String, oWj1cTable As DataTable
        Dim nI As Integer

        cWj1cTab = "wj1_" & cBmc1 & "c"
        ' One query per key; a key is listed, followed by vbCrLf, when its query returns Nothing
        ' or no rows. aRqsj must not be Nothing.
        For nI = 0 To aRqsj.Length - 1
            cWhere = "Select * From " & cWj1cTab & " Where rqsj_1c='" & z_SqlQuote(aRqsj(nI)) & "'"
            oWj1cTable = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV, cWhere)
            If oWj1cTable Is Nothing OrElse oWj1cTable.Rows.Count <= 0 Then
                cErrRqsj &= aRqsj(nI) & vbCrLf
            End If
        Next
        Return cErrRqsj
    End Function

    ''' <summary> 返回所有可用的文件 url, 如有错误, 另有通知, 不体现在数组里 </summary>
    Public Shared Function z_GetArrUrl_Wj1Row(oWj1Row As DataRow) As String()
        Dim aResult() As String = Nothing, nUrl As Integer = 0
        Dim cColuName As String, oColuType As DataColumn, cUrl As String

        ' Nothing, not an empty array, comes back for a missing row or when no column qualifies.
        If oWj1Row Is Nothing Then Return aResult
        For Each oColuType In oWj1Row.Table.Columns
            cColuName = oColuType.ColumnName
            ' Only columns whose names start with WJ1_C in any letter case and that hold a value
            ' are examined; a value counts when IsWebPath accepts it or it passes the email check,
            ' so a plain local path is left out.
            If cColuName.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) _
                AndAlso oWj1Row.Item(cColuName) IsNot System.DBNull.Value _
                Then
                cUrl = oWj1Row.Item(cColuName).Trim
                '有选择时，文件来源可以是本地硬盘！
                If IsWebPath(cUrl) OrElse z_IsEmailAddre(cUrl) Then
                    ReDim Preserve aResult(nUrl)
                    aResult(nUrl) = oWj1Row.Item(cColuName).Trim
                    nUrl += 1
                End If
            End If
        Next

        Return aResult
    End Function

    ''' <summary> 判断输入文本是否符合 email 地址格式. </summary>
    Private Shared Function z_IsEmailAddre(cStri As String) As Boolean
        Dim lResult As Boolean = False
        Dim cCutSy As String() = {",", ";"}
        Dim cLeft As String
        Dim nCut As Integer = 0

        If cStri Is Nothing Then Return lResult

        ' The text is cut at the first comma found at a position above 0, or failing that at the
        ' first semicolon above 0, so only the first entry of a list is tested; a separator at
        ' position 0 doesn't cut.
        For nI As Integer = 0 To cCutSy.Length - 1
            nCut = cStri.IndexOf(cCutSy(nI))
            If nCut > 0 Then Exit For
        Next
        If nCut > 0 Then
            cLeft = cStri.Substring(0, nCut)
        Else
            cLeft = cStri
        End If

        ' The pattern takes word characters, hyphens or dots before the @, then dotted labels or a
        ' bracketed numeric form, ending in 2 to 4 letters or 1 to 3 digits and an optional
        ' closing bracket.
        lResult = System.Text.RegularExpressions.Regex.IsMatch(cLeft, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")

        Return lResult
    End Function

    ''' <summary> 将文本值中的单引号加倍，供 SQL 语句和筛选表达式中的字符串常量使用。</summary>
    Private Shared Function z_SqlQuote(cVal As String) As String
        ' Nothing is returned as Nothing; otherwise ab'c becomes ab''c, the form string literals
        ' need in both SQL text and DataTable.Select filters.
        If cVal Is Nothing Then Return cVal
        Return cVal.Replace("'", "''")
    End Function

End Class
