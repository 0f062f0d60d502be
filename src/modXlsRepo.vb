''' <summary>
''' Shared helpers for building statistics tables and their field lists. Subject codes and names are
''' pulled from a subject view, and typed columns are added to a base table by field-name prefix.
''' Grade-band counts from each subject are summed into one seven-slot array. Fixed definition views
''' give (sx_mc name, sx_zd field, sx_cd length, sx_sx order) rows sorted by sx_sx. Item tables give
''' display name in column 0 and field name in column 1; a parallel Boolean array over their rows
''' drives both the textbox summary and the list of selected indices.
''' </summary>
Public Class modXlsRepo
    ''' <summary>
    ''' Rows are written from index 0 up, so the arrays' earlier contents are replaced; when no row
    ''' qualifies, both arrays come back as they were passed in.
    ''' </summary>
    Public Shared Sub z_PutKskm(ByVal oWj5View As DataView, _
                         ByRef aKm_Bxm() As String, ByRef aKm_Bmc() As String)
        Dim k As Integer = -1
        Dim cBmc As String
        Dim oSyRowV As DataRowView
        For Each oSyRowV In oWj5View
            cBmc = oSyRowV.Item("bmc").Trim
            '顺序，QxFlag >=1 (排序、统计、参加)；缺考001；合计998；其他科目403
            If oSyRowV.Item("XmQx_i") >= dllLihe_cj.Enums.XmAccessQx.允许 _
               AndAlso cBmc <> "001" AndAlso cBmc <> "998" AndAlso cBmc <> "403" Then
                ' k starts at -1, so the first qualifying row makes both arrays length 1; the two
                ' arrays always stay the same length and index-aligned.
                k = k + 1
                ReDim Preserve aKm_Bxm(k)
                ReDim Preserve aKm_Bmc(k)
                aKm_Bxm(k) = oSyRowV.Item("bxm").Trim
                aKm_Bmc(k) = oSyRowV.Item("bmc").Trim
            End If
        Next
    End Sub

    ''' <summary>
    ''' Column 1 of each aSxZdmc row holds a field name; a column is added only if the table lacks
    ''' it, so duplicate names and base-table fields are skipped.
    ''' </summary>
    Public Shared Function z_CreaWj1Tb(ByVal aSxZdmc(,) As String) As DataTable
        Dim oWj1Tb As DataTable = claDatumBus_st.z_Wj1BaseTable
        Dim i As Integer
        Dim cZdmc As String
        Dim oCol As DataColumn
        For i = 0 To aSxZdmc.GetLength(0) - 1
            cZdmc = aSxZdmc(i, 1)
            If Not oWj1Tb.Columns.Contains(cZdmc) Then
                ' The type is chosen by prefix, ignoring case: WJ1_C gives String, WJ1_I gives
                ' Double, WJ1_T gives DateTime, so "wj1_i81" becomes a Double column.
                If cZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                    oCol = New DataColumn(cZdmc, GetType(String))
                ElseIf cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                    oCol = New DataColumn(cZdmc, GetType(Double))
                ElseIf cZdmc.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                    oCol = New DataColumn(cZdmc, GetType(DateTime))
                Else
                    oCol = Nothing
                    MessageBox.Show("意外错误！", "claDatumBus_st.z_CreaWj1Tb", MessageBoxButtons.OK)
                End If
                oWj1Tb.Columns.Add(oCol)

            End If

        Next
        Return oWj1Tb
    End Function
    ''' <summary>
    ''' arrMc and arrId are parallel; the first exact, case-sensitive match of cId picks the name at
    ''' the same index, and an absent id yields "".
    ''' </summary>
    Public Shared Function z_IdToMc(ByVal arrMc() As String, ByVal arrId() As String, ByVal cId As String) As String
        Dim cMc As String = ""
        Dim nIndex As Integer = Array.IndexOf(Of String)(arrId, cId)
        If nIndex >= 0 Then cMc = arrMc(nIndex)
        Return cMc
    End Function

    '成绩等级 等级名称
    '优+   优      良      及格    不及格
    '优++ 优+ 优 优- 良 良- 及格 不及格
    Public Shared Function z_arrFsdjMc1() As String()
        Dim arrFsdjMc(4) As String
        arrFsdjMc(0) = "优+"
        arrFsdjMc(1) = "优"
        arrFsdjMc(2) = "良"
        arrFsdjMc(3) = "及格"
        arrFsdjMc(4) = "不及格"

        Return arrFsdjMc
    End Function

    ''' <summary>
    ''' Eight grade names from highest to lowest; z_arrTjItems_bj2 takes them as its first eight
    ''' labels in this order.
    ''' </summary>
    Public Shared Function z_arrFsdjMc2() As String()
        Dim arrFsdjMc(7) As String
        arrFsdjMc(0) = "优++"
        arrFsdjMc(1) = "优+"
        arrFsdjMc(2) = "优"
        arrFsdjMc(3) = "优-"
        arrFsdjMc(4) = "良"
        arrFsdjMc(5) = "良-"
        arrFsdjMc(6) = "及格"
        arrFsdjMc(7) = "不及格"

        Return arrFsdjMc
    End Function

    Public Shared Function z_GetFsdjArr1(ByVal oWj8RowV As DataRowView, _
                                  ByVal cKmBmc As String, ByVal cKsbh As String) As Integer()
        ' Nothing here means the subject has no grade-band settings for that exam, and the caller
        ' counts it as unset.
        Dim oSyRow As DataRow = claDatumBus_st.z_GetKsxm_fsdj(oWj8RowV, cKmBmc, cKsbh)
        If oSyRow Is Nothing Then Return Nothing
        ' Only four counts are returned, for the four upper bands; no value is read for the lowest
        ' grade.
        Dim aParams(3) As Integer
        aParams(0) = CType(oSyRow.Item("WJ1_I03"), Integer)   '优+ 临时人数（或电脑中存放的fsdj_r的计数值）
        aParams(1) = CType(oSyRow.Item("WJ1_I04"), Integer)   '优 
        aParams(2) = CType(oSyRow.Item("WJ1_I05"), Integer)   '良
        aParams(3) = CType(oSyRow.Item("WJ1_I06"), Integer)   '及格

        Return aParams
    End Function

    Public Shared Function z_GetFsdjArr2(ByVal oWj8RowV As DataRowView, ByVal cKsbh As String, _
                            ByVal aHzkmBmc() As String) As Integer()
        ' An empty exam number or subject list returns Nothing without showing any message.
        If cKsbh = "" Then Return Nothing
        If aHzkmBmc Is Nothing OrElse aHzkmBmc.Length <= 0 Then Return Nothing

        ' Seven slots: the four band counts at even positions 0, 2, 4, 6, and the sums of adjacent
        ' bands at odd positions 1, 3, 5.
        Dim cnHzkmCount As Integer = 7
        Dim aResu(cnHzkmCount - 1) As Integer

        Dim nNoSet As Integer = 0  '为设置的计数值
        Dim aParams() As Integer
        Dim cBmc As String
        Dim k As Integer

        Dim nSuperYx As Integer
        Dim nYx As Integer, nLh As Integer, k2 As Integer
        For k = 0 To aHzkmBmc.Length - 1
            cBmc = aHzkmBmc(k)
            aParams = z_GetFsdjArr1(oWj8RowV, cBmc, cKsbh)
            ' A subject with no settings adds nothing to the totals and is only counted for the
            ' message shown after the loop.
            If aParams IsNot Nothing AndAlso aParams.Length >= 4 Then
                nSuperYx = aParams(0) + aParams(1)
                nYx = aParams(1) + aParams(2)
                nLh = aParams(2) + aParams(3)
                k2 = -1
                Dim nN1 As Integer
                ' k2 moves one slot per band plus one extra slot after bands 0 to 2. With counts
                ' (2,4,6,8) the slots become 2, 6, 4, 10, 6, 14, 8.
                For nN1 = 0 To aParams.Length - 1
                    k2 = k2 + 1
                    aResu(k2) = aResu(k2) + aParams(nN1)
                    If nN1 = 0 Then
                        k2 = k2 + 1
                        aResu(k2) = aResu(k2) + nSuperYx
                    ElseIf nN1 = 1 Then
                        k2 = k2 + 1
                        aResu(k2) = aResu(k2) + nYx
                    ElseIf nN1 = 2 Then
                        k2 = k2 + 1
                        aResu(k2) = aResu(k2) + nLh
                    End If
                Next
            Else
                nNoSet = nNoSet + 1
            End If
        Next

        ' Each odd slot holds two bands' counts added together and is halved to their mean, so the
        ' example gives 3, 5 and 7. Storing back into Integer rounds a half to the even number, so
        ' 5 becomes 2 and 7 becomes 4.
        If aResu(1) <> 0 Then aResu(1) = Math.Round(aResu(1) / 2, 1)
        If aResu(3) <> 0 Then aResu(3) = Math.Round(aResu(3) / 2, 1)
        If aResu(5) <> 0 Then aResu(5) = Math.Round(aResu(5) / 2, 1)

        ' One message after the loop reports how many subjects were skipped; the partial totals
        ' are still returned.
        If nNoSet > 0 Then
            Dim cMsg As String = "当前考试（" & cKsbh & "）中有 " & nNoSet.ToString & " 个科目没有设置‘优、良、...’分数段，故缺少该科目‘分数等级’的累加值。"
            Dim cTip As String = vbCrLf & "注：" & vbCrLf & _
                         "打开‘数据管理器’，选择‘信息库 →考试信息设置表 →全年级’，在‘考试信息’记录列表栏中，用鼠标双击指定记录，" & _
                         "在弹出的选单中选择‘考试细目’，打开‘考试细目管理器’，就可以设置‘优、良、...’等分数值了。"
            MessageBox.Show(cMsg & vbCrLf & cTip _
                            , "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return aResu
    End Function

    ''' <summary>
    ''' For each true flag, the item name in column 0 is appended with ", ". The flag array sets the
    ''' loop length, so it must not be longer than aTjItems.
    ''' </summary>
    Public Shared Sub z_TexTjSele(ByVal aTjItems(,) As String, ByVal aIncluItems() As Boolean, _
                           ByVal oTexTjSele As TextBox)
        oTexTjSele.Text = ""
        Dim k As Integer
        For k = 0 To aIncluItems.Length - 1
            If aIncluItems(k) Then oTexTjSele.Text &= aTjItems(k, 0) & ", "
        Next
        ' Removes the trailing ", ". For flags (True, False, True) over z_arrTjItems_3 the text
        ' becomes "年级排名, 排名变化"; with no flags set it stays empty.
        If oTexTjSele.Text <> "" Then
            oTexTjSele.Text = oTexTjSele.Text.Substring(0, oTexTjSele.Text.Length - 2)
        End If
    End Sub

    ''' <summary>
    ''' Returns the positions of the true flags in ascending order, for example (False, True, True)
    ''' gives {1, 2}; with no flag set it returns Nothing rather than an empty array.
    ''' </summary>
    Public Shared Function z_GetInclTjArr(ByVal aTjSele() As Boolean) As Integer()
        Dim aResu() As Integer = Nothing
        Dim nResu As Integer = -1
        Dim k As Integer
        For k = 0 To aTjSele.Length - 1
            If aTjSele(k) Then
                nResu = nResu + 1
                ReDim Preserve aResu(nResu)
                aResu(nResu) = k
            End If
        Next
        Return aResu
    End Function


    'WJ1_C83: 考试编号
    '    WJ1_C81: 学号
    '    WJ1_C82: 姓名
    '    WJ1_I81  总分
    Public Shared Function z_CreaWj1bV_2(ByVal aXk_Bxm() As String, _
                                  ByVal aXk_Bmc() As String) As DataView
        ' Returns Nothing when aXk_Bxm is null or empty; otherwise the same four fixed rows are
        ' built whatever the arrays hold.
        If aXk_Bxm Is Nothing OrElse aXk_Bxm.Length = 0 Then Return Nothing
        Dim oSyWj1bTb As DataTable = dllLihe_cj.DataBase.z_CreaWj1bTable
        Dim nSx As Integer
        Dim oSyRow As DataRow

        nSx = 0
        ' nSx is raised before each row, so the order values run 1 to 4 and the view sorted on
        ' sx_sx lists the rows as added.
        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "考试编号"
        oSyRow.Item("sx_zd") = "WJ1_C83"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "学号"
        oSyRow.Item("sx_zd") = "WJ1_C81"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "姓名"
        oSyRow.Item("sx_zd") = "WJ1_C82"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "总分"
        oSyRow.Item("sx_zd") = "WJ1_I81"
        ' Text fields get sx_cd 10; the numeric total field gets 0.
        oSyRow.Item("sx_cd") = 0
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        Return claDatumBusi.CreaTbView(oSyWj1bTb, "sx_sx")
    End Function

    'WJ1_C81: 学号
    'WJ1_C82: 姓名
    '
    Public Shared Function z_CreaWj1bV_3() As DataView
        ' The same pattern as z_CreaWj1bV_2 with only the two identity rows, ordered 1 and 2, and
        ' with no input to check.
        Dim oSyWj1bTb As DataTable = dllLihe_cj.DataBase.z_CreaWj1bTable
        Dim nSx As Integer
        Dim oSyRow As DataRow

        nSx = 0
        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "学号"
        oSyRow.Item("sx_zd") = "WJ1_C81"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "姓名"
        oSyRow.Item("sx_zd") = "WJ1_C82"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        Return claDatumBusi.CreaTbView(oSyWj1bTb, "sx_sx")
    End Function

    'WJ1_C83: 考试编号
    'WJ1_C81: 学号
    'WJ1_C82: 姓名
    'WJ1_C02：项目名称
    'WJ1_I81: 总分
    Public Shared Function z_arrTjItems_12() As String(,)
        ' Ten items; the row index is the position a flag array must match in z_TexTjSele and
        ' z_GetInclTjArr.
        Dim arrTjItems(9, 1) As String
        arrTjItems(0, 0) = "满分分数"
        arrTjItems(1, 0) = "年级排名"
        arrTjItems(2, 0) = "班排名"
        arrTjItems(3, 0) = "年平均分"
        arrTjItems(4, 0) = "班平均分"
        arrTjItems(5, 0) = "年最高分"
        arrTjItems(6, 0) = "班最高分"
        arrTjItems(7, 0) = "年N1名分数"
        arrTjItems(8, 0) = "年N2名分数"
        arrTjItems(9, 0) = "年N3名分数"

        arrTjItems(0, 1) = "WJ1_IMffs"
        arrTjItems(1, 1) = "WJ1_INpm"
        arrTjItems(2, 1) = "WJ1_IBpm"
        arrTjItems(3, 1) = "WJ1_INpjz"
        arrTjItems(4, 1) = "WJ1_IBpjz"
        arrTjItems(5, 1) = "WJ1_INzgz"
        arrTjItems(6, 1) = "WJ1_IBzgz"
        arrTjItems(7, 1) = "WJ1_IN1"
        arrTjItems(8, 1) = "WJ1_IN2"
        arrTjItems(9, 1) = "WJ1_IN3"

        Return arrTjItems
    End Function

    'WJ1_I81: 总分
    'wj1_inpm:  年级排名
    'wj1_ibpm   班排名
    'wj1_iPmbh  排名变化
    Public Shared Function z_arrTjItems_3() As String(,)
        ' Three ranking items for the same selection routines; their field names also appear in
        ' the comment above.
        Dim arrTjItems(2, 1) As String
        arrTjItems(0, 0) = "年级排名"
        arrTjItems(1, 0) = "班排名"
        arrTjItems(2, 0) = "排名变化"

        arrTjItems(0, 1) = "WJ1_INpm"
        arrTjItems(1, 1) = "WJ1_IBpm"
        arrTjItems(2, 1) = "WJ1_IPmbh"

        Return arrTjItems
    End Function

    'WJ1_Cbj     班级
    '    WJ1_Ipm     排名
    '    WJ1_Ipjz  平均分
    '    WJ1_Izgz     最高分
    '    WJ1_Izdz     最低分
    '    WJ1_Iksrs    考试人数
    Public Shared Function z_CreaWj1bV_bj12() As DataView
        ' The class row comes first with order 1; the five statistics follow with orders 2 to 6
        ' and sx_cd 0.
        Dim oSyWj1bTb As DataTable = dllLihe_cj.DataBase.z_CreaWj1bTable
        Dim nSx As Integer
        Dim oSyRow As DataRow

        nSx = 0
        nSx = nSx + 1
        oSyRow = oSyWj1bTb.NewRow
        oSyRow.Item("sx_mc") = "班级"
        oSyRow.Item("sx_zd") = "WJ1_Cbj"
        oSyRow.Item("sx_cd") = 10
        oSyRow.Item("sx_sx") = nSx
        oSyWj1bTb.Rows.Add(oSyRow)

        Dim arrTjItems(,) As String = New String(4, 1) {}
        arrTjItems(0, 0) = "排名"
        arrTjItems(1, 0) = "平均分"
        arrTjItems(2, 0) = "最高分"
        arrTjItems(3, 0) = "最低分"
        arrTjItems(4, 0) = "考试人数"

        arrTjItems(0, 1) = "WJ1_Ipm"
        arrTjItems(1, 1) = "WJ1_Ipjz"
        arrTjItems(2, 1) = "WJ1_Izgz"
        arrTjItems(3, 1) = "WJ1_Izdz"
        arrTjItems(4, 1) = "WJ1_Iksrs"

        Dim i As Integer
        ' Rows are built from the local name/field table, so a statistic added there gets the next
        ' order value with no other change.
        For i = 0 To arrTjItems.GetLength(0) - 1
            nSx = nSx + 1
            oSyRow = oSyWj1bTb.NewRow
            oSyRow.Item("sx_mc") = arrTjItems(i, 0)
            oSyRow.Item("sx_zd") = arrTjItems(i, 1)
            oSyRow.Item("sx_cd") = 0
            oSyRow.Item("sx_sx") = nSx
            oSyWj1bTb.Rows.Add(oSyRow)
        Next

        Return claDatumBusi.CreaTbView(oSyWj1bTb, "sx_sx")
    End Function


    'WJ1_ISupYx  
    'WJ1_IYx     WJ1_IYx_Lh  WJ1_ILh
    'WJ1_IRs
    'WJ1_IN1     WJ1_IN2     WJ1_IN3
    Public Shared Function z_arrTjItems_bj1() As String(,)
        ' Eight items: the five grade labels in z_arrFsdjMc1 order paired with their band fields,
        ' then three threshold counts at rows 5 to 7.
        Dim arrFsdjMc() As String = z_arrFsdjMc1()
        Dim arrTjItems(7, 1) As String
        arrTjItems(0, 0) = arrFsdjMc(0)
        arrTjItems(1, 0) = arrFsdjMc(1)
        arrTjItems(2, 0) = arrFsdjMc(2)
        arrTjItems(3, 0) = arrFsdjMc(3)
        arrTjItems(4, 0) = arrFsdjMc(4)

        arrTjItems(0, 1) = "WJ1_ISupYx"
        arrTjItems(1, 1) = "WJ1_IYx"
        arrTjItems(2, 1) = "WJ1_ILh"
        arrTjItems(3, 1) = "WJ1_IJg"
        arrTjItems(4, 1) = "WJ1_IBjg"

        arrTjItems(5, 0) = "≥N1"
        arrTjItems(6, 0) = "≥N2"
        arrTjItems(7, 0) = "≥N3"
        arrTjItems(5, 1) = "WJ1_IN1"
        arrTjItems(6, 1) = "WJ1_IN2"
        arrTjItems(7, 1) = "WJ1_IN3"

        Return arrTjItems
    End Function

    'WJ1_ISupYx  WJ1_IYx_Yx
    'WJ1_IYx     WJ1_IYx_Lh  WJ1_ILh     WJ1_ILh_Jg
    'WJ1_IJg     
    'WJ1_IBjg
    'WJ1_IN1     WJ1_IN2     WJ1_IN3
    Public Shared Function z_arrTjItems_bj2() As String(,)
        ' Eleven items: the eight grade labels in z_arrFsdjMc2 order paired with their band
        ' fields, then the three threshold counts at rows 8 to 10.
        Dim arrFsdjMc() As String = z_arrFsdjMc2()
        Dim arrTjItems(10, 1) As String
        arrTjItems(0, 0) = arrFsdjMc(0)
        arrTjItems(1, 0) = arrFsdjMc(1)
        arrTjItems(2, 0) = arrFsdjMc(2)
        arrTjItems(3, 0) = arrFsdjMc(3)
        arrTjItems(4, 0) = arrFsdjMc(4)
        arrTjItems(5, 0) = arrFsdjMc(5)
        arrTjItems(6, 0) = arrFsdjMc(6)
        arrTjItems(7, 0) = arrFsdjMc(7)

        arrTjItems(0, 1) = "WJ1_ISupYx"
        arrTjItems(1, 1) = "WJ1_IYx_Yx"
        arrTjItems(2, 1) = "WJ1_IYx"
        arrTjItems(3, 1) = "WJ1_IYx_Lh"
        arrTjItems(4, 1) = "WJ1_ILh"
        arrTjItems(5, 1) = "WJ1_ILh_Jg"
        arrTjItems(6, 1) = "WJ1_IJg"
        arrTjItems(7, 1) = "WJ1_IBjg"

        arrTjItems(8, 0) = "≥N1"
        arrTjItems(9, 0) = "≥N2"
        arrTjItems(10, 0) = "≥N3"
        arrTjItems(8, 1) = "WJ1_IN1"
        arrTjItems(9, 1) = "WJ1_IN2"
        arrTjItems(10, 1) = "WJ1_IN3"

        Return arrTjItems
    End Function

    ''' <summary>
    ''' Constants whose values equal their own names, grouped as grade bands, thresholds, year and
    ''' class statistics, and the per-class fields used by z_CreaWj1bV_bj12.
    ''' </summary>
    Public Structure Wj1
        Private note As String
        '优优+良+及格/人数
        Const WJ1_ISupYx As String = "WJ1_ISupYx"   '优++
        Const WJ1_IYx_Yx As String = "WJ1_IYx_Yx"   '优+
        Const WJ1_IYx As String = "WJ1_IYx"         '优
        Const WJ1_IYx_Lh As String = "WJ1_IYx_Lh"   '优-
        Const WJ1_ILh As String = "WJ1_ILh"         '良
        Const WJ1_ILh_Jg As String = "WJ1_ILh_Jg"   '良-
        Const WJ1_IJg As String = "WJ1_IJg"         '及格
        Const WJ1_IBjg As String = "WJ1_IBjg"       '不及格

        Const WJ1_IN1 As String = "WJ1_IN1"         '≥N1
        Const WJ1_IN2 As String = "WJ1_IN2"         '≥N2
        Const WJ1_IN3 As String = "WJ1_IN3"         '≥N3

        Const WJ1_IMffs As String = "WJ1_IMffs"     '满分分数
        Const WJ1_INpm As String = "WJ1_INpm"       '年级排名
        Const WJ1_IBpm As String = "WJ1_IBpm"       '班排名
        Const WJ1_INpjz As String = "WJ1_INpjz"     '年平均分
        Const WJ1_IBpjz As String = "WJ1_IBpjz"     '班平均分
        Const WJ1_INzgz As String = "WJ1_INzgz"     '年最高分
        Const WJ1_IBzgz As String = "WJ1_IBzgz"     '班最高分

        'bj12---------------------------
        Const WJ1_Cbj As String = "WJ1_Cbj"    '班级
        Const WJ1_Ipm As String = "WJ1_Ipm"     '排名
        Const WJ1_Ipjz As String = "WJ1_Ipjz"   '平均分
        Const WJ1_Izgz As String = "WJ1_Izgz"   '最高分
        Const WJ1_Izdz As String = "WJ1_Izdz"   '最低分
        Const WJ1_Iksrs As String = "WJ1_Iksrs" '考试人数
        '===============================
    End Structure
End Class
