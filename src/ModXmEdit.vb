''' <summary>
''' Hands out three-character item codes (bmc) for the Wj5 item table and edits Wj5 rows. Data flows
''' in a fixed order: a code generator picks a free code from the learning-library table that
''' claDatumBusi returns, z_AddNewRow builds a DataRow carrying that code, and z_InsertDt copies the
''' item's shared data before it writes the Wj5 record. z_UpdateDt later writes back only the
''' columns the user changed. All SQL passes through claDatumBusi.ChangeTable, and every text value
''' goes through z_SqlText first.
''' </summary>
Public Class modXmEdit

    Public Shared Function z_GetNewBmc(ByVal oWj8RowV As DataRowView) As String
        ' Codes count up from 002 to 900, so "001" is never issued here. The first code tried,
        ' "002", needs no trimming.
        Dim nNewBhNo As Integer = 2
        Dim cNewBh As String = "00" + nNewBhNo.ToString()

        '获取学习库中对象的标识,确保内码唯一
        Dim cSql As String = "Select bmc From Wj5"
        Dim oDt As DataTable = claDatumBusi.GetXxkTable("Wj5", oWj8RowV, cSql)
        ' A missing table also returns Nothing. The caller then gets the same result as when the
        ' library is full, but without the message.
        If oDt Is Nothing Then
            Return Nothing
        End If

        While dllLihe_cj.DataBase.z_FdValueExist(oDt, "bmc", cNewBh)
            nNewBhNo += 1
            ' The loop stops once the counter passes 900. Returning Nothing tells the caller that
            ' no code is available.
            If nNewBhNo > Val("900") Then
                cNewBh = Nothing
                MessageBox.Show("每个信息库最多只能包含900个项目，当前项目数已经饱和，不能新增项目了！", "提示")
                Exit While
            End If

            cNewBh = "00" + nNewBhNo.ToString()
            ' The code is zero-padded and cut to its last three characters. For example, 10
            ' becomes "0010" and then "010", and 100 becomes "00100" and then "100".
            cNewBh = cNewBh.Substring(cNewBh.Length - 3)
        End While

        Return cNewBh
    End Function

    Public Shared Function z_GetNewBmc_chi(ByVal oWj8RowV As DataRowView) As String
        ' Child-item codes use the band 901 to 999. This band is above the top-level limit of 900,
        ' so the two kinds of code never collide. The start value 901 gives "00901", which trims
        ' to "901".
        Dim nNewBhNo As Integer = Val("900") + 1

        Dim cNewBh As String = "00" + nNewBhNo.ToString()
        cNewBh = cNewBh.Substring(cNewBh.Length - 3)

        '获取学习库中对象的标识,确保内码唯一
        Dim cSql As String = "Select bmc From Wj5"
        Dim oDt As DataTable = claDatumBusi.GetXxkTable("Wj5", oWj8RowV, cSql)
        If oDt Is Nothing Then
            Return Nothing
        End If

        ' "998" is always skipped, even when it is free, so the last code issued is "999".
        While cNewBh = "998" OrElse dllLihe_cj.DataBase.z_FdValueExist(oDt, "bmc", cNewBh)
            nNewBhNo += 1
            If nNewBhNo > 999 Then
                cNewBh = Nothing
                MessageBox.Show("当前‘子项目’的数量已经饱和，不能新增项目了！", "提示")
                Exit While
            End If

            cNewBh = "00" + nNewBhNo.ToString()
            cNewBh = cNewBh.Substring(cNewBh.Length - 3)
        End While

        Return cNewBh
    End Function

#Region " 添加/编辑/删除 "
    Public Shared Function z_InsertDt(ByVal oWj8RowV As DataRowView, _
        ByVal oRow As DataRow, ByVal nModXxkbh As Integer, ByVal cModBmc As String) As Integer

        ' A return of 0 means nothing was inserted.
        Dim nOper As Integer = 0

        '查看当前信息库中是否已经添加了这个对象
        Dim cOldBmc As String = oRow.Item("bmc").ToString.Trim

        '新增项目的前面一部份数据(公共信息) :::::::::::::::::::::::::
        '  获取对象的内码
        Dim cRet As String
        ' When the target library is the source library (nModXxkbh), the shorter CopyXmTb overload
        ' is used. Otherwise the overload that takes the source library number is used.
        If oWj8RowV.Item("xxkbh") = nModXxkbh Then
            cRet = claDatumBusi.CopyXmTb(oWj8RowV, cModBmc, cOldBmc)

        Else
            cRet = claDatumBusi.CopyXmTb(oWj8RowV, nModXxkbh, cModBmc, cOldBmc)

        End If

        ' CopyXmTb reports its result three ways: Nothing means insufficient permission, a
        ' non-empty string is an error message to show, and an empty string means success and the
        ' insert may proceed.
        If cRet Is Nothing Then
            MessageBox.Show("权限不够！", "提示1: modXmEdit.z_InsertDt")
            Return nOper
        ElseIf cRet.Length > 0 Then
            MessageBox.Show(cRet, "提示2: modXmEdit.z_InsertDt")
            Return nOper
        End If

        '获取新的表型
        Dim cSql As String = "Insert Into wj5 (bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c, bmc) " _
                                        & "Values ('" & z_SqlText(oRow.Item("bxm")) & "'" _
                                        & ", " & oRow.Item("xmsx").ToString() _
                                        & ", '" & z_SqlText(oRow.Item("bkey")) & "'" _
                                        & ", '" & z_SqlText(oRow.Item("bpxzd")) & "'" _
                                        & ", " & oRow.Item("bylms").ToString() _
                                        & ", " & oRow.Item("bzgd").ToString() _
                                        & ", " & oRow.Item("bzx").ToString() _
                                        & ", " & oRow.Item("ckpl").ToString() _
                                        & ", '" & z_SqlText(oRow.Item("bmc_c")) & "'" _
                                        & ", '" & z_SqlText(oRow.Item("bmc")) & "'" _
                                        & ")"

        '修改当前库
        nOper = claDatumBusi.ChangeTable(oWj8RowV, cSql)
        Return nOper

    End Function

    Public Shared Function z_UpdateDt(ByVal oWj8RowV As DataRowView, _
        ByVal oWj5Row As DataRow) As Integer

        ' The value 2 is returned when there is nothing to write, which includes rows that are new
        ' and not yet saved (RowState Added).
        Dim nOper As Integer = 2

        ' EndEdit must run first so that pending edits are committed. Without it, RowState might
        ' still read Unchanged.
        oWj5Row.EndEdit()
        If oWj5Row.RowState = DataRowState.Unchanged Then
            Return nOper
        ElseIf oWj5Row.RowState = DataRowState.Added Then
            Return nOper
        End If

        '修改数据库中对应的记录
        Dim csql As String = ""
        ' Only bxm, bylms, xmsx, bzx and bmc_c are compared with their Original versions. Changes
        ' to other columns are not written here.
        If oWj5Row.Item("bxm").Trim <> oWj5Row.Item("bxm", DataRowVersion.Original).Trim Then
            csql += " bxm='" + z_SqlText(oWj5Row.Item("bxm").Trim) + "',"

        End If

        If oWj5Row.Item("bylms") <> oWj5Row.Item("bylms", DataRowVersion.Original) Then
            csql += " bylms=" + oWj5Row.Item("bylms").ToString() + ","

        End If

        If oWj5Row.Item("xmsx") <> oWj5Row.Item("xmsx", DataRowVersion.Original) Then
            csql += " xmsx=" + oWj5Row.Item("xmsx").ToString() + ","

        End If

        If oWj5Row.Item("bzx") <> oWj5Row.Item("bzx", DataRowVersion.Original) Then
            csql += " bzx=" + oWj5Row.Item("bzx").ToString() + ","

        End If

        If oWj5Row.Item("bmc_c") <> oWj5Row.Item("bmc_c", DataRowVersion.Original) Then
            csql += " bmc_c='" + z_SqlText(oWj5Row.Item("bmc_c")) + "',"

        End If

        If csql.Length > 0 Then
            ' The trailing comma left by the last SET clause is removed. For example, " bxm='A',
            ' bzx=1," becomes " bxm='A', bzx=1".
            csql = csql.Substring(0, csql.Length - 1)

            '获取对象标识
            Dim cbmc As String = oWj5Row.Item("bmc").ToString().Trim()

            '修改当前库
            Dim cUpdSql As String = "Update wj5 Set" + csql + " Where Bmc='" + z_SqlText(cbmc) + "'"
            nOper = claDatumBusi.ChangeTable(oWj8RowV, cUpdSql)
        End If

        Return nOper

    End Function

    Private Shared Function z_SqlText(ByVal oValue As Object) As String
        If oValue Is Nothing Then
            Return ""
        End If
        ' Single quotes are doubled so that the value stays inside a SQL string literal. For
        ' example, O'Neil becomes O''Neil.
        Return oValue.ToString().Replace("'", "''")
    End Function

    Public Shared Function z_AddNewRow(ByVal oWj5View As DataView, _
         ByVal cBmc As String, ByVal nChiXm As Integer, ByVal nBeginXmsx As Integer) As DataRow

        Dim oRow As DataRow = oWj5View.Table.NewRow()
        oRow.Item("bmc") = cBmc

        ' Code "001" is the fixed root row and always gets order 0. Every other row is placed
        ' after the current last row.
        If cBmc = "001" Then
            oRow.Item("bxm") = "全部"
            oRow.Item("xmsx") = 0
        Else
            oRow.Item("bxm") = "新增项目_" + (oWj5View.Count + 1).ToString()
            ' For example, a view with 3 rows whose last row has xmsx 5 gives the name suffix 4
            ' and xmsx 6.
            oRow.Item("xmsx") = z_GetXmsx_max(oWj5View) + 1
        End If

        oRow.Item("bkey") = dllLihe_cj.modUniqueId.UniqueStr()

        oRow.Item("bpxzd") = ""
        oRow.Item("bylms") = 0
        oRow.Item("bzgd") = 0
        oRow.Item("bzx") = nChiXm
        oRow.Item("ckpl") = 0


        oRow.Item("bmc_c") = ""

        '权限
        oRow.Item("XmQx_i") = dllLihe_cj.Enums.XmAccessQx.XmQx_Full
        oRow.Item("WjdjAllow_i") = dllLihe_cj.Enums.Wjdj.质控
        oRow.Item("Zdfw_i") = 0
        oRow.Item("Zdfw_m") = ""
        oRow.Item("Fjgl_i") = 0
        oRow.Item("Flfw_i") = 0
        oRow.Item("Flfw_m") = ""

        ' Adding the row gives it the state Added, so z_UpdateDt returns early for it.
        oWj5View.Table.Rows.Add(oRow)
        Return oRow
    End Function

    Private Shared Function z_GetXmsx_max(ByVal oWj5View As DataView) As Integer

        If oWj5View Is Nothing OrElse oWj5View.Count <= 0 Then
            Return 0
        End If

        ' This reads the xmsx of the last row in the view's current order rather than scanning
        ' every row. The result is the maximum only when the view is sorted by xmsx in ascending
        ' order.
        Dim nRow As Integer = oWj5View.Count - 1
        Return oWj5View.Item(nRow).Item("xmsx")

    End Function
#End Region

End Class
