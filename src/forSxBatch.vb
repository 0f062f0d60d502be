Imports dllLihe_cj

''' <summary>
''' Dialog that applies one batch change to the wj1 rows chosen in the file manager. The first tab
''' rewrites a field through an expression, the second tab reassigns classification, and the third
''' tab is kept only for the 其他媒体 purpose. Changes go to the server as UPDATE statements and are
''' mirrored into the local DataTable.
''' </summary>
Public Class forSxBatch

    ''' <summary>
    ''' Created once by ShowMess in Load and reused for every progress message. NoShow hides it
    ''' after the field batch finishes.
    ''' </summary>
    Private zo_WaitMess As Label

    ''' <summary>
    ''' Rows are fetched once, on the first confirm, and reused by later confirms on either tab.
    ''' After that, switching between selected rows and all rows no longer changes which rows are
    ''' processed.
    ''' </summary>
    Private za_Wj1Rows() As DataRow = Nothing

    ''' <summary>
    ''' Display label for the per-row sequence number. For non-date fields it is appended to both
    ''' operand combos.
    ''' </summary>
    Private Const zc_SeleXh As String = "[批处理序号]"
    ''' <summary>
    ''' Placeholder stored in za_Thbds_zd at the slot of the sequence-number label. Expressions
    ''' containing it are completed row by row by z_TransToVfp_2, which swaps it for that row's
    ''' running number.
    ''' </summary>
    Private Const zc_SelXh_zd As String = "mjuihbnhyugvbgtyfcvfrtfx"
    ''' <summary>
    ''' Runs parallel to combThbds1.Items. Slot 0 is "" to match the leading placeholder item, slots
    ''' 1..n hold the sx_zd column of each listed field, and for non-date fields the last slot holds
    ''' zc_SelXh_zd. Combo indexes past the end of this array are preset texts and are treated as
    ''' literals.
    ''' </summary>
    Private za_Thbds_zd() As String
    ''' <summary>
    ''' Operator suffixes indexed by combRela.SelectedIndex: 0 none, 1 +, 2 -, 3 *, 4 /.
    ''' z_TransToVal uses the same index as its operator code, so the order must not change.
    ''' </summary>
    Private za_Rela() As String
    ''' <summary>
    ''' Upper-cased column name of the field chosen in CjCombCMStrip1. Its prefix picks the value
    ''' type: WJ1_C is text, WJ1_I is numeric and WJ1_T is date. WJDJ and ROWFCOLOR use their own
    ''' panels.
    ''' </summary>
    Private zc_ZdmcUpp As String = "" '用作标识

    ''' <summary>
    ''' Every grid, view and current-row lookup in this form goes through this object.
    ''' </summary>
    Private zo_forFileMana As forFileMana_  '这是一个交互中心

    ''' <summary>
    ''' Passed to modSxBatch.z_SaveFl on the classification tab. When the form closes, any rqsj
    ''' values it then holds are removed through DelSeleDtView.
    ''' </summary>
    Private za_Rqsj_del() As String = Nothing

    ''' <summary>
    ''' Binds the dialog to the default forFileManager instance, which is also the only case in
    ''' which the classification tree is built.
    ''' </summary>
    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zo_forFileMana = forFileManager

    End Sub
    ''' <summary>
    ''' Lets a caller supply another forFileMana_. Without forFileManager's controls, the
    ''' classification tree stays unbuilt.
    ''' </summary>
    Sub New(ByVal oforFileMana As forFileMana_)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zo_forFileMana = oforFileMana

    End Sub

    Private Sub forSxBatch_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '删除在‘答案分离’过程产生的已删除的记录
        If za_Rqsj_del IsNot Nothing AndAlso za_Rqsj_del.Length > 0 Then
            ' Deferred until close so the classification tab can be run several times before the
            ' rows are dropped from the view.
            zo_forFileMana.DelSeleDtView(za_Rqsj_del, False)
        End If

    End Sub

    ''' <summary>
    ''' Every failed precondition closes the form before any control is initialised.
    ''' </summary>
    Private Sub forSxBatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If zo_forFileMana.wj5RowV Is Nothing Then
            MessageBox.Show("没有选中记录！", "提示")
            Me.Close() : Exit Sub
        End If
        ' Projects whose bmc is "001" skip this check here. For them, permission is checked per
        ' row in z_SaveSx through GetXmQx.
        If zo_forFileMana.wj5RowV.Item("bmc").Trim <> "001" AndAlso zo_forFileMana.wj5RowV.Item("XmQx_i") < Enums.XmAccessQx.ht1Write Then
            MessageBox.Show("当前‘项目’无修改编辑权限！", "提示")
            Me.Close() : Exit Sub
        End If

        Dim nSeleCount As Integer = 0, wjdj As Boolean

        ' Only rows selected in the grid count here, even though the user may later choose all
        ' rows.
        If zo_forFileMana.CjWj1Grid1.SelectedRows IsNot Nothing Then nSeleCount = zo_forFileMana.CjWj1Grid1.SelectedRows.Count
        If nSeleCount = 0 Then
            MessageBox.Show("没有选中要执行‘批处理’的记录！", "提示")
            Me.Close() : Exit Sub
        End If

        ' Keyword "34" matches the topic opened by HelpButtonClicked.
        HelpProvider1.SetHelpKeyword(Me, "34")

        zo_WaitMess = ShowMess("", Me)

        ' Must run before CjCombCMStrip1.z_Load, which receives the secrecy-level visibility flag
        ' this returns.
        wjdj = z_WjdjInit()
        ' Assigned before z_Load so that choosing a field in the strip calls z_DelegSub, which
        ' rebuilds the operand combos.
        CjCombCMStrip1.zo_DelegDeliver = AddressOf z_DelegSub
        CjCombCMStrip1.z_Load("", zo_forFileMana.wj1bView, wjdj)
        z_ThbdsInit()
        z_panColorInit()

        Dim xxkbh As Integer
        Dim oXxPurpose As Enums.XxkPurpose

        ' The classification tree needs CjXxk_FlCombo1, which only forFileManager has.
        If zo_forFileMana Is My.Forms.forFileManager Then
            With CType(zo_forFileMana, forFileManager)
                Dim wj2View As DataView, nwj2_zdexpand As Integer   '第二级目录的扩展字段

                wj2View = modXxkCMStripAcce.GetWj2View(.CjXxk_FlCombo1.XmFl_CMStrip, zo_forFileMana.wj5RowV.Item("bmc").Trim)

                ' When the fifth character of nFlExpand is "1", the tree gets 2 for the
                ' second-level expand argument; otherwise it gets 0.
                If dllLihe_cj2.claPubuni2.nFlExpand.Substring(4, 1) = "1" Then
                    nwj2_zdexpand = 2
                Else
                    nwj2_zdexpand = 0
                End If

                FlTreeMult.z_New(wj2View, dllLihe_cj2.claPubuni2.nFlExpand, "", nwj2_zdexpand)

            End With
        End If

        ' The library purpose decides whether the third tab stays.
        xxkbh = zo_forFileMana.Wj8RowV.Item("xxkbh")
        oXxPurpose = modXxkCMStripAcce.GetXxPurpose(xxkbh)
        If oXxPurpose <> Enums.XxkPurpose.其他媒体 Then
            ' Removes the third tab page, so butConfirm can only ever see indexes 0 and 1.
            TabControl1.TabPages.RemoveAt(2)
        Else
            ' Moves the colour panel onto the keys panel's spot, so z_DaPanSet toggles two panels
            ' in the same place.
            panDaColor.Left = panDaKeys.Left : panDaColor.Top = panDaKeys.Top
            radDaColor.Checked = True : radDaAdd.Checked = True
        End If
    End Sub

    Private Sub forSxBatch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        radiSelF.Checked = True '因为radiAllF.Checked = True会影响texReccount.Text的内容

        ' For bmc "998" only the selected rows can be processed.
        If zo_forFileMana.wj5RowV.Item("bmc").ToString.Trim = "998" Then
            radiAllF.Enabled = False
        End If
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the operand combos only when the chosen field actually changes, so re-picking the
    ''' same field keeps what the user typed.
    ''' </summary>
    Private Sub z_DelegSub(ByVal cText As String, ByVal cName As String)

        If zc_ZdmcUpp <> cName.ToUpper() Then
            zc_ZdmcUpp = cName.ToUpper()

            z_ThbdsSet()
        End If

    End Sub

    ''' <summary>
    ''' Loads the secrecy-level control with the allowed level and the highest level. It records
    ''' whether the control ended up visible, then hides it so that only z_ThbdsShow reveals it when
    ''' WJDJ is chosen.
    ''' </summary>
    Private Function z_WjdjInit() As Boolean
        Dim wjdj As Boolean
        Dim nWjdjAllow As Integer, GbccMi As Integer
        nWjdjAllow = zo_forFileMana.wj5RowV.Item("wjdjallow_i") '文件内容密级权限（最高密级）
        GbccMi = zo_forFileMana.wj5RowV.Item("bylms")           '最高密级
        CjWjdj1.z_Load(nWjdjAllow, GbccMi)
        wjdj = CjWjdj1.Visible
        If CjWjdj1.Visible Then CjWjdj1.Visible = False

        ' Placed 4 pixels above labThbds, the same spot as panColor, so the alternative editors
        ' overlap.
        CjWjdj1.Top = labThbds.Top - 4
        Return wjdj
    End Function

    Private Sub z_panColorInit()
        panColor.Visible = False : panColor.Top = labThbds.Top - 4
    End Sub

    Private Sub z_ThbdsInit()
        ' Sizes za_Rela to five entries, matching the operator indexes used in z_TransToVal.
        PanThbds.Visible = False : ReDim za_Rela(4)
        za_Rela(0) = "" : za_Rela(1) = " +" : za_Rela(2) = " -" : za_Rela(3) = " *" : za_Rela(4) = " /"
    End Sub

    ''' <summary>
    ''' Restricts the first operand when the chosen field is the auto-value 负责人 field. For other
    ''' fields it restores the normal placeholder.
    ''' </summary>
    Private Sub z_ThbdsEnabled()

        ' Does nothing for fields that produced no items, such as WJDJ or ROWFCOLOR.
        If combThbds1.Items.Count <= 0 Then Exit Sub
        Dim wj8Row As DataRowView
        wj8Row = zo_forFileMana.Wj8RowV
        If zc_ZdmcUpp = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.负责人, Nothing).ToUpper() Then
            ' Item 0 becomes the current user's name. The combo stays enabled only when XmQx_i
            ' equals ht2ModWj, and the relation is locked so no arithmetic can be applied.
            combThbds1.Items.Item(0) = wj8Row.Item("yhname").Trim '因为这个字段是控制字段，只能选择’当前加工人‘;（这个值是在z_ThbdsSet中用户加入的）
            If zo_forFileMana.wj5RowV.Item("XmQx_i") = Enums.XmAccessQx.ht2ModWj Then combThbds1.Enabled = True Else combThbds1.Enabled = False
            combRela.Enabled = False
        Else
            ' Undoes the user-name placeholder that a previous 负责人 selection may have left in item
            ' 0.
            If combThbds1.Items.Item(0) = wj8Row.Item("yhname").Trim Then
                combThbds1.Items.Item(0) = ""
            End If
            combThbds1.Enabled = True : combRela.Enabled = True
        End If
        combThbds1.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Fills combThbds1, combThbds2 and combRela for the chosen field and rebuilds za_Thbds_zd so
    ''' its slots line up with combThbds1's items.
    ''' </summary>
    Private Sub z_ThbdsSet()

        Dim wj1bDtRows() As DataRow
        Dim nSxZdXh As Integer

        combThbds1.Items.Clear() : combThbds2.Items.Clear() : combRela.Items.Clear()

        Dim sFilter As String = ""

        ' Makes the Like and equality filters below ignore case, because zc_ZdmcUpp is upper-cased
        ' while stored sx_zd values may not be.
        zo_forFileMana.wj1bView.Table.CaseSensitive = False
        If zc_ZdmcUpp.StartsWith("WJ1_C") Then
            ' Text fields get "" placeholders and only the "none" and " +" relations, so the only
            ' combination offered is concatenation.
            sFilter = "Sx_zd Like 'WJ1_C%'"
            combThbds1.Items.Add("") : combThbds2.Items.Add("")
            For nSxZdXh = 0 To 1
                combRela.Items.Add(za_Rela(nSxZdXh))
            Next
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_I") Then
            sFilter = "Sx_zd Like 'WJ1_I%'"
            ' Numeric fields start at "0" and get all five relations.
            combThbds1.Items.Add("0") : combThbds2.Items.Add("0")
            For nSxZdXh = 0 To za_Rela.Length - 1
                combRela.Items.Add(za_Rela(nSxZdXh))
            Next
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_T") Then
            sFilter = "Sx_zd Like 'WJ1_T%'"
            ' Date fields start with the current time. The second operand is a day count starting
            ' at "0", and only the "none", + and - relations are offered.
            combThbds1.Items.Add(Now.ToString())
            combThbds2.Items.Add("0")
            For nSxZdXh = 0 To 2
                combRela.Items.Add(za_Rela(nSxZdXh))
            Next
        End If

        ' WJDJ, ROWFCOLOR and any unknown prefix leave sFilter empty and go straight to
        ' z_ThbdsShow.
        If sFilter.Length > 0 Then

            ' Slot 0 mirrors the leading placeholder item, keeping combThbds1 index i aligned with
            ' za_Thbds_zd(i).
            ReDim za_Thbds_zd(0) : za_Thbds_zd(0) = ""
            ' Example: two text fields named A and B give items "", "[A]", "[B]" and slots "",
            ' colA, colB.
            wj1bDtRows = zo_forFileMana.wj1bView.Table.Select(sFilter)

            Dim sSx_mc As String, sSx_Zd As String

            If wj1bDtRows IsNot Nothing Then
                For nSxZdXh = 0 To wj1bDtRows.Length - 1
                    sSx_mc = wj1bDtRows(nSxZdXh).Item("sx_mc").Trim : sSx_Zd = wj1bDtRows(nSxZdXh).Item("sx_zd").Trim

                    combThbds1.Items.Add("[" & sSx_mc & "]")
                    ' For date fields, field names are never offered as the second operand,
                    ' because that operand is a number of days.
                    If zc_ZdmcUpp.StartsWith("WJ1_T") Then
                    Else
                        combThbds2.Items.Add("[" & sSx_mc & "]")
                    End If

                    ReDim Preserve za_Thbds_zd(nSxZdXh + 1)
                    za_Thbds_zd(nSxZdXh + 1) = sSx_Zd

                Next
            End If

            If zc_ZdmcUpp.StartsWith("WJ1_T") Then
            Else
                ' The sequence label goes in at index n+1 and its placeholder into the matching
                ' new slot, so the alignment holds.
                combThbds1.Items.Add(zc_SeleXh) : combThbds2.Items.Add(zc_SeleXh)

                Dim nxx As Integer = za_Thbds_zd.Length
                ReDim Preserve za_Thbds_zd(nxx)
                za_Thbds_zd(nxx) = zc_SelXh_zd
            End If

            ' Reads the chosen field's own row. Its sx_bz lists preset values, which are added
            ' after the mapped items and therefore count as literals.
            sFilter = "Sx_zd='" & zc_ZdmcUpp & "'"
            wj1bDtRows = zo_forFileMana.wj1bView.Table.Select(sFilter)
            If wj1bDtRows IsNot Nothing Then
                Dim sSx_bz As String = wj1bDtRows(0).Item("sx_bz"), sIncludeArr() As String
                sIncludeArr = CType(dllCommon_cj.namArrays.StrToArr(sSx_bz, False), String())
                If sIncludeArr IsNot Nothing AndAlso sIncludeArr.Length > 0 Then
                    For nSxZdXh = 0 To sIncludeArr.Length - 1
                        ' This marker is an editing flag, not a value, so it is never offered.
                        If sIncludeArr(nSxZdXh) = "<ZdTreeEdit>" Then Continue For

                        combThbds1.Items.Add(sIncludeArr(nSxZdXh))
                        If zc_ZdmcUpp.StartsWith("WJ1_T") Then
                            Continue For '不进行部分替换
                        Else
                            combThbds2.Items.Add(sIncludeArr(nSxZdXh))
                        End If

                    Next
                End If
            End If

            ' Runs after every list is filled, because it rewrites item 0 and selects it.
            Call z_ThbdsEnabled()

        End If

        ' Runs even when no list was built, so the colour and secrecy panels can be shown.
        z_ThbdsShow()

    End Sub

    ''' <summary>
    ''' Shows exactly one editor among panColor, CjWjdj1 and PanThbds for the chosen field.
    ''' </summary>
    Private Sub z_ThbdsShow()

        If zc_ZdmcUpp = "ROWFCOLOR" Then
            panColor.Visible = True : CjWjdj1.Visible = False : PanThbds.Visible = False

            ' Changing the font colour needs at least the 更改 access level. Without it the panel
            ' stays visible but disabled.
            If zo_forFileMana.wj5RowV.Item("XmQx_i") >= Enums.XmAccessQx.更改 Then
                If panColor.Enabled = False Then panColor.Enabled = True
            Else
                If panColor.Enabled = True Then panColor.Enabled = False
                MessageBox.Show("当前用户没有变更‘字颜色’的权限！。", "提示", MessageBoxButtons.OK)
            End If

        ElseIf zc_ZdmcUpp = "WJDJ" Then
            panColor.Visible = False : CjWjdj1.Visible = True : PanThbds.Visible = False
        Else
            panColor.Visible = False : CjWjdj1.Visible = False : PanThbds.Visible = True

            ' Selecting relation 0 hides the second operand through combRela_SelectedIndexChanged.
            If combThbds1.Items.Count > 0 Then combThbds1.SelectedIndex = 0
            If combThbds2.Items.Count > 0 Then combThbds2.SelectedIndex = 0
            If combRela.Items.Count > 0 Then combRela.SelectedIndex = 0
        End If

    End Sub

    '==============================================================================================
    '实现批处理
    '==============================================================================================

    Private Function z_TransToVfp(ByVal nFlag As Integer, ByRef IsHs As Boolean) As String
        ' Builds the SQL right-hand side for the chosen field. nFlag is 1 for text, 2 for numeric
        ' and 3 for date. IsHs ends with the value from the last z_TransToVfp_1 call made here.
        Dim str1 As String = Nothing, str2 As String = Nothing, sTemp As String
        Dim nZdIndex As Integer, nZdIndex2 As Integer
        'nFlag =1文本; 2=数值; 3=日期

        nZdIndex = combThbds1.SelectedIndex
        ' Index 0, preset items and typed text all go through literal conversion. A returned
        ' Nothing means a message has already been shown.
        If nZdIndex <= 0 OrElse nZdIndex > za_Thbds_zd.Length - 1 Then
            str1 = z_TransToVfp_1(combThbds1.Text.Trim, nFlag, IsHs)
            If str1 Is Nothing Then Return Nothing
        Else
            If nFlag = 1 Then
                ' The sequence placeholder is sent quoted, so after per-row substitution it
                ' becomes a string literal such as '7'.
                If za_Thbds_zd(nZdIndex) = zc_SelXh_zd Then
                    str1 = "'" & zc_SelXh_zd & "'" '这是个干扰值，原因是：字符型要在序号前面加空格（不然数字会手动排序的）；
                Else
                    ' Text columns are right-trimmed so that concatenation does not keep trailing
                    ' padding.
                    str1 = "RTRIM(" & za_Thbds_zd(nZdIndex) & ")"
                End If
            Else
                str1 = za_Thbds_zd(nZdIndex)
            End If

        End If

        If combRela.SelectedIndex >= 1 Then
            nZdIndex2 = combThbds2.SelectedIndex
            ' Same operand resolution as for the first operand, against combThbds2's index.
            If nZdIndex2 <= 0 OrElse nZdIndex2 > za_Thbds_zd.Length - 1 Then

                If nFlag = 3 Then
                    ' For dates the second operand is a day count, so it is validated as numeric.
                    str2 = z_TransToVfp_1(combThbds2.Text.Trim, nFlag - 1, IsHs)
                    If str2 Is Nothing Then Return Nothing
                Else
                    str2 = z_TransToVfp_1(combThbds2.Text.Trim, nFlag, IsHs)
                    If str2 Is Nothing Then Return Nothing
                End If
            Else
                If nFlag = 1 Then
                    If za_Thbds_zd(nZdIndex2) = zc_SelXh_zd Then
                        str2 = "'" & zc_SelXh_zd & "'"
                    Else
                        str2 = "RTRIM(" & za_Thbds_zd(nZdIndex2) & ")"
                    End If

                Else
                    str2 = za_Thbds_zd(nZdIndex2)
                End If
            End If

            If nFlag = 3 Then
                ' If both operands are literals, the date is computed here rather than in SQL. For
                ' example, "2001-11-13" with " -" and "3" gives Val(" -3") = -3, so the result is
                ' the quoted date three days earlier.
                If nZdIndex <= 0 OrElse nZdIndex > za_Thbds_zd.Length - 1 Then '都是数值
                    Dim nDays As Integer
                    nDays = Val(combRela.Text & str2)
                    sTemp = combThbds1.Text.Trim
                    str1 = "'" & CDate(sTemp).AddDays(nDays).ToString & "'"
                    Return str1
                End If
            End If

            ' Example: text column A plus the typed x gives "RTRIM(colA) +'x'".
            str1 = str1 & combRela.Text & str2
        Else
            '没有“关系”，即不进行第二个替换操作
        End If

        Return str1

    End Function

    '======================================================
    Private Function z_TransToVfp_1(ByVal cThbds As String, ByVal nFlag As Integer, ByRef IsHs As Boolean) As String
        '格式转换
        'z_TransToVfp_1:整理替换表达式(cThbds)，形成可执行的sql语句
        Dim sReturn As String = Nothing
        ' Input starting with one of these functions, in any case, is passed through as a SQL
        ' expression rather than quoted as a value.
        Dim sOperArr() As String = {"SUBSTRING(", "REPLACE(", "STUFF("}, nX As Integer
        IsHs = False

        For nX = 0 To sOperArr.Length - 1
            If cThbds.StartsWith(sOperArr(nX), StringComparison.CurrentCultureIgnoreCase) Then
                IsHs = True : Exit For
            End If
        Next

        If IsHs Then
            ' Field labels are swapped for columns first, so the check below sees the final
            ' expression.
            sReturn = z_TransToVfp_3(cThbds)

            If z_IsInjection(sReturn) Then
                MessageBox.Show("替换表达式格式有误！" & vbCrLf & cThbds & vbCrLf, "提示", MessageBoxButtons.OK)
                Return Nothing
            End If
        Else
            Select Case nFlag
                Case 1  '字符型: 加单引号
                    ' Embedded single quotes are doubled: O'Neil becomes 'O''Neil'. Empty input
                    ' becomes "''", which z_SaveSx treats as clearing the field.
                    sReturn = "'" & cThbds.Replace("'", "''") & "'"
                Case 2  '数值型:
                    ' Non-numeric input returns Nothing after the message, which aborts the whole
                    ' batch.
                    If Not IsNumeric(cThbds) Then
                        MessageBox.Show("替换表达式: " & cThbds & vbCrLf & "该‘替换表达式’中只能输入数字。", "替换表达式格式有误！")
                        Return sReturn
                    End If
                    sReturn = cThbds
                Case 3  '日期:
                    If Not IsDate(cThbds) Then
                        MessageBox.Show("替换表达式: " & cThbds & vbCrLf & "该‘替换表达式’中只能输入日期格式，如： 2001-11-13 或 2001-11-13 0:00:00", "替换表达式格式有误！")
                        Return sReturn
                    End If
                    ' The date is quoted exactly as typed. IsDate only checks that it parses.
                    sReturn = "'" & cThbds & "'"
            End Select
        End If

        Return sReturn

    End Function

    ''' <summary>
    ''' Returns True when the part ExtractFromSQL returns for the argument 2 contains ";" or "--".
    ''' z_TransToVfp_1 then rejects the expression.
    ''' </summary>
    Private Shared Function z_IsInjection(ByVal cCommand As String) As Boolean

        '何谓注入？ 以sql 为例： 带有合法参数（==》‘关键词’）的语句，我们构筑一条等式；
        '         如果参数的位置被未知字符串占满，那么称此字符串为‘等式的注入’；（可能是‘语义的清晰性（合法性）破坏’，造成程序紊乱）
        '         我们的目的在于识别注入，并阻止它；
        Dim cPara As String

        cPara = DatumDea_.ExtractFromSQL(cCommand, 2)

        Dim nX As Integer
        Dim sOperArr() As String = {";", "--"}

        For nX = 0 To sOperArr.Length - 1
            If cPara.IndexOf(sOperArr(nX)) >= 0 Then
                Return True
            End If
        Next

        Return False

    End Function
    '======================================================
    Private Function z_TransToVfp_3(ByVal cThbds As String) As String
        ' Replaces every "[label]" found in combThbds1's mapped items with its column. For
        ' example, "SUBSTRING([A],1,2)" becomes "SUBSTRING(colA,1,2)". The sequence label becomes
        ' the placeholder, which is completed per row later.
        Dim lstrRestr As String = cThbds, nIndex As Integer
        Dim lstrSx_mc As String, lstrSx_Zd As String

        '将表达式中的字段名称替换为字段
        For nIndex = 1 To za_Thbds_zd.Length - 1
            lstrSx_mc = combThbds1.Items(nIndex) : lstrSx_Zd = za_Thbds_zd(nIndex)

            If lstrRestr.IndexOf(lstrSx_mc) >= 0 Then
                lstrRestr = lstrRestr.Replace(lstrSx_mc, lstrSx_Zd)
            End If
        Next

        Return lstrRestr

    End Function

    ''' <summary>
    ''' Called once per row with that row's 1-based position in the batch.
    ''' </summary>
    Private Function z_TransToVfp_2(ByVal nSeleXh As Integer, ByVal cThbds As String) As String
        '(如果在cThbds字符串中，有“序号”的表达式，必须替换为相对应的数值)
        Return cThbds.Replace(zc_SelXh_zd, nSeleXh.ToString())
    End Function

    ''' <summary>
    ''' Computes in memory the same value the SQL expression produces, so the local row can be
    ''' updated without reloading. It returns Nothing when an operand is invalid.
    ''' </summary>
    Private Function z_TransToVal(ByVal nSeleXh As Integer, ByVal oWj1Row As DataRow, ByVal nFlag As Integer) As Object
        Dim nResult As Object = Nothing
        'nFlag =1文本; 2=数值; 3=日期

        Dim obj1, obj2 As Object
        Dim nZdIndex As Integer, nRela As Integer

        Try
            nZdIndex = combThbds1.SelectedIndex

            If nZdIndex <= 0 OrElse nZdIndex > za_Thbds_zd.Length - 1 Then
                obj1 = z_TransToVal_1(combThbds1.Text.Trim, nFlag) : If obj1 Is Nothing Then Return Nothing
            Else
                Dim sMyField As String = za_Thbds_zd(nZdIndex)
                If sMyField = zc_SelXh_zd Then
                    ' The sequence number is a string for text fields, so + concatenates instead
                    ' of adding.
                    If nFlag = 1 Then obj1 = nSeleXh.ToString() Else obj1 = nSeleXh
                Else
                    ' Text column values are trimmed to match the RTRIM used in the SQL version.
                    If nFlag = 1 Then obj1 = oWj1Row.Item(sMyField).Trim Else obj1 = oWj1Row.Item(sMyField)
                End If
            End If

            nResult = obj1
            nRela = combRela.SelectedIndex : nZdIndex = combThbds2.SelectedIndex

            If nRela >= 1 Then

                If nZdIndex <= 0 OrElse nZdIndex > za_Thbds_zd.Length - 1 Then
                    If nFlag = 3 Then
                        obj2 = z_TransToVal_1(combThbds2.Text.Trim, nFlag - 1) : If obj2 Is Nothing Then Return Nothing
                    Else
                        obj2 = z_TransToVal_1(combThbds2.Text.Trim, nFlag) : If obj2 Is Nothing Then Return Nothing
                    End If
                Else
                    Dim sMyField As String = za_Thbds_zd(nZdIndex)
                    If sMyField = zc_SelXh_zd Then
                        If nFlag = 1 Then obj2 = nSeleXh.ToString() Else obj2 = nSeleXh
                    Else
                        If nFlag = 1 Then obj2 = oWj1Row.Item(sMyField).Trim Else obj2 = oWj1Row.Item(sMyField)
                    End If
                End If

                Select Case nRela
                    Case 1 '+
                        '如果类型是日期，即批量地加某天数量（obj2是类型为数值的一个值）
                        If nFlag = 3 Then
                            ' For dates, obj2 is a day count. AddDays with a negative count goes
                            ' backwards, which is how the - case works.
                            nResult = CDate(nResult).AddDays(obj2)
                        Else
                            ' For strings, VB's + concatenates. For numbers it adds.
                            nResult = nResult + obj2
                        End If
                    Case 2 '-
                        '如果类型是日期，即批量地减某天数量（obj2是类型为数值的一个值）
                        If nFlag = 3 Then
                            obj2 = obj2 * -1
                            nResult = CDate(nResult).AddDays(obj2)
                        Else
                            nResult = nResult - obj2
                        End If
                    Case 3 '*
                        nResult = nResult * obj2
                    Case 4 '/
                        nResult = nResult / obj2
                End Select

            End If

        Catch oExcep As Exception
            ' Failed arithmetic on DBNull gives DBNull, which is stored as a null. Any other
            ' failure gives Nothing, which makes z_SaveSx abort and reject the local changes.
            nResult = If(obj1 Is DBNull.Value OrElse obj2 Is DBNull.Value, DBNull.Value, Nothing)
        End Try

        Return nResult

    End Function

    '======================================================
    Private Function z_TransToVal_1(ByVal cThbds As String, ByVal nFlag As Integer) As Object
        ' Converts a typed literal. Val turns non-numeric text into 0, so no error reaches the
        ' caller for numeric input.
        Dim nResult As Object = Nothing
        Select Case nFlag
            Case 1  '字符型
                nResult = cThbds
            Case 2  '数值型:
                nResult = Val(cThbds)
            Case 3  '日期:
                ' StrToDate receives Date.MinValue and 1 as its further arguments.
                nResult = dllCommon_cj.namDates.StrToDate(cThbds, Date.MinValue, 1)
        End Select

        Return nResult
    End Function

    ''' <summary>
    ''' Runs the field batch: it builds the SET clause, walks the cached rows, checks each row's
    ''' permission, updates the local row and queues UPDATE statements. Every Exit Function path
    ''' returns the function's default 0, so butConfirm neither closes nor prompts.
    ''' </summary>
    Private Function z_SaveSx() As Integer
        Dim arrCommand1() As String, arrCommand2() As String, nResult, nComLen As Integer
        Dim sRqsj As String, cWj1Fix As String, Wj1MTime As String
        Dim cDtRow_Wj1 As DataRow
        Dim nRowQxResult As Integer, nQxResult_ As Enums.XmAccessQx, nConfirm As Integer
        Dim cWj1Field As String, cBmc As String, cSxzd2 As String, wj8_xxk As DataRowView, oSxDate As Date
        Dim IsHs As Boolean, IsXhExpr As Boolean

        nResult = 0

        Dim cVfp As String, cSxzd As String, nFlag As Integer   'nFlag =1文本; 2=数值; 3=日期
        If zc_ZdmcUpp.Length = 0 Then
            MessageBox.Show("没有选择要变更的‘字段’", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Function
        End If

        Dim oSxValue As Object = Nothing
        cSxzd = Nothing : nFlag = 0
        ' The type flag decides both the SQL quoting and the in-memory arithmetic.
        If zc_ZdmcUpp.StartsWith("WJ1_C") Then
            nFlag = 1       '变更: 创建人、编辑者
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_I") Then
            nFlag = 2       '变更: 题数
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_T") Then
            nFlag = 3
        ElseIf zc_ZdmcUpp = "WJDJ" Then '密级
            ' Secrecy level and colour bypass expression building: the same fixed value is used
            ' for every row.
            oSxValue = CjWjdj1.CjComboBox1.SelectedIndex : Dim nWjDj As Integer = CjWjdj1.CjComboBox1.SelectedIndex : cSxzd = nWjDj.ToString
        ElseIf zc_ZdmcUpp = "ROWFCOLOR" Then '字颜色
            oSxValue = Val(texColor.Text) : cSxzd = texColor.Text.Trim
        End If

        IsHs = False
        If nFlag > 0 Then
            cSxzd = z_TransToVfp(nFlag, IsHs)
        End If
        ' Nothing or an empty string means conversion already failed and was reported.
        If cSxzd Is Nothing OrElse cSxzd.Length = 0 Then Exit Function

        If cSxzd = "''" Then '是清空当前字段值（空值）
            nConfirm = MessageBox.Show("当前的替换表达式是空值，即清空当前字段值！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            If nConfirm <> Windows.Forms.DialogResult.OK Then Exit Function
        End If

        '=================================================================================================
        '这部分是正式改动表

        wj8_xxk = zo_forFileMana.Wj8RowV

        ' One server timestamp is written as wj1mtime for every row in this batch, and is also
        ' stored locally as a Date.
        Wj1MTime = claDatumBusi.GetServPara(wj8_xxk.Item("xxklj").ToString.Trim, Enums.ServerPara.Now)
        If Wj1MTime Is Nothing Then
            MessageBox.Show("网络不通！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
            Exit Function
        End If

        ' When the placeholder is present, the SET clause stops at "=" and the expression is
        ' appended per row. Otherwise the whole clause is fixed, for example "wj1mtime='…',
        ' WJ1_I1=5".
        If cSxzd.IndexOf(zc_SelXh_zd) >= 0 Then '替换表达式中有‘未知’数值，必须实时手动生成
            IsXhExpr = True
            cWj1Fix = "wj1mtime='" & Wj1MTime & "', " & zc_ZdmcUpp & "="
        Else
            cVfp = cSxzd
            IsXhExpr = False

            cWj1Fix = "wj1mtime='" & Wj1MTime & "', " & zc_ZdmcUpp & "=" & cVfp

        End If

        '获取要修改的Wj1Rows
        If za_Wj1Rows Is Nothing Then
            ' Also disables panSeleF, so the row set cannot change for the rest of the dialog's
            ' life.
            za_Wj1Rows = z_GetSeleRowsArr(zo_forFileMana, radiSelF.Checked)
            If za_Wj1Rows Is Nothing OrElse za_Wj1Rows.Length <= 0 Then
                Exit Function
            End If
        End If

        oSxDate = CType(Wj1MTime, Date)

        Dim nCount_err As Integer, xx As Integer
        Dim nCount As Integer = za_Wj1Rows.Length
        Dim num As Integer = 0
        Dim n2 As Integer
        '循环
        nCount_err = 0 : xx = 0 : arrCommand1 = Nothing : arrCommand2 = Nothing : nComLen = 0 : n2 = 99 : nResult = 0

        Dim nCount_add As Integer = 0, nBatchBegin As Integer = 0
        ShowMess("执行批处理 ... ", zo_WaitMess)
        For xx = 0 To nCount - 1
            ' num is the 1-based position among all cached rows, rows without permission included.
            ' It feeds the sequence placeholder and the in-memory value.
            cDtRow_Wj1 = za_Wj1Rows(xx) : num = num + 1
            sRqsj = cDtRow_Wj1.Item("rqsj").Trim()

            ' Each row updates the table named after its own bmc.
            cBmc = cDtRow_Wj1.Item("bmc").Trim : cWj1Field = "wj1_" & cBmc

            ' Under bmc "001" each row's permission comes from its own bmc. Otherwise the
            ' project's XmQx_i applies to every row.
            If zo_forFileMana.wj5RowV.Item("bmc").Trim = "001" Then
                nQxResult_ = modXxkCMStripAcce.GetXmQx(wj8_xxk.Item("xxkbh"), cBmc)
            Else
                nQxResult_ = zo_forFileMana.wj5RowV.Item("XmQx_i")
            End If

            '权限不够时，禁止修改编辑权限
            nRowQxResult = modLiheJudge.IsCanModi(nQxResult_, wj8_xxk, cDtRow_Wj1)
            If nRowQxResult Then
                ' Function expressions are not evaluated locally. Instead the grid is refreshed
                ' from the server after the loop.
                If IsHs Then

                Else
                    If nFlag > 0 Then '可以计算
                        oSxValue = z_TransToVal(num, cDtRow_Wj1, nFlag)
                    End If

                    If oSxValue Is Nothing Then
                        MessageBox.Show("‘替换表达式’有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Rows already sent in earlier batches stay committed. Only the unsent
                        ' local changes are rejected.
                        zo_forFileMana.wj1View.Table.RejectChanges()
                        Exit Function
                    End If

                    Try
                        ' Assignment fails when the result does not fit the column. The batch
                        ' stops and returns the result of the last batch sent.
                        cDtRow_Wj1.Item(zc_ZdmcUpp) = oSxValue
                        cDtRow_Wj1.Item("wj1mtime") = oSxDate
                    Catch oException As Exception
                        MessageBox.Show("‘替换表达式’有误！，结果值已经超出了字段值的范围。" & vbCrLf & "批处理操作被中断。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        zo_forFileMana.wj1View.Table.RejectChanges()
                        Return nResult
                    End Try
                End If

                ReDim Preserve arrCommand1(nComLen)
                If IsXhExpr Then
                    cSxzd2 = z_TransToVfp_2(num, cSxzd)

                    ' The rqsj key is quote-doubled before going into the WHERE clause.
                    arrCommand1(nComLen) = "Update " & cWj1Field & " Set " & cWj1Fix & cSxzd2 & " Where rqsj='" & sRqsj.Replace("'", "''") & "'"
                Else
                    arrCommand1(nComLen) = "Update " & cWj1Field & " Set " & cWj1Fix & " Where rqsj='" & sRqsj.Replace("'", "''") & "'"
                End If

                ' For bmc "998" the same change is also queued for the table named after xxkbh, at
                ' the same index as the main command.
                If zo_forFileMana.wj5RowV.Item("bmc").ToString.Trim = "998" Then '系统初始化
                    cWj1Field = "wj1_" & wj8_xxk.Item("xxkbh").ToString

                    ReDim Preserve arrCommand2(nComLen)
                    arrCommand2(nComLen) = "Update " & cWj1Field & " Set " & cWj1Fix & If(IsXhExpr, cSxzd2, "") & " Where rqsj='" & sRqsj.Replace("'", "''") & "'"

                End If

                ' Counts 0 to 99 before flushing, so each call to z_UpdateSx carries 100
                ' statements.
                If nComLen < n2 Then
                    nComLen = nComLen + 1
                Else
                    '执行更新,并清空arrCommand1，nComLen，=0
                    ShowMess("批处理记录: " & (nBatchBegin + 1).ToString() & "～" & (xx + 1).ToString() & " ", zo_WaitMess)
                    Application.DoEvents()
                    nBatchBegin = xx
                    nResult = z_UpdateSx(wj8_xxk, arrCommand1, arrCommand2)

                    ' Accepting the local changes after each successful batch means a later
                    ' rejection cannot undo rows already saved.
                    If nResult > 0 Then '保存成功
                        arrCommand1 = Nothing : arrCommand2 = Nothing : nComLen = 0
                        zo_forFileMana.wj1View.Table.AcceptChanges()
                    Else
                        zo_forFileMana.wj1View.Table.RejectChanges()
                        Exit Function
                    End If
                End If
            Else
                nCount_err = nCount_err + 1
            End If

        Next

        ' Sends the remaining statements. If no row had permission, nothing is sent and nResult
        ' stays 0.
        If arrCommand1 IsNot Nothing AndAlso arrCommand1.Length > 0 Then
            ShowMess("批处理记录: " & (nBatchBegin + 1).ToString() & "～" & xx.ToString() & " ", zo_WaitMess)
            Application.DoEvents()
            nResult = z_UpdateSx(wj8_xxk, arrCommand1, arrCommand2)

            If nResult <= 0 Then
                zo_forFileMana.wj1View.Table.RejectChanges()
                Exit Function
            End If
        End If

        ' For function expressions the local rows were never changed, so the view is reloaded:
        ' z_FrashSq for "998", NewGridView otherwise.
        If IsHs Then
            If zo_forFileMana.wj5RowV.Item("bmc").ToString.Trim = "998" Then
                zo_forFileMana.z_FrashSq()
            Else
                zo_forFileMana.NewGridView()
            End If
        Else
            zo_forFileMana.wj1View.Table.AcceptChanges()
        End If

        Dim cInforUser As String
        ' The count shown excludes rows skipped for lacking permission.
        cInforUser = "批处理操作文件的数量为: " & (nCount - nCount_err).ToString()
        If nCount_err > 0 Then
            cInforUser = cInforUser & vbCrLf & "用户对有些文档没有修改权限，因此有 " & nCount_err.ToString & " 个文档没有被变更！"
        End If
        MessageBox.Show("‘表字段’批处理操作完毕！" & vbCrLf & vbCrLf & cInforUser & vbCrLf, "提示", MessageBoxButtons.OK)

        Return nResult

    End Function

    ''' <summary>
    ''' Runs the main statements through ChangeTable and then, only if that succeeded, the optional
    ''' secondary statements through ChangeJlTable. An empty error string means success. It returns
    ''' 1 on success, or -1 after showing a message.
    ''' </summary>
    Private Function z_UpdateSx(ByVal oWj8RowV1 As DataRowView, ByVal arrCommand1() As String, ByVal arrCommand2() As String) As Integer
        Dim nResult As Integer = 0, cErrMsg As String

        cErrMsg = claDatumBusi.ChangeTable(oWj8RowV1, arrCommand1, Enums.DatumOperDetail.MultLines)
        If cErrMsg = "" Then
            nResult = 1
            If arrCommand2 IsNot Nothing AndAlso arrCommand2.Length > 0 Then
                cErrMsg = claDatumBusi.ChangeJlTable(arrCommand2)
                Dim nX As Integer = 0
                If cErrMsg <> "" Then nResult = -1
            End If
        Else
            nResult = -1
        End If

        If nResult <= 0 Then

            MessageBox.Show("批处理操作有误：" & vbCrLf & "可能是网络故障，或‘表达式’有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        Return nResult

    End Function

'==============================================================================================

    Private Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
        ' Returns the cached rows so that both tabs work on the same set.
        If za_Wj1Rows IsNot Nothing Then
            Return za_Wj1Rows
        End If
        panSeleF.Enabled = False
        ' Disabling panSeleF before the rows are fetched freezes the choice between selected and
        ' all rows.
        Return modSxBatch.z_GetSeleRowsArr(oForFileMana, IsSeleF)
    End Function

    Private Sub forSxBatch_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Uses the same topic "34" as the keyword set in Load.
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "34")
    End Sub

    Private Sub butColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butColor.Click

        Dim oColor As New ColorDialog()
        Dim lResult As Integer

        ' An empty or non-numeric box gives 0.
        lResult = Val(texColor.Text)
        oColor.Color = Color.FromArgb(lResult)

        If oColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lResult = oColor.Color.ToArgb()
            ' Black's ARGB value -16777216 is stored as 0, so a black choice is saved as 0.
            If lResult = System.Drawing.Color.Black.ToArgb() Then lResult = 0
            texColor.Text = lResult.ToString
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the classification tree with the same arguments Load uses.
    ''' </summary>
    Private Sub butPage2ReSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPage2ReSet.Click

        If zo_forFileMana Is My.Forms.forFileManager Then
            With CType(zo_forFileMana, forFileManager)
                Dim wj2View As DataView, nwj2_zdexpand As Integer   '第二级目录的扩展字段

                wj2View = modXxkCMStripAcce.GetWj2View(.CjXxk_FlCombo1.XmFl_CMStrip, .wj5RowV.Item("bmc").Trim)

                If dllLihe_cj2.claPubuni2.nFlExpand.Substring(4, 1) = "1" Then
                    nwj2_zdexpand = 2
                Else
                    nwj2_zdexpand = 0
                End If

                FlTreeMult.z_New(wj2View, dllLihe_cj2.claPubuni2.nFlExpand, "", nwj2_zdexpand)

            End With
        End If

    End Sub

    ''' <summary>
    ''' The selected tab picks the action. The button stays disabled while the action runs so it
    ''' cannot be started twice.
    ''' </summary>
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim nPageXh As Integer, nResult As Integer, cWjfl_sj() As String

        nPageXh = TabControl1.SelectedIndex : nResult = 0
        butConfirm.Enabled = False
        Select Case nPageXh
            Case 0
                nResult = z_SaveSx()
                NoShow(zo_WaitMess)
            Case 1

                cWjfl_sj = FlTreeMult.z_GetCheckedWjfl()
                ' Shares the cached rows with the field tab, so both act on the same set.
                If za_Wj1Rows Is Nothing Then za_Wj1Rows = z_GetSeleRowsArr(zo_forFileMana, radiSelF.Checked)
                ' Only element 1 of the checked classification array is passed on.
                nResult = modSxBatch.z_SaveFl(cWjfl_sj(1), zo_WaitMess, zo_forFileMana, za_Wj1Rows, za_Rqsj_del)
            Case 2
                nResult = z_SplitDa()
        End Select

        butConfirm.Enabled = True

        ' -1 closes at once. 1 or more asks before closing. 0 leaves the dialog open, as after any
        ' aborted field batch.
        If nResult = -1 Then
            Me.Close()
        ElseIf nResult >= 1 Then
            Dim nConfirm As Integer
            nConfirm = MessageBox.Show("是否退出本对话框？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If nConfirm = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fires when radiSelF gains or loses its check, so the count follows the chosen scope. The
    ''' integer is converted to text.
    ''' </summary>
    Private Sub radiSelF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiSelF.CheckedChanged

        If radiSelF.Checked Then
            texReccount.Text = zo_forFileMana.CjWj1Grid1.SelectedRows.Count
        Else
            texReccount.Text = zo_forFileMana.CjWj1Grid1.RowCount
        End If

    End Sub

    ''' <summary>
    ''' The second operand appears only when a relation is chosen. Its label is shown only for date
    ''' fields.
    ''' </summary>
    Private Sub combRela_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combRela.SelectedIndexChanged
        If combRela.SelectedIndex > 0 Then
            combThbds2.Visible = True
            If zc_ZdmcUpp.StartsWith("WJ1_T") Then
                labThbds2.Visible = True
            End If
        Else
            combThbds2.Visible = False : labThbds2.Visible = False
        End If
    End Sub

    Private Sub butColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butColor1.Click, butColor2.Click, butColor3.Click, butColor4.Click
    End Sub

    ''' <summary>
    ''' Fires on both check and uncheck, so the panel always follows the current choice.
    ''' </summary>
    Private Sub radDaColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDaColor.CheckedChanged
        z_DaPanSet()
    End Sub

#Region "分离答案（可以是应用【模板】或者是直接手动输入确定）："


    ''' <summary>
    ''' Shows either the colour panel or the keys panel, in the shared spot set in Load.
    ''' </summary>
    Private Sub z_DaPanSet()
        If radDaColor.Checked Then
            panDaColor.Visible = True : panDaKeys.Visible = False
        Else
            panDaColor.Visible = False : panDaKeys.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns 0, so the third tab causes neither a close nor a prompt.
    ''' </summary>
    Private Function z_SplitDa() As Integer
        Dim nResult As Integer = 0

        Return nResult

    End Function

    ''' <summary>
    ''' Sends the main statements and then the parameterised secondary statements. On the first
    ''' error it returns the message and leaves the arrays as they were.
    ''' </summary>
    Private Function z_UpdateWj1(ByVal oWj8RowV As DataRowView, ByRef arrCommand1() As String, ByRef arrCommand2() As String, ByRef arrCommand2_para() As String, ByRef n2 As Integer, ByVal nCount_add As Integer, ByRef nBatchNum1 As Integer, ByRef nBatchNum2 As Integer) As String
        Dim cErrMsg As String = ""

        ShowMess("更新记录数 ... " & (n2 + 1).ToString() & "～" & nCount_add.ToString() & "  ", zo_WaitMess)

        Application.DoEvents()

        '===========================================================================
        cErrMsg = claDatumBusi.ChangeTable(oWj8RowV, arrCommand1, Enums.DatumOperDetail.MultLines)
        If cErrMsg <> "" Then Return cErrMsg

        If arrCommand2 IsNot Nothing AndAlso arrCommand2.Length > 0 Then
            cErrMsg = claDatumBusi.ChangeTable(oWj8RowV, arrCommand2, arrCommand2_para, Enums.DatumOperDetail.MultLines)
            If cErrMsg <> "" Then Return cErrMsg
        End If
        ' On success it records nCount_add as the last updated count, clears the arrays and sets
        ' both batch counters to -1.
        n2 = nCount_add
        arrCommand1 = Nothing : nBatchNum1 = -1
        arrCommand2 = Nothing : arrCommand2_para = Nothing : nBatchNum2 = -1
        '===========================================================================

        Return cErrMsg

    End Function

    Private Function z_GetDaColorArr() As Integer()
        Dim rtnArr() As Integer = Nothing

        Return rtnArr
    End Function

    ''' <summary>
    ''' Returns Nothing unless radDaKeys is checked. Otherwise the array starts with "1" and appends
    ''' each non-blank start text in order: for example, texDaStart1 "A" and texDaStart3 "C" give
    ''' {"1","A","C"}.
    ''' </summary>
    Private Function z_GetDaKeysArr() As String()
        Dim rtnArr() As String = Nothing, nIndex As Integer = -1

        If radDaKeys.Checked Then
            nIndex = nIndex + 1
            ReDim rtnArr(0)
            rtnArr(0) = "1"
            If texDaStart1.Text.Trim.Length > 0 Then
                nIndex = nIndex + 1
                ReDim Preserve rtnArr(nIndex)
                rtnArr(nIndex) = texDaStart1.Text.Trim
            End If
            If texDaStart2.Text.Trim.Length > 0 Then
                nIndex = nIndex + 1
                ReDim Preserve rtnArr(nIndex)
                rtnArr(nIndex) = texDaStart2.Text.Trim
            End If
            If texDaStart3.Text.Trim.Length > 0 Then
                nIndex = nIndex + 1
                ReDim Preserve rtnArr(nIndex)
                rtnArr(nIndex) = texDaStart3.Text.Trim
            End If
            ' Only the leading "1" means no start text was entered, so Nothing is returned.
            If rtnArr.Length = 1 Then rtnArr = Nothing
        End If

        Return rtnArr

    End Function

#End Region

End Class
