' Shows a modal lookup grid of rows from a "wj1_" table in a chosen information library and
' returns the picked field values to the caller through za_Value, za_Valu2 and zc_Rqsj. The
' constructors only store parameters through z_New. Load sets up the classification combo
' according to zn_Flag and calls z_Int, which finds the library row, checks the table code, builds
' the column layout and runs NewGridVie2 to query and fill the grid. Shown moves the cursor to the
' row matching the initial values. Double-click or Confirm runs z_InputVal to fill the return
' arrays, and butNew appends a newly created row only if it fits the current filters.
Imports dllLihe_cj
Imports dllLihe_cj.DataBase

Imports dllCommon_cj
Imports dllCommon_cj.namStrings

Imports dllLihe_cj2


Public Class forKeyFdGrid

#Region "    窗体变量定义"

    ''' <summary>
    ''' Library number of the rows shown. z_Int compares it with the incoming number to decide
    ''' whether Wj8RowV must be looked up again, and updates it only after its checks pass.
    ''' </summary>
    Public zn_Xxkbh As String
    ''' <summary>
    ''' Table code: the query reads from "wj1_" &amp; zc_Bmc, and z_Int refuses the code "001".
    ''' </summary>
    Public zc_Bmc As String
    ''' <summary>
    ''' Classification filter. Empty means every row whose wjfl is not "zzzzzz"; otherwise the value
    ''' must appear in wjfl after a leading comma.
    ''' </summary>
    Public zc_Wjfl As String
    ''' <summary>
    ''' Set only in single-row mode, and only when the selected row has an rqsj column; otherwise it
    ''' keeps its earlier value.
    ''' </summary>
    Public zc_Rqsj As String = Nothing

    ''' <summary>
    ''' Library row that supplies connection data to every query here. When the lookup finds
    ''' nothing, z_Int closes the form.
    ''' </summary>
    Private Wj8RowV As DataRowView
    ''' <summary>
    ''' Column layout (headings, fields, widths) given to the grid. It is built once unless z_Int is
    ''' forced with nFlag 0.
    ''' </summary>
    Private wj1bView As DataView
    ''' <summary>
    ''' Query result bound to the grid. Selection, row location and appended new rows all work on
    ''' this view.
    ''' </summary>
    Private wj1View As DataView

    'la_Value及la_Valu2是该窗口调用后返回的查询域值二个数组，该返回值按条件要求返回该二个数组中的一个
    Public za_Value As String() '但如查询域需要(如：考号、姓名)返回时，za_value=wj.wj1_c80，za_value(1)=wj.wj1_c82，
    ''' <summary>
    ''' Filled only in multi-select mode when two or more field names are given. In single-row mode
    ''' the second value goes to za_Value(1) instead.
    ''' </summary>
    Public za_Valu2 As String() = Nothing 'increase on 2009-04-22
    '以上为退出方法
    Private za_Zdmc As String()
    ''' <summary>
    ''' Initial first-field value used by Shown to locate a row; Nothing means go to the first row.
    ''' </summary>
    Private zc_Val1_int As String = Nothing
    Private zc_Val2_int As String = Nothing
    ''' <summary>
    ''' Purpose codes. Only element 0 chooses headings and the grouped query; the whole array is
    ''' used for the combo menu and for the missing-library prompt.
    ''' </summary>
    Private za_Purpose As Integer() = Nothing
    ''' <summary>
    ''' Mode: 1 and 5 allow multi-select of at least two rows, 2 hides the combo panel, 3 sets the
    ''' combo's flag to 1, and 4 and 5 lock the combo's button.
    ''' </summary>
    Private zn_Flag As Integer
    ''' <summary>
    ''' Appended verbatim to the WHERE text, so a caller's value must begin with " AND ". butNew
    ''' also parses the form " AND WJ1_C84='...'".
    ''' </summary>
    Private zc_Where_add As String = ""

#End Region

#Region "    Windows 窗体设计器生成的代码 "

    Private Sub forKeyFdGrid_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before z_New, because z_New sets butNew.Visible on a control
    ''' that the designer code creates.
    ''' </summary>
    Public Sub New(ByVal aZdmc As String(), ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal aPurpose As Integer(), ByVal nFlag As Integer, ByVal lbutNewVisi As Boolean, ByVal cZd1_Val As String, ByVal cZd2_Val As String, ByVal cWhere_add As String)
        'aZdmc:单个值(za.Length=1)，或二个值(za.Length=2)，都是数组指针ByVal, 当要求返回是一个值时：返回值存于la_Value；当要求返回时二个值时，返回值分别存于za_Value和za_Valu2；
        'cWjfl:该参数将用于ctpFileGrid.z_StartRe的参数，在Int过程中赋值zc_wjfl；
        'nFlag：1--要求返回一个值(za_Value)，2--要求返回二个值(za_Value,za_Valu2)，控制button的visible属性；
        'zg_Val1_int: nFlag=0时该值用于定位行实现显示效果；
        'zg_Val2_int:nFlag=0时该值用于定位行实现显示效果；
        'cWhere_add：附加条件：例如1：“指定时间之后”，例如2：专指某考试科目

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.z_New(aZdmc, nXxkbh, cBmc, cWjfl, aPurpose, nFlag, lbutNewVisi, cZd1_Val, cZd2_Val, cWhere_add)
    End Sub

    ''' <summary>
    ''' Passes Nothing as the second value and extra condition, so zc_Where_add keeps its default ""
    ''' and nothing is appended to the query.
    ''' </summary>
    Public Sub New(ByVal aZdmc As String(), ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal aPurpose As Integer(), ByVal nFlag As Integer, ByVal lbutNewVisi As Boolean, ByVal cZd1_Val As String)
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.z_New(aZdmc, nXxkbh, cBmc, cWjfl, aPurpose, nFlag, lbutNewVisi, cZd1_Val, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only stores arguments; no data is read until the Load event.
    ''' </summary>
    Private Sub z_New(ByVal aZdmc As String(), ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal aPurpose As Integer(), ByVal nFlag As Integer, ByVal lbutNewVisi As Boolean, ByVal cZd1_Val As String, ByVal cZd2_Val As String, ByVal cWhere_add As String)
        za_Zdmc = aZdmc
        zn_Xxkbh = nXxkbh
        zc_Bmc = cBmc
        za_Purpose = aPurpose
        zc_Val1_int = cZd1_Val
        zc_Val2_int = cZd2_Val
        ' Nothing or "" leaves the "" default in place, so NewGridVie2 adds no extra condition.
        If Not cWhere_add Is Nothing AndAlso cWhere_add <> "" Then zc_Where_add = cWhere_add

        zc_Wjfl = cWjfl
        zn_Flag = nFlag
        Me.butNew.Visible = lbutNewVisi
    End Sub

#End Region

#Region "    窗体方法"

    Private Sub forKeyFdGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'wj.wj8_c80=xxkbh作为参数传入该窗体

        If zn_Flag = 2 Then
            Me.CjXxkFlCombo_b1.Enabled = False
            Me.SplCont1.Panel1Collapsed = True
        Else
            If zn_Flag = 4 OrElse zn_Flag = 5 Then
                ' Modes 4 and 5 load the combo with -2 and disable its button. The other modes
                ' load with 2 and enable menu items by purpose.
                Me.CjXxkFlCombo_b1.z_Load2(zn_Xxkbh, zc_Bmc, zc_Wjfl, -2)
                Me.CjXxkFlCombo_b1.butXxkFl.Enabled = False
            Else
                Me.CjXxkFlCombo_b1.z_Load2(zn_Xxkbh, zc_Bmc, zc_Wjfl, 2)
                With Me.CjXxkFlCombo_b1
                    modXxkCMStripAcce.XxkEnablSet(.Xxk_Fl_CMStrip, za_Purpose)
                End With
                If zn_Flag = 3 Then
                    Me.CjXxkFlCombo_b1.zn_Flag = 1
                Else
                    Me.CjXxkFlCombo_b1.zn_Flag = 0
                End If
            End If

            ' When the user picks another library, table code or classification in the combo,
            ' z_XxkFl_Delegate reruns z_Int in change-only mode.
            Me.CjXxkFlCombo_b1.DelegDeliver = New cjXmFlCombo_Deleg(AddressOf z_XxkFl_Delegate)
        End If

        ' nFlag 0 forces the library lookup, the table check, the layout build and the grid
        ' refill.
        Call Me.z_Int(zn_Xxkbh, zc_Bmc, zc_Wjfl, 0)

        Me.z_CtrlsBuju_bc()
    End Sub

    Private Sub forKeyFdGrid_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'If zn_Flag=1 then 行作定位时，最好不要同时选中
        Me.z_SeleRowShow(Me.zc_Val1_int, Me.zc_Val2_int)
    End Sub

    Protected Sub CjWj1Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjWj1Grid1.DoubleClick
        ' Setting DialogResult closes the modal form. When z_InputVal returns False the form stays
        ' open, or has already closed because there was no current row.
        If z_InputVal() Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        If z_InputVal() Then
            Call z_close(1)
        End If
    End Sub

    ''' <summary>
    ''' Opens the creation form with the current library row, code and classification. The new row
    ''' is shown only if it passes the same classification and subject filters that the query uses.
    ''' </summary>
    Private Sub butNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNew.Click
        Dim lfoNewFile As New forFileNew(Me.Wj8RowV, Me.zc_Bmc, Me.zc_Wjfl)
        Dim ldlgResult As DialogResult = lfoNewFile.ShowDialog()

        If ldlgResult = Windows.Forms.DialogResult.OK Then
            Dim lc_wjfl As String
            Dim lb_dispNewRow As Boolean = False   '是否显示新建记录？新建记录的 文件分类 在当前显示的 文件分类 范围内，才显示
            lc_wjfl = lfoNewFile.wj1Row.Item("wjfl").ToString.Trim
            ' Mirrors NewGridVie2's empty-filter rule wjfl<>'zzzzzz'. With a filter, both sides
            ' get a leading comma: filter "03" and wjfl "01,03," give ",01,03,", which contains
            ' ",03", so the row is shown.
            If Me.zc_Wjfl = "" Then
                If lc_wjfl <> "zzzzzz" Then lb_dispNewRow = True
            Else
                Dim lc_likewj As String
                lc_likewj = "," & Me.zc_Wjfl
                lc_wjfl = "," & lc_wjfl
                If lc_wjfl.IndexOf(lc_likewj) >= 0 Then lb_dispNewRow = True
            End If
            If Not lb_dispNewRow Then
                MessageBox.Show("新建记录的‘分类’设置不在当前分类的显示范围内，故不显示。", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' When the extra condition has the subject form, the text after the opening quote is
            ' passed to GetFgfLeft with the quote as separator. The result is compared
            ' case-insensitively with the new row's WJ1_C84.
            If Me.zc_Where_add IsNot Nothing AndAlso Me.zc_Where_add.StartsWith(" AND WJ1_C84='", StringComparison.CurrentCultureIgnoreCase) Then
                Dim lc_kskm As String = Me.zc_Where_add.Substring(" AND WJ1_C84='".Length)
                lc_kskm = GetFgfLeft(lc_kskm, "'")
                If lfoNewFile.wj1Row.Item("WJ1_C84").ToString.Trim.ToUpper <> lc_kskm.ToUpper Then
                    MessageBox.Show("新建记录的‘考试科目’值与当前显示要求不符，故不显示。", "提示", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' Adds the row to the bound view locally instead of querying again, then selects it.
            Call Me.z_AddWj1View(lfoNewFile.wj1Row)
        End If
    End Sub

    Public Sub z_XxkFl_Delegate(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' The nFlag argument is ignored. Mode 1 means work is redone only for parameters that
        ' actually changed.
        Call Me.z_Int(nXxkbh, cBmc, cWjfl, 1)
    End Sub

    'nFlag=0时，总是刷新窗体数据，=1时，只有当参数改变时，才刷新窗体数据
    Private Sub z_Int(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' The library row is looked up again only when forced or when the library number changes.
        If nFlag = 0 OrElse Me.zn_Xxkbh <> nXxkbh Then
            Me.Wj8RowV = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, nXxkbh)
            If Me.Wj8RowV Is Nothing Then
                Dim lc_Prompt As String = "", lc_Purpose As String = ""
                ' Builds a prompt that lists the purpose names, for example two purposes give an
                ' indented first name and a second line starting with "或". Close and Exit Sub stop
                ' before the missing row is used.
                If Not Me.za_Purpose Is Nothing AndAlso Me.za_Purpose.Length > 0 Then
                    For i As Integer = 0 To Me.za_Purpose.Length - 1
                        If lc_Purpose = "" Then
                            lc_Purpose = Space(3) & """" & [Enum].GetName(GetType(Enums.XxkPurpose), Me.za_Purpose(i)) & """"
                        Else
                            lc_Purpose = lc_Purpose & vbCrLf & "或 """ & [Enum].GetName(GetType(Enums.XxkPurpose), Me.za_Purpose(i)) & """"
                        End If
                    Next

                    lc_Prompt = "当前操作需要在本系统中包含下述类型的信息库：" & vbCrLf & Space(3) & lc_Purpose & vbCrLf & vbCrLf & "请添加或新建该类型信息库后，再执行本操作。"
                Else
                    lc_Prompt = "默认信息库不存在，添加或新建该类型信息库！"
                End If
                MessageBox.Show(lc_Prompt, "提示1", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
                Exit Sub
            End If
        End If

        ' Re-checks the table whenever the library or code changes. It also sets the caption as
        ' library name "－" code name.
        If nFlag = 0 OrElse Me.zn_Xxkbh <> nXxkbh OrElse Me.zc_Bmc <> cBmc Then
            Call z_ChecAutoConn(Me.Wj8RowV.Row)
            Dim loXmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh)
            ' Exiting here and at the "001" check happens before the fields are updated, so the
            ' form keeps its previous library, code and grid.
            If loXmFlCMStrip Is Nothing Then
                MessageBox.Show("没有访问当前项目的权限！", "提示2", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim lwj5View_row As DataRowView = claDatumBusi.GetWj5RowV(loXmFlCMStrip.zo_Wj5View, cBmc)
            Me.Text = Me.Wj8RowV.Item("xxkmc").Trim + "－" + lwj5View_row.Item("bxm").Trim

            If cBmc = "001" Then '编码或问卷名
                Dim lc_xmmc As String = loXmFlCMStrip.zc_xmmc
                MessageBox.Show("本操作不支持‘" + lwj5View_row.Item("bxm").Trim + "’！，需选择指定‘" + lc_xmmc + "’。", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' Fields change only after the checks above pass, so the next change-only call compares
        ' against the last accepted values.
        If Me.zn_Xxkbh <> nXxkbh Then Me.zn_Xxkbh = nXxkbh
        If Me.zc_Bmc <> cBmc Then Me.zc_Bmc = cBmc
        If Me.zc_Wjfl <> cWjfl Then Me.zc_Wjfl = cWjfl

        ' The layout depends only on za_Zdmc and za_Purpose, which never change after
        ' construction, so a forced call or a missing view is the only reason to rebuild it.
        If nFlag = 0 OrElse Me.wj1bView Is Nothing Then Me.wj1bView = Me.z_CreaWj1bView()

        ' Passing 0 makes z_FrashGridView reapply the column layout before binding. The returned
        ' row count is not used.
        Dim ln_count As Integer = Me.NewGridVie2(0)
    End Sub

    Private Function z_InputVal() As Boolean
        ' With no current row the dialog closes and nothing is returned.
        If Me.CjWj1Grid1.CurrentRow Is Nothing Then
            Me.Close() : Return False
        End If

        ' Multi-select modes read every selected row through z_GetSeleDtView.
        If Me.zn_Flag = 1 OrElse Me.zn_Flag = 5 Then
            '参数值=1,5--时,可以选择多行
            Dim loSeleDtView As DataView = modFileManager.z_GetSeleDtView(Me.wj1View, Me.CjWj1Grid1)

            If loSeleDtView Is Nothing OrElse loSeleDtView.Count <= 0 Then
                MessageBox.Show("没有选择记录！", "提示", MessageBoxButtons.OK)
                Return False
            End If
            ' A single selected row is refused: these modes need at least two.
            If loSeleDtView.Count = 1 Then
                MessageBox.Show("当前操作须选择二个以上记录！" & vbCrLf & vbCrLf & "注：选择记录时，同时按住[Shift]键可连选；按[Ctrl]键可跳选。" & vbCrLf & "另外，输出的考试编号顺序，与选择次序一致。", "提示", MessageBoxButtons.OK)
                Return False
            End If

            '此时该窗体上的Grid返回的是必需同时选择的值，不再是以前的单行
            If Me.za_Zdmc.Length > 1 Then
                ReDim Me.za_Value(loSeleDtView.Count - 1) '考试编号，yhname，
                ReDim Me.za_Valu2(loSeleDtView.Count - 1) '考试编号，yhname，
                For i As Integer = 0 To loSeleDtView.Count - 1
                    Me.za_Value(i) = loSeleDtView.Item(i).Item(Me.za_Zdmc(0)).ToString.Trim
                    Me.za_Valu2(i) = loSeleDtView.Item(i).Item(Me.za_Zdmc(1)).ToString.Trim
                Next
            Else
                ReDim Me.za_Value(loSeleDtView.Count - 1) '考试编号，yhname，
                For i As Integer = 0 To loSeleDtView.Count - 1
                    Me.za_Value(i) = loSeleDtView.Item(i).Item(Me.za_Zdmc(0)).ToString.Trim
                Next
            End If
        Else
            '返回二个值，只能选择一行
            ReDim Me.za_Value(1)
            ' Single-row mode: za_Value always has two entries, and entry 1 is Nothing when only
            ' one field name is given or the second name is Nothing.
            Dim loDataRowV As DataRowView = CType(Me.CjWj1Grid1.CurrentRow.DataBoundItem, DataRowView)

            Me.za_Value(0) = loDataRowV.Item(Me.za_Zdmc(0)).ToString.Trim
            If Me.za_Zdmc.Length > 1 AndAlso Not (Me.za_Zdmc(1) Is Nothing) Then
                Me.za_Value(1) = loDataRowV.Item(Me.za_Zdmc(1)).ToString.Trim
            Else
                Me.za_Value(1) = Nothing
            End If
            ' rqsj exists only when NewGridVie2 selected it, which happens for two or more fields
            ' outside the grouped query.
            If loDataRowV.Row.Table.Columns.Contains("rqsj") Then
                Me.zc_Rqsj = loDataRowV.Item("rqsj").ToString.Trim
            End If
        End If

        Return True
    End Function

    Private Function NewGridVie2(ByVal nFlag As Integer) As Integer
        Me.CjWj1Grid1.ClearGridView()

        ' Builds a SELECT over "wj1_" & zc_Bmc and binds the result to the grid, returning the row
        ' count.
        Dim lc_Wj1Tb As String = "wj1_" & Me.zc_Bmc
        Dim lc_where As String

        If Me.zc_Wjfl = "" Then
            lc_where = "wjfl<>'zzzzzz'"
        Else
            ' Quotes in the filter are doubled to stay inside the literal. For example, filter
            ' "03" gives "','+wjfl Like '%,03%'", which matches wjfl "03" (",03") and ",01,03,"
            ' alike.
            lc_where = "','+wjfl Like '%," & Me.zc_Wjfl.Replace("'", "''") & "%'" 'wjfl对于遗留系统的指针较复杂的数据为=“,指针1,... ,指针n,”，其他情况为具体值; 因此，like ",indexValue," 很容易查找wjfl
        End If


        If Not Me.zc_Where_add Is Nothing Then
            If Me.zc_Where_add = "" Then
            Else
                ' Appended with no separator, so the caller's text carries its own " AND".
                lc_where = lc_where & Me.zc_Where_add
            End If
        End If

        Dim lc_fldlist As String = ""
        ' Date-merge purpose on code 403 with fields WJ1_C83 and WJ1_T03 gives one row per WJ1_C83
        ' with its latest WJ1_T03. GROUP BY follows the WHERE text, and no rqsj column is selected
        ' here.
        If Not Me.za_Purpose Is Nothing AndAlso Me.za_Purpose(0) = Enums.XxkPurpose.日期不同考试合并 AndAlso Me.zc_Bmc = "403" AndAlso _
                Me.za_Zdmc.Length = 2 AndAlso Me.za_Zdmc(0) = "WJ1_C83" AndAlso Me.za_Zdmc(1) = "WJ1_T03" Then
            lc_fldlist = "WJ1_C83, MAX(WJ1_T03) AS WJ1_T03"
            lc_where = lc_where & " GROUP BY WJ1_C83"
        Else
            ' Example: {"WJ1_C83","WJ1_T03"} gives "WJ1_C83, WJ1_T03, rqsj", and {"WJ1_C82"} gives
            ' "DISTINCT WJ1_C82". The trailing ", " is cut off after the loop.
            For i = 0 To Me.za_Zdmc.Length - 1
                lc_fldlist = lc_fldlist & Me.za_Zdmc(i) & ", "
            Next
            lc_fldlist = lc_fldlist.Substring(0, lc_fldlist.Length - ", ".Length)
            If Me.za_Zdmc.Length = 1 Then   'sizeof za_Zdmc=1 在不等于1时,不可能重复记录
                lc_fldlist = "DISTINCT " & lc_fldlist
            Else
                lc_fldlist = lc_fldlist & ", rqsj"
            End If
        End If


        Dim cSelect As String = "Select " & lc_fldlist & " From " & lc_Wj1Tb & " Where " & lc_where
        Me.wj1View = claDatumBusi.GetXmTbView("TbView_", Me.Wj8RowV, cSelect)
        ' When the query returns Nothing the grid stays cleared and 0 is returned.
        If Not Me.wj1View Is Nothing Then
            NewGridVie2 = Me.wj1View.Count
            Call Me.z_FrashGridView(nFlag)
        Else
            NewGridVie2 = 0
        End If
    End Function

    Private Sub z_FrashGridView(ByVal nFlag As Integer)
        ' Only nFlag 0 reapplies the column layout; the data is rebound on every call.
        If nFlag = 0 Then
            Me.CjWj1Grid1.FrashGridView(Me.wj1bView)
        End If
        
        Dim lc_deskey As String
        '数字型的指针因排序时是按字符串型排序,如：11-->1-->111-->112-->12,故数字型指针要循环遍历:
        '即：若不是第一个显示的字段,则第一个字段的排序应按降序,例如抽查考试的考试日期按降序排
        If Me.za_Zdmc.Length = 2 AndAlso Me.za_Zdmc(1).ToUpper = "WJ1_T03" Then
            lc_deskey = Me.za_Zdmc(1) & "_DES"
        ElseIf Me.za_Zdmc.Length >= 3 AndAlso Me.za_Zdmc(2).ToUpper = "WJ1_T03" Then
            lc_deskey = Me.za_Zdmc(2) & "_DES"
        Else
            lc_deskey = Me.za_Zdmc(0) & "_ASC"
        End If

        Me.CjWj1Grid1.FrashData(Me.wj1View, lc_deskey) '因为主显示字段为数字型的时候，加删记录后，出错重排时，会引起控件调用出错

    End Sub

    ''' <summary>
    ''' Fills an n×3 array of heading, field name and width text, one row per element of za_Zdmc,
    ''' then builds the view from it.
    ''' </summary>
    Private Function z_CreaWj1bView() As DataView
        '创建显示数据对象wj1bView: 该对象不含'文件标识1'

        Dim i As Integer
        Dim na_zdmc_Len As Integer = Me.za_Zdmc.Length
        Dim la_SxZdmc(na_zdmc_Len - 1, 2) As String

        For i = 0 To na_zdmc_Len - 1
            If Me.za_Zdmc(i).ToUpper = "WJ1_C81" Then
                la_SxZdmc(i, 0) = "学号"
                la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                la_SxZdmc(i, 2) = "18"
            ElseIf Me.za_Zdmc(i).ToUpper = "WJ1_C82" Then
                la_SxZdmc(i, 0) = "姓名"
                la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                la_SxZdmc(i, 2) = "20"
            ElseIf Me.za_Zdmc(i).ToUpper = "WJ1_C83" Then
                ' WJ1_C83 is headed as a fee item for the fee purpose and as an exam number
                ' otherwise.
                If Not Me.za_Purpose Is Nothing AndAlso Me.za_Purpose(0) = Enums.XxkPurpose.缴费记录 Then
                    la_SxZdmc(i, 0) = "交费项目"
                    la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                    la_SxZdmc(i, 2) = "39"
                Else
                    la_SxZdmc(i, 0) = "考试编号"
                    la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                    la_SxZdmc(i, 2) = "22"
                End If
            ElseIf Me.za_Zdmc(i).ToUpper = "WJ1_C84" Then
                la_SxZdmc(i, 0) = "考试科目"
                la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                la_SxZdmc(i, 2) = "14"
            ElseIf Not Me.za_Purpose Is Nothing AndAlso Me.za_Purpose(0) = Enums.XxkPurpose.日期不同考试合并 AndAlso Me.za_Zdmc(i).ToUpper = "WJ1_T03" Then
                la_SxZdmc(i, 0) = "考试日期"
                la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                la_SxZdmc(i, 2) = "18"
            Else
                la_SxZdmc(i, 0) = Me.za_Zdmc(i)
                la_SxZdmc(i, 1) = Me.za_Zdmc(i)
                la_SxZdmc(i, 2) = "39"
            End If
        Next

        ' Three fields widen the form to 450 and two fields ending in WJ1_T03 set it to 342. A
        ' single field has its width forced to "39".
        If na_zdmc_Len = 3 Then
            Me.Width = 450
        ElseIf na_zdmc_Len = 2 AndAlso Me.za_Zdmc(1).ToUpper = "WJ1_T03" Then
            Me.Width = 342
        ElseIf na_zdmc_Len = 1 AndAlso la_SxZdmc(0, 2) <> "39" Then
            la_SxZdmc(0, 2) = "39" '某些配置的sqlserveCE数据库显示的数据乱码
        End If

        Return dllLihe_cj.DataBase.z_CreaWj1bView(la_SxZdmc)
    End Function

    ''' <summary>
    ''' Builds an empty row of the wj1 table with the given field values and a server timestamp,
    ''' returning Nothing when the table or the time cannot be read.
    ''' </summary>
    Private Function Wj1NewRow(ByVal cVal1 As String, ByVal cVal2 As String) As DataRow
        Dim cSelect As String
        Dim Wj1Tab As String
        Dim cCurrddtt As String
        Dim cUsername As String
        Dim loWj1Row As DataRow = Nothing

        Wj1Tab = "wj1_" & Me.zc_Bmc
        ' "Where 1=2" returns no rows but still gives the table's columns for the new row.
        cSelect = "Select * From " & Wj1Tab & " Where 1=2"

        Dim wj1bTable As DataTable = claDatumBusi.GetXxkTable(Wj1Tab, Me.Wj8RowV, cSelect)
        If wj1bTable Is Nothing Then
            MessageBox.Show("网络不通！", "forKeyFdGrid.Wj1NewRow --提示1", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return loWj1Row
        End If

        cUsername = Me.Wj8RowV.Item("Yhname").Trim
        loWj1Row = dllLihe_cj.DataBase.Wj1NewRow(wj1bTable, cUsername)

        loWj1Row.Item(za_Zdmc(0)) = cVal1
        If Me.za_Zdmc.Length > 1 Then loWj1Row.Item(za_Zdmc(1)) = cVal2

        ' wj1mtime comes from the server's system time, not the local clock.
        cCurrddtt = claDatumBusi.GetServPara(Me.Wj8RowV.Item("xxklj").ToString.Trim, dllLihe_cj.Enums.ServerPara.g台服务器系统时间)

        If cCurrddtt Is Nothing OrElse cCurrddtt = "" Then
            MessageBox.Show("网络不通！", "forKeyFdGrid.Wj1NewRow --提示2", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        cCurrddtt = CDate(cCurrddtt)
        loWj1Row.Item("wj1mtime") = cCurrddtt

        Return loWj1Row
    End Function

    Private Sub z_AddWj1View(ByVal oWj1Row_sou As DataRow)
        ' The copy goes into the bound view's own table. AcceptChanges leaves the row in the
        ' Unchanged state rather than Added.
        Dim oWj1Row As DataRow = Me.wj1View.Table.NewRow()
        RowDataCopy(oWj1Row, oWj1Row_sou, "")

        Me.wj1View.Table.Rows.Add(oWj1Row) : oWj1Row.AcceptChanges()

        Dim cValue1 As String = oWj1Row.Item(Me.za_Zdmc(0)).ToString.Trim
        Dim cValue2 As String
        If Me.za_Zdmc.Length > 1 Then
            cValue2 = oWj1Row.Item(Me.za_Zdmc(1)).ToString.Trim
        Else
            cValue2 = Nothing
        End If

        Me.z_SeleRowShow(cValue1, cValue2)
    End Sub

    ''' <summary>
    ''' Scans wj1View in view order, matching the first field and, when a second value and field
    ''' exist, the second. The first match becomes the binding position and its grid row is
    ''' selected.
    ''' </summary>
    Private Sub z_SeleRowShow(ByVal cZdValue1 As String, ByVal cZdValue2 As String)
        If Not Me.wj1View Is Nothing Then
            If Me.wj1View.Count <= 0 Then
                Exit Sub
            End If

            If cZdValue1 Is Nothing Then
                ' A Nothing first value goes to the first row, whatever the second value is.
                Me.BindingContext(Me.wj1View).Position = 0
                Exit Sub
            End If

            Dim loOneRowV As DataRowView, nPosiIndx As Integer = -1
            For Each loOneRowV In Me.wj1View
                nPosiIndx += 1
                If loOneRowV.Item(Me.za_Zdmc(0)).ToString.Trim = cZdValue1 Then
                    If cZdValue2 Is Nothing OrElse Me.za_Zdmc.Length <= 1 OrElse loOneRowV.Item(Me.za_Zdmc(1)).ToString.Trim = cZdValue2 Then
                        Me.BindingContext(Me.wj1View).Position = nPosiIndx
                        Me.CjWj1Grid1.CurrentRow.Selected = True
                        Exit Sub
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub z_CtrlsBuju_bc()
        ' Scales the splitter for large system sizes: at 120 a distance of 200 becomes 240.
        If modGlobal.shaSysSizeLarge >= 110 Then
            Me.SplCont1.SplitterDistance = CInt(Me.SplCont1.SplitterDistance * modGlobal.shaSysSizeLarge / 100)
        End If
    End Sub

#End Region


End Class
