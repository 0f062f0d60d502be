' Changes the wjfl value of the grid's selected or all rows in batches, and also holds helpers for
' a modal thread-status window, toolbar sizing and new wj8 rows. z_GetSeleRowsArr collects the
' DataRows behind CjWj1Grid1. z_SaveFl groups those rows by consecutive bmc into IN-lists of rqsj
' values and sends each list through z_UpdateFl as an UPDATE on wj1_<bmc>. The old wjfl and
' wj1mtime of each row in the current batch are kept in a list, so z_RestoreFl can put the
' in-memory rows back when that batch fails. z_GetNewXxkbh finds the lowest unused xxkbh from 1
' upward, and NewWj8Row fills a new row with default values.
Imports dllLihe_cj
Imports dllLihe_cj2

''' <summary>
''' Shared batch routines with no fields; the rollback buffer exists only inside one z_SaveFl call.
''' </summary>
Public Class modSxBatch
    'modSxBatch
    '------------------------------------------------------------------------------------
    '批处理【文件归档】
    '
    '函数一览：
    'Public Shared Function z_SaveFl(...) As Integer
    'Public Shared Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
    Public Shared Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
        ' Returns the rows of the bound table itself, taken from each grid row's DataBoundItem, so
        ' z_SaveFl's edits change that table directly. With no rows, ReDim to -1 gives an empty
        ' array, which z_SaveFl rejects.
        Dim arrWj1Row1() As DataRow = Nothing    '文件表1的数据行，注意：不是wj1View行！

        Dim nCount As Integer, nAddr As Integer
        Dim oWj1Row1 As DataRow
        Dim ndex As Integer

        '=== 选择所有选择行
        If IsSeleF Then
            nCount = oForFileMana.CjWj1Grid1.SelectedRows.Count
            ReDim Preserve arrWj1Row1(nCount - 1)
            ' Filling from the last slot down reverses the order of SelectedRows: with three
            ' selected rows, the first one enumerated lands in index 2 and the last in index 0.
            ndex = nCount
            For Each oWj1GridRowS As DataGridViewRow In oForFileMana.CjWj1Grid1.SelectedRows
                oWj1Row1 = CType(oWj1GridRowS.DataBoundItem, DataRowView).Row
                ndex -= 1
                arrWj1Row1(ndex) = oWj1Row1
            Next
        Else
            nCount = oForFileMana.CjWj1Grid1.RowCount
            ReDim Preserve arrWj1Row1(nCount - 1)
            ' Starts at -1 so the first increment writes index 0, keeping grid display order.
            nAddr = -1
            For Each oWj1GridRowS As DataGridViewRow In oForFileMana.CjWj1Grid1.Rows
                oWj1Row1 = CType(oWj1GridRowS.DataBoundItem, DataRowView).Row

                nAddr += 1
                arrWj1Row1(nAddr) = oWj1Row1
            Next

        End If

        Return arrWj1Row1
    End Function

    Public Shared Function z_SaveFl(ByVal cWjfls As String, _
                                    ByVal oWaitMess As Label, _
                                    ByVal oForFileMana As forFileMana_, _
                                    ByVal arrWj1Row1() As DataRow, _
                                    ByRef aRqsj_del() As String) As Integer
        ' Holds only the result of the latest z_UpdateFl call, not a total, and is the return
        ' value; it stays 0 when no row may be changed.
        Dim nChangeJlSum As Integer = 0

        Dim aRqsj() As String
        Dim cBmc As String, cBmc_Pre As String, cChangesI As String, cRqsj As String
        Dim dMtime As Date, nCount As Integer, bIs998F As Boolean
        Dim nIsNot As Integer, cRqsj_in As String, nRowSum As Integer, nCurrSum As Integer
        Dim nChangeSum As Integer, nExcept As Integer, cMess As String, cTitle As String
        Dim oWj1Row1 As DataRow
        Dim lstBufOld As New System.Collections.Generic.List(Of Object())

        ' An empty cWjfls ends the call with 0 before any row is read or changed.
        If cWjfls.Length = 0 Then
            MessageBox.Show("没有选择要变更的‘文件分类’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        If arrWj1Row1 Is Nothing OrElse arrWj1Row1.Length <= 0 Then
            Return 0
        End If

        Dim oWj8RowV As DataRowView = oForFileMana.Wj8RowV
        ' The server time for this xxklj becomes the new wj1mtime of every changed row; Nothing is
        ' taken as no network and returns 0.
        cRqsj_in = CType(claDatumBusi.GetServPara(oWj8RowV.Item("xxklj").ToString.Trim, Enums.ServerPara.ManageTime), String)
        If cRqsj_in Is Nothing Then
            MessageBox.Show("网络不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If

        ' When wj5RowV's bmc is "998", z_UpdateFl also applies the change to the wj1_<xxkbh>
        ' table.
        If oForFileMana.wj5RowV("bmc").Trim() = "998" Then
            bIs998F = True
        Else
            bIs998F = False
        End If

        '--- 文件分类：不能完整地多个分类
        cChangesI = "wjfl='" + cWjfls.Replace("'", "''") + "', wj1mtime='" + cRqsj_in + "'"
        ' Keeps the time as a Date for the in-memory rows, because cRqsj_in is reused from here on
        ' as the buffer of quoted rqsj values, each with a leading comma.
        dMtime = cRqsj_in
        '
        nExcept = 0
        ' Starts as one empty entry that the first changed row overwrites.
        ReDim aRqsj(0)
        aRqsj(0) = ""
        nCount = 0
        cRqsj_in = ""
        ' Caps one UPDATE at 99 rqsj values.
        nCurrSum = 99
        nChangeSum = 0
        cBmc_Pre = ""
        nIsNot = 0
        nRowSum = 0
        ' Batches flush when bmc changes or 99 values are held. Example: bmc A, A, B sends
        ' 'r1','r2' to wj1_A when B arrives, then starts a new batch with B's rqsj, which the
        ' block after the loop sends.
        For nRowSum = 0 To arrWj1Row1.Length - 1
            oWj1Row1 = arrWj1Row1(nRowSum)
            cBmc = oWj1Row1.Item("bmc").Trim
            ' While the buffer is empty, the current row's bmc becomes the batch's bmc, even for a
            ' row that is then refused.
            If cRqsj_in = "" Then
                cBmc_Pre = cBmc
            End If
            cRqsj = oWj1Row1.Item("rqsj").ToString.Trim()
            '
            Dim xXmQx As Enums.XmAccessQx
            If oForFileMana.wj5RowV("bmc").Trim() = "001" Then
                xXmQx = modXxkCMStripAcce.GetXmQx(oWj8RowV.Item("xxkbh"), cBmc)
            Else
                xXmQx = oForFileMana.wj5RowV("XmQx_i")
            End If

            If modLiheJudge.IsCanModi(xXmQx, _
                                      oWj8RowV, oWj1Row1) Then
                If cBmc_Pre = cBmc AndAlso nChangeSum < nCurrSum Then    '...缓存中要有指定数目的rqsj
                    nChangeSum += 1
                    cRqsj_in += ",'" + cRqsj.Replace("'", "''") + "'"

                ElseIf cRqsj_in <> "" Then    '缓存区的rqsj已满
                    '--- 变更数据库
                    modNoWaitMess.ShowMess("变更分类记录 " + (nIsNot + 1).ToString + "～" + (nRowSum + 1).ToString + " ", oWaitMess)
                    ' The current row opens the next batch, so the next progress message starts at
                    ' its 1-based number.
                    nIsNot = nRowSum
                    cRqsj_in = cRqsj_in.Substring(1)

                    ' On failure lstBufOld holds only this batch's rows, since it is cleared after
                    ' each success; earlier batches stay changed and the loop stops.
                    nChangeJlSum = z_UpdateFl(oWj8RowV, cBmc_Pre, cChangesI, cRqsj_in, bIs998F)
                    If nChangeJlSum <= 0 Then    '...失败
                        z_RestoreFl(lstBufOld)
                        nChangeSum = 0
                        cRqsj_in = ""
                        Exit For

                    Else    'Ok
                        lstBufOld.Clear()
                        nChangeSum = 1
                        ' The new batch is seeded with the current row, so its count is 1.
                        cRqsj_in = ",'" + cRqsj.Replace("'", "''") + "'"
                        cBmc_Pre = cBmc
                    End If
                End If

                ' Counts every row accepted for change, including those in a batch that later
                ' fails.
                nCount += 1
                ReDim Preserve aRqsj(nCount - 1)
                aRqsj(nCount - 1) = cRqsj    '...仅记录作删除处理！

                ' Saves the old values before overwriting them, so a failed batch can be reverted
                ' in memory.
                lstBufOld.Add(New Object() {oWj1Row1, oWj1Row1.Item("wjfl"), oWj1Row1.Item("wj1mtime")})
                oWj1Row1.Item("wjfl") = cWjfls    '...防止错判断
                oWj1Row1.Item("wj1mtime") = dMtime    '...同上
            Else
                ' Rows refused by IsCanModi are only counted for the final message.
                nExcept += 1
            End If
        Next

        '--- 变更数据库
        If cRqsj_in <> "" AndAlso cBmc_Pre <> "" Then
            ' After a full loop nRowSum equals arrWj1Row1.Length, which is the 1-based number of
            ' the last row; after Exit For cRqsj_in is empty and this block is skipped.
            modNoWaitMess.ShowMess("变更分类记录 " + (nIsNot + 1).ToString + "～" + nRowSum.ToString + " ", oWaitMess)
            cRqsj_in = cRqsj_in.Substring(1)
            nChangeJlSum = z_UpdateFl(oWj8RowV, cBmc_Pre, cChangesI, cRqsj_in, bIs998F)
            If nChangeJlSum <= 0 Then
                z_RestoreFl(lstBufOld)
            End If
        End If

        '--- 删除完毕，批处理完备，记录状态
        If nChangeJlSum > 0 Then
            cMess = "变更记录的数量为: " + nCount.ToString
            If nExcept > 0 Then
                cMess += vbCrLf + "用户对有些文档没有修改权限，因此有 " + nExcept.ToString + " 个文档没有被变更！"
            End If

            If nCount > 0 Then
                oForFileMana.wj1View.Table.AcceptChanges()    '...这样才能再调用

                ' aRqsj_del receives the changed rqsj values only when InFileManager returns
                ' False; otherwise the caller's array is left as passed.
                If Not oForFileMana.InFileManager(oForFileMana.Wj8RowV("xxkbh"), oForFileMana.wj5RowV("bmc").Trim, cWjfls, 2) Then
                    aRqsj_del = aRqsj
                End If
            End If

            cTitle = "‘变更文件分类’操作完毕！" + vbCrLf + vbCrLf + cMess
            modMsgBox.z_ShowMsgBox(modMsgBox.zen_TsBh.Normal, cTitle, True)
        End If

        ' Clears the wait message on every path past the early returns, including failure.
        modNoWaitMess.NoShow(oWaitMess)
        Return nChangeJlSum
    End Function

    ''' <summary>
    ''' Each entry is {row, old wjfl, old wj1mtime}; the list is cleared afterward so the same
    ''' values are never restored twice.
    ''' </summary>
    Private Shared Sub z_RestoreFl(ByVal lstOld As System.Collections.Generic.List(Of Object()))
        For Each aOld As Object() In lstOld
            CType(aOld(0), DataRow).Item("wjfl") = aOld(1)
            CType(aOld(0), DataRow).Item("wj1mtime") = aOld(2)
        Next
        lstOld.Clear()
    End Sub

    Private Shared Function z_UpdateFl(ByVal oWj8RowV1 As DataRowView, _
                                       ByVal cBmc1 As String, _
                                       ByVal cChanges1 As String, _
                                       ByVal cRqsj_jh As String, _
                                       ByVal IsSqXm As Boolean) As Integer
        ' bmc "A1" targets wj1_A1, and a cRqsj_jh of 'r1','r2' gives WHERE rqsj IN ('r1','r2').
        Dim cWjTable1 As String = "wj1_" + cBmc1
        Dim nChangeJlSum As Integer

        Dim cSQL_upda As String = "Update " + cWjTable1 + " Set " + cChanges1 + _
            " Where rqsj IN (" + cRqsj_jh + ")"
        ' The second table is updated only after the first succeeds.
        nChangeJlSum = claDatumBusi.ChangeTable(oWj8RowV1, cSQL_upda)
        ' Returns ChangeTable's count for the first table, forced to 0 when the second update
        ' reports below 0, which makes z_SaveFl restore its rows and stop.
        If nChangeJlSum > 0 Then
            If IsSqXm Then
                cWjTable1 = "wj1_" + oWj8RowV1("xxkbh").ToString
                cSQL_upda = "Update " + cWjTable1 + " Set " + cChanges1 + _
                    " Where rqsj IN (" + cRqsj_jh + ")"
                If claDatumBusi.ChangeJlTable(cSQL_upda) < 0 Then
                    MessageBox.Show("批处理操作有误：" + vbCrLf + "可能是网络故障！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    nChangeJlSum = 0
                End If
            End If
        Else
            MessageBox.Show("批处理操作有误：" + vbCrLf + "可能是网络故障！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return nChangeJlSum
    End Function
End Class
Public Class modThreadMdi
    'modThreadMdi
    '------------------------------------------------------------------------------------
    '显示线程状态的窗口：用Modal表示？
    '
    '函数一览：
    'Public Shared Sub z_ShowDia(...)
    'Public Shared Sub z_EndShowDia()
    'Public Shared Sub z_EndShowDia(...)
    '
    '窗口带控件的函数库：
    '没有控件


    Public Shared Sub z_ShowDia(ByVal cMess_proc As String, _
                                ByVal cMess_end As String, _
                                ByVal nFlag As Integer)
        ' Shows a new modal copy titled cMess_proc that carries the note text held by forThreadMdi
        ' plus cMess_end; the call blocks until the copy is closed and then disposes it.
        Dim oForThreadMdi As New forThreadMdi
        With oForThreadMdi
            .Text = cMess_proc
            .ediNote.Text = forThreadMdi.ediNote.Text     ' Text: Mono writes Chinese into Rtf as \'XXXX, which reads back garbled
            .z_AddEndNote(cMess_end, True, nFlag)
            .butCancel.Enabled = True

            .MinimizeBox = False : .WindowState = FormWindowState.Normal
            .Activate()
            .z_GotoEnd()
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Public Shared Sub z_EndShowDia()
        ' Nothing happens while zc_Show is Nothing.
        If forThreadMdi.zc_Show Is Nothing Then
            Return
        End If

        ' Title and note are copied first and the copy is marked "IsEnd". forThreadMdi is closed
        ' through z_close before the copy is shown modally, so the final text appears after the
        ' running window closes.
        Dim oForThreadMdi As New forThreadMdi
        With oForThreadMdi
            .Text = forThreadMdi.Text
            .ediNote.Text = forThreadMdi.ediNote.Text
            .zc_Show = "IsEnd"
            forThreadMdi.z_close()
            .butCancel.Enabled = True

            .MinimizeBox = False : .WindowState = FormWindowState.Normal
            .Activate()
            .z_GotoEnd()
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    Public Shared Sub z_EndShowDia(ByVal cMess As String, _
                                   ByVal nFlag As Integer)
        If forThreadMdi.zc_Show Is Nothing Then
            Return
        End If

        ' The message is appended to forThreadMdi's note first, so the copy made by z_EndShowDia
        ' includes it.
        forThreadMdi.z_AddEndNote(cMess, True, nFlag)
        z_EndShowDia()
    End Sub

End Class
Public Module modToolStrip
    'modToolStrip1
    'From:Module:modButtonStrip
    '------------------------------------------------------------------------------------
    'Tool + Button + build  
    '函数一览：
    'Public Function ShowTooSetForm1(...) As Boolean
    'Public Sub ToolStripSet1(...)


    '针对带文字的， 20%－－Enums.ToolStripState.Text: 
    '针对不带文字的，              Enums.ToolStripState.NoText: 
    '
    Public Function ShowTooSetForm1(ByVal oToopStrip As ToolStrip) As Boolean
        ' Comparing with nToolStripNow detects whether the dialog changed
        ' claPubuni2.MainToolStrip; the strip is reset only for OK plus a change.
        Dim IsChange1 As Boolean = False
        Dim nToolStripNow As Integer = claPubuni2.MainToolStrip
        Dim oForToolStrip As New forToolStrip

        With oForToolStrip
            .ShowDialog()

            If .DialogResult = DialogResult.OK And nToolStripNow <> claPubuni2.MainToolStrip Then
                ToolStripSet1(oToopStrip, claPubuni2.MainToolStrip)
                IsChange1 = True
            End If
        End With
        oForToolStrip.Dispose()

        Return IsChange1
    End Function
    Public Sub ToolStripSet1(ByVal oToopStrip As ToolStrip, ByVal nState As Integer)
        Dim nsTyle1 As Integer '...ToolStripItemDisplayStyle
        Dim cName1 As String
        Dim nWidth As Integer, nHeight As Integer
        ' Only states 1 and 2 size and show the strip; any other value hides it. The base sizes
        ' are 54x36 with text and 25x23 without.
        If nState = 1 Or nState = 2 Then
            cName1 = ""
            Select Case nState
                Case 1
                    nWidth = 54 : nHeight = 36
                    nsTyle1 = 3        'ToolStripItemDisplayStyle.ImageAndText
                Case 2
                    nWidth = 25 : nHeight = 23
                    nsTyle1 = 2        'ToolStripItemDisplayStyle.Image
            End Select
            ' Scales only from 110 up. For example, 125 turns 54x36 into 68x45, because Math.Round
            ' rounds 67.5 to the even 68.
            If modGlobal.shaSysSizeLarge >= 110 Then
                nWidth = CInt(Math.Round(nWidth * modGlobal.shaSysSizeLarge / 100, 0))
                nHeight = CInt(Math.Round(nHeight * modGlobal.shaSysSizeLarge / 100, 0))
            End If
            '
            For nAddr As Integer = 0 To oToopStrip.Items.Count - 1
                cName1 = oToopStrip.Items(nAddr).Name.ToUpper
                ' Items whose upper-cased Name starts with "TD" get 7 extra pixels of width.
                If cName1.Substring(0, 2) = "TD" Then    'Store ToolDropSepera
                    oToopStrip.Items(nAddr).Width = nWidth + 7
                Else
                    oToopStrip.Items(nAddr).Width = nWidth
                End If
                oToopStrip.Items(nAddr).Height = nHeight
                oToopStrip.Items(nAddr).DisplayStyle = nsTyle1
            Next

            '
            If oToopStrip.Visible = False Then oToopStrip.Visible = True
        Else
            oToopStrip.Visible = False
        End If
    End Sub
End Module
Public Class modXxkEdit
    'modXxkEdit
    '----------------------------------------------------------------------------------------
    '函数一览：
    'Public Shared Function z_GetNewXxkbh() As Integer
    'Public Shared Function NewWj8Row(...) As DataRow
    '
    '函数库带控件的一览：
    '没有控件


    '=== 本机有唯一的编号
    Public Shared Function NewWj8Row(ByVal nXxkbh1 As Integer, _
                                     ByVal cXxkmc As String, _
                                     ByVal cXxklj As String) As DataRow

        ' The row is created from shaWJ8_v's table but not added to it. Every connection and
        ' backup field gets an empty or zero default, and the database type is Access.
        Dim oWj8Row1 As DataRow = modGloba2.shaWJ8_v.Table.NewRow
        oWj8Row1.Item("xxkbh") = nXxkbh1
        oWj8Row1.Item("xxkmc") = cXxkmc
        oWj8Row1.Item("xxklj") = cXxklj
        oWj8Row1.Item("yhname") = ""
        oWj8Row1.Item("AccessMm") = ""
        ' Places the row after those the view shows: with 4 visible rows, xxksx is 5.
        oWj8Row1.Item("xxksx") = modGloba2.shaWJ8_v.Count + 1    '...存入数据中
        oWj8Row1.Item("UniqueKey") = modUniqueId.UniqueStr
        oWj8Row1.Item("bfrq") = #1/1/1900#
        oWj8Row1.Item("bfklj") = ""
        oWj8Row1.Item("zdbf") = False
        oWj8Row1.Item("ConnState_n") = 0
        oWj8Row1.Item("bfkId") = ""
        oWj8Row1.Item("DaType_n") = Enums.SjkTYpe.Access

        oWj8Row1.Item("PageRecNu_n") = 0

        oWj8Row1.Item("DaServer") = ""
        oWj8Row1.Item("Sjkname") = ""
        oWj8Row1.Item("SqlLogName") = ""
        oWj8Row1.Item("SqlLogMm") = ""

        Return oWj8Row1

    End Function

#Region "班级新的名称"
    '以考虑到本地没有的，接近于填补过来！   -----2010.11.11修
    Public Shared Function z_GetNewXxkbh() As Integer
        ' Tries 1, 2, 3… against the whole table, not only the view. Gaps are filled, so with
        ' xxkbh 1, 2 and 4 present the result is 3.
        Dim nNewXxkbh As Integer = 1

        Do
            Dim cSQL1_call As String = "xxkbh=" + nNewXxkbh.ToString
            Dim wj8Rows() As DataRow = modGloba2.shaWJ8_v.Table.Select(cSQL1_call)
            If wj8Rows Is Nothing OrElse wj8Rows.Length = 0 Then
                Exit Do
            End If

            nNewXxkbh += 1
        Loop

        Return nNewXxkbh
    End Function
#End Region
End Class
