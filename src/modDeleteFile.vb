Imports System.Text.Encoding
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.namSetFocus
Imports dllCommon_cj.namMessageBox
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namControl
Imports dllCommon_cj.namImage
Imports dllLihe_cj.enums
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj.modDatum
Imports dllLihe_cj.modDatumOper
Imports dllLihe_cj.modNoWaitMess
Imports dllLihe_cj.modLiheJudge
Imports dllLihe_cj2.forComm
Imports dllLihe_cj2.claPubuni2
Imports dllLihe_cj2.modGloba2

''' <summary>
''' Deletes or marks the records selected in the data file manager. z_DeleteFile checks permissions
''' and drops rows the user may not delete, then passes the work to z_Dele2 or Wj1DelFromTb. Finally
''' it updates the manager, either row by row from an rqsj list or by a full refresh.
''' </summary>
Public Class modDeleteFile

    ''' <summary>
    ''' 删除 “数据文件管理器” 选中项
    ''' </summary>  
    ''' <param name="oFileManaForm">数据文件管理器</param>  
    ''' <param name="oWj1View">提供删除记录值的 View</param>  
    ''' <param name="oWaitMess">提示信息框， maybe Nothing</param>  
    ''' <param name="nFlag">操作标志  0-正常删除； 1-清空数据；2-更新“数据管理器menu”RecNum </param>
    ''' <param name="nNoDelNum">未删除记录数</param>
    Public Overloads Shared Function z_DeleteFile(ByVal oFileManaForm As forFileMana_, _
                                                  ByVal oWj1View As System.Data.DataView, _
                                                  ByVal oWaitMess As Label, _
                                                  ByVal nFlag As Integer, _
                                                  ByRef nNoDelNum As Integer) As String
        Dim lRefresh As Boolean = False
        ' Starts with lRefresh False, so the manager is updated row by row when fewer than 100
        ' rows remain and by a full refresh otherwise.
        Return z_DeleteFile(oFileManaForm, oWj1View, oWaitMess, nFlag, nNoDelNum, lRefresh)
    End Function
    Public Overloads Shared Function z_DeleteFile(ByVal oFileManaForm As forFileMana_, _
                                                  ByVal oWj1View As System.Data.DataView, _
                                                  ByVal oWaitMess As Label, _
                                                  ByVal nFlag As Integer, _
                                                  ByRef nNoDelNum As Integer, _
                                                  ByVal lRefresh As Boolean) As String
        Dim cErrMess As String = ""
        ' Wj8RowV supplies the table number and the permission used below, so nothing can proceed
        ' without it.
        If oFileManaForm Is Nothing OrElse oFileManaForm.Wj8RowV Is Nothing Then
            Return "modDeleteFile.z_DeleteFile： oFileManaForm 对象有误！"
        End If

        ' Reset before any work, so the count covers only this call.
        nNoDelNum = 0                   '未删除记录数

        '关闭查看附件窗口
        oFileManaForm.zo_FjTextView.z_FjWindowClea2()

        If nFlag = 0 Then
            '第一个保存事项 
        End If

        Dim wj8RowV As DataRowView = oFileManaForm.Wj8RowV         '信息库 结构库记录 对象
        Dim cRqsjArr() As String = Nothing
        If Not oWaitMess Is Nothing Then
            dllLihe_cj.modNoWaitMess.ShowMess("删除数据 ...", oWaitMess)
        End If

        '-----------------------------------------------------------------------------------
        '先删除所有选中Item 所存在的 附件
        If oFileManaForm.wj5RowV("bmc").ToString.Trim = "998" Then
            If nFlag = 1 Then
                cErrMess = z_Dele2(oFileManaForm, wj8RowV, oWj1View.Table, oWaitMess, 1) '生成第一个删除记录事项 
            ElseIf nFlag = 2 Then
                cErrMess = z_Dele2(oFileManaForm, wj8RowV, oWj1View.Table, oWaitMess, 2)
            End If
            If cErrMess <> "" Then
                dllLihe_cj.modNoWaitMess.NoShow(oWaitMess)
                Return cErrMess
            End If
            ' Fewer than 100 rows are removed from the manager one rqsj at a time; 100 or more
            ' switch to a full refresh.
            If Not lRefresh AndAlso oWj1View.Count < 100 Then     '小于100条，在Forminstance更新
                cRqsjArr = z_GetRqsjArr(oWj1View)
            ElseIf Not lRefresh Then
                lRefresh = True
            End If
        End If

        ' With nFlag 2 the work is finished by the block above. Otherwise permissions are checked
        ' and the records are processed.
        If Not nFlag = 2 Then
            '-----------------------------------
            ' 删除指向“数据文件管理器”
            Dim eQx_ As dllLihe_cj.enums.XmAccessQx = CInt(oFileManaForm.wj5RowV("XmQx_i"))   'XmQx_i 1=读写， 2=只读
            Dim cbmc As String = oFileManaForm.wj5RowV("bmc").ToString.Trim
            Dim bCanModify As Boolean = False
            '判断项目权限
            If oFileManaForm.wj5RowV("bmc").ToString.Trim = "001" OrElse cbmc = "998" Then
                Dim eQx As dllLihe_cj.enums.XxkAccessQx
                eQx = modXxkCMStripAcce.GetXxkQx(wj8RowV("xxkbh"))
                If eQx = dllLihe_cj.enums.XxkAccessQx.读写 Then
                    bCanModify = True
                End If
            Else
                If eQx_ >= dllLihe_cj.enums.XmAccessQx.全控 Then
                    bCanModify = True
                End If
            End If
            '可以修改
            '---------------------------------------------------
            '不可以修改
            If Not bCanModify Then
                ' AcceptChanges first puts every row in the Unchanged state, so Delete below only
                ' marks a row and does not remove it during the For Each. The second AcceptChanges
                ' then drops the marked rows. These are the rows IsCanModi refuses; they are
                ' counted in nNoDelNum, so later steps touch only permitted rows.
                oWj1View.Table.AcceptChanges()
                For Each wj1Rowv As DataRow In oWj1View.Table.Rows
                    '该用户 是否可以删除它
                    Dim bCanDel As Boolean = CBool(IsCanModi(eQx_, wj8RowV, wj1Rowv))
                    If Not bCanDel Then
                        nNoDelNum += 1
                        wj1Rowv.Delete()
                    End If
                Next
                '---------------------------------------------------------
                If nNoDelNum > 0 Then
                    oWj1View.Table.AcceptChanges()
                End If
            End If
            ' Any refused row forces a full refresh instead of a row-by-row update, and this list
            ' replaces the one built above.
            If Not lRefresh AndAlso oWj1View.Count < 100 AndAlso nNoDelNum <= 0 Then     'nNoDel<100条，在Forminstance更新
                cRqsjArr = z_GetRqsjArr(oWj1View)
            ElseIf Not lRefresh Then
                lRefresh = True
            End If

            ' nFlag 1 marks rows through z_Dele2 mode 3. nFlag 0 first deletes from Wj1_xxkbh for
            ' bmc 998, then removes the records with Wj1DelFromTb, which runs only if that first
            ' step returned no error.
            If nFlag = 1 Then
                cErrMess = z_Dele2(oFileManaForm, wj8RowV, oWj1View.Table, oWaitMess, 3)        '生成第一个删除记录事项
            Else
                If cbmc = "998" Then
                    cErrMess = z_Dele2(oFileManaForm, wj8RowV, oWj1View.Table, oWaitMess, 2)
                End If
                If cErrMess = "" Then
                    cErrMess = claDatumBusi.Wj1DelFromTb(wj8RowV, oWj1View, oWaitMess)
                End If
            End If
        End If

        '更新“数据文件管理器”
        If cErrMess = "" Then
            ' The manager is touched only on success and only when there is work to do: a full
            ' refresh or a non-empty rqsj list.
            If lRefresh OrElse (Not cRqsjArr Is Nothing AndAlso cRqsjArr.Length > 0) Then
                If Not oWaitMess Is Nothing Then
                    dllLihe_cj.modNoWaitMess.ShowMess("更新‘数据管理器’ ...", oWaitMess)
                End If
                oFileManaForm.DelSeleDtView(cRqsjArr, lRefresh)
            End If
        End If

        dllLihe_cj.modNoWaitMess.NoShow(oWaitMess)

        Return cErrMess

    End Function

    ''' <summary>
    ''' 获取Wj1 over rqsj
    ''' </summary>  
    ''' <param name="oWj1View">Wj1View</param>  
    ''' <returns>rqsj 清单</returns>	
    Public Shared Function z_GetRqsjArr(ByVal oWj1View As DataView) As String()
        ' Returns Nothing for a missing view or one with no rows. Otherwise it returns the trimmed
        ' rqsj values in the view's own order, so rows hidden by its filter are left out.
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return Nothing
        End If

        Dim cRqsjArr(oWj1View.Count - 1) As String
        Dim i As Integer = -1
        Dim rowr As DataRowView
        For Each rowr In oWj1View
            i += 1
            cRqsjArr(i) = rowr("rqsj").ToString.Trim
        Next

        Return cRqsjArr
    End Function

    ''' <summary>
    ''' 删除附件与 记录
    ''' </summary>
    ''' <param name="oFileManaForm">数据文件管理器 对象</param>
    ''' <param name="oWj8RowV">当前记录库值 行对象</param>  
    ''' <param name="oWj1Table">待处理的 数据表 对象</param>  
    ''' <param name="oWaitMess">提示信息框， not Nothing</param>  
    Private Shared Function z_Dele2(ByVal oFileManaForm As forFileMana_, ByVal oWj8RowV As DataRowView, _
                                    ByVal oWj1Table As System.Data.DataTable, ByVal oWaitMess As Label, _
                                    ByVal nFlag As Integer) As String
        Dim cErrMess As String = ""
        Dim cDbrRightHead As String
        ' For bmc 001 and 998 no table is fixed by bmc, so mode 3 then takes the table name from
        ' each row's own bmc column.
        If oFileManaForm.wj5RowV("bmc").Trim = "001" OrElse oFileManaForm.wj5RowV("bmc").Trim = "998" Then
            cDbrRightHead = ""
        Else
            cDbrRightHead = oFileManaForm.wj5RowV("bmc").Trim
        End If

        Dim cActi, cRightTail, cTableName As String
        ' Mode 1 sets wjfl to zzzzzz and mode 2 deletes, both in Wj1_ plus xxkbh. Any other mode
        ' sets wjfl in Wj1_ plus bmc.
        Select Case nFlag
            Case 1      '标记 flag
                cRightTail = " Set wjfl='zzzzzz' Where rqsj='"
                cTableName = "Wj1_" & oWj8RowV("xxkbh").ToString
                cActi = "Update " & cTableName & cRightTail
            Case 2      '标记del
                cRightTail = " Where rqsj='"
                cTableName = "Wj1_" & oWj8RowV("xxkbh").ToString
                cActi = "Delete From " & cTableName & cRightTail
            Case Else
                cRightTail = " Set wjfl='zzzzzz' Where rqsj='"
                If Not cDbrRightHead = "" Then
                    cTableName = "Wj1_" & cDbrRightHead
                    cActi = "Update " & cTableName & cRightTail
                Else
                    cTableName = ""
                    cActi = "Update "
                End If
        End Select

        Dim aStmtA() As String = Nothing    '语句清单
        ' Statements are sent in batches of 100. The index nStmtRec0 runs from 0 to 99, and when
        ' the 100th statement lands at index 99 the batch runs and the count starts again. With
        ' 250 rows that gives two calls of 100, then a final call of 50 after the loop.
        Dim nOver As Integer = 99      '大于 nOver 一次处理
        Dim nStmtRec As Integer = 0         '实际记录数
        Dim nStmtRec0 As Integer = 0        '预备记录数
        For Each oRow As DataRow In oWj1Table.Rows
            nStmtRec += 1

            If nFlag = 3 AndAlso cDbrRightHead = "" Then
                cTableName = "Wj1_" & oRow("bmc").ToString
                cActi = "Update " & cTableName & cRightTail
            End If
            '----------------------------------------------
            ReDim Preserve aStmtA(nStmtRec0)
            ' Each statement ends with the row's trimmed rqsj in quotes, with any single quote
            ' doubled so it stays inside the literal.
            aStmtA(nStmtRec0) = cActi & oRow("rqsj").ToString.Trim.Replace("'", "''") & "'"

            If nStmtRec0 >= nOver Then  '真正处理
                ' Mode 3 goes through ChangeTable with wj8RowV and 2; the other modes go through
                ' ChangeJlTable.
                If nFlag = 3 Then
                    cErrMess = claDatumBusi.ChangeTable(oWj8RowV, aStmtA, 2)
                Else
                    cErrMess = claDatumBusi.ChangeJlTable(aStmtA)
                End If

                ' An error ends the method at once; batches already sent are not undone here.
                If Not cErrMess = "" Then
                    Return cErrMess
                End If
                If Not oWaitMess Is Nothing Then
                    ' nStmtRec counts every row processed so far, not only this batch.
                    dllLihe_cj.modNoWaitMess.ShowMess("删除记录 " & nStmtRec.ToString & " ", oWaitMess)
                End If
                aStmtA = Nothing
                nStmtRec0 = 0
                Continue For
            Else
                nStmtRec0 += 1
            End If
        Next

        ' Sends the last partial batch. It is empty when the row count is an exact multiple of
        ' 100.
        If Not aStmtA Is Nothing AndAlso aStmtA.Length > 0 Then     '真正处理
            If nFlag = 3 Then
                cErrMess = claDatumBusi.ChangeTable(oWj8RowV, aStmtA, 2)
            Else
                cErrMess = claDatumBusi.ChangeJlTable(aStmtA)
            End If
            If Not cErrMess = "" Then
                Return cErrMess
            End If
        End If

        Return cErrMess
    End Function

End Class
