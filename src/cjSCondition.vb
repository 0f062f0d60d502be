' A search-condition panel: the user picks a search scope in CjComboBox1 (full-text, file grade,
' or one attribute field from the WJ1b attribute view), and one of four stacked child editors
' (text, grade, integer range, time range) is shown below it. z_New must run first to create and
' place the editors. z_FrashWjSx then rebuilds the scope list and preselects the stored field, and
' that selection drives z_SearchSet through the SelectedIndexChanged handler. z_LoadVal pushes a
' saved condition row into the matching editor, and z_FrashSCondiRow writes the current editor
' values back. The fields zc_jszd, zn_Flag, zl_Wjdj and zo_Wj1bView together define how a combo
' index maps to a field name.
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2
Imports dllCommon_cj


Public Class cjSCondition

    ''' <summary>
    ''' Editor used for full-text search and for every WJ1_C field; it also receives the value
    ''' picked in butSele's dialog.
    ''' </summary>
    Private zo_SearchC As cjCombTex_zf
    Private zo_SearchDJ As cjSCondition_dj
    Private zo_SearchI As cjSCondition_i
    Private zo_SearchT As cjSCondition_t

    ''' <summary>
    ''' True when the grade item is present in CjComboBox1, which shifts every attribute row one
    ''' index further down; set from zo_SearchDJ.z_WjdjSet.
    ''' </summary>
    Private zl_Wjdj As Boolean = False

    Private zo_Wj1bView As DataView
    ''' <summary>
    ''' Current search field: "" means full-text, "WJDJ" means grade, anything else is an sx_zd
    ''' value. z_FrashWjSx reads it to preselect an item, and z_butSeleVisible reads it to decide
    ''' the button.
    ''' </summary>
    Private zc_jszd As String = ""

    Private zc_Bmc As String
    ''' <summary>
    ''' Set by z_FrashWjSx. A value of 1 leaves the full-text entry out of the list, and z_GetZdmc
    ''' treats index 0 as full-text only when this is 0.
    ''' </summary>
    Private zn_Flag As Integer = 0
    Private zn_Xxkbh As Integer
    Private zc_Wjfl As String = ""

    '================================================================================================================
    '** 功  能：初始化工作
    '================================================================================================================
    Public Sub z_New(ByVal nFlag As Integer)
        '== 检索条件（CjComboBox1.SelectedIndex = 0）
        '== zc_Jsgx --> 0=备注、附件都检索；1=只检索备注；2=只检索附件；3=都不检索
        '== zc_Jsnr1 --> 检索内容
        '== zc_Jsnr2 --> 检索内容2

        '== 其他检索   zc_JSZD=WJxx.Sx_Zd（WJ1表字段）。如 zc_JSZD="WJ1_C01"

        Dim xiT As Integer = Me.CjComboBox1.Top + Me.CjComboBox1.Height + 3
        ' All four editors share this top-left point just under the scope combo; z_SearchSet keeps
        ' only one of them visible.
        Dim xiL As Integer = Me.CjLabel1.Left

        '== CjComboBox1.SelectText=ZD_C（检索范围是 WJ1_C）

        Me.zo_SearchC = New cjCombTex_zf
        Dim xiWid As Integer
        xiWid = 28
        zo_SearchC.z_Load(xiWid, "检索", "", Nothing)      ' 备注/附件选择，外面不加框了
        Me.Controls.Add(Me.zo_SearchC)
        Me.zo_SearchC.Top = xiT
        Me.zo_SearchC.Left = Me.CjLabel1.Left
        Me.zo_SearchC.Visible = False
        Me.zo_SearchC.CjLabel1.Width = Me.CjLabel1.Width
        Me.zo_SearchC.CjComboBox1.Left = Me.zo_SearchC.CjLabel1.Left + Me.zo_SearchC.CjLabel1.Width + 6
        Me.zo_SearchC.CjTextBox1.Left = Me.zo_SearchC.CjComboBox1.Left

        ' Only with nFlag 0 does the text editor show its own checkbox and a 3D border, with
        ' butSele moved to its right; z_FrashSCondiRow later saves that checkbox as "True"/"False"
        ' in jsnr2.
        If nFlag = 0 Then
            Me.zo_SearchC.CjCheckBox1.Visible = True
            Me.zo_SearchC.CjCheckBox1.Enabled = True
            Me.zo_SearchC.BorderStyle = BorderStyle.Fixed3D
            Me.butSele.Left = Me.zo_SearchC.Left + Me.zo_SearchC.Width + 6
        End If

        '== CjComboBox1.SelectText=ZD_DJ（检索范围 文件等级）
        Me.zo_SearchDJ = New cjSCondition_dj
        Me.zo_SearchDJ.z_New()
        Me.Controls.Add(Me.zo_SearchDJ)
        Me.zo_SearchDJ.Top = xiT
        Me.zo_SearchDJ.Left = Me.CjLabel1.Left
        Me.zo_SearchDJ.Visible = False

        '== CjComboBox1.SelectText=整数（检索范围 各种整数型）
        Me.zo_SearchI = New cjSCondition_i
        Me.zo_SearchI.z_New()
        Me.Controls.Add(Me.zo_SearchI)
        Me.zo_SearchI.Top = xiT
        Me.zo_SearchI.Left = Me.CjLabel1.Left
        Me.zo_SearchI.Visible = False

        '== CjComboBox1.SelectText=时间range
        Me.zo_SearchT = New cjSCondition_t
        Me.zo_SearchT.z_New()
        Me.zo_SearchT.Top = xiT
        Me.zo_SearchT.Left = Me.CjLabel1.Left
        Me.Controls.Add(Me.zo_SearchT)
        Me.zo_SearchT.Visible = False

    End Sub


    '================================================================================================================
    '** 功  能：载入数据
    '================================================================================================================
    Public Sub z_LoadVal(ByVal oSCondiRowV As DataRowView, _
                         ByVal oWj1bRow As DataRow, _
                         ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)

        ' xaSxbz and xnCdxz stay Nothing and 0 here; the field's option list and sx_cd value are
        ' applied later by z_SearchSet.
        Dim xaSxbz() As String = Nothing
        Dim xcJsnr1 As String
        Dim xcJsnr2 As String
        Dim xcJszd As String
        Dim xnJsgx As Integer
        Dim xnCdxz As Integer = 0

        xcJszd = oSCondiRowV("jszd").Trim
        xnJsgx = oSCondiRowV("jsgx")
        xcJsnr1 = oSCondiRowV("jsnr1").Trim
        xcJsnr2 = oSCondiRowV("jsnr2").Trim

        Me.zc_jszd = xcJszd
        ' An empty field means full-text, where jsgx records which of the remark/attachment
        ' checkboxes apply; values 0 to 2 set them, and any other value leaves them as they are.
        If xcJszd = "" Then
            Me.z_CheckValFromJsgx(xnJsgx)     '在zd_c时，信息库保存的是 发文单位，故靠此判断，确定全文检索时的范围。
                                                    '   对于非zd_c，则无法再分，只能靠调用者提供的 数据处理；
        End If

        ' Dispatch by field prefix, ignoring case: "" or WJ1_C goes to the text editor, WJDJ to
        ' grade, WJ1_I to integer, WJ1_T to time; any other prefix loads nothing.
        If xcJszd = "" OrElse xcJszd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchC （CjComboBox1.SelectText=ZD_C）
            Me.zo_SearchC.z_Load1(xnCdxz, "检索", xcJsnr1, xaSxbz, xcJsnr2)
        ElseIf xcJszd.ToUpper = "WJDJ" Then
            '== zo_SearchDJ （CjComboBox1.SelectText=ZD_DJ）
            Me.zo_SearchDJ.z_Load(xcJsnr1, xcJsnr2, xnJsgx)
        ElseIf xcJszd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchI （CjComboBox1.SelectText=整数）
            Me.zo_SearchI.z_Load(xnCdxz, xcJsnr1, xcJsnr2, xaSxbz, xnJsgx)
        ElseIf xcJszd.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchT （CjComboBox1.SelectText=时间）
            Me.zo_SearchT.z_Load(xcJsnr1, xcJsnr2, xaSxbz, xnJsgx)
        End If

        '== 
        Me.zn_Xxkbh = nXxkbh       '设置信息库
        ' These must be stored before z_butSeleVisible runs, because it reads zn_Xxkbh together
        ' with zc_jszd.
        Me.zc_Bmc = cBmc           '设置表名
        Me.zc_Wjfl = cWjfl

        Call Me.z_butSeleVisible()
    End Sub

    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, _
                           ByVal nWjdjAllow As Integer, ByVal nWjdjCount As Integer, _
                           ByVal nXxkbh As Integer, _
                           ByVal cWjfl As String)
        ' Overload that passes flag 0, so the full-text entry is included.
        Call z_FrashWjSx(oWj1bView, cBmc, nWjdjAllow, nWjdjCount, nXxkbh, cWjfl, 0)
    End Sub

    '================================================================================================================
    '** 功  能：根据WJ1b属性表，设置搜索范围
    '================================================================================================================
    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, _
                           ByVal nWjdjAllow As Integer, ByVal nWjdjCount As Integer, _
                           ByVal nXxkbh As Integer, _
                           ByVal cWjfl As String, _
                           ByVal nFlag As Integer)

        Dim xiIndex As Integer

        ' The view is kept so z_FrashSCondiRow and the combo handler can map an index back to a
        ' row.
        Me.zo_Wj1bView = oWj1bView           '供z_FrashSCondiRow调用时用
        zc_Bmc = cBmc
        Me.zn_Xxkbh = nXxkbh
        Me.zc_Wjfl = cWjfl
        Me.zn_Flag = nFlag

        ' zl_Wjdj has to be set before the list is built, since it decides whether the grade entry
        ' is added.
        Me.zl_Wjdj = Me.zo_SearchDJ.z_WjdjSet(nWjdjAllow, nWjdjCount)
        Me.CjComboBox1.Items.Clear()
        ' xiIndex is the index of the last item added. With flag 0, grade allowed and three
        ' attribute rows, the items are 0 full-text, 1 grade, 2 to 4 rows; if zc_jszd equals the
        ' second row's sx_zd, xiJsIndex becomes 3.
        xiIndex = -1

        If nFlag <> 1 Then
            '== （CjComboBox1._index = 0）-->(CjComboBox1.Text = ZD_C)
            xiIndex = xiIndex + 1
            Me.CjComboBox1.Items.Add("全文检索")
        End If

        ' If nothing matches zc_jszd, this stays 0 and the first item is selected.
        Dim xiJsIndex As Integer = 0     '外部搜索字段名：当CjComboBox1._Text = zc_Jszd 时，对应的索引
        If Me.zl_Wjdj = True Then
            '== （CjComboBox1._index = 1）-->(CjComboBox1.Text = ZD_DJ)
            xiIndex = xiIndex + 1
            Me.CjComboBox1.Items.Add("  文件等级")

            If "WJDJ" = zc_jszd.ToUpper Then xiJsIndex = xiIndex
        End If

        '== 其余搜索范围（WJ1_X）
        Dim rWj1Row As DataRowView
        For Each rWj1Row In oWj1bView
            xiIndex = xiIndex + 1
            Me.CjComboBox1.Items.Add("  " & rWj1Row("sx_mc").ToString.Trim)
            If rWj1Row("sx_zd").ToString.Trim.ToUpper = zc_jszd.ToUpper Then xiJsIndex = xiIndex
        Next


        ' The list was just cleared, so setting the selection raises SelectedIndexChanged, which
        ' runs z_SearchSet to show the matching editor.
        Me.CjComboBox1.SelectedIndex = xiJsIndex        '载入条件
    End Sub
    

    '================================================================================================================
    '** 功  能：刷新SCondiRowV中的values（未起文检索时，如果wj1b有改变需要先更新SCondiRowV）
    '================================================================================================================
    Public Sub z_FrashSCondiRow(ByVal SCondiRowV As DataRowView)

        ' The field name is recomputed from the current combo index and the view stored by
        ' z_FrashWjSx.
        SCondiRowV("jszd") = Me.z_GetZdmc(zo_Wj1bView, Me.CjComboBox1.SelectedIndex)

        '== 
        Dim xiJsgx As Integer = 0
        Dim xcJsnr1 As String = ""
        Dim xcJsnr2 As String = ""
        ' Values come from whichever editor is visible. Because Control.Visible reads False while
        ' this panel itself is hidden, in that case jsgx 0 and empty strings are written.
        If Me.zo_SearchC.Visible Then                       '== zo_SearchC （CjComboBox1.SelectText=ZD_C）
            ' jsgx comes from this control's own remark/attachment checkboxes, giving 0 to 3.
            xiJsgx = Me.z_JsgxFromCheck()
            xcJsnr1 = Me.zo_SearchC.CjTextBox1.Text.Trim
            If Me.zo_SearchC.CjCheckBox1.Visible Then
                xcJsnr2 = Me.zo_SearchC.CjCheckBox1.Checked.ToString
            Else
                xcJsnr2 = ""
            End If
        ElseIf Me.zo_SearchDJ.Visible Then                   '== zo_SearchDJ （CjComboBox1.SelectText=ZD_DJ）
            xiJsgx = Me.zo_SearchDJ.CjComboBox1.SelectedIndex
            xcJsnr1 = Me.zo_SearchDJ.combWjdj1.Text.Trim
            xcJsnr2 = Me.zo_SearchDJ.combWjdj2.Text.Trim
        ElseIf Me.zo_SearchI.Visible Then                    '== zo_SearchI （CjComboBox1.SelectText=整数）
            xiJsgx = Me.zo_SearchI.CjComboBox1.SelectedIndex
            ' Numeric range bounds are stored as text.
            xcJsnr1 = Me.zo_SearchI.CjCombNumeric1.CjNumeric1.Value.ToString
            xcJsnr2 = Me.zo_SearchI.CjCombNumeric2.CjNumeric1.Value.ToString
        ElseIf Me.zo_SearchT.Visible Then                    '== zo_SearchT （CjComboBox1.SelectText=时间）
            xiJsgx = Me.zo_SearchT.CjComboBox1.SelectedIndex
            ' Each time bound goes through namDates to a date and back to text before it is
            ' stored.
            xcJsnr1 = namDates.DateToStr_d(namDates.StrToDate(Me.zo_SearchT.z_GetValue(0)))
            xcJsnr2 = namDates.DateToStr_d(namDates.StrToDate(Me.zo_SearchT.z_GetValue(1)))
        End If
        SCondiRowV("jsgx") = xiJsgx
        SCondiRowV("jsnr1") = xcJsnr1
        SCondiRowV("jsnr2") = xcJsnr2
        
    End Sub

    '================================================================================================================
    '** 功  能：更新文件分类
    '================================================================================================================
    Public Sub z_FrashWjfl(ByVal cWjfl As String)
        Me.zc_Wjfl = cWjfl
    End Sub

    ''' <summary>
    ''' Called from the combo handler. It resolves the field for the selected index, shows only the
    ''' matching editor, and loads that editor with the attribute row's sx_bz list and sx_cd value.
    ''' </summary>
    Private Sub z_SearchSet(ByVal oWj1bView As DataView, ByVal nSxComboIndex As Integer)
        Dim xaSxbz() As String = Nothing
        Dim xnCdxz As Integer = 0
        Dim xcZdmc As String        '搜索字段名：对应.Items(nSxComboIndex)

        xcZdmc = Me.z_GetZdmc(oWj1bView, nSxComboIndex)
        zc_jszd = xcZdmc
        ' Only full-text search shows this control's remark/attachment checkboxes.
        If xcZdmc = "" Then     '当文件分类，用WJ1C01的情况：遍历信息库中所有WJ1表。
            '== 备注、附件是否检索
            Me.CjCheckBox1.Visible = True
            Me.CjCheckBox2.Visible = True
        Else
            Me.CjCheckBox1.Visible = False
            Me.CjCheckBox2.Visible = False
            If xcZdmc.ToUpper <> "WJDJ" Then
                ' The row is looked up in the view's underlying table by sx_zd, and the first
                ' match is taken.
                Dim xcFind As String = "sx_zd='" & xcZdmc & "'"
                Dim rSxRows() As DataRow = oWj1bView.Table.Select(xcFind)
                Dim rSxrow As DataRow
                If Not rSxRows Is Nothing AndAlso rSxRows.Length > 0 Then
                    rSxrow = rSxRows(0)
                Else
                    rSxrow = Nothing
                End If
                ' sx_bz is split into an array by namArrays.StrToArr and passed to the visible
                ' editor with sx_cd.
                xaSxbz = namArrays.StrToArr(rSxrow("sx_bz"), True)
                xnCdxz = rSxrow("sx_cd")
            End If
        End If

        ' Same prefix dispatch as z_LoadVal. Each branch hides the other three editors; the grade
        ' branch loads nothing here, because grade options were set by z_WjdjSet.
        If xcZdmc = "" OrElse xcZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchC （CjComboBox1.SelectText=ZD_C）
            Me.zo_SearchC.Visible = True
            Me.zo_SearchDJ.Visible = False
            Me.zo_SearchI.Visible = False
            Me.zo_SearchT.Visible = False
            Me.zo_SearchC.z_Load2(xnCdxz, xaSxbz)
        ElseIf xcZdmc.ToUpper = "WJDJ" Then
            '== zo_SearchDJ （CjComboBox1.SelectText=ZD_DJ）
            Me.zo_SearchC.Visible = False
            Me.zo_SearchDJ.Visible = True
            Me.zo_SearchI.Visible = False
            Me.zo_SearchT.Visible = False
        ElseIf xcZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchI （CjComboBox1.SelectText=整数）
            Me.zo_SearchC.Visible = False
            Me.zo_SearchDJ.Visible = False
            Me.zo_SearchI.Visible = True
            Me.zo_SearchT.Visible = False
            Me.zo_SearchI.z_Load2(xnCdxz, xaSxbz)
            Me.zo_SearchI.z_Load2(xnCdxz, xaSxbz)
        ElseIf xcZdmc.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
            '== zo_SearchT （CjComboBox1.SelectText=时间）
            Me.zo_SearchC.Visible = False
            Me.zo_SearchDJ.Visible = False
            Me.zo_SearchI.Visible = False
            Me.zo_SearchT.Visible = True
            Me.zo_SearchT.z_CjCombTPicker_ComboBox1Set_1(xaSxbz)
            Me.zo_SearchT.z_CjCombTPicker_ComboBox1Set_2(xaSxbz)
        End If

        '== 
        Call Me.z_butSeleVisible()
    End Sub

    '================================================================================================================
    '** 功  能：根据CjComboBox1的索引，求搜索字段名
    '================================================================================================================
    Private Function z_GetZdmc(ByVal oWj1bView As DataView, ByVal nSxComboIndex As Integer) As String
        ' Inverse of the item order built in z_FrashWjSx. With zn_Flag 0 and zl_Wjdj True, xiStart
        ' is 2: index 0 gives "", index 1 gives "WJDJ", and index 3 gives row 1's sx_zd. An
        ' out-of-range row shows an error box and returns "".
        If nSxComboIndex = 0 AndAlso zn_Flag = 0 Then
            Return ""
        End If

        Dim xiRow As Integer
        Dim xiStart As Integer = 0
        If zn_Flag = 0 Then
            xiStart = xiStart + 1
        End If
        If zl_Wjdj Then
            xiStart = xiStart + 1
        End If

        If zl_Wjdj AndAlso nSxComboIndex = xiStart - 1 Then
            Return "WJDJ"
        End If

        xiRow = nSxComboIndex - xiStart
        If xiRow < 0 OrElse xiRow > oWj1bView.Count - 1 Then
            MessageBox.Show("程序错误", "cjSCondition.z_GetZdmc")
            Return ""
        End If
        Return oWj1bView(xiRow)("sx_zd").ToString.Trim
    End Function

    '================================================================================================================
    '** 功  能：根据备注、附件的选中情况，求检索关系
    '================================================================================================================
    Private Function z_JsgxFromCheck() As Integer
        Dim xiJsgx As Integer = 0
        ' Only the first item (full-text) yields a relation: both checked gives 0, only remark 1,
        ' only attachment 2, neither 3. Other items give 0. z_CheckValFromJsgx is the reverse
        ' mapping.
        If Me.CjComboBox1.SelectedIndex = 0 Then
            If Me.CjCheckBox1.Checked AndAlso Me.CjCheckBox2.Checked Then
                xiJsgx = 0
            ElseIf Me.CjCheckBox1.Checked Then
                xiJsgx = 1
            ElseIf Me.CjCheckBox2.Checked Then
                xiJsgx = 2
            Else
                xiJsgx = 3
            End If
        End If
        Return xiJsgx
    End Function

    '================================================================================================================
    '** 功  能：根据检索关系，设置备注、附件的选中情况
    '================================================================================================================
    Private Sub z_CheckValFromJsgx(ByVal nJsgx As Integer)
        If nJsgx = 0 Then
            Me.CjCheckBox1.Checked = True
            Me.CjCheckBox2.Checked = True
        ElseIf nJsgx = 1 Then
            Me.CjCheckBox1.Checked = True
            Me.CjCheckBox2.Checked = False
        ElseIf nJsgx = 2 Then
            Me.CjCheckBox1.Checked = False
            Me.CjCheckBox2.Checked = True
        End If
    End Sub

    '================================================================================================================
    '** 功  能：关闭或打开选择按钮
    '================================================================================================================
    Private Sub z_butSeleVisible()
        ' The button can appear only for the three purposes listed, and only when the field is
        ' WJ1_C with a number from 81 to 84.
        Select Case GetXxPurpose(zn_Xxkbh)
            Case XxkPurpose.jzHeTong, XxkPurpose.jzChanQuan, XxkPurpose.xcZhaoPian
                '== 合同引用、产权证引用、相册照片引用
            Case Else
                Me.butSele.Visible = False
                Exit Sub
        End Select

        If zc_jszd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            ' Text after "WJ1_C" is read with Val: "WJ1_C82" gives 82 and shows the button, while
            ' "WJ1_C05" gives 5 and hides it; non-numeric text gives 0.
            Dim xnC01 As Integer = Val(zc_jszd.Substring(5))
            If xnC01 >= 81 AndAlso xnC01 <= 84 Then         '== 只对81、82、83、84
                Me.butSele.Visible = True
            Else
                Me.butSele.Visible = False
            End If
        Else
            Me.butSele.Visible = False
        End If
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.SelectedIndexChanged
        ' For table "998", full-text is refused: a notice appears only if the panel is visible,
        ' then the selection moves to index 1. That raises this handler again, so z_SearchSet runs
        ' for index 1 in the nested call and once more below.
        If Me.zc_Bmc = "998" AndAlso Me.CjComboBox1.SelectedIndex = 0 Then
            Dim cc As String
            If Me.Visible Then
                cc = "在‘书签’项目中，不支持‘全文检索’！"
                MessageBox.Show(cc, "提示", MessageBoxButtons.OK)
            End If
            Me.CjComboBox1.SelectedIndex = Me.CjComboBox1.SelectedIndex + 1
        End If
        z_SearchSet(Me.zo_Wj1bView, Me.CjComboBox1.SelectedIndex)

    End Sub

    Private Sub CjCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjCheckBox1.CheckedChanged
        ' Unchecking this box while the other is already unchecked re-checks the other one, so at
        ' least one stays checked. The handler that setting fires finds the condition false and
        ' stops.
        If Me.CjCheckBox1.Checked = False AndAlso Me.CjCheckBox2.Checked = False Then
            Const xc1 As String = "在‘全文检索’时，如果‘备注’和‘附件’都不选中（即，不包含‘备注’和‘附件’的内容检索），则没有意义。" _
                                        & "故必须选中一项或全选中。"
            MessageBox.Show(xc1, "提示")
            Me.CjCheckBox2.Checked = True
        End If
    End Sub

    Private Sub CjCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjCheckBox2.CheckedChanged
        ' Mirror of the CjCheckBox1 handler: the other box is re-checked so both are never left
        ' unchecked.
        If Me.CjCheckBox1.Checked = False AndAlso Me.CjCheckBox2.Checked = False Then
            Const xc1 As String = "在‘全文检索’时，如果‘备注’和‘附件’都不选中（即，不包含‘备注’和‘附件’的内容检索），则没有意义。" _
                                        & "故必须选中一项或全选中。"
            MessageBox.Show(xc1, "提示")
            Me.CjCheckBox1.Checked = True
        End If
    End Sub

    Private Sub butSele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSele.Click
        Dim xnXxklx As Integer        'xnXxklx <=2时，cc_Bmc值为CjPicBox.Tag，不是真正表名，故要另求cc_Bmc
        Dim xcBmc As String

        ' For "001", the real table name is found through FindBmc and the type is 3; otherwise
        ' zc_Bmc is used as the table name with type 2.
        If zc_Bmc = "001" Then      '== 对001_基本档案，zc_bmc指由 cjPicBox的Tag
            xnXxklx = 3
            xcBmc = FindBmc(1, "001,998,999,403,", zn_Xxkbh)
        Else
            xnXxklx = 2
            xcBmc = zc_Bmc
        End If

        Dim xaSx As String() = {Me.zc_jszd.ToUpper}
        Dim xaPurpose As Integer() = {GetXxPurpose(zn_Xxkbh)}

        ' Opens a modal picker for the current field and the library's purpose; on OK its first
        ' value is written into the text editor.
        Dim xfGrid As New forKeyFdGrid(xaSx, zn_Xxkbh, xcBmc, zc_Wjfl, xaPurpose, xnXxklx, False, Nothing)
        Dim xnResult As DialogResult = xfGrid.ShowDialog
        If xnResult = Windows.Forms.DialogResult.OK Then  '若在表２内插入成功
            zo_SearchC.z_Value(xfGrid.za_Value(0))
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        xfGrid.Dispose()

    End Sub
End Class
