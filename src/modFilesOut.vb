' Exports the selected records of the file manager in one of three ways: as a compressed Lihe
' package, by copying or moving them into another table of another or the same store, or by
' copying only their attachment folders to a local folder. For a package, z_OutputLihe hands the
' rows to z_OutputLih2, which writes 001.xml, an optional Wj1c.xml and the attachment folders into
' a "<target>.tmp" folder and then compresses that folder. For a store copy, z_OutputXxk runs the
' checks and z_OutputXxk2 fills an empty table shaped like the target table as a batch buffer.
' Each full batch is flushed by z_OutputXxk3, which adds the rows directly, or by z_OutputXxk4,
' which packages the batch through z_OutputLih2 and uploads it. Duplicate checks (z_RepeatRqsj,
' z_RepeTiCheck, z_RepeTiChec_wj1, z_RepeTiChec2) send their queries in batches through
' z_RepeTiChec3. Progress goes to the shared forThreadMdi window, which is shown before notes are
' added and is ended by z_EndShowDia or z_close.
Imports System.IO
Imports dllLihe_cj
''' <summary>
''' Every member is Shared and the class declares no fields. State passes between methods only
''' through parameters, ByRef counters and the shared forThreadMdi window.
''' </summary>
Public Class modFilesOut
    ''' <summary>
    ''' Returns 0 when the rights check refuses or when z_OutputLih2 reports failure, otherwise the
    ''' compression result passed back by z_OutputLih2. The rights check pairs the store number from
    ''' oWj8RowV1 with the table code of the form's current wj5RowV. A refusal returns before the
    ''' progress window is opened, so there is nothing to close.
    ''' </summary>
    Public Shared Function z_OutputLihe(ByVal oWj8RowV1 As DataRowView, _
                                    ByVal oDtView1 As DataView, _
                                    ByVal cTargetFile As String, _
                                    ByVal lIncludeFj As Boolean, _
                                    ByVal IsMove As Boolean, _
                                    ByVal IsSq As Boolean, _
                                    ByVal oFileManaForm As forFileMana_) As Integer
        Dim nState As Integer = 1
        Dim nXxkbh1 As Integer = CInt(oWj8RowV1("xxkbh"))
        Dim cBmc As String = oFileManaForm.wj5RowV("bmc").Trim
        Dim enXmqx1 As Enums.XmAccessQx
        enXmqx1 = modXxkCMStripAcce.GetXmQx(nXxkbh1, cBmc)
        ' This relies on the order of the XmAccessQx values: any right ranked below 更改 is refused
        ' here.
        If enXmqx1 < Enums.XmAccessQx.更改 Then
            MessageBox.Show("当前用户对当前数据表中的数据没有‘输出Lihe压缩包’的操作权限！", _
                            "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If

        Dim c2 As String = "输出Lihe压缩包"
        Dim cTemp2 As String = ""

        ' From here on, both ends of the method close this window, through z_EndShowDia on success
        ' or z_close on failure. A new early return added below must close it as well.
        forThreadMdi.Show()
        forThreadMdi.Text = c2
        cTemp2 = c2 & vbCrLf & "目标: " & cTargetFile
        forThreadMdi.z_AddNote(cTemp2, False)
        cTemp2 = "    输出选中记录到XML文件 …"
        forThreadMdi.z_AddNote(cTemp2, True)

        Dim oWj1TableView As DataView
        ' With table code "001" or "998" the view can hold rows of several tables. Rows with
        ' repeated rqsj are first thinned out by z_ChecTable_RepeRqsj. A view is then built on
        ' "bmc" because z_OutputLih2 flushes its attachment work each time bmc changes between
        ' consecutive rows.
        If oFileManaForm.wj5RowV("bmc") = "001" OrElse oFileManaForm.wj5RowV("bmc") = "998" Then
            Call z_ChecTable_RepeRqsj(oDtView1.Table)
            oWj1TableView = claDatumBusi.CreaTbView(oDtView1.Table, "bmc")
        Else
            oWj1TableView = oDtView1
        End If
        ' Fills in missing wjzy values from the source store before the XML is written, so the
        ' package carries them.
        Call z_FreshWjzy(oWj8RowV1, oWj1TableView)
        nState = z_OutputLih2(oWj8RowV1, oWj1TableView, cTargetFile, lIncludeFj, oFileManaForm)
        ' A move deletes the exported rows from the source only after packaging succeeded. The
        ' string returned by z_DeleteFile is not checked.
        If IsMove AndAlso nState > 0 Then
            Dim nRecCount_deleted As Integer = 0
            cTemp2 = modDeleteFile.z_DeleteFile(oFileManaForm, oWj1TableView, Nothing, _
                                          0, nRecCount_deleted)
        End If
        If nState > 0 Then
            ' The count reported is that of the view after duplicate removal, not the size of the
            ' caller's original selection.
            Dim nRecCount As Integer = oWj1TableView.Count
            cTemp2 = "输出记录数: " & nRecCount.ToString & _
                  vbCrLf & "目标: " & cTargetFile
            modThreadMdi.z_EndShowDia(vbCrLf & c2 & " --操作完毕！" & _
                         vbCrLf & cTemp2, 0)
        Else
            forThreadMdi.z_close()
        End If
        Return nState
    End Function
    ''' <summary>
    ''' Returns 1 or the compression result on success and 0 when an error stopped the work.
    ''' Attachment handling depends on lIncludeFj and on whether the source store path is a web
    ''' path. Note that TableToXml receives oWj1View_bmc.Table, the whole table behind the view. In
    ''' z_OutputXxk4 that table is the batch buffer.
    ''' </summary>
    Private Shared Function z_OutputLih2(ByVal oWj8RowV1 As DataRowView, _
                                    ByVal oWj1View_bmc As DataView, _
                                    ByVal cTargetFile As String, _
                                    ByVal lIncludeFj As Boolean, _
            ByVal oFileManaForm As forFileMana_) As Integer
        Dim nState As Integer = 1
        Dim cError As String = ""
        Dim cTemp As String = ""
        ' The Tmp_ChiXm column is removed before writing whenever zc_ChiBxm is set.
        ' DataBase.Wj1TempFd_add is called on the same table under the same condition at the end
        ' of the method, so the two steps must stay paired.
        If Not oFileManaForm.zc_ChiBxm Is Nothing AndAlso oWj1View_bmc.Table.Columns.Contains("Tmp_ChiXm") Then
            oWj1View_bmc.Table.Columns.Remove("Tmp_ChiXm")
        End If

        Dim cTargFjPath_tmp As String = cTargetFile & ".tmp"
        Dim aFjArr_jh() As String = Nothing
        Dim nFjCount_jh As Integer = 0
        Dim lWebPath As Boolean
        ' For web stores, attachments are collected per bmc run and handled in bulk by
        ' z_OperFj_jh. For local stores, each row's attachment folder is copied at once with
        ' LjwjJtoLocal.
        If modLiheJudge.IsWebPath(oWj8RowV1("xxklj")) = True Then
            lWebPath = True
        Else
            lWebPath = False
        End If

        ' Clearing filenames changes the caller's own rows. The blanked values stay in that table
        ' after this method returns, and the XML then lists no attachments.
        If lIncludeFj = False Then
            Dim oRow As DataRowView
            For Each oRow In oWj1View_bmc
                If oRow("filenames") <> "" Then
                    oRow("filenames") = ""
                End If
            Next
        End If

        ' Everything placed under the .tmp folder, recursively, is later packed into cTargetFile.
        ' This is why 001.xml, Wj1c.xml and the attachment folders all live there.
        Dim ljwjTemp As String = cTargFjPath_tmp & "/001.xml"
        Dim lResult As Boolean = dllLihe_cj2.modXmlFile.TableToXml(oWj1View_bmc.Table, _
                                                                   ljwjTemp)
        If lResult = True Then
            ' This guard repeats the one below, so with lIncludeFj False neither Wj1c.xml nor any
            ' attachment is produced.
            If lIncludeFj Then
                Dim cAddNote As String
                Dim nRqsjCount_wj1c As Integer
                Dim oWj1cTable0 As DataTable = Nothing
                cTemp = "    复制（或下载）附件 …"
                forThreadMdi.z_AddNote(cTemp, True)

                cAddNote = ""
                nRqsjCount_wj1c = 0
                ' Reading row 0 requires the view to hold at least one row. c3 tracks the bmc of
                ' the current run, and every flush below is tagged with the run's bmc, not the bmc
                ' of the row that triggered it.
                Dim c3 As String = oWj1View_bmc(0)("bmc").Trim
                Dim cErrMess_fj As String = ""
                ' Rows are walked in view order. When bmc changes, the pending rqsj IN-list is
                ' turned into Wj1c rows: the first fetch creates the collection table and later
                ' fetches are merged into it. The pending web attachment list is then handed to
                ' z_OperFj_jh for the run that just ended. Only after that does c3 switch to the
                ' new bmc.
                For Each oWj1RowV As DataRowView In oWj1View_bmc
                    If c3 <> oWj1RowV("bmc").Trim Then
                        If nRqsjCount_wj1c > 0 Then
                            If oWj1cTable0 Is Nothing Then
                                oWj1cTable0 = z_GetWj1c(oWj8RowV1, c3, cAddNote, 0)
                            Else
                                Call z_MergeWj1c(oWj8RowV1, c3, cAddNote, oWj1cTable0)
                            End If
                            cAddNote = ""
                            nRqsjCount_wj1c = 0
                        End If
                        If nFjCount_jh > 0 Then
                            cTemp = claDatumBusi.z_OperFj_jh(oWj8RowV1, c3, cTargFjPath_tmp, aFjArr_jh)
                            aFjArr_jh = Nothing
                            nFjCount_jh = 0
                            If cTemp.Length > 0 Then
                                cError = cTemp
                                Exit For
                            End If
                        End If
                        c3 = oWj1RowV("bmc").Trim
                    End If
                    ' Only rows that have attachments take part in attachment copying and in the
                    ' Wj1c text lookup. Rows without attachments just pass through.
                    If oWj1RowV("filenames").ToString.Length > 0 Then
                        Dim cRqsj_jh As String = oWj1RowV("rqsj").Trim
                        If lIncludeFj = True Then
                            If lWebPath = True Then
                                nFjCount_jh += 1
                                ReDim Preserve aFjArr_jh(nFjCount_jh - 1)
                                aFjArr_jh(nFjCount_jh - 1) = cRqsj_jh
                            Else
                                Dim ljwjSourPath_wj1 As String = cTargFjPath_tmp & "/" & cRqsj_jh
                                ' Each row's folder goes to "<target>.tmp/<rqsj>", so the package
                                ' keys attachment folders by record rqsj.
                                Dim cError2 As String = claDatumBusi.LjwjJtoLocal(oWj1RowV.Row, oWj8RowV1, ljwjSourPath_wj1)
                                If cError2.Length > 0 Then
                                    ' Answering Yes records the error and uses Continue For, which
                                    ' skips adding this row's rqsj to the IN-list. Its Wj1c text
                                    ' is then left out of the package too. Answering No stops the
                                    ' loop, and no compression takes place.
                                    Dim oDiaReturn As DialogResult = MessageBox.Show("复制（或下载）附件有误：" & vbCrLf & _
                                                 cError2 & vbCrLf & vbCrLf & "是否忽略错误继续进行？" & vbCrLf, _
                                                 "提示", MessageBoxButtons.YesNo)
                                    If oDiaReturn = Windows.Forms.DialogResult.Yes Then
                                        cErrMess_fj &= cError2 & vbCrLf
                                        Continue For
                                    Else
                                        cError = cError2
                                        Exit For
                                    End If
                                End If
                            End If
                        End If

                        ' This builds a quoted SQL IN-list with embedded quotes doubled. For
                        ' example, rqsj values A1 and B'2 give 'A1','B''2'.
                        If cAddNote = "" Then
                            cAddNote = "'" & z_SqlStr(cRqsj_jh) & "'"
                        Else
                            cAddNote &= ",'" & z_SqlStr(cRqsj_jh) & "'"
                        End If

                        nRqsjCount_wj1c += 1
                        ' At 100 collected rqsj the list is flushed, which keeps each Wj1c query's
                        ' IN-list at 100 values or fewer. Pending web attachments are flushed at
                        ' the same point.
                        If nRqsjCount_wj1c >= 100 Then
                            If oWj1cTable0 Is Nothing Then
                                oWj1cTable0 = z_GetWj1c(oWj8RowV1, c3, cAddNote, 0)
                            Else
                                Call z_MergeWj1c(oWj8RowV1, c3, cAddNote, oWj1cTable0)
                            End If
                            cAddNote = ""
                            nRqsjCount_wj1c = 0
                            If nFjCount_jh > 0 Then
                                cTemp = claDatumBusi.z_OperFj_jh(oWj8RowV1, c3, cTargFjPath_tmp, aFjArr_jh)
                                aFjArr_jh = Nothing
                                nFjCount_jh = 0
                                If cTemp.Length > 0 Then
                                    cError = cTemp
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                ' An Exit For leaves the last pending lists unflushed on purpose: after an error
                ' nothing more is fetched, and the package is not compressed.
                If cError = "" Then
                    '最后的附件
                    If nRqsjCount_wj1c > 0 Then
                        If oWj1cTable0 Is Nothing Then
                            oWj1cTable0 = z_GetWj1c(oWj8RowV1, c3, cAddNote, 0)
                        Else
                            Call z_MergeWj1c(oWj8RowV1, c3, cAddNote, oWj1cTable0)
                        End If
                    End If
                    If nFjCount_jh > 0 Then
                        cTemp = claDatumBusi.z_OperFj_jh(oWj8RowV1, c3, cTargFjPath_tmp, aFjArr_jh)
                        aFjArr_jh = Nothing
                        nFjCount_jh = 0
                        If cTemp.Length > 0 Then
                            cError = cTemp
                        End If
                    End If

                    ' Wj1c.xml is written only when at least one Wj1c row was fetched. Its
                    ' TableToXml result is not checked, unlike that of 001.xml.
                    If Not oWj1cTable0 Is Nothing AndAlso _
                                    oWj1cTable0.Rows.Count > 0 Then
                        Dim cOutXml As String = cTargFjPath_tmp & "/Wj1c.xml"
                        Call dllLihe_cj2.modXmlFile.TableToXml(oWj1cTable0, cOutXml)
                    End If
                    ' Errors the user chose to skip are shown together once, after all rows. The
                    ' hint about site security is appended only for web stores, and only when the
                    ' message does not already contain the user-interrupt text.
                    If cErrMess_fj <> "" Then
                        cErrMess_fj = "累计错误信息：" & vbCrLf & cErrMess_fj
                        If modLiheJudge.IsWebPath(oWj8RowV1("xxklj").trim) Then
                            If cErrMess_fj.IndexOf("下载操作被用户中断！") < 0 Then
                                cErrMess_fj &= vbCrLf & "提示：上述不能下载文件的原因可能是由于网站安全设置，致使有些类型文件不能下载！。"
                            End If
                        End If
                        Dim fr As New dllLihe_cj2.forCommMess("提示", cErrMess_fj, 1)
                        fr.ShowDialog()
                    End If
                End If
            End If
        Else
            cError = "输出Wj1表数据到临时文件时有误！" & vbCrLf & ljwjTemp
        End If

        ' On any error nothing is compressed and 0 is returned. Otherwise the return value comes
        ' from modPkzip.Compress, which packs every file under the .tmp folder into cTargetFile.
        If cError <> "" Then
            MessageBox.Show(cError, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            nState = 0
        Else
            Dim cErrMess3 As String = ""
            nState = modPkzip.Compress(cTargetFile, cTargFjPath_tmp & "/*.*", SearchOption.AllDirectories, cErrMess3)
        End If

        If Not oFileManaForm.zc_ChiBxm Is Nothing Then
            Call DataBase.Wj1TempFd_add(oWj1View_bmc.Table)
        End If
        ' This cleanup call on the .tmp folder runs on both the error path and the success path.
        Call modFileSystem.FileSysOperation(cTargFjPath_tmp, "", 22, True)
        Return nState
    End Function
    ''' <summary>
    ''' Fetches the rows of table "Wj1_&lt;cBmc&gt;c" whose rqsj_1c is in the given quoted list.
    ''' cRecCount_o only shifts the progress numbers: with 100 rows already held and 37 fetched, the
    ''' note reads "101 ～ 137". If GetXxkTable returns Nothing, no note is written and Nothing is
    ''' returned.
    ''' </summary>
    Private Shared Function z_GetWj1c(ByVal oWj8RowV As DataRowView, _
                               ByVal cBmc As String, _
                               ByVal cRqsj_IN As String, _
                               ByVal cRecCount_o As Integer) As DataTable
        Dim cSql As String
        Dim cWj1cTable As String = "Wj1_" & cBmc & "c"
        Dim oWj1cTable As DataTable
        Dim cTemp As String
        Dim nRecCount As Integer
        cSql = "Select * From " & cWj1cTable & " Where rqsj_1c IN (" & cRqsj_IN & ")"
        oWj1cTable = claDatumBusi.GetXxkTable(cWj1cTable, oWj8RowV, cSql)
        If Not oWj1cTable Is Nothing Then
            nRecCount = cRecCount_o + oWj1cTable.Rows.Count
            cTemp = "    提取附件文本：" & (cRecCount_o + 1).ToString & " ～ " & nRecCount.ToString
            forThreadMdi.z_AddNote(cTemp, True)
        End If

        Return oWj1cTable
    End Function
    ''' <summary>
    ''' Fetches the next chunk using the collected row count as the progress offset. It merges with
    ''' preserveChanges True and MissingSchemaAction.Ignore, so columns the first fetched table
    ''' lacks are dropped rather than added. A Nothing or empty fetch leaves oWj1cTable0 unchanged.
    ''' </summary>
    Private Shared Sub z_MergeWj1c(ByVal oWj8RowV As DataRowView, _
                                ByVal cBmc As String, _
                                ByVal cRqsj_IN As String, _
                                ByVal oWj1cTable0 As DataTable)
        Dim oWj1cTable As DataTable = z_GetWj1c(oWj8RowV, cBmc, cRqsj_IN, oWj1cTable0.Rows.Count)
        If Not oWj1cTable Is Nothing AndAlso oWj1cTable.Rows.Count > 0 Then
            oWj1cTable0.Merge(oWj1cTable, True, MissingSchemaAction.Ignore)
        End If
    End Sub
    ''' <summary>
    ''' Copies or moves records into store nXxkbh0, table cBmc0 and category cWjfl0. Every refusal
    ''' returns 0. Otherwise the result of z_OutputXxk2 is returned: 1 on success, -1 after a failed
    ''' batch, 0 when cancelled. The checks run in this order: target store full, 新建 right on the
    ''' target, unchanged location, forbidden table codes, differing web hosts, empty selection,
    ''' batch capacity.
    ''' </summary>
    Public Shared Function z_OutputXxk(ByVal nXxkbh0 As Integer, _
                                       ByVal cBmc0 As String, _
                                       ByVal cWjfl0 As String, _
                                       ByVal InclLjwj As Boolean, _
                                       ByVal IsMove As Boolean, _
                                       ByVal IsSeleF As Boolean, _
                                       ByVal HoldWjfl As Boolean, _
                                       ByVal oWaitMess As Label, _
                                       ByVal oFileManaForm As forFileMana_) As Integer
        Dim nOutResult As Integer = 0
        Dim oWj8RowV1 As DataRowView = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, nXxkbh0)
        Dim enXmqx0 As Enums.XmAccessQx = modXxkCMStripAcce.GetXmQx(nXxkbh0, cBmc0)
        ' A DBNull Tmp_nXxkFull counts as not full. Any value at or above XxkIsFull.信息库已满 is
        ' passed to RegiNote and stops the export.
        If Not oWj8RowV1("Tmp_nXxkFull") Is DBNull.Value AndAlso oWj8RowV1("Tmp_nXxkFull") >= Enums.XxkIsFull.信息库已满 Then
            claDatumBusi.RegiNote(oWj8RowV1, oWj8RowV1("Tmp_nXxkFull"))
            Return nOutResult
        End If

        Dim ljwj1 As String = oWj8RowV1("xxklj").ToString.Trim()
        Dim ljwj2 As String = oFileManaForm.Wj8RowV("xxklj").ToString.Trim()
        If enXmqx0 < Enums.XmAccessQx.新建 Then
            MessageBox.Show("对当前选中的项目（输出目标）没有‘新建’权限！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return nOutResult
        End If

        ' When the target is the current store and table, the only change possible is the
        ' category. Keeping the category (HoldWjfl) or picking the same one means the records
        ' would not move anywhere, so the request is refused.
        If oFileManaForm.Wj8RowV("xxkbh") = nXxkbh0 AndAlso _
                        oFileManaForm.wj5RowV("bmc").Trim = cBmc0 Then
            If HoldWjfl = True OrElse oFileManaForm.zc_Wjfl = cWjfl0 Then
                Dim cTemp As String = "没有变更‘信息库 →项目 →分类’，即没有选择输出文件的存放位置。"
                MessageBox.Show(cTemp, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return nOutResult
            End If
        Else
            '禁止输出到信息库的公共文件夹下的特定栏目
            Dim cBmc_forbid As String = "001,998,999,"
            ' The list ends with a comma and the search key is cBmc0 followed by a comma. For
            ' example, "998" finds "998," and is refused, while "100" finds nothing and passes.
            If cBmc_forbid.IndexOf(cBmc0 & ",") >= 0 Then
                MessageBox.Show("当前目标项目栏无效！，需选择其它目标项目栏。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return nOutResult
            End If
            If InclLjwj Then
                ' Host comparison applies only when attachments are included, the two stores
                ' differ and both paths are web paths. When AtC finds a second ':' the text left
                ' of the last ':' is used as the key, otherwise the whole path. The keys are
                ' compared without regard to case.
                If oWj8RowV1("xxkbh") <> oFileManaForm.Wj8RowV("xxkbh") Then
                    '两个信息库不相同时
                    If modLiheJudge.IsWebPath(ljwj1) AndAlso modLiheJudge.IsWebPath(ljwj2) Then
                        '两者均是Web路径,且均不是本地硬盘
                        Dim cHostLjwj1 As String
                        If dllCommon_cj.namStrings.AtC(":", ljwj1, 2) > 0 Then
                            cHostLjwj1 = dllCommon_cj.namStrings.GetLastFgfLeft(ljwj1, ":")
                        Else
                            cHostLjwj1 = ljwj1
                        End If
                        Dim cHostLjwj2 As String
                        If dllCommon_cj.namStrings.AtC(":", ljwj2, 2) > 0 Then
                            cHostLjwj2 = dllCommon_cj.namStrings.GetLastFgfLeft(ljwj2, ":")
                        Else
                            cHostLjwj2 = ljwj2
                        End If
                        If cHostLjwj1.ToLower() <> cHostLjwj2.ToLower() Then
                            MessageBox.Show("由于不支持两个不同的Web服务站之间传送文件（附件），故当前选择无效！" & vbCrLf & vbCrLf & _
                                       "注：可以以本地信息库为中转站，完成上述操作。", _
                                       "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return nOutResult
                        End If
                    End If
                End If
            End If
        End If

        Call modNoWaitMess.ShowMess("提取数据源的数据 ...", oWaitMess)

        Dim oWj1View As DataView
        ' IsSeleF chooses between the form's selected rows and its whole list view. From here on,
        ' every early return also hides the wait message.
        If IsSeleF Then
            oWj1View = oFileManaForm.GetSeleDtView()
        Else
            oWj1View = oFileManaForm.wj1View
        End If
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            MessageBox.Show("没有选择输出记录！。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modNoWaitMess.NoShow(oWaitMess)
            Return 0
        End If

        ' z_CanBatchAdd decides from the target store row and the number of records whether this
        ' many rows may be added. A False result ends the export with 0.
        If modFilesIn.z_CanBatchAdd(oWj8RowV1, oWj1View.Count) = False Then
            modNoWaitMess.NoShow(oWaitMess)
            Return 0
        End If

        modNoWaitMess.ShowMess("输出到目标信息库 ...", oWaitMess)

        Dim lIsWeb0Out As Boolean
        ' The form's current table code decides this flag, which is passed on as the IsSq
        ' parameter of z_OutputXxk2.
        If oFileManaForm.wj5RowV("bmc").ToString.Trim = "998" Then
            lIsWeb0Out = True
        Else
            lIsWeb0Out = False
        End If
        nOutResult = z_OutputXxk2(enXmqx0, nXxkbh0, cBmc0, cWjfl0, _
                                  InclLjwj, IsMove, HoldWjfl, lIsWeb0Out, _
                               oFileManaForm.Wj8RowV, oWj1View, oFileManaForm)

        modNoWaitMess.NoShow(oWaitMess)
        Return nOutResult
    End Function
    ''' <summary>
    ''' Does the copy. It fetches the target server time, loads an empty target table as the batch
    ''' buffer, asks for the import mode and orders the source view. It then resolves duplicates and
    ''' copies row by row, flushing a batch whenever bmc changes, 200 rows are buffered, or the
    ''' attachment byte sum passes 300000. After the loop a move deletes the sources and a summary
    ''' is shown. Returns 0 before any copy when a fetch fails or the user cancels, 1 on success,
    ''' and -1 when a batch flush reported an error.
    ''' </summary>
    Private Shared Function z_OutputXxk2(ByVal enXmqx0 As Enums.XmAccessQx, _
                               ByVal nXxkbh0 As Integer, _
                               ByVal cBmc0 As String, _
                               ByVal cWjfl0 As String, _
                               ByVal InclLjwj As Boolean, _
                               ByVal IsMove As Boolean, _
                               ByVal HoldWjfl As Boolean, _
                               ByVal IsSq As Boolean, _
                               ByVal oWj8RowV1 As DataRowView, _
                               ByVal oDtView1 As DataView, _
                               ByVal oFileManaForm As forFileMana_) As Integer
        Dim nState As Integer = 0
        Dim cAddNote As String = ""
        Dim cOutProp As String
        Dim oWj8RowV0 As DataRowView = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, nXxkbh0)
        If IsMove Then
            cOutProp = "移动数据"
        Else
            cOutProp = "复制数据"
        End If
        ' The target server's time is used so that the copied rows carry the target's clock. It
        ' fills wj1mtime and is the base for WJ1_Tad. Nothing means the server could not be
        ' reached.
        Dim cServTime As String = claDatumBusi.GetServPara(oWj8RowV0("xxklj").ToString().Trim, _
                                                        Enums.ServerPara.在线时间)
        If cServTime Is Nothing Then
            MessageBox.Show("获取服务器时间有误，可能是网络不通！", _
                                                       cOutProp & " --提示", _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Error)
            Return nState
        End If
        ' CDate throws if the server returns text that is not a date. Only Nothing is handled
        ' above.
        Dim dServerTime As Date = CDate(cServTime)

        Dim cWj1Table0 As String = "wj1_" & cBmc0
        Dim cWj1bTable_o As String = "wj1b"
        Dim cSql(1) As String
        ' "Where 1=2" selects no rows, so this table arrives empty but with the target's columns.
        ' It serves as the reusable batch buffer that z_OutputXxk3 and z_OutputXxk4 clear after
        ' each flush.
        cSql(0) = "Select * From " & cWj1Table0 & " Where 1=2"
        ' The wj1b rows of the target table code are later handed to z_ChecFdLen_wj1 for each new
        ' row.
        cSql(1) = "Select * From " & cWj1bTable_o & " Where bmc='" & z_SqlStr(cBmc0) & "'"

        Dim oDataSet As DataSet = claDatumBusi.GetDataSet(oWj8RowV0, cSql)
        If oDataSet.Tables.Contains(cWj1Table0) = False OrElse _
                       oDataSet.Tables.Contains(cWj1bTable_o) = False Then
            MessageBox.Show("连接目标信息库有误，输出操作被取消！", cOutProp & " --提示", _
                                                   MessageBoxButtons.OK, _
                                                   MessageBoxIcon.Error)
            Return nState
        End If

        Dim aXzSj(2) As String
        aXzSj(0) = "全新添加"
        aXzSj(1) = "覆盖记录标识相同的记录"
        aXzSj(2) = "忽略记录标识相同的记录"
        ' The radio index is the import mode: 0 adds every row under a new rqsj, 1 deletes target
        ' records with the same rqsj and then adds, 2 skips rows whose rqsj already exists. The
        ' default passed is 2, and a negative index is treated as cancel.
        Dim frRadio As New dllLihe_cj2.forCommRadio(aXzSj, "提示", _
                                                         "请选择导入数据的方式：", 2)
        frRadio.ShowDialog()
        Dim IsDele_rqsjRepe As Integer = frRadio.zn_Index

        Dim oWj1TableView As DataView
        ' Multi-table sources ("001", "998") are thinned with z_ChecTable_RepeRqsj and given a
        ' view built on bmc. Other sources get a view built on WJ1_T01 when that column exists,
        ' and otherwise keep the caller's view.
        If oFileManaForm.wj5RowV("bmc") = "001" OrElse oFileManaForm.wj5RowV("bmc") = "998" Then
            Call z_ChecTable_RepeRqsj(oDtView1.Table)
            oWj1TableView = claDatumBusi.CreaTbView(oDtView1.Table, "bmc")
        Else
            If oDtView1.Table.Columns.Contains("WJ1_T01") Then
                oWj1TableView = claDatumBusi.CreaTbView(oDtView1.Table, "WJ1_T01")
            Else
                oWj1TableView = oDtView1
            End If
        End If
        Dim oWj1Table_o As DataTable
        oWj1Table_o = oDataSet.Tables(cWj1Table0)
        forThreadMdi.Show()
        forThreadMdi.Text = cOutProp
        Dim cXxkFlName As String = modFilesIn.z_GetXxkFlName(oWj8RowV0, cBmc0, cWjfl0, HoldWjfl)
        cAddNote = cOutProp & vbCrLf & "目标: " & cXxkFlName
        forThreadMdi.z_AddNote(cAddNote, False)

        Dim oWj1Row_sou As DataRow = Nothing
        ' A non-empty result from RowDataComp leads to the question about losing fields. Declining
        ' closes the progress window and returns 0 before anything is written to the target.
        Dim cLieMess_rela_kaY As String = DataBase.RowDataComp(oWj1Table_o, _
                                                              oWj1TableView.Table)
        If cLieMess_rela_kaY <> "" Then
            forThreadMdi.Activate()
            Dim df As DialogResult = MessageBox.Show("当前项目的一些‘表字段’在目标项目中不包含，输出到目标后，这些字段值将丢失！。" & _
                                       vbCrLf & "是否继续操作？", cOutProp & " --提示", _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If df <> Windows.Forms.DialogResult.Yes Then
                forThreadMdi.z_close()
                Return 0
            End If
        End If


        Dim cWj1cName As String
        ' WJ1_C99 is filled with the target user name only when the target table has that column.
        ' cWj1cName stays Nothing otherwise, and the check near the copy step then skips it.
        If oWj1Table_o.Columns.Contains("WJ1_C99") = True Then
            cWj1cName = "WJ1_C99"
        Else
            cWj1cName = Nothing
        End If

        Dim aRepeatRqsj() As String
        ' Only modes 1 and 2 query the target for existing rqsj. Mode 0 needs no check because
        ' every copied row receives a new rqsj.
        If IsDele_rqsjRepe < 0 Then
            forThreadMdi.z_close()
            Return 0
        ElseIf IsDele_rqsjRepe = 0 Then
            aRepeatRqsj = Nothing
        Else
            Dim cErrMess_wj1cW As String = ""
            aRepeatRqsj = z_RepeatRqsj(enXmqx0, oWj1TableView, oWj8RowV0, _
                                 cBmc0, cErrMess_wj1cW)
            If Not cErrMess_wj1cW Is Nothing AndAlso cErrMess_wj1cW <> "" Then
                MessageBox.Show(cErrMess_wj1cW, "提示")
                forThreadMdi.z_close()
                Return 0
            End If
            If IsDele_rqsjRepe = 1 Then
                If Not aRepeatRqsj Is Nothing AndAlso _
                       aRepeatRqsj.Length > 0 Then
                    ' In overwrite mode, matching target records are deleted before any row is
                    ' added. Because mode 1 keeps the source rqsj, the copies take the places of
                    ' the deleted records.
                    Call claDatumBusi.Wj1Delete(oWj8RowV0, cBmc0, aRepeatRqsj, True)
                End If
            End If
        End If

        Dim aRepeatTi() As String = Nothing
        Dim enXxPurpose As Enums.XxkPurpose = modXxkCMStripAcce.GetXxPurpose(nXxkbh0)
        ' The question duplicate check runs only when the target store's purpose is 试题库, and only
        ' if the user agrees. Rows listed in aRepeatTi are then skipped in the copy loop.
        If enXxPurpose = Enums.XxkPurpose.试题库 Then
            Dim nDlgResult As DialogResult = MessageBox.Show("是否核查‘重复试题’，并取消添加‘重复试题’的记录。", _
                                      "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If nDlgResult = Windows.Forms.DialogResult.Yes Then
                cAddNote = "    核查‘重复试题’…"
                forThreadMdi.z_AddNote(cAddNote, True)
                Dim cErrMess_ti As String = ""
                aRepeatTi = z_RepeTiCheck(enXmqx0, oWj8RowV1, oWj1TableView, oWj8RowV0, _
                             cBmc0, cErrMess_ti)
                If Not cErrMess_ti Is Nothing AndAlso cErrMess_ti <> "" Then
                    MessageBox.Show(cErrMess_ti, "提示")
                    forThreadMdi.z_close()
                    Return 0
                End If
            End If
        End If

        Dim IsLocalToWeb As Boolean
        ' Local source to web target switches the flush to z_OutputXxk4, which uploads a package.
        ' In that mode the row fields are copied as they are, without the target-specific edits
        ' made for direct adds.
        If modLiheJudge.IsWebPath(oWj8RowV1("xxklj")) = False AndAlso _
                         modLiheJudge.IsWebPath(oWj8RowV0("xxklj")) = True Then
            IsLocalToWeb = True
        Else
            IsLocalToWeb = False
        End If

        Dim nMaxZdbh As Integer
        ' -1001 marks a target table without WJ1_I99. Otherwise each row gets nMaxZdbh plus its
        ' source position plus one. With a maximum of 57, source positions 0 and 4 get 58 and 62.
        ' Skipped rows still use up their numbers.
        If oWj1Table_o.Columns.Contains("WJ1_I99") Then
            nMaxZdbh = claDatumBusi.GetMaxZdbh(oWj8RowV0, cBmc0)
        Else
            nMaxZdbh = -1001
        End If
        Dim cQy As String
        If oWj1Table_o.Columns.Contains("WJ1_Tad") Then
            cQy = "WJ1_Tad"
        Else
            cQy = ""
        End If

        ' The source count is fixed here. The move step and the summary use it along with the
        ' ignored count.
        Dim nSouceCount As Integer = oWj1TableView.Count

        Dim nFjCount_new As Integer = 0
        Dim nFjCount_old As Integer = 0
        Dim oWj1Table_Ignore() As DataRow = Nothing
        Dim nIgnorCount As Integer = 0
        Dim lIsTi As Boolean = False

        ' The first row's bmc opens the first run. z_OutputXxk has already refused empty views,
        ' but the duplicate thinning above can still shrink the view.
        Dim cBmc_p_sou As String = oWj1TableView(0)("bmc").Trim
        Dim arrWj1cRqsj() As String = Nothing '附件记录标识数组
        Dim nWj1cCount As Integer = 0
        Dim nRet_chi As Integer = 0

        Dim cBmc_chi_tar As String
        ' Child rows are copied only when the target table row has a bmc_c. The source child code
        ' comes from the source store's row for the current run's bmc and is looked up again at
        ' each run change below.
        Dim oWj5Row_tar As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV0("xxkbh"), cBmc0)
        If oWj5Row_tar Is Nothing Then
            cBmc_chi_tar = ""
        Else
            cBmc_chi_tar = oWj5Row_tar("bmc_c").ToString.Trim
        End If
        Dim cBmc_chi_sou As String
        If cBmc_chi_tar = "" Then
            cBmc_chi_sou = ""
        Else
            Dim oWj5Row_sou As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV1("xxkbh"), cBmc_p_sou)
            If oWj5Row_sou Is Nothing Then
                cBmc_chi_sou = ""
            Else
                cBmc_chi_sou = oWj5Row_sou("bmc_c").ToString.Trim
            End If
        End If

        Dim arrChiRqsj() As String = Nothing
        Dim nChiCount As Integer = 0
        ' Fills missing wjzy values from the form's own store before copying, so the copied rows
        ' carry them.
        Call z_FreshWjzy(oFileManaForm.Wj8RowV, oWj1TableView)

        Dim cError As String = ""
        Dim cWjzc_wj1b As String
        ' With HoldWjfl an empty category is passed to z_OutputXxk4, which then uploads under
        ' "<cBmc0>," with nothing after the comma.
        If HoldWjfl Then
            cWjzc_wj1b = ""
        Else
            cWjzc_wj1b = cWjfl0
        End If
        Dim nTotalWjcc As Integer = 0        '记录附件的所有字节数
        Dim nRecCount_up As Integer = 0
        Dim YhName0 As String = oWj8RowV0("Yhname").Trim '连接 目标信息库 的用户名称
        ' Adding the source position to this base gives each row a distinct value for UniqueStr2
        ' in mode 0.
        Dim nUniqueBase As Long = dllCommon_cj.namEnvironment.UniqueLong()
        Dim nAddCount As Integer = 0
        ' Each source row either goes to oWj1Table_Ignore through the first matching skip branch
        ' (rqsj repeat in mode 2, question repeat, z_CheckWjnrQx above 0, right below 新建) or
        ' becomes a new buffered row. Ignored rows are kept so that a move can leave them in the
        ' source.
        For nIndex As Integer = 0 To nSouceCount - 1
            oWj1Row_sou = oWj1TableView(nIndex).Row

            If IsDele_rqsjRepe = 2 AndAlso Not aRepeatRqsj Is Nothing AndAlso _
                    aRepeatRqsj.Length > 0 AndAlso _
                    Array.IndexOf(aRepeatRqsj, oWj1Row_sou("rqsj").Trim) >= 0 Then
                '给‘重复记录’(记录标识相同)
                ReDim Preserve oWj1Table_Ignore(nIgnorCount)
                oWj1Table_Ignore(nIgnorCount) = oWj1Row_sou
                nIgnorCount += 1
            ElseIf Not aRepeatTi Is Nothing AndAlso aRepeatTi.Length > 0 AndAlso _
                     Array.IndexOf(aRepeatTi, oWj1Row_sou("rqsj").Trim) >= 0 Then
                '给‘重复试题’(试题相同)
                ReDim Preserve oWj1Table_Ignore(nIgnorCount)
                oWj1Table_Ignore(nIgnorCount) = oWj1Row_sou
                nIgnorCount += 1
            ElseIf modFileManager.z_CheckWjnrQx(oWj1Row_sou, False) > 0 Then
                ReDim Preserve oWj1Table_Ignore(nIgnorCount)
                oWj1Table_Ignore(nIgnorCount) = oWj1Row_sou
                nIgnorCount += 1
            ElseIf enXmqx0 < Enums.XmAccessQx.新建 Then
                '给无‘新建’权限的移动的（产生）的记录
                ReDim Preserve oWj1Table_Ignore(nIgnorCount)
                oWj1Table_Ignore(nIgnorCount) = oWj1Row_sou
                nIgnorCount += 1
                cAddNote = "    记录: " & DataBase.Wj1Title(oWj1Row_sou) & vbCrLf
                cAddNote &= "    该行记录对‘目标’无‘新建’权限，被忽略。"
                forThreadMdi.z_AddNote(cAddNote, True)
            Else
                ' A bmc change flushes the previous run's buffered rows under that run's bmc,
                ' resets the attachment byte sum and refreshes the source child code.
                If cBmc_p_sou <> oWj1Row_sou("bmc").Trim Then
                    ' Local-to-web batches are not split by table code; z_OutputXxk4 packages rows
                    ' of several tables in one file. A batch just flushed, or one whose rows were all
                    ' ignored, leaves nothing to write.
                    If Not IsLocalToWeb AndAlso oWj1Table_o.Rows.Count > 0 Then
                        cError = z_OutputXxk3(nWj1cCount, IsLocalToWeb, oWj8RowV1, cBmc_p_sou, _
                                              arrWj1cRqsj, nFjCount_new, nFjCount_old, enXmqx0, _
                                              oWj1Table_o, nAddCount, oWj8RowV0, cBmc0, _
                                              nChiCount, nRet_chi, cBmc_chi_sou, cBmc_chi_tar, arrChiRqsj)
                    End If
                    If cError <> "" Then
                        Exit For
                    End If
                    nTotalWjcc = 0
                    cBmc_p_sou = oWj1Row_sou("bmc").Trim
                    If cBmc_chi_tar = "" Then
                        cBmc_chi_sou = ""
                    Else
                        Dim oWj5Row_sou2 As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV1("xxkbh"), cBmc_p_sou)
                        If oWj5Row_sou2 Is Nothing Then
                            cBmc_chi_sou = ""
                        Else
                            cBmc_chi_sou = oWj5Row_sou2("bmc_c").ToString.Trim
                        End If
                    End If
                End If
                ' The new row is created for the target user, and RowDataCopy fills it from the
                ' source row. Fields the target table lacks are the ones RowDataComp warned about.
                Dim oWj1RowNew As DataRow = DataBase.Wj1NewRow(oWj1Table_o, YhName0)
                Dim cFdList As String = ""
                DataBase.RowDataCopy(oWj1RowNew, oWj1Row_sou, cFdList)
                If Not IsLocalToWeb Then
                    oWj1RowNew("bmc") = cBmc0
                    oWj1RowNew("wj1mtime") = dServerTime
                    If HoldWjfl = False Then
                        oWj1RowNew("wjfl") = cWjfl0
                    End If
                    ' With only 新建 or 修改自建 rights, the copy is marked with the target user name in
                    ' WJ1_C99, since the copy is created by that user.
                    If enXmqx0 = Enums.XmAccessQx.新建 OrElse enXmqx0 = Enums.XmAccessQx.修改自建 Then
                        If Not cWj1cName Is Nothing AndAlso cWj1cName <> "" AndAlso _
                                    oWj1RowNew(cWj1cName) <> YhName0 Then
                            oWj1RowNew(cWj1cName) = YhName0
                        End If
                    End If
                    Dim cRqsj_new As String
                    ' Modes 1 and 2 keep the source rqsj, which matches what the duplicate checks
                    ' compared against. Mode 0 generates a fresh value.
                    If IsDele_rqsjRepe = 0 Then
                        cRqsj_new = modUniqueId.UniqueStr2(nUniqueBase + nIndex)
                    Else
                        cRqsj_new = CStr(oWj1Row_sou("rqsj"))
                    End If
                    ' Each row with attachments records the pair "sourceRqsj,newRqsj", for example
                    ' "A1,B7". z_OperFj_jh and z_AddFromRqsj use these pairs to find the source
                    ' data and to relabel it for the target.
                    If InclLjwj AndAlso oWj1Row_sou("filenames").Length > 0 Then
                        nFjCount_new += modLiheFunc.FilenamesToNameArr(CStr(oWj1Row_sou("filenames"))).Length
                        ReDim Preserve arrWj1cRqsj(nWj1cCount)
                        arrWj1cRqsj(nWj1cCount) = oWj1Row_sou("rqsj").ToString.Trim & "," & cRqsj_new
                        nWj1cCount += 1
                    End If
                    If Not InclLjwj AndAlso oWj1RowNew("filenames").Length > 0 Then
                        oWj1RowNew("filenames") = ""
                    End If
                    If lIsTi Then
                        oWj1RowNew("WJ1_C98") = oWj1RowNew("rqsj")
                    End If
                    If nMaxZdbh <> -1001 Then
                        oWj1RowNew("wj1_i99") = nMaxZdbh + (nIndex + 1)
                    End If
                    If cQy <> "" Then
                        ' Adding the source position as milliseconds keeps WJ1_Tad distinct and in
                        ' source order. For example, positions 0, 1 and 2 get the server time plus
                        ' 0, 1 and 2 ms.
                        oWj1RowNew(cQy) = dServerTime.AddMilliseconds(nIndex)
                    End If
                    ' rqsj is assigned last because the pairs above still read the source rqsj,
                    ' and RowDataCopy has already filled the new row from the source.
                    oWj1RowNew("rqsj") = cRqsj_new
                    DatumDea_.z_ChecFdLen_wj1(oWj1RowNew, oDataSet.Tables(cWj1bTable_o))
                    ' A negative nRet_chi, returned earlier by z_AddFromRqsj, stops collecting
                    ' child pairs for the rest of the export.
                    If cBmc_chi_tar <> "" AndAlso cBmc_chi_sou <> "" AndAlso nRet_chi >= 0 Then
                        ReDim Preserve arrChiRqsj(nChiCount)
                        arrChiRqsj(nChiCount) = oWj1Row_sou("rqsj").Trim + "," + cRqsj_new
                        nChiCount += 1
                    End If
                End If
                If InclLjwj AndAlso oWj1Row_sou("filenames").Length > 0 Then
                    nTotalWjcc += modLiheFunc.FilenamesToWjcc(CStr(oWj1Row_sou("filenames")))
                End If
                ' The buffer is flushed at 200 rows or once the attachment byte sum passes 300000.
                ' Any flush error ends the loop, and the remaining rows are not copied.
                If oWj1Table_o.Rows.Count >= 200 OrElse nTotalWjcc > 300000 Then
                    If Not IsLocalToWeb Then
                        cError = z_OutputXxk3(nWj1cCount, IsLocalToWeb, oWj8RowV1, cBmc_p_sou, _
                                              arrWj1cRqsj, nFjCount_new, nFjCount_old, enXmqx0, _
                                              oWj1Table_o, nAddCount, oWj8RowV0, cBmc0, _
                                              nChiCount, nRet_chi, cBmc_chi_sou, cBmc_chi_tar, arrChiRqsj)
                    Else
                        cError = z_OutputXxk4(oWj8RowV1, oWj8RowV0, cBmc0, cWjzc_wj1b, InclLjwj, _
                                              enXmqx0, oWj1Table_o, oFileManaForm, IsDele_rqsjRepe, nRecCount_up)
                    End If
                    If cError <> "" Then
                        Exit For
                    End If
                    nTotalWjcc = 0
                End If
            End If
        Next

        ' This flushes whatever the loop left in the buffer. An empty buffer is skipped because
        ' z_OutputXxk3 would treat it as a failed add.
        If cError = "" AndAlso oWj1Table_o.Rows.Count > 0 Then
            If Not IsLocalToWeb Then
                cError = z_OutputXxk3(nWj1cCount, IsLocalToWeb, oWj8RowV1, cBmc_p_sou, _
                                      arrWj1cRqsj, nFjCount_new, nFjCount_old, enXmqx0, _
                                      oWj1Table_o, nAddCount, oWj8RowV0, cBmc0, _
                                      nChiCount, nRet_chi, cBmc_chi_sou, cBmc_chi_tar, arrChiRqsj)
            Else
                cError = z_OutputXxk4(oWj8RowV1, oWj8RowV0, cBmc0, cWjzc_wj1b, InclLjwj, _
                                      enXmqx0, oWj1Table_o, oFileManaForm, IsDele_rqsjRepe, nRecCount_up)
            End If
        End If
        If cError = "" Then
            nState = 1
        Else
            nState = -1
            MessageBox.Show(cError, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' A move first deletes the ignored rows from the local source table and accepts that
        ' change, which takes them out of the view. z_DeleteFile then removes only the rows that
        ' were actually exported, so skipped records stay in the source store.
        If nState > 0 Then
            If IsMove Then
                cAddNote = vbCrLf & "    删除原数据 … "
                forThreadMdi.z_AddNote(cAddNote, True)
                Dim lDeleAll As Boolean = False
                ' lDeleAll is passed to z_DeleteFile as True for more than 50 source rows, for any
                ' ignored rows, or when InFileManager returns True for the target.
                If nSouceCount > 50 OrElse Not oWj1Table_Ignore Is Nothing Then
                    lDeleAll = True
                ElseIf oFileManaForm.InFileManager(nXxkbh0, cBmc0, cWjfl0, 2) Then
                    lDeleAll = True
                End If
                If Not oWj1Table_Ignore Is Nothing AndAlso nIgnorCount > 0 Then
                    For i1 As Integer = 0 To nIgnorCount - 1
                        oWj1Table_Ignore(i1).Delete()
                    Next
                    oWj1TableView.Table.AcceptChanges()
                End If
                Dim nRecCount_deleted As Integer = 0
                modDeleteFile.z_DeleteFile(oFileManaForm, oWj1TableView, Nothing, 0, nRecCount_deleted, lDeleAll)
            End If
        End If

        Dim nRepeatCount As Integer
        If aRepeatRqsj Is Nothing Then
            nRepeatCount = 0
        Else
            nRepeatCount = aRepeatRqsj.Length
        End If
        Dim nRepeatTiCount As Integer
        If aRepeatTi Is Nothing Then
            nRepeatTiCount = 0
        Else
            nRepeatTiCount = aRepeatTi.Length
        End If
        If nState > 0 OrElse (nState = 0 AndAlso nRepeatCount + nRepeatTiCount > 0) Then
            ' The counts are derived as follows. In mode 2 with 120 source rows, 6 rqsj repeats, 2
            ' question repeats and 2 other skips, the summary reads 110 exported, 6 ignored, 2
            ' question repeats and 2 rows created by others.
            Dim cEndMess As String = "输出记录数: " & (nSouceCount - nIgnorCount).ToString & _
                                     vbCrLf & "目标: " & cXxkFlName
            If nRepeatCount > 0 Then
                If IsDele_rqsjRepe = 1 Then
                    cEndMess = cEndMess & vbCrLf & vbCrLf & "有 " & nRepeatCount.ToString & "条‘重复记录’被覆盖。"
                Else
                    cEndMess = cEndMess & vbCrLf & vbCrLf & "有 " & nRepeatCount.ToString & "条‘重复记录’被忽略。"
                End If
            End If
            If nRepeatTiCount > 0 Then
                cEndMess = cEndMess & vbCrLf & vbCrLf & "有 " & nRepeatTiCount.ToString & "条‘重复试题’或不包含""题.doc""文件的记录被忽略。"
            End If
            Dim nOtherCount As Integer = nIgnorCount - nRepeatCount - nRepeatTiCount
            If nOtherCount > 0 Then
                cEndMess = cEndMess & vbCrLf & vbCrLf & "注：由于当前用户对‘目标’的操作权限是‘修改自建’或‘新建’，有 " & _
                           nOtherCount.ToString & "条他人创建的记录没有输出到目标。"
            End If
            modThreadMdi.z_EndShowDia(vbCrLf & cOutProp & " --操作完毕！" & vbCrLf & cEndMess, 0)
        Else
            forThreadMdi.z_close()
        End If
        Return nState
    End Function
    ''' <summary>
    ''' Flushes one batch of buffered rows into the target. It handles attachments, adds the rows,
    ''' then copies the Wj1c rows and child rows selected by the pair arrays. The ByRef arrays and
    ''' counters are reset here so the caller can start the next batch. The single-pass For acts as
    ''' a block that Exit For leaves on the first error. Returns "" on success or the error text.
    ''' </summary>
    Private Shared Function z_OutputXxk3(ByRef nWj1cCount1 As Integer, _
            ByVal IsLocalToWeb As Boolean, _
            ByVal oWj8RowV1 As DataRowView, _
            ByVal cBmc1 As String, _
            ByRef arrWj1cRqsj As String(), _
            ByRef nFjCount_new As Integer, _
            ByRef nFjCount_old As Integer, _
            ByVal enXmqx0 As Integer, _
            ByVal oWj1Table0 As DataTable, _
            ByRef nAddCount1 As Integer, _
            ByVal oWj8RowV0 As DataRowView, _
            ByVal cBmc0 As String, _
            ByRef nChiCount1 As Integer, _
            ByRef nRet_chi As Integer, _
            ByVal cBmc_c1 As String, _
            ByVal cBmc_c0 As String, _
            ByRef arrChiRqsj As String()) _
                                    As String
        Dim cError As String = ""
        Dim nAddResult As Integer = 0
        Dim aFjFiles_sou() As String = Nothing
        Dim aFjFiles_tar As String() = Nothing
        For i3 As Integer = 0 To 0
            If nWj1cCount1 > 0 Then
                Dim cTemp As String
                If IsLocalToWeb = True Then
                    ' The local-to-web path only gathers the source file list and the
                    ' target-relative names. The upload happens after the rows are added.
                    Dim cError2 As String = z_GetFjArr(oWj8RowV1, cBmc1, _
                                       arrWj1cRqsj, enXmqx0, _
                                       aFjFiles_sou, aFjFiles_tar)
                    If cError2 <> "" Then
                        cError = "提取附件数据有误，当前操作被终止！"
                        cError &= vbCrLf & cError2
                        Exit For
                    End If
                Else
                    cTemp = "    复制或下载附件: " & (nFjCount_old + 1).ToString _
                                        & "～" & nFjCount_new.ToString
                    forThreadMdi.z_AddNote(cTemp, True)
                    ' The lower bound advances before the transfer. For example, old 0 and new 35
                    ' print "1～35", and the next batch then starts at 36.
                    nFjCount_old = nFjCount_new   '进入新一轮附件的上传（或传送）
                    Dim cError1 As String = claDatumBusi.z_OperFj_jh(oWj8RowV1, cBmc1, oWj8RowV0, _
                                                cBmc0, arrWj1cRqsj)
                    If cError1 <> "" Then
                        ' For a local source the user may accept the error and go on. For a web
                        ' source any error from z_OperFj_jh stops the batch.
                        If modLiheJudge.IsWebPath(oWj8RowV1("xxklj")) = False Then
                            Dim cTemp2 As String = "复制附件到目标信息库有误：" & vbCrLf & cError1 & _
                                       vbCrLf & vbCrLf & _
                                       "是否忽略错误，继续操作？" & vbCrLf & _
                                       "按【确认】键继续；" & vbCrLf & _
                                       "按【取消】键终止操作。" & vbCrLf
                            Dim fm As New dllLihe_cj2.forCommMess("提示", cTemp2, 0)
                            fm.ShowDialog()
                            If fm.DialogResult <> Windows.Forms.DialogResult.OK Then
                                cError = "‘复制附件到目标信息库’有误，当前操作被终止！"
                            End If
                        Else
                            cError = "‘下载附件到目标信息库’有误，当前操作被终止！"
                        End If
                        If cError <> "" Then
                            cError &= vbCrLf & cError1
                            Exit For
                        End If
                    End If
                End If
            End If
            ' The running total is raised before the add, and z_Wj1Add prints the range from it. A
            ' previous total of 200 with 37 rows gives a note from 200 to 237.
            nAddCount1 += oWj1Table0.Rows.Count
            nAddResult = z_Wj1Add(oWj8RowV0, oWj1Table0, _
                           Nothing, nAddCount1)
            ' A batch with no rows also returns 0 and is treated as a failure here, so callers
            ' pass only batches that hold rows.
            If nAddResult <= 0 Then
                cError = "添加数据有误，当前操作被终止！"
                Exit For
            Else
                If nWj1cCount1 > 0 Then
                    ' Mode 1 copies the Wj1c rows of the paired source rqsj. The pair array is
                    ' cleared whatever the result. Zero rows found is not an error, but a negative
                    ' result ends the batch.
                    Dim nAddWj1c As Integer = modFilesOut.z_AddFromRqsj(oWj8RowV1, _
                                        cBmc1, _
                                        oWj8RowV0, _
                                        cBmc0, _
                                        arrWj1cRqsj, _
                                        1, Nothing, Nothing)
                    arrWj1cRqsj = Nothing
                    nWj1cCount1 = 0
                    If nAddWj1c < 0 Then
                        cError = "添加数据到Wjc表时有误，当前操作被终止！"
                        Exit For
                    End If
                End If
                ' The child copy result is stored back into nRet_chi instead of raising an error.
                ' A negative value stops later batches and rows from collecting child pairs.
                If nChiCount1 > 0 AndAlso nRet_chi >= 0 Then
                    nRet_chi = modFilesOut.z_AddFromRqsj(oWj8RowV1, _
                                    cBmc_c1, oWj8RowV0, cBmc_c0, _
                                    arrChiRqsj, 2, cBmc1, cBmc0)
                    arrChiRqsj = Nothing
                    nChiCount1 = 0
                End If
            End If

            If IsLocalToWeb = True Then
                Dim cTemp As String = "    压缩要上传的附件: " & _
                ((nFjCount_old + 1).ToString & "～" & nFjCount_new.ToString)
                forThreadMdi.z_AddNote(cTemp, True)
                nFjCount_old = nFjCount_new
                cError = claDatumBusi.z_UpLoadFj_arr(oWj8RowV0, cBmc0, aFjFiles_sou, aFjFiles_tar)
                If cError <> "" Then
                    Exit For
                End If
            End If
        Next

        ' If the batch rows were added and a later step failed, they are deleted from the target
        ' through the still-filled buffer table, so a failed batch does not leave its rows behind.
        If cError <> "" AndAlso _
                      nAddResult > 0 Then
            claDatumBusi.Wj1DelFromTb(oWj8RowV0, oWj1Table0.DefaultView, Nothing)
        End If
        ' The buffer is emptied on both outcomes. The caller relies on Rows.Count being 0 after
        ' each flush.
        oWj1Table0.Clear()
        oWj1Table0.AcceptChanges()
        Return cError
    End Function
    ''' <summary>
    ''' Packages one batch as a .lihe file with a random name under the data folder's Temp directory
    ''' by calling z_OutputLih2, uploads it with z_UpLoadFil2 and deletes the file. Mode 0 (nInput1)
    ''' uploads under the category "LiheComp_data_new" and the other modes under "LiheComp_data". If
    ''' packaging fails, the buffer is not cleared and the error is returned.
    ''' </summary>
    Private Shared Function z_OutputXxk4(ByVal oWj8RowV1 As DataRowView, _
                                         ByVal oWj8RowV0 As DataRowView, _
                                         ByVal cBmc0 As String, _
                                         ByVal cWjfl0 As String, _
                                         ByVal InclLjwj As Boolean, _
                                         ByVal enXmqx0 As Integer, _
                                         ByVal oWj1Table0 As DataTable, _
                                         ByVal oFileManaForm As forFileMana_, _
                                         ByVal nInput1 As Integer, _
                                         ByRef nRecCount_old As Integer) _
                                                              As String
        Dim cError As String = ""
        Dim cTemp As String = ""
        ' The record counter carries across batches. With 200 already sent and 200 buffered, the
        ' note reads "201～400".
        Dim nRecCount_new As Integer = nRecCount_old + oWj1Table0.Rows.Count
        cTemp = "  打包要上传的记录: " & (nRecCount_old + 1).ToString _
                                & "～" & nRecCount_new.ToString
        forThreadMdi.z_AddNote(cTemp, True)
        Dim oWj1View_bmc As DataView
        Dim nResult As Integer
        Dim cLihe_ljwj As String
        ' z_OutputLih2 groups its attachment work by bmc, so the batch is given a view built on
        ' that column first.
        oWj1View_bmc = claDatumBusi.CreaTbView(oWj1Table0, "bmc")
        cLihe_ljwj = modGlobal.shaDataConllPath & "/Temp/" & _
                               System.IO.Path.GetRandomFileName & ".lihe"
        nResult = modFilesOut.z_OutputLih2(oWj8RowV1, oWj1View_bmc, cLihe_ljwj, _
                           InclLjwj, oFileManaForm)
        If nResult <= 0 Then
            If System.IO.File.Exists(cLihe_ljwj) Then
                Call modFileSystem.FileSysOperation(cLihe_ljwj, "", 21, True)
            End If
            cError = "z_OutputXxk4 --输出‘Lihe压缩包’时有误！"
            Return cError
        End If
        Dim cBmc_Wjfl0 As String = cBmc0 & "," & cWjfl0
        Dim cCatego As String
        If nInput1 = 0 Then
            cCatego = "LiheComp_data_new"
        Else
            cCatego = "LiheComp_data"
        End If
        forThreadMdi.Activate()
        cError = claDatumBusi.z_UpLoadFil2(oWj8RowV0, cBmc_Wjfl0, _
                                    cLihe_ljwj, cCatego, False)
        If System.IO.File.Exists(cLihe_ljwj) Then
            Call modFileSystem.FileSysOperation(cLihe_ljwj, "", 21, True)
        End If
        ' The counter advances and the buffer is cleared whatever z_UpLoadFil2 returned. The
        ' caller stops on a non-empty error.
        nRecCount_old += oWj1Table0.Rows.Count
        oWj1Table0.Clear()
        oWj1Table0.AcceptChanges()
        Return cError
    End Function
    ''' <summary>
    ''' Keeps only the last copy of each rqsj. Accepting changes first means Delete only marks rows
    ''' instead of removing Added rows from the collection being walked. Select then ignores rows
    ''' already deleted. For three rows with the same rqsj, the first sees 3 matches and is deleted,
    ''' the second sees 2 and is deleted, and the third sees 1 and stays.
    ''' </summary>
    Private Shared Sub z_ChecTable_RepeRqsj(ByVal oWj1Table As DataTable)
        Dim cError As String = ""
        oWj1Table.AcceptChanges()
        Dim aRowV As DataRow()
        Dim cYqsj_x As String
        Dim oRowV_o As DataRow
        For Each oRowV_o In oWj1Table.Rows
            cYqsj_x = "rqsj='" & oRowV_o("rqsj") & "'"
            aRowV = oWj1Table.Select(cYqsj_x)
            If Not aRowV Is Nothing AndAlso aRowV.Length >= 2 Then
                cError &= Space(4) & "表标识：" & oRowV_o("bmc").Trim & _
                              "，记录标识：" & oRowV_o("rqsj").Trim & _
                              vbCrLf
                oRowV_o.Delete()
            End If
        Next
        If cError <> "" Then
            ' The second AcceptChanges physically removes the marked rows. It runs only when
            ' something was deleted, and then the removed entries are listed for the user.
            oWj1Table.AcceptChanges()
            cError = Space(4) & "在当前选中的记录中包含多个数据表的数据，并发现有‘记录标识’重复的记录。" & vbCrLf & _
                  "下列所示的‘记录标识’重复的记录被忽略。" & vbCrLf & cError
            Dim fm As New dllLihe_cj2.forCommMess("提示", cError, 1, "")
            fm.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Returns the rqsj values of the view that already exist in table "Wj1_&lt;cBmc0&gt;" of the
    ''' target, or Nothing when there are none. Only rows that pass z_CheckWjnrQx, and only with at
    ''' least 新建 rights, are checked. One single-row SELECT is built per checked row, and they are
    ''' sent to z_RepeTiChec3 in groups of 100. If the check fails, cErrMess is set and Nothing is
    ''' returned.
    ''' </summary>
    Private Shared Function z_RepeatRqsj(ByVal enXmqx0 As Enums.XmAccessQx, _
                                   ByVal oWj1View As DataView, _
                                   ByVal oWj8RowV0 As DataRowView, _
                                   ByVal cBmc0 As String, _
                                   ByRef cErrMess As String) _
                                                           As String()
        Dim aRepeRqsj() As String = Nothing
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return aRepeRqsj
        End If
        '有重复的记录被忽略
        Dim cWj1Name As String = "Wj1_" & cBmc0
        Dim cSqlComm1 As String = "Select rqsj From " & cWj1Name & _
                                        " Where rqsj='"
        Dim cSqlComm2 As String = ""
        Dim n2_i As Integer
        Dim n2 As Integer = 100
        n2_i = 0
        Dim i3 As Integer
        Dim i2 As Integer = 1
        Dim aSqlComm() As String = Nothing
        Dim aRqsj() As String = Nothing
        Dim cTemp As String

        For Each oWj1RowV As DataRowView In oWj1View
            If modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) <= 0 AndAlso _
                               enXmqx0 >= Enums.XmAccessQx.新建 Then
                ReDim Preserve aSqlComm(n2_i)
                ReDim Preserve aRqsj(n2_i)
                cTemp = oWj1RowV("rqsj").Trim
                aSqlComm(n2_i) = cSqlComm1 & z_SqlStr(cTemp) & "'"
                aRqsj(n2_i) = cTemp
                n2_i += 1
                If n2_i >= n2 Then
                    ' The numbering counts checked rows only. The first group of 100 prints
                    ' "1～100", and i2 then moves to 101.
                    i3 = i2 + n2_i - 1
                    cTemp = "    核查重复记录 " & i2.ToString & "～" & i3.ToString
                    forThreadMdi.z_AddNote(cTemp, True)
                    cTemp = z_RepeTiChec3(oWj8RowV0, aSqlComm, aRqsj, cErrMess, 0)
                    If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                        Return Nothing
                    Else
                        If Not cTemp Is Nothing AndAlso cTemp <> "" Then
                            If cSqlComm2 = "" Then
                                cSqlComm2 = cTemp
                            Else
                                cSqlComm2 &= vbCrLf & cTemp
                            End If
                        End If
                        i2 = i3 + 1
                        n2_i = 0
                        aSqlComm = Nothing
                        aRqsj = Nothing
                    End If
                End If
            End If
        Next
        If n2_i > 0 Then
            i3 = i2 + n2_i - 1
            cTemp = "    核查重复记录 " & i2.ToString & "～" & i3.ToString
            forThreadMdi.z_AddNote(cTemp, True)
            cTemp = z_RepeTiChec3(oWj8RowV0, aSqlComm, aRqsj, cErrMess, 0)
            If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                Return Nothing
            Else
                If Not cTemp Is Nothing AndAlso cTemp <> "" Then
                    If cSqlComm2 = "" Then
                        cSqlComm2 = cTemp
                    Else
                        cSqlComm2 &= vbCrLf & cTemp
                    End If
                End If
            End If
        End If
        If Not cSqlComm2 Is Nothing AndAlso cSqlComm2 <> "" Then
            ' The hits from all groups are joined with line breaks and converted into the returned
            ' array by StrToArr.
            aRepeRqsj = dllCommon_cj.namArrays.StrToArr(cSqlComm2, False)
        End If
        Return aRepeRqsj
    End Function
    ''' <summary>
    ''' Returns the rqsj of rows that are to be left out as duplicate questions. Rows with no
    ''' "题.doc" attachment are put on the list straight away, which matches the summary text. For
    ''' the other permitted rows, rqsj values are grouped by bmc run, at most 100 per group. The
    ''' source table "Wj1_&lt;bmc&gt;c" is then queried for those rows' "题.doc" text, and
    ''' z_RepeTiChec2 compares that text with the target.
    ''' </summary>
    Private Shared Function z_RepeTiCheck(ByVal enXmqx0 As Enums.XmAccessQx, _
                                          ByVal oWj8RowV1 As DataRowView, _
                                   ByVal oWj1View_bmc As DataView, _
                                   ByVal oWj8RowV0 As DataRowView, _
                                   ByVal cBmc0 As String, _
                                   ByRef cErrMess As String) _
                                                           As String()
        Dim arrRqsj_tar() As String = Nothing
        If oWj1View_bmc Is Nothing OrElse oWj1View_bmc.Count <= 0 Then
            Return arrRqsj_tar
        End If
        Dim cCompa As String
        Dim cSql_rqsj_ti As String = ""
        Dim cRqsj_ti_in As String
        Dim cSql_wj1c As String
        Dim cSql_wj1c_all As String
        Dim cSql_wj1c_wh0 As String
        Dim cSql_wj1c_wh As String
        Dim n3 As Integer
        Dim nFj As Integer
        Dim i2 As Integer = 0
        cRqsj_ti_in = ""
        cSql_wj1c = "Select rqsj_1c, wbnr_sy From "
        cSql_wj1c_wh0 = " Where wjmc_1c='题.doc' AND rqsj_1c IN ("
        nFj = 0
        Dim oWj1cTable_ti As DataTable
        Dim cTemp As String
        cCompa = oWj1View_bmc(0)("bmc").Trim
        n3 = -1
        For Each oWj1RowV As DataRowView In oWj1View_bmc
            n3 += 1
            ' Rows without "题.doc" are added to the list before the rights test, so they are
            ' excluded even when the user has no right to the row.
            If z_InCludeTi(oWj1RowV("filenames").ToString.Trim) = False Then
                '没有包含‘题.doc’文件的记录，不参于核查。
                If cSql_rqsj_ti = "" Then
                    cSql_rqsj_ti = oWj1RowV("rqsj").Trim
                Else
                    cSql_rqsj_ti &= vbCrLf & oWj1RowV("rqsj").Trim
                End If
            ElseIf modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) <= 0 AndAlso _
                               enXmqx0 >= Enums.XmAccessQx.新建 Then
                ' On a bmc change the pending list is queried against the previous run's
                ' "Wj1_<bmc>c" table. The list must be flushed before cCompa switches, or the rqsj
                ' would be looked up in the wrong table.
                If cCompa <> oWj1RowV("bmc").Trim Then
                    '包含‘题.doc’文件的记录
                    If cRqsj_ti_in <> "" Then
                        cSql_wj1c_wh = "Wj1_" & cCompa & "c"
                        cSql_wj1c_all = cSql_wj1c & cSql_wj1c_wh & cSql_wj1c_wh0 & _
                                              cRqsj_ti_in & ")"
                        oWj1cTable_ti = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV1, cSql_wj1c_all)
                        If oWj1cTable_ti Is Nothing Then
                            cErrMess = "核查重复试题 时出现意外错误！"
                            Return Nothing
                        End If
                        cTemp = z_RepeTiChec2(oWj8RowV0, cBmc0, oWj1cTable_ti, nFj, cErrMess)
                        ' nFj carries the number of text rows already checked, so that
                        ' z_RepeTiChec2 keeps numbering its progress notes from where the last
                        ' group stopped.
                        nFj += oWj1cTable_ti.Rows.Count
                        If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                            Return Nothing
                        Else
                            If Not cTemp Is Nothing AndAlso cTemp <> "" Then
                                If cSql_rqsj_ti = "" Then
                                    cSql_rqsj_ti = cTemp
                                Else
                                    cSql_rqsj_ti &= vbCrLf & cTemp
                                End If
                            End If
                        End If
                        i2 = 0
                        cRqsj_ti_in = ""
                    End If
                    cCompa = oWj1RowV("bmc").Trim
                End If
                i2 += 1
                If cRqsj_ti_in = "" Then
                    cRqsj_ti_in = "'" & z_SqlStr(oWj1RowV("rqsj").Trim) & "'"
                Else
                    cRqsj_ti_in &= ",'" & z_SqlStr(oWj1RowV("rqsj").Trim) & "'"
                End If
                If i2 >= 100 Then
                    cSql_wj1c_wh = "Wj1_" & cCompa & "c"
                    cSql_wj1c_all = cSql_wj1c & cSql_wj1c_wh & cSql_wj1c_wh0 & _
                                               cRqsj_ti_in & ")"
                    oWj1cTable_ti = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV1, cSql_wj1c_all)
                    If oWj1cTable_ti Is Nothing Then
                        cErrMess = "核查重复试题 时出现意外错误！"
                        Return Nothing
                    End If
                    cTemp = z_RepeTiChec2(oWj8RowV0, cBmc0, oWj1cTable_ti, nFj, cErrMess)
                    nFj += oWj1cTable_ti.Rows.Count
                    If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                        Return Nothing
                    Else
                        If Not cTemp Is Nothing AndAlso cTemp <> "" Then
                            If cSql_rqsj_ti = "" Then
                                cSql_rqsj_ti = cTemp
                            Else
                                cSql_rqsj_ti &= vbCrLf & cTemp
                            End If
                        End If
                    End If

                    i2 = 0
                    cRqsj_ti_in = ""
                End If
            End If
        Next
        If cRqsj_ti_in <> "" Then
            cSql_wj1c_wh = "Wj1_" & cCompa & "c"
            cSql_wj1c_all = cSql_wj1c & cSql_wj1c_wh & cSql_wj1c_wh0 & _
                                       cRqsj_ti_in & ")"
            oWj1cTable_ti = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV1, cSql_wj1c_all)
            If oWj1cTable_ti Is Nothing Then
                cErrMess = "核查重复试题 时出现意外错误！"
                Return Nothing
            End If
            cTemp = z_RepeTiChec2(oWj8RowV0, cBmc0, oWj1cTable_ti, nFj, cErrMess)
            nFj += oWj1cTable_ti.Rows.Count
            If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                Return Nothing
            Else
                If Not cTemp Is Nothing AndAlso cTemp <> "" Then
                    If cSql_rqsj_ti = "" Then
                        cSql_rqsj_ti = cTemp
                    Else
                        cSql_rqsj_ti &= vbCrLf & cTemp
                    End If
                End If
            End If
            i2 = 0
            cRqsj_ti_in = ""
        End If
        If Not cSql_rqsj_ti Is Nothing AndAlso cSql_rqsj_ti <> "" Then
            arrRqsj_tar = dllCommon_cj.namArrays.StrToArr(cSql_rqsj_ti, False)
        End If
        Return arrRqsj_tar
    End Function
    ''' <summary>
    ''' Checks rows against the question bank using field WJ1_C01 and the store's wj5 view. Rows
    ''' without "题.doc" are listed as excluded. A Nothing query from z_GetRepeaTiSQL_wj1 leaves the
    ''' row neither checked nor listed, and an empty query skips it. Queries go to z_RepeTiChec3 in
    ''' groups of 10. A view without WJ1_C01 sets cErrMess and returns Nothing.
    ''' </summary>
    Public Shared Function z_RepeTiChec_wj1(ByVal enXmqx0 As Enums.XmAccessQx, _
                                   ByVal oWj8RowV As DataRowView, _
                                   ByVal cBmc As String, _
                                   ByVal oWj1View1 As DataView, _
                                   ByRef cErrMess As String) As String()
        Dim arrRepeRqsj() As String = Nothing
        Dim arrSqlComm() As String
        Dim arrRqsj() As String
        Dim cSql_rqsj_ti As String = ""
        If oWj1View1 Is Nothing Then
            Return arrRepeRqsj
        End If

        If Not oWj1View1.Table.Columns.Contains("WJ1_C01") Then
            cErrMess = "缺少字段 WJ1_C01 "
            Return arrRepeRqsj
        End If

        Dim cSqlComm As String
        Dim n12 As Integer
        Const nMaxCount As Integer = 10
        n12 = 0
        Dim m1 As Integer
        Dim n2 As Integer
        Dim nWj5t As DataView = modXxkCMStripAcce.GetWj5View(oWj8RowV("xxkbh"))
        n2 = 1
        arrSqlComm = Nothing
        arrRqsj = Nothing
        For Each oWj1RowV As DataRowView In oWj1View1
            Dim cSqlComm2 As String
            If z_InCludeTi(oWj1RowV("filenames").ToString.Trim) = False Then
                '没有包含‘题.doc’文件的记录，不参于核查。
                If cSql_rqsj_ti = "" Then
                    cSql_rqsj_ti = oWj1RowV("rqsj").Trim
                Else
                    cSql_rqsj_ti &= vbCrLf & oWj1RowV("rqsj").Trim
                End If
            ElseIf modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) <= 0 AndAlso _
                               enXmqx0 >= Enums.XmAccessQx.新建 Then
                cSqlComm2 = dllLihe_cj2.modRepeatCheck.z_GetRepeaTiSQL_wj1(nWj5t, oWj1RowV("WJ1_C01"))
                If Not cSqlComm2 Is Nothing Then
                    If cSqlComm2 = "" Then
                        '不是给该数据表建立的虚拟题库，不参于核查。
                        Continue For
                    Else
                        ReDim Preserve arrSqlComm(n12)
                        ReDim Preserve arrRqsj(n12)
                        arrSqlComm(n12) = cSqlComm2
                        arrRqsj(n12) = oWj1RowV("rqsj").Trim
                        n12 += 1
                    End If
                    ' With groups of 10, the notes read "1～10", then "11～20", and so on. n2 moves
                    ' past each group that has been sent.
                    If n12 >= nMaxCount Then
                        m1 = n2 + n12 - 1
                        cSqlComm2 = "    核查重复试题 " & n2.ToString & "～" & m1.ToString
                        forThreadMdi.z_AddNote(cSqlComm2, True)
                        cSqlComm = z_RepeTiChec3(oWj8RowV, arrSqlComm, _
                                                               arrRqsj, cErrMess, 1)
                        If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                            Return Nothing
                        Else
                            If Not cSqlComm Is Nothing AndAlso _
                                  cSqlComm <> "" Then
                                If cSql_rqsj_ti = "" Then
                                    cSql_rqsj_ti = cSqlComm
                                Else
                                    cSql_rqsj_ti &= vbCrLf & cSqlComm
                                End If
                            End If
                            n2 = m1 + 1
                            n12 = 0
                            arrSqlComm = Nothing
                            arrRqsj = Nothing
                        End If
                    End If
                End If
            End If
        Next
        If n12 > 0 Then
            m1 = n2 + n12 - 1
            Dim cNote As String = "    核查重复试题 " & n2.ToString & "～" & m1.ToString
            forThreadMdi.z_AddNote(cNote, True)
            cSqlComm = z_RepeTiChec3(oWj8RowV, arrSqlComm, _
                                                  arrRqsj, cErrMess, 1)
            If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                Return Nothing
            Else
                If Not cSqlComm Is Nothing AndAlso _
                                cSqlComm <> "" Then
                    If cSql_rqsj_ti = "" Then
                        cSql_rqsj_ti = cSqlComm
                    Else
                        cSql_rqsj_ti &= vbCrLf & cSqlComm
                    End If
                End If
            End If
        End If
        If Not cSql_rqsj_ti Is Nothing AndAlso cSql_rqsj_ti <> "" Then
            arrRepeRqsj = dllCommon_cj.namArrays.StrToArr(cSql_rqsj_ti, False)
        End If
        Return arrRepeRqsj
    End Function
    ''' <summary>
    ''' Matches any attachment name starting with "题.doc" under the current culture, ignoring case,
    ''' so "题.DOC" and "题.docx" both count. An empty name array gives False.
    ''' </summary>
    Public Shared Function z_InCludeTi(ByVal cFilenames As String) As Boolean
        Dim aWjmc() As String = dllLihe_cj.modLiheFunc.FilenamesToNameArr(cFilenames)
        If Not aWjmc Is Nothing AndAlso aWjmc.Length > 0 Then
            Dim cWjmc As String
            For Each cWjmc In aWjmc
                If cWjmc.StartsWith("题.doc", StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the rqsj_1c values, joined by line breaks, of text rows whose "wbnr_sy" already has
    ''' a matching question in table cBmc. If the column exists, only rows with wjmc_1c exactly
    ''' '题.doc' are used. Queries go to z_RepeTiChec3 in groups of 20. On error it returns "" and
    ''' sets cErrMess.
    ''' </summary>
    Public Shared Function z_RepeTiChec2(ByVal oWj8RowV As DataRowView, _
                               ByVal cBmc As String, _
                               ByVal oWj1cTable1 As DataTable, _
                               ByVal nCheckedCount As Integer, _
                               ByRef cErrMess As String) As String
        Dim arrSqlComm() As String
        Dim arrRqsj() As String
        Dim cRepeRqsj As String = ""
        If oWj1cTable1 Is Nothing Then
            Return cRepeRqsj
        End If

        Dim cError As String
        Dim i As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim oWj1cView As DataView
        If oWj1cTable1.Columns.Contains("wjmc_1c") Then
            Dim cCongxu As String = "wjmc_1c='题.doc'"
            oWj1cView = New DataView(oWj1cTable1, cCongxu, "", DataViewRowState.CurrentRows)
        Else
            oWj1cView = oWj1cTable1.DefaultView
        End If

        Const nMaxCount As Integer = 20
        i = 0
        Dim nWj5t As DataView = modXxkCMStripAcce.GetWj5View(oWj8RowV("xxkbh"))

        ' The numbering continues from the caller's count. With 100 already checked, the first
        ' note reads "101～120".
        i2 = nCheckedCount + 1
        arrSqlComm = Nothing
        arrRqsj = Nothing
        For Each oWj1cRowV As DataRowView In oWj1cView
            Dim cSqlComm As String
            cSqlComm = dllLihe_cj2.modRepeatCheck.z_GetRepeaTiSQL_sy(cBmc, "", oWj1cRowV("wbnr_sy"))
            If Not cSqlComm Is Nothing Then
                If cSqlComm = "" Then
                    Continue For
                Else
                    ReDim Preserve arrSqlComm(i)
                    ReDim Preserve arrRqsj(i)
                    arrSqlComm(i) = cSqlComm
                    arrRqsj(i) = oWj1cRowV("rqsj_1c").Trim
                    i += 1
                End If
                If i >= nMaxCount Then
                    i3 = i2 + i - 1
                    cSqlComm = "    核查重复试题 " & i2.ToString & "～" & i3.ToString
                    forThreadMdi.z_AddNote(cSqlComm, True)
                    cError = z_RepeTiChec3(oWj8RowV, arrSqlComm, _
                                                          arrRqsj, cErrMess, 1)
                    If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                        Return ""
                    Else
                        If Not cError Is Nothing AndAlso cError <> "" Then
                            If cRepeRqsj = "" Then
                                cRepeRqsj = cError
                            Else
                                cRepeRqsj &= vbCrLf & cError
                            End If
                        End If
                    End If
                    i2 = i3 + 1
                    i = 0
                    arrSqlComm = Nothing
                    arrRqsj = Nothing
                End If
            End If
        Next

        If i > 0 Then
            i3 = i2 + i - 1
            Dim cNote As String = "    核查重复试题 " & i2.ToString & "～" & i3.ToString
            forThreadMdi.z_AddNote(cNote, True)
            cError = z_RepeTiChec3(oWj8RowV, arrSqlComm, _
                                                  arrRqsj, cErrMess, 1)
            If Not cErrMess Is Nothing AndAlso cErrMess <> "" Then
                Return ""
            Else
                If Not cError Is Nothing AndAlso cError <> "" Then
                    If cRepeRqsj = "" Then
                        cRepeRqsj = cError
                    Else
                        cRepeRqsj &= vbCrLf & cError
                    End If
                End If
            End If
        End If
        Return cRepeRqsj
    End Function
    ''' <summary>
    ''' Runs one batch of SELECT texts in a single DatumOpera3_sele call and returns the line-joined
    ''' aSqlRqsj entries whose query found something. The result counts only when it holds one line
    ''' per query. Otherwise the user may Retry, which loops, Abort, which sets cErrMess and returns
    ''' "", or Ignore, which goes on to parse whatever came back. nFlag only chooses the wording of
    ''' the messages.
    ''' </summary>
    Private Shared Function z_RepeTiChec3(ByVal oWj8RowV As DataRowView, _
                                           ByVal aSqlComm1() As String, _
                                           ByVal aSqlRqsj As String(), _
                                           ByRef cErrMess As String, _
                                           ByVal nFlag As Integer) _
                                                           As String
        Dim cMess_repT As String
        Dim cRqsj As String = ""
        If nFlag = 0 Then
            cMess_repT = "重复记录"
        Else
            cMess_repT = "重复试题"
        End If
        Dim aResult() As String
        Dim cTemp As String
        Dim cError As String = ""
        Dim oDiaR As DialogResult
        Dim lChecked As Boolean = False
        Do
            cTemp = claDatumBusi.DatumOpera3_sele(oWj8RowV, aSqlComm1)
            aResult = dllCommon_cj.namArrays.StrToArr(cTemp, False)
            If Not aResult Is Nothing AndAlso _
                                  aResult.Length = aSqlComm1.Length Then
                lChecked = True
                Exit Do
            Else
                cError = "核查" & cMess_repT & " 有误，可能是线路不通或断线。"
                oDiaR = MessageBox.Show(cError & vbCrLf & vbCrLf & _
                                "若要终止操作，按【终止】键；" & vbCrLf & _
                                "若要继续核查，按【重试】键；" & vbCrLf & _
                                "若要忽略错误继续核查，按【忽略】键。" & vbCrLf, _
                                "提示", MessageBoxButtons.AbortRetryIgnore, _
                                MessageBoxIcon.Error)
            End If
        Loop While oDiaR = Windows.Forms.DialogResult.Retry
        If lChecked = False AndAlso oDiaR <> Windows.Forms.DialogResult.Ignore Then
            cErrMess = cError
            Return cRqsj
        End If
        If Not aResult Is Nothing Then
            Dim cResult_left As String
            Dim nResult As Integer
            Dim i2 As Integer
            For i1 As Integer = 0 To aResult.Length - 1
                ' Each result line must start with its own query index. A line whose part before
                ' the comma is non-empty, such as "1,…", counts as a hit for that index. When
                ' GetFgfLeft yields nothing, the whole line is read as the index and adds no hit.
                ' Any line whose index differs from its position sets cErrMess and stops the
                ' parsing.
                cResult_left = dllCommon_cj.namStrings.GetFgfLeft(aResult(i1), ",")
                If cResult_left Is Nothing OrElse cResult_left = "" Then
                    nResult = CInt(Val(aResult(i1)))
                Else
                    nResult = CInt(Val(cResult_left))
                End If
                If i1 <> nResult Then
                    cErrMess = "核查" & cMess_repT & " 时出现意外错误！"
                    Exit For
                Else
                    If Not cResult_left Is Nothing AndAlso cResult_left <> "" Then
                        i2 = CInt(Val(cResult_left))
                        If cRqsj = "" Then
                            cRqsj = aSqlRqsj(i2)
                        Else
                            cRqsj &= vbCrLf & aSqlRqsj(i2)
                        End If
                    End If
                End If
            Next i1
        End If
        Return cRqsj
    End Function
    ''' <summary>
    ''' For each pair "left,right" it lists every file, recursively, under "&lt;store attachment
    ''' path&gt;/&lt;left&gt;" and appends it to aSourFiles. The matching name "right/&lt;path
    ''' inside the folder&gt;" goes to aRelaFiles. For example, ".../A1/sub/x.doc" with the pair
    ''' "A1,B7" gives "B7/sub/x.doc". Missing folders are skipped. For users other than 管理员, any
    ''' file over 40 MB stops the method with an error text.
    ''' </summary>
    Private Shared Function z_GetFjArr(ByVal oWj8RowV_sou As DataRowView, _
                                        ByVal cBmc_sou As String, _
                                        ByVal arrRqsj_jh As String(), _
                                        ByVal enXmqx0 As Enums.XmAccessQx, _
                                        ByRef aSourFiles() As String, _
                                        ByRef aRelaFiles() As String) As String
        Dim nCount As Integer = 0
        Dim cLjwjPath As String = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath( _
                                        oWj8RowV_sou("xxklj"), cBmc_sou)
        Dim nMaxSize As Integer = 40
        Dim aFiles() As String
        Dim cLjwjPath_loc As String
        Dim cRqsj_loc As String
        Dim cbmc_loc As String
        For Each cRqsj_left As String In arrRqsj_jh
            cbmc_loc = dllCommon_cj.namStrings.GetFgfLeft(cRqsj_left, ",")
            cLjwjPath_loc = cLjwjPath & "/" & cbmc_loc
            If Not IO.Directory.Exists(cLjwjPath_loc) Then
                Continue For
            End If
            aFiles = IO.Directory.GetFiles(cLjwjPath_loc, "*.*", SearchOption.AllDirectories)
            If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                cRqsj_loc = dllCommon_cj.namStrings.GetFgfRight(cRqsj_left, ",")
                ' The length of the folder path plus one for the separator is cut off each file
                ' path to get the path inside the folder, which is then appended after the target
                ' rqsj.
                Dim nSourSubLen As String = cLjwjPath_loc.Length
                For i1 As Integer = 0 To aFiles.Length - 1
                    If enXmqx0 <> Enums.XmAccessQx.管理员 AndAlso _
                                   z_IsLargeFile(aFiles(i1), 40) = True Then
                        Return "当前要上传的数据中，包含了尺寸过大的文件，不能上传到Web信息库！。" & _
                               vbCrLf & aFiles(i1) & vbCrLf & _
                               vbCrLf & "注：对于受限用户（即非‘管理员’用户），上传附件的单个文件尺寸必须小于 " & _
                               nMaxSize.ToString & "兆。"
                    End If
                    ReDim Preserve aSourFiles(nCount)
                    aSourFiles(nCount) = aFiles(i1)
                    Dim cDir_tar As String = cRqsj_loc & "/" & aFiles(i1).Substring(nSourSubLen + 1)
                    ReDim Preserve aRelaFiles(nCount)
                    aRelaFiles(nCount) = cRqsj_loc & "/" & aFiles(i1).Substring(nSourSubLen + 1)
                    nCount += 1
                Next
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Copies each paired source folder "&lt;left&gt;" to "&lt;cTargFjPath_tmp&gt;/&lt;right&gt;"
    ''' with FileSysOperation. Copy errors are collected in cErrMess_jh and the loop moves on to the
    ''' next pair. An oversized file for a user other than 管理员 stops with an error text instead. The
    ''' progress bounds advance before copying, as in z_OutputXxk3.
    ''' </summary>
    Private Shared Function z_CopyFjToTemp(ByVal oWj8RowV_sou As DataRowView, _
                                        ByVal cBmc_sou As String, _
                                        ByVal arrRqsj_jh As String(), _
                                        ByRef cErrMess_jh As String, _
                                        ByRef nFjCount_new As Integer, _
                                        ByRef nFjCount_old As Integer, _
                                        ByVal cTargFjPath_tmp As String, _
                                        ByVal enXmqx0 As Enums.XmAccessQx) _
                                                           As String
        Dim cTemp As String = "    压缩要上传的附件: " & (nFjCount_old + 1).ToString _
                            & "～" & nFjCount_new.ToString
        forThreadMdi.z_AddNote(cTemp, True)
        nFjCount_old = nFjCount_new
        Dim cLjwjPath As String = dllLihe_cj2.modBmc_Xmml.BmcToLjwjPath( _
                                        oWj8RowV_sou("xxklj"), cBmc_sou)
        Dim cSour As String
        Dim cTarget As String
        Dim cError_tar As String
        Dim cRqsj_left As String
        Dim cRqsj_right As String
        Dim nMaxFjSize As Integer
        For Each cRqsj_jh As String In arrRqsj_jh
            cRqsj_left = dllCommon_cj.namStrings.GetFgfLeft(cRqsj_jh, ",")
            cRqsj_right = dllCommon_cj.namStrings.GetFgfRight(cRqsj_jh, ",")
            cSour = cLjwjPath & "/" & cRqsj_left
            cTarget = cTargFjPath_tmp & "/" & cRqsj_right
            nMaxFjSize = 40
            If enXmqx0 <> Enums.XmAccessQx.管理员 AndAlso _
                           z_IsLargeFile(cSour, 40) = True Then
                Return "当前要上传的数据中，包含了尺寸过大的文件，不能上传到Web信息库！。" & _
                       vbCrLf & cSour & _
                       vbCrLf & vbCrLf & "注：对于受限用户（即非‘管理员’用户），上传附件的尺寸必须小于 " & _
                       nMaxFjSize.ToString & "兆。"
            End If
            cError_tar = modFileSystem.FileSysOperation(cSour, _
                                            cTarget, 24, False)
            If cError_tar <> "" Then
                cErrMess_jh &= cError_tar & vbCrLf
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' True when cPath is a file, or a folder holding at any depth a file, larger than nSize_mb ×
    ''' 1,000,000 bytes; 40 gives 40,000,000. Any other path gives False.
    ''' </summary>
    Private Shared Function z_IsLargeFile(ByVal cPath As String, ByVal nSize_mb As Integer) As Boolean
        Dim nFileSize As Long = nSize_mb * 1000 * 1000
        If System.IO.File.Exists(cPath) = True Then
            Return New FileInfo(cPath).Length > nFileSize
        ElseIf System.IO.Directory.Exists(cPath) = True Then
            Dim aFjFilePath() As String = System.IO.Directory.GetFiles(cPath, _
                                "*.*", IO.SearchOption.AllDirectories)
            If Not aFjFilePath Is Nothing AndAlso _
                                  aFjFilePath.Length > 0 Then
                Dim cFilePath As String
                Dim oFileInfo As FileInfo
                For Each cFilePath In aFjFilePath
                    oFileInfo = New FileInfo(cFilePath)
                    If oFileInfo.Length > nFileSize Then
                        Return True
                    End If
                Next
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Copies rows keyed by the left side of each pair and relabels them with the right side. Flag
    ''' 1 reads table "wj1_&lt;bmc&gt;c" keyed by rqsj_1c and gives each row a new uniquekey. Flag 2
    ''' reads child table "wj1_&lt;bmc&gt;" keyed by rqsj_p, gives each row a new rqsj and sets bmc
    ''' and bmc_p to the target. Returns -1 for a bad flag or a failed query, 0 when nothing
    ''' matched, -2 when the flag 2 add fails, otherwise the row count.
    ''' </summary>
    Private Shared Function z_AddFromRqsj(ByVal oWj8RowV_sou As DataRowView, _
                                       ByVal cBmc_sou As String, _
                                       ByVal oWj8RowV_tar As DataRowView, _
                                       ByVal cBmc_tar As String, _
                                       ByVal arrRqsj_jh As String(), _
                                       ByVal nFlag As Integer, _
                                       ByVal cBmc_p1 As String, _
                                       ByVal cBmc_p2 As String) As Integer
        Dim cError As String
        Dim cError2 As String
        Dim cRqsj_left As String = z_SpliLeftRqsj_in(arrRqsj_jh)
        Dim cSqlComm As String
        Dim cWj1_name_ori As String
        Dim cRqsj_name As String
        Dim cKey_yuan As String
        If nFlag = 1 Then
            cError = "附件文本数据表"
            cWj1_name_ori = "wj1_" & cBmc_sou & "c"
            cRqsj_name = "rqsj_1c"
            cKey_yuan = "uniquekey"
        ElseIf nFlag = 2 Then
            cError = "数据记录细目表"
            cWj1_name_ori = "wj1_" & cBmc_sou
            cRqsj_name = "rqsj_p"
            cKey_yuan = "rqsj"
        Else
            Return -1
        End If
        Dim nIndex As Integer
        Dim nRecCount As Integer
        Dim gu As Long
        ' For child rows with a parent code, the query also requires bmc_p to equal the source
        ' parent code, so rows of other parents that share rqsj_p are not copied.
        If nFlag = 1 OrElse cBmc_p1 Is Nothing OrElse cBmc_p1 = "" Then
            cSqlComm = "Select * From " & cWj1_name_ori & " Where " & cRqsj_name & " IN (" & cRqsj_left & ")"
        Else
            cSqlComm = "Select * From " & cWj1_name_ori & " Where (" & cRqsj_name & " IN (" & cRqsj_left & ")) AND bmc_p='" & z_SqlStr(cBmc_p1) & "'"
        End If
        Dim oTable_ori As DataTable = claDatumBusi.GetXxkTable(cWj1_name_ori, _
                                                       oWj8RowV_sou, _
                                                       cSqlComm)
        If oTable_ori Is Nothing Then
            Return -1
        ElseIf oTable_ori.Rows.Count = 0 Then
            Return 0
        End If
        nIndex = 0
        gu = dllCommon_cj.namEnvironment.UniqueLong()
        For Each oWj1bRow As DataRow In oTable_ori.Rows
            ' For example, a row with rqsj_1c "A1" and the pair "A1,B7" is rewritten to "B7". The
            ' new key comes from a fresh UniqueLong base plus a running index.
            oWj1bRow(cRqsj_name) = z_GetRqsj_Right( _
                         arrRqsj_jh, oWj1bRow(cRqsj_name).Trim)
            nIndex += 1
            oWj1bRow(cKey_yuan) = dllLihe_cj.modUniqueId.UniqueStr2(gu + nIndex)
            If nFlag = 2 Then
                oWj1bRow("bmc") = cBmc_tar
                oWj1bRow("bmc_p") = cBmc_p2
            End If
        Next
        nRecCount = oTable_ori.Rows.Count
        cError = "    给‘" & cError & "’添加记录：" & nRecCount.ToString
        forThreadMdi.z_AddNote(cError, True)
        forThreadMdi.Show()

        cError2 = ""
        If nFlag = 1 Then
            ' For flag 1 the result of Wj1cAddFromTb is not captured, so only flag 2 can produce
            ' -2.
            Call claDatumBusi.Wj1cAddFromTb(oWj8RowV_tar, cBmc_tar, oTable_ori)
        ElseIf nFlag = 2 Then
            cError2 = claDatumBusi.Wj1AddFromTb(oWj8RowV_tar, _
                                    oTable_ori, Nothing)
        End If
        If cError2 <> "" Then
            Return -2
        Else
            Return nRecCount
        End If
    End Function
    ''' <summary>
    ''' Builds a quoted IN-list from the left sides of the pairs, with quotes doubled. For example,
    ''' "A1,B7" and "C'2,D8" give 'A1','C''2'. Returns Nothing for a Nothing or empty array.
    ''' </summary>
    Private Shared Function z_SpliLeftRqsj_in(ByVal arrWj1cRqsj As String()) As String
        If arrWj1cRqsj Is Nothing OrElse _
                arrWj1cRqsj.Length <= 0 Then
            Return Nothing
        End If
        Dim cSpliRqsj_left As String = ""
        For i1 As Integer = 0 To arrWj1cRqsj.Length - 1
            If cSpliRqsj_left = "" Then
                cSpliRqsj_left = "'" & z_SqlStr(dllCommon_cj.namStrings.GetFgfLeft(arrWj1cRqsj(i1), ",")) & "'"
            Else
                cSpliRqsj_left &= ",'" & z_SqlStr(dllCommon_cj.namStrings.GetFgfLeft(arrWj1cRqsj(i1), ",")) & "'"
            End If
        Next
        Return cSpliRqsj_left
    End Function
    ''' <summary>
    ''' Returns the right side of the first pair that starts with the given left value, or "" when
    ''' no pair does.
    ''' </summary>
    Private Shared Function z_GetRqsj_Right(ByVal arrWj1cRqsj As String(), _
                                        ByVal cRqsj_left As String) As String
        Dim cRqsj_right As String = ""
        For i1 As Integer = 0 To arrWj1cRqsj.Length - 1
            If arrWj1cRqsj(i1).StartsWith(cRqsj_left) Then
                cRqsj_right = dllCommon_cj.namStrings.GetFgfRight(arrWj1cRqsj(i1), ",")
                Exit For
            End If
        Next
        Return cRqsj_right
    End Function
    ''' <summary>
    ''' Doubles single quotes for use inside SQL literals, so O'K becomes O''K. Nothing is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function z_SqlStr(ByVal cValue As String) As String
        If cValue Is Nothing Then
            Return cValue
        End If
        Return cValue.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Adds the whole table to the target through Wj1AddFromTb and returns its row count. On
    ''' failure it reports through z_EndShowDia and returns -2. An empty table returns 0, which the
    ''' caller counts as failure.
    ''' </summary>
    Private Shared Function z_Wj1Add(ByVal oWj8RowV As DataRowView, _
                                     ByVal oWj1Table As DataTable, _
                                     ByVal oLabMess As Label, _
                                     ByVal nAddCount As Integer) _
                                                                    As Integer
        Dim cTemp As String
        Dim cResultMess As String
        Dim nResult1 As Integer = oWj1Table.Rows.Count

        cTemp = "    向数据库添加记录 " & (nAddCount - nResult1).ToString & _
                          "～" & nAddCount.ToString
        forThreadMdi.z_AddNote(cTemp, True)
        cResultMess = claDatumBusi.Wj1AddFromTb(oWj8RowV, _
                                        oWj1Table, oLabMess)

        If cResultMess <> "" Then
            Dim cTemp2 As String = "添加数据有误，当前操作被终止！"
            modThreadMdi.z_EndShowDia(vbCrLf & cTemp2, 1)
            nResult1 = -2
        End If
        Return nResult1
    End Function
    ''' <summary>
    ''' For multi-table sources ("001", "998") the view is sorted by bmc while wjzy is filled, so
    ''' that each table's rows form one run. The caller's sort is restored afterwards. Grouping and
    ''' writing both use view positions, so the sort must not change between them, and the inner
    ''' call does both.
    ''' </summary>
    Public Shared Sub z_FreshWjzy(ByVal oWj1View As DataView, _
                                  ByVal oFileManaForm As forFileMana_)
        Dim cSortOld As String = oWj1View.Sort
        If oFileManaForm.wj5RowV("bmc") = "001" OrElse oFileManaForm.wj5RowV("bmc") = "998" Then
            oWj1View.Sort = "bmc"
        End If
        Call z_FreshWjzy(oFileManaForm.Wj8RowV, oWj1View)
        If oWj1View.Sort <> cSortOld Then
            oWj1View.Sort = cSortOld
        End If
    End Sub
    ''' <summary>
    ''' Fills missing wjzy values from the source tables. Each group's query fetches the non-empty
    ''' wjzy values for its rqsj list. Those values are written to view positions from the group's
    ''' start up to one before the next group's start, when the next group comes up, and to the end
    ''' of the view after the loop. The final AcceptChanges keeps the filled values from appearing
    ''' as pending edits.
    ''' </summary>
    Public Shared Sub z_FreshWjzy(ByVal oWj8RowV As DataRowView, _
                                  ByVal oWj1View_bmc As DataView)
        Dim oRqsjIn_wjzy As DataTable = z_GetRqsjIn_wjzy(oWj1View_bmc)
        If Not oRqsjIn_wjzy Is Nothing AndAlso oRqsjIn_wjzy.Rows.Count > 0 Then
            Dim nIndexStar As Integer = -1
            Dim nIndexEnd As Integer = -1
            Dim oTable_wjzy As DataTable = Nothing
            For Each oRowV As DataRow In oRqsjIn_wjzy.Rows
                If nIndexStar >= 0 Then
                    nIndexEnd = oRowV("IndexStar") - 1
                    Call z_PutWjzy(oTable_wjzy, oWj1View_bmc, nIndexStar, nIndexEnd)
                End If
                nIndexStar = oRowV("IndexStar")
                Dim cTable As String = "Wj1_" & oRowV("Bmc").Trim
                Dim cSql As String = "Select rqsj,wjzy From " & cTable & _
                                                " Where rqsj IN (" & _
                                                oRowV("RqsjIn").Trim & ") AND wjzy NOT LIKE ''"
                oTable_wjzy = claDatumBusi.GetXxkTable(cTable, oWj8RowV, cSql)
            Next
            '最后一个
            nIndexEnd = oWj1View_bmc.Count - 1
            Call z_PutWjzy(oTable_wjzy, oWj1View_bmc, nIndexStar, nIndexEnd)
            oWj1View_bmc.Table.AcceptChanges()
        End If
    End Sub
    ''' <summary>
    ''' Groups rows that pass z_CheckWjnrQx below 2 and have a DBNull wjzy. A new group starts for
    ''' the first such row, when bmc changes, or when the current group has reached 1001 rqsj. Each
    ''' group keeps its table code, its quoted rqsj list, its size, and IndexStar, the view position
    ''' of its first row.
    ''' </summary>
    Private Shared Function z_GetRqsjIn_wjzy(ByVal oWj1View_bmc As DataView) As DataTable
        If oWj1View_bmc Is Nothing OrElse oWj1View_bmc.Count <= 0 Then
            Return Nothing
        End If
        Dim nIndex As Integer
        Dim oColumn As DataColumn
        Dim oTable_bmc_rqsjin As New DataTable
        oColumn = New DataColumn("Bmc", GetType(String))
        oTable_bmc_rqsjin.Columns.Add(oColumn)
        oColumn = New DataColumn("RqsjIn", GetType(String))
        oTable_bmc_rqsjin.Columns.Add(oColumn)
        oColumn = New DataColumn("RqsjNum", GetType(Integer))
        oTable_bmc_rqsjin.Columns.Add(oColumn)
        oColumn = New DataColumn("IndexStar", GetType(Integer))
        oTable_bmc_rqsjin.Columns.Add(oColumn)

        nIndex = -1
        For Each oWj1RowV As DataRowView In oWj1View_bmc
            nIndex += 1
            If modFileManager.z_CheckWjnrQx(oWj1RowV.Row, False) < 2 Then
                If oWj1RowV("wjzy") IsNot DBNull.Value Then
                    Continue For
                End If

                Dim nCount As Integer = oTable_bmc_rqsjin.Rows.Count
                Dim oRow As DataRow

                If nCount = 0 OrElse _
                      oTable_bmc_rqsjin.Rows(nCount - 1)("RqsjNum") >= 1001 OrElse _
                      oTable_bmc_rqsjin.Rows(nCount - 1)("Bmc") <> oWj1RowV("bmc") Then
                    oRow = oTable_bmc_rqsjin.NewRow()
                    oTable_bmc_rqsjin.Rows.Add(oRow)
                    oRow("IndexStar") = nIndex
                    oRow("RqsjNum") = 1
                    oRow("RqsjIn") = "'" & z_SqlStr(oWj1RowV("rqsj").Trim) & "'"
                Else
                    oRow = oTable_bmc_rqsjin.Rows(nCount - 1)
                    oRow("RqsjNum") += 1
                    oRow("RqsjIn") &= ",'" & z_SqlStr(oWj1RowV("rqsj").Trim) & "'"
                End If
                oRow("Bmc") = oWj1RowV("bmc").Trim
            End If
        Next
        oTable_bmc_rqsjin.AcceptChanges()
        Return oTable_bmc_rqsjin
    End Function
    ''' <summary>
    ''' Walks the given view positions, finds each row's rqsj in the fetched table and copies the
    ''' first match's wjzy. Positions whose rqsj is not in the table, including rows the grouping
    ''' skipped, keep their value. A Nothing or empty table changes nothing.
    ''' </summary>
    Private Shared Sub z_PutWjzy(ByVal oTable As DataTable, _
                                 ByVal oWj1View As DataView, _
                                 ByVal nIndex_star As Integer, _
                                 ByVal nIndex_end As Integer)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        Dim aRowV As DataRow()
        Dim cRqsj_filter As String
        Dim nIndex As Integer
        Dim oWj1RowV As DataRowView
        For nIndex = nIndex_star To nIndex_end
            oWj1RowV = oWj1View(nIndex)
            cRqsj_filter = "rqsj='" & oWj1RowV("rqsj").Trim & "'"
            aRowV = oTable.Select(cRqsj_filter)
            If Not aRowV Is Nothing AndAlso aRowV.Length > 0 Then
                oWj1RowV("wjzy") = aRowV(0)("wjzy")
                oWj1RowV.EndEdit()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the attachment folder of every row that passes z_CheckWjnrQx into
    ''' "&lt;zc_Target&gt;/&lt;rqsj&gt;" with LjwjJtoLocal. Each copied folder's _TempFjPreview
    ''' subfolder is then removed. Copy errors are collected and shown together at the end. nState
    ''' is not changed after it is set to 1, so the completion note and the offer to open the folder
    ''' follow every run. The count shown is the number of view rows, including rows that were
    ''' skipped or had no attachments.
    ''' </summary>
    Public Shared Function z_OutputFj(ByVal oWj8RowV1 As DataRowView, _
                                    ByVal oDtView1 As DataView, _
                                    ByVal zc_Target As String) As Integer
        Dim cError As String
        Dim c2 As String
        Dim cTemp2 As String
        Dim nState As Integer = 1
        c2 = "输出附件"
        forThreadMdi.Show()
        forThreadMdi.Text = c2
        cTemp2 = c2 & vbCrLf & "目标: " & zc_Target
        forThreadMdi.z_AddNote(cTemp2, False)

        cError = ""
        Dim nRecCount As Integer = oDtView1.Count
        Dim cResult As String
        Dim nIndex As Integer
        Dim oOneRowV As DataRowView
        Dim cError2 As String
        Dim cDirPath_tar As String
        Dim cAbandPath As String
        For nIndex = 0 To nRecCount - 1
            oOneRowV = oDtView1(nIndex)
            If modFileManager.z_CheckWjnrQx(oOneRowV.Row, False) <= 0 Then
                cResult = DataBase.Wj1Title(oOneRowV.Row)
                cTemp2 = vbCrLf & c2 & ": " & cResult
                forThreadMdi.z_AddNote(cTemp2, True)
                If oOneRowV("filenames").ToString.Length > 0 Then
                    cDirPath_tar = zc_Target & "/" & oOneRowV.Row("rqsj").ToString
                    cError2 = claDatumBusi.LjwjJtoLocal(oOneRowV.Row, oWj8RowV1, _
                                                       cDirPath_tar)
                    If cError2 = "" Then
                        '去掉刷新附件预览时，存的临时文件（不显示在输出目标中）
                        cAbandPath = cDirPath_tar & "/_TempFjPreview"
                        If System.IO.Directory.Exists(cAbandPath) = True Then
                            Call modFileSystem.FileSysOperation(cAbandPath, "", 22, True)
                        End If
                    Else
                        cError &= cError2 & vbCrLf
                    End If
                End If
            End If
        Next

        If cError <> "" Then
            If modLiheJudge.IsWebPath(oWj8RowV1("xxklj").trim()) Then
                If cError.IndexOf("下载操作被用户中断！") < 0 Then
                    cError &= vbCrLf & "提示：上述不能下载文件的原因可能是由于网站安全设置，致使有些类型文件不能下载！。"
                End If
            End If
            Dim oComForm As New dllLihe_cj2.forCommMess("提示", cError, 1)
            oComForm.ShowDialog()
        End If

        If nState > 0 Then
            cTemp2 = "输出附件数: " & nRecCount.ToString & _
                 vbCrLf & "目标: " & zc_Target
            modThreadMdi.z_EndShowDia(vbCrLf & c2 & " --操作完毕！" & _
                          vbCrLf & cTemp2, 0)

            Dim oDiaR As DialogResult
            oDiaR = MessageBox.Show(zc_Target & vbCrLf & vbCrLf & "是否打开目标文件夹？", "提示", MessageBoxButtons.YesNo)
            If oDiaR = Windows.Forms.DialogResult.Yes Then
                Call dllLihe_cj2.modOpenFile.OpenFileID(zc_Target)
                ' Minimizing the main window after opening the folder puts the opened folder in
                ' front of it.
                MainMdiForm.WindowState = FormWindowState.Minimized
            End If
        End If
        Return nState
    End Function

End Class
