' Builds and reads the attribute controls on the for_NewFile form's CjPanel1 and inserts rows into
' Wj1_903. SxCtrlLoca_ks filters the attribute view and hands it to SxCtrlLoca_ks2. That method
' first strips every WJ1_ control through DelSxCtr_ks, then stacks one new control per attribute
' row from the freed top position. z_New2TexCtrl creates the two-text-box control and names it
' con_Ctrl2TexBut1 or con_Ctrl2TexBut2; z_2TexToWj1Row, z_GetWjzyTitle and z_PutVal_2TexBut all
' branch on that name.
Imports dllCommon_cj
Imports dllLihe_cj
Imports dllLihe_cj2

Public Class mod_NewFile_st


    '新建、属性用
    Public Shared Sub z_PutVal_2TexBut(ByVal oForm_NewFile As for_NewFile, _
                                ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)

        Dim oCol As System.Windows.Forms.Control.ControlCollection = CType(oForm_NewFile.CjPanel1, Control).Controls
        ' Only the second two-text-box control receives nXxkbh; if it is not on the panel, nothing
        ' happens.
        If oCol.ContainsKey(for_NewFile.con_Ctrl2TexBut2) Then
            DirectCast(oCol(for_NewFile.con_Ctrl2TexBut2), cj2TexBut).zn_Xxkbh = nXxkbh
        End If
    End Sub

    ''' <summary>
    ''' Joins the non-empty trimmed texts of both boxes with ", ": "1001" and "" give "1001", while
    ''' "1001" and "Tom" give "1001, Tom". Any other control, or two empty boxes, gives Nothing.
    ''' </summary>
    Public Shared Function z_GetWjzyTitle(ByVal oCtrl As System.Windows.Forms.Control) As String
        Dim cRet As String = Nothing
        If oCtrl.Name = for_NewFile.con_Ctrl2TexBut1 OrElse oCtrl.Name = for_NewFile.con_Ctrl2TexBut2 Then
            Dim temp As String = DirectCast(DirectCast(oCtrl, cj2TexBut).CjTextBox1, Windows.Forms.TextBox).Text.Trim
            If temp <> "" Then
                If cRet Is Nothing Then
                    cRet = temp
                Else
                    cRet &= ", " & temp
                End If
            End If

            temp = DirectCast(DirectCast(oCtrl, cj2TexBut).CjTextBox2, Windows.Forms.TextBox).Text.Trim
            If temp <> "" Then
                If cRet Is Nothing Then
                    cRet = temp
                Else
                    cRet &= ", " & temp
                End If
            End If
        End If

        Return cRet
    End Function

    Public Shared Function SxCtrlLoca_ks(ByVal oForm_NewFile As for_NewFile, ByVal oTable_903 As DataTable) As Boolean      '新建学生档案库中的摸块时，初始时为boolean
        ' The rebuild is driven by the view z_ChangeWj1bV_ks returns for wj8RowV and wj1bView, not
        ' by wj1bView itself.
        Dim oWj1bView1 As DataView = claDatumBus_st.z_ChangeWj1bV_ks(oForm_NewFile.wj8RowV, oTable_903, oForm_NewFile.wj1bView, 1)

        Return SxCtrlLoca_ks2(oForm_NewFile, oWj1bView1)
    End Function

    Private Shared Function SxCtrlLoca_ks2(ByVal oForm_NewFile As for_NewFile, ByVal oWj1bView1 As DataView) As Boolean
        Dim cBmc As String = oForm_NewFile.zo_Wj5RowV("bmc").Trim
        Dim cSxzdVal As String, cSxzd As String
        Dim oTex As String
        Dim bIsPartial As Boolean, bIsSjStartWith As Boolean
        Dim nExistCou As Integer
        ' The old WJ1_ controls are removed before any new one is added, so the new controls,
        ' named after their WJ1_ fields, survive. A result of 0 refuses the rebuild.
        Dim nLocaY As Integer = DelSxCtr_ks(oForm_NewFile)
        Dim nCouHeig As Integer = 0
        Dim nFcolor As Integer
        If nLocaY <= 0 Then
            MessageBox.Show("意外错误！", "for_NewFile.SxCtrlLoca_ks", MessageBoxButtons.OK)
            Return False
        End If
        ' A null rowfcolor becomes 0, which leaves the controls' fore colour untouched.
        If oForm_NewFile.wj1Row("rowfcolor") Is System.DBNull.Value Then
            nFcolor = 0
        Else
            nFcolor = oForm_NewFile.wj1Row("rowfcolor")
        End If

        bIsSjStartWith = False
        bIsPartial = False

        Dim oCboNumerBut As cjNumerBut = Nothing
        Dim oWj1bRowV As System.Data.DataRowView
        Dim oAppSet As String()
        Dim oSxStru As Object
        For nLoop As Integer = 0 To oWj1bView1.Count - 1
            oWj1bRowV = oWj1bView1.Item(nLoop)
            If oWj1bRowV.Item("sx_tp") = 2 Then
                Continue For
            End If
            cSxzd = oWj1bRowV("sx_zd").Trim
            ' sx_bz holds the attribute's preset list; its first element is the default for text,
            ' number and date fields.
            oAppSet = namArrays.StrToArr(oWj1bRowV("sx_bz"), True)
            oSxStru = Nothing

            ' The field prefix picks the control: WJ1_C gives text, WJ1_I gives number and WJ1_T
            ' gives date. Any other prefix leaves oSxStru Nothing, and the row gets no control.
            If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                If modSxAutoValue.GetEnuValue("", cSxzd) = modSxAutoValue.enuAutoValueSx.YhowName Then
                    cSxzdVal = oForm_NewFile.wj8RowV("yhname").Trim
                Else
                    If oAppSet Is Nothing Then
                        cSxzdVal = ""
                    Else
                        cSxzdVal = oAppSet(0)
                    End If
                End If
                nExistCou = Val(cSxzd.Substring(5))
                ' For table 903 under the 学生档案库 purpose with zn_IsChiMana 1, WJ1_C01 and WJ1_C02
                ' get no control; WJ1_C01 is the column z_AddTb_903 fills.
                If oForm_NewFile.zn_IsChiMana = 1 AndAlso oForm_NewFile.zen_XxkPurpose = Enums.XxkPurpose.学生档案库 _
                 AndAlso oForm_NewFile.zo_Wj5RowV("bmc").trim = "903" Then
                        If cSxzd.ToUpper = "WJ1_C01" OrElse cSxzd.ToUpper = "WJ1_C02" Then
                            Continue For
                        End If
                    End If

                    oSxStru = New cjCombTex_zf
                    oSxStru.z_Load(oWj1bRowV("sx_cd"), oWj1bRowV("sx_mc").ToString.Trim, cSxzdVal, oAppSet)

                    oSxStru.z_SetWidth(oWj1bRowV("sx_cd"), CType(oForm_NewFile.CjPanel1, Control).Width - 24)
            ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                If oAppSet Is Nothing Then
                        cSxzdVal = "0"
                    Else
                        cSxzdVal = oAppSet(0)
                    End If
                    ' WJ1_I81 always loads with 0, ignoring the preset default, and is kept in
                    ' oCboNumerBut for the check after the loop.
                    If cSxzd.ToUpper = "WJ1_I81" Then
                        oSxStru = New cjNumerBut

                        oSxStru.z_Load(oWj1bRowV("sx_cd"), oWj1bRowV("sx_mc").ToString.Trim, 0)
                        oCboNumerBut = oSxStru

                    Else
                        oSxStru = New cjCombNumer_sz
                        oSxStru.z_Load(oWj1bRowV("sx_cd"), oWj1bRowV("sx_mc").ToString.Trim, cSxzdVal, oAppSet)
                    End If

            ElseIf cSxzd.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                ' An auto-valued date field starts at the current time. Otherwise the field gets
                ' the preset default, or the fixed fallback date when sx_bz is empty.
                If modSxAutoValue.GetEnuValue("", cSxzd) <> 0 Then
                    cSxzdVal = Now.ToString
                Else
                    If oAppSet Is Nothing Then
                        cSxzdVal = New Date(1900, 1, 1).ToString
                    Else
                        cSxzdVal = oAppSet(0)
                    End If
                End If
                oSxStru = New cjCombTPick_rq
                oSxStru.z_Load(oWj1bRowV("sx_mc").ToString.Trim, cSxzdVal, oAppSet)
            End If

            If Not oSxStru Is Nothing Then
                ' Renaming the control to its field name is what lets DelSxCtr_ks find and remove
                ' it on the next rebuild. A name that already starts with con_CtrlNewFile is kept.
                If CStr(oSxStru.Name).StartsWith(for_NewFile.con_CtrlNewFile) Then
                Else
                    oSxStru.Name = cSxzd
                End If
                ' Each control goes below the previous one. Starting at 40 with heights 25 and 30,
                ' the controls land at 40 and 65, and the closing step gives 65 + 30 + 6 = 101.
                nLocaY += nCouHeig      'nCouHeig在循环中是上次循环的，最后一次是多0
                nCouHeig = oSxStru.Height
                oSxStru.Location = New Point(0, nLocaY)
                CType(oForm_NewFile.CjPanel1, Control).Controls.Add(oSxStru)

                If nFcolor <> 0 Then
                    oSxStru.z_ForeColor(nFcolor)
                End If

                oTex = oWj1bRowV("sx_mc").ToString.Trim
                ' A nonzero GetEnuValue result disables the control; only 0 leaves it editable.
                Select Case modSxAutoValue.GetEnuValue(oTex, cSxzd)
                    Case Is = 0
                        oSxStru.z_IsEnable(True)
                    Case Else
                        oSxStru.z_IsEnable(False)
                End Select
            End If
        Next

        If Not oCboNumerBut Is Nothing Then
            bIsPartial = oCboNumerBut.z_ButtVisi()
            nExistCou = 0
        End If

        ' The height passed to z_BzSize includes a 6-pixel margin below the last control.
        nLocaY += nCouHeig + 6
        oForm_NewFile.z_BzSize(nLocaY)
        oForm_NewFile.cjPanel1Scroll()
        Return True
    End Function

    ''' <summary>
    ''' Collects the matching controls first and removes them afterwards, because removing from
    ''' Controls inside its own For Each would disturb the enumeration. Removed controls are
    ''' disposed. Tops 120, 40 and 80 give 40; with no match, the result is 0.
    ''' </summary>
    Private Shared Function DelSxCtr_ks(ByVal oForm_NewFile As for_NewFile) As Integer
        Dim nLocaY As Integer = 0
        Dim oCtrlArr As New System.Collections.ArrayList
        For Each oCtrl As Control In CType(oForm_NewFile.CjPanel1, Control).Controls
            If oCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                ' nLocaY 0 doubles as "not set yet", so the running minimum restarts at any
                ' control while it is 0.
                If nLocaY = 0 OrElse nLocaY > oCtrl.Top Then
                    nLocaY = oCtrl.Top
                End If
                oCtrlArr.Add(oCtrl)
            End If
        Next

        For Each oCtrl As Control In oCtrlArr
            CType(oForm_NewFile.CjPanel1, Control).Controls.Remove(oCtrl)
            oCtrl.Dispose()

            oCtrl = Nothing
        Next
        Return nLocaY
    End Function

#Region "qadd"
    ''' <summary>
    ''' Creates the control in the ByRef oCtrl. nNum 81 gives the pair WJ1_C81/WJ1_C82 with
    ''' nLen_ftext 10, an xxkbh from GetXxkbh and a bmc from FindBmc. Any other nNum gives the
    ''' single field WJ1_C83 with nLen_ftext 20, bmc 403 and the form's xxkbh, labelled according to
    ''' the purpose.
    ''' </summary>
    Public Shared Sub z_New2TexCtrl(ByVal oForm_NewFile As for_NewFile, ByVal nNum As Integer, _
                                      ByRef oCtrl As Control, ByVal enXxkPurpose As Enums.XxkPurpose, ByVal cWjfl As String)
        Dim nXxkbh As Integer, cBmc As String
        Dim cText As String, cAt_ftext As String, cAt_stext As String
        Dim cField As String, cFiled2 As String
        Dim nLen_ftext As Integer
        oCtrl = New cj2TexBut
        Dim oAryPur() As Integer = New Integer(0) {CType(enXxkPurpose, Integer)}
        Select Case nNum
            Case Is = 81
                nXxkbh = modXxkCMStripAcce.GetXxkbh(oAryPur(0))
                cBmc = modXxkCMStripAcce.FindBmc(1, "001,998,", nXxkbh)
                cText = "学生标识"
                cAt_ftext = "学号"
                cAt_stext = "姓名"
                cField = "WJ1_C81"
                cFiled2 = "WJ1_C82"
                nLen_ftext = 10
                DirectCast(oCtrl, cj2TexBut).Name = for_NewFile.con_Ctrl2TexBut1
            Case Else
                If enXxkPurpose = Enums.XxkPurpose.学生档案库 Then
                nXxkbh = oForm_NewFile.wj8RowV("xxkbh")
                cBmc = "403"
                cText = "考试编号"
                cAt_ftext = "简称"
                cAt_stext = "全称"
                cField = "WJ1_C83"
                cFiled2 = ""
                nLen_ftext = 20

                DirectCast(oCtrl, cj2TexBut).Name = for_NewFile.con_Ctrl2TexBut2
            Else
                nXxkbh = oForm_NewFile.wj8RowV("xxkbh")
                cBmc = "403"
                cText = "交费项目"
                cAt_ftext = "简称"
                cAt_stext = "全称"
                cField = "WJ1_C83"
                cFiled2 = ""
                nLen_ftext = 20

                DirectCast(oCtrl, cj2TexBut).Name = for_NewFile.con_Ctrl2TexBut2
            End If
        End Select

        DirectCast(oCtrl, cj2TexBut).z_Load(oForm_NewFile, cText, cAt_ftext, cAt_stext, nXxkbh, cBmc, cField, cFiled2, nLen_ftext, oAryPur, cWjfl)

    End Sub

    Public Shared Sub z_2TexToWj1Row(ByVal oForm_NewFile As for_NewFile, ByVal oCtrl As Windows.Forms.Control)
        ' oCtrl must be a cj2TexBut, or the implicit conversion throws. Any name other than
        ' con_Ctrl2TexBut1 is read as the single WJ1_C83 control, matching the mapping in
        ' modFileProperty_st.z_2TexChange.
        Dim oCj2txt As cj2TexBut = oCtrl
        Dim cFields(,) As String = New String(1, 1) {}      '最后一个是值
        If oCj2txt.Name = for_NewFile.con_Ctrl2TexBut1 Then
            cFields(0, 0) = "WJ1_C81"
            cFields(1, 0) = "WJ1_C82"
            cFields(0, 1) = CType(oCj2txt.CjTextBox1, Windows.Forms.TextBox).Text.Trim
            cFields(1, 1) = CType(oCj2txt.CjTextBox2, Windows.Forms.TextBox).Text.Trim
        Else
            cFields = New String(0, 1) {}      '最后一个是值
            cFields(0, 0) = "WJ1_C83"
            cFields(0, 1) = CType(oCj2txt.CjTextBox1, Windows.Forms.TextBox).Text.Trim
        End If

        Dim dtWj1 As DataTable = oForm_NewFile.wj1Row.Table
        Dim oCol As DataColumn
        Dim index As Integer
        For index = 0 To cFields.GetLength(0) - 1
            ' Missing columns are first added as String, so the write works on a table that lacks
            ' WJ1_C81 to WJ1_C83. Values are written even when unchanged.
            If Not dtWj1.Columns.Contains(cFields(index, 0)) Then
                oCol = New DataColumn(cFields(index, 0), GetType(String))
                dtWj1.Columns.Add(oCol)
            End If
            oForm_NewFile.wj1Row(cFields(index, 0)) = cFields(index, 1)
        Next
    End Sub

#End Region 'qadd


    ''' <summary>
    ''' Inserts one Wj1_903 row per aDymc name, storing the aDyVal at the same index as WJ1_I02, so
    ''' aDyVal must be at least as long as aDymc. Returns "" for a null or empty aDymc, a message
    ''' when the server time cannot be fetched, and otherwise Wj1AddFromTb's result.
    ''' </summary>
    Public Shared Function z_AddTb_903(ByVal oWj8RowV As DataRowView, ByVal cBmc_p As String, ByVal cRqsj_p As String, _
                                ByVal aDymc() As String, _
                                ByVal aDyVal() As Double) As String
        Dim cRet As String = ""
        If aDymc Is Nothing OrElse aDymc.Length <= 0 Then
            Return cRet
        End If

        Dim cSql As String, oWj1Tab As DataTable, cBmc As String
        Dim cLocalTime As String = claDatumBusi.GetServPara(oWj8RowV("xxklj").ToString.Trim, Enums.ServerPara.LocalTime)
        If cLocalTime Is Nothing Then
            Return "mod_NewFile_st.z_AddTb_903 有误：可能是数据源网络不通！"
        End If
        Dim oLocalTime As Date = CDate(cLocalTime)
        cBmc = "Wj1_903"
        ' The always-false condition fetches the column layout with no rows.
        cSql = "Select * From " & cBmc & " Where 1=2"
        oWj1Tab = claDatumBusi.GetXxkTable(cBmc, oWj8RowV, cSql)
        Dim nUnique As Long = dllCommon_cj.namEnvironment.UniqueLong    '作为联动值与下面的id不能变
        Dim oWj1Row As DataRow
        For nLoop As Integer = 0 To aDymc.Length - 1
            oWj1Row = DataBase.Wj1NewRow(oWj1Tab, "")
            oWj1Row("bmc") = "903"
            oWj1Row("bmc_p") = cBmc_p
            oWj1Row("rqsj_p") = cRqsj_p

            oWj1Row("WJ1_C01") = aDymc(nLoop)
            oWj1Row("WJ1_I02") = aDyVal(nLoop)

            ' Each row gets a distinct rqsj and wj1mtime. With three names, rqsj comes from
            ' nUnique, nUnique+1 and nUnique+2, and wj1mtime is the server time plus 0, 1 and 2
            ' ms.
            oWj1Row("rqsj") = modUniqueId.UniqueStr2(nUnique + nLoop)
            oWj1Row("wj1mtime") = oLocalTime.AddMilliseconds(nLoop)
        Next

        ' AcceptChanges leaves every new row in the Unchanged state before the table is passed to
        ' Wj1AddFromTb.
        oWj1Tab.AcceptChanges()
        cRet = claDatumBusi.Wj1AddFromTb(oWj8RowV, oWj1Tab, Nothing)
        Return cRet
    End Function

End Class
