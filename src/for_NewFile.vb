' Lets a user create a new record (forFileNew) or edit an existing record's properties
' (forFileProperty) in an information library, using wj1Row as the working row throughout. The
' constructors or a classification choice set wj8RowV, zo_Wj5RowV and wj1bView. Classification
' choices reach z_NewLoad through the delegate that Pre_Load assigns. z_NewLoad calls CtrlSet_0
' and SxCtrlLocate, which rebuild the property controls in CjPanel1 and name each one after its
' field. Saving runs SaveNewFile, then AddProperty: z_Changed copies control values into wj1Row,
' the checks run, and a new row is built and inserted, followed by attachment handling. Form size
' and combo widths are restored at load and stored again at close through claPriPara.
Imports dllLihe_cj
Imports dllCommon_cj
Imports dllLihe_cj2
Imports System.IO

''' <summary>
''' The class never assigns wj1Row, so it has to be set from outside before the form loads; nearly
''' every method reads or writes it without a null check.
''' </summary>
Public Class for_NewFile
    Inherits dllLihe_cj2.for_Mod1

    ''' <summary>
    ''' The mode decides whether a cancelled close asks for confirmation, which flag (2 or -2) the
    ''' classification combo is loaded with, how edit rights are judged and which help topic opens.
    ''' </summary>
    Public Enum enuInheForm
        forFileNew = 0
        forFileProperty = 1
    End Enum
    Public Enum enuIsChiMana
        FalseChiManaIs = 0
        TrueChiManaIs = 1
    End Enum

    ''' <summary>
    ''' Set from the library number in wj8RowV by the constructors and by z_NewLoad; the ky_daAn,
    ''' ks_Xmb, ks_Jihua and ky_nianhao_p values switch on special field layouts, checks and
    ''' child-item handling.
    ''' </summary>
    Public zen_XxkPurpose As Enums.XxkPurpose = Nothing       '信息库类型
    Public zen_InheForm As enuInheForm = enuInheForm.forFileNew
    'wj8的定位行 
    Public wj8RowV As DataRowView = Nothing
    ''' <summary>
    ''' Working record for the form: z_Changed writes control values into columns of the same name,
    ''' adding them to its table when they are missing, and the "Tmp_ChiXm" column caches the
    ''' DataView of child rows.
    ''' </summary>
    Public wj1Row As DataRow = Nothing
    ''' <summary>
    ''' Row of the currently selected table, read for bmc, bmc_c, Zdfw_m, XmQx_i (access level),
    ''' Fjgl_i, wjdjallow_i, bylms and the sort field of child tables.
    ''' </summary>
    Public zo_Wj5RowV As DataRowView
    ''' <summary>
    ''' Attribute definitions of the selected table: each row names a WJ1_ field (sx_zd), its label
    ''' (sx_mc), length (sx_cd), type flag (sx_tp) and a default or choice list (sx_bz).
    ''' </summary>
    Public wj1bView As DataView
    Protected zc_Wjfl As String = ""  '文件分类，外部传值
    ''' <summary>
    ''' Rich-text memo editor, created once by Pre_Load and docked into panBz; it also hosts the
    ''' child-item tab and grid.
    ''' </summary>
    Protected zo_DhtmlEdit As cjDhtmlBrowse = Nothing
    ''' <summary>
    ''' Attachments manager, created on the first press of butAddLj and kept for FjModiSave,
    ''' z_GetTiLine2 and the cancel check in FormClosing; it is disposed in FormClosed.
    ''' </summary>
    Protected zo_forLjwjMana As forLjwjManager = Nothing
    ''' <summary>
    ''' Form width and height at load, compared again at close to decide whether the layout must be
    ''' stored.
    ''' </summary>
    Private zn_Width As Integer = 0
    Private zn_Height As Integer = 0
    ''' <summary>
    ''' Only the constructor that receives a manager named "forFileManaChi" sets this to 1; in that
    ''' mode the classification panel is collapsed and the combo is never loaded or wired.
    ''' </summary>
    Public zn_IsChiMana As Integer = 0  '是否是弟子馆内双击调用
    Protected zo_forFileMana As forFileMana_ = Nothing

    ''' <summary>
    ''' SxCtrlLocate keeps a generated control's name when it already starts with this prefix, and
    ''' DelSxCtrl removes such controls together with the WJ1_ ones.
    ''' </summary>
    Public Const con_CtrlNewFile As String = "_CtrlNewFile"   '自动编译生成的控件名称的头部
    ''' <summary>
    ''' The two paired-field controls (81-82 and 83-84) are skipped by z_IsChanged and the value
    ''' helpers; z_Changed hands them to z_2TexToWj1Row instead.
    ''' </summary>
    Public Const con_Ctrl2TexBut1 As String = "_CtrlNewFile81-82"
    Public Const con_Ctrl2TexBut2 As String = "_CtrlNewFile83-84"

    ''' <summary>
    ''' Text read from the attachment "题.doc" by z_GetTiLine2; z_NoRepeat_ti needs it non-empty, so
    ''' it depends on z_Changed having run first.
    ''' </summary>
    Private zc_Text_ti As String = Nothing
    Protected zn_Flag As Integer = 0 '标志：0=没有,1=有

    ''' <summary>
    ''' Date controls with no default start at this value, and a date that still equals it, compared
    ''' to the second, counts as unchanged in z_IsChanged and z_Changed.
    ''' </summary>
    Protected zt_IntTime_s As Date  '初始时间(秒值)
    ''' <summary>
    ''' Filled by z_ChiXmSet from the child table's bpxzd column and passed on whenever the child
    ''' grid is refreshed.
    ''' </summary>
    Protected zc_ChiSortFD_jh As String '吃下一级馆的字段排序（空为无）

    ''' <summary>
    ''' A cancelled close of a new record asks for confirmation only while editing is allowed
    ''' (butConfirm enabled). If the user confirms, child rows already stored for this unsaved
    ''' record are deleted.
    ''' </summary>
    Private Sub for_NewFile_FormClosing(ByVal sender As Object, _
                         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                         Handles Me.FormClosing
        Dim Ret As Boolean
        Dim Val As System.Windows.Forms.DialogResult

        ' Closing in property mode, or after any result other than Cancel, goes ahead with no
        ' prompt and no cleanup.
        If Not (zen_InheForm = enuInheForm.forFileNew) Then Return
        If Not (Me.DialogResult = Windows.Forms.DialogResult.Cancel) Then Return

        If Me.butConfirm.Enabled Then
            ' An attachments manager or a child-item view counts as a change without looking at
            ' the controls, because both may already hold files or database rows.
            If (Not zo_forLjwjMana Is Nothing) OrElse _
               (Not wj1Row.Item("Tmp_ChiXm") Is System.DBNull.Value AndAlso Not wj1Row.Item("Tmp_ChiXm") Is Nothing) Then
                Ret = True
            Else
                Ret = z_IsChanged() '任何地方改变
            End If

            If Ret Then
                Val = MessageBox.Show("取消当前编辑，并关闭窗口？", _
                                 "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If Val <> Windows.Forms.DialogResult.OK Then
                    e.Cancel = True
                    Return '将被取消关闭
                End If
            End If

            '删除：吃下一级馆内容
            If Not wj1Row.Item("Tmp_ChiXm") Is System.DBNull.Value AndAlso Not wj1Row.Item("Tmp_ChiXm") Is Nothing Then
                z_DeleChiXmData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the layout only when something differs from what Load recorded, then disposes the
    ''' attachments manager and the form.
    ''' </summary>
    Private Sub for_NewFile_FormClosed(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                            Handles Me.FormClosed
        Dim len As Boolean = False
        Dim mc_Combo() As String = CjXxk_FlCombo1.z_GetCombWidthArr(len)
        ' Saving also happens with an unchanged form size when len is True after
        ' z_GetCombWidthArr.
        If Me.zn_Width <> Me.Width OrElse Me.zn_Height <> Me.Height OrElse len Then
            ' Five slots in the order Load expects: width, height, then three combo widths. The
            ' loop bound is 5-1-2 = 2, so mc_Combo(0..2) fill sz(2..4), and mc_Combo needs at
            ' least three entries.
            Dim sz(4) As String
            sz(0) = Me.Width.ToString '注：顺序必须一致，加载时取值的index应对应的下标
            sz(1) = Me.Height.ToString
            Dim i As Integer
            For i = 0 To sz.Length - 1 - 2
                sz(i + 2) = mc_Combo(i)
            Next
            claPriPara.z_Put_NewFile(sz)
        End If

        If Not zo_forLjwjMana Is Nothing Then zo_forLjwjMana.Dispose()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Leaves every data source Nothing, so Load falls back to My.Forms.forFileManager and the
    ''' table is chosen through the classification combo.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps a reference to the calling manager. Only a manager named "forFileManaChi" also
    ''' supplies the library and table rows, which puts the form into child mode with a fixed table.
    ''' </summary>
    Public Sub New(ByVal oForFileMana As forFileMana_)

        MyBase.New()
        Me.InitializeComponent()

        zo_forFileMana = oForFileMana
        If zo_forFileMana.Name = "forFileManaChi" Then
            ' 包含《吃下一级文件夹》
            zn_IsChiMana = 1
            wj8RowV = zo_forFileMana.Wj8RowV
            zo_Wj5RowV = zo_forFileMana.wj5RowV
            wj1bView = z_GetWj1bView(zo_Wj5RowV)
            ' The table is fixed in this mode, so the classification panel on the left is hidden.
            Me.SpliForm1.Panel1Collapsed = True
            zen_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(wj8RowV.Item("xxkbh")))
        End If
    End Sub

    ''' <summary>
    ''' Used for calls from outside a file manager: the table row is looked up from the library
    ''' number and cBmc. zo_forFileMana stays Nothing, so Load does not fall back to the manager and
    ''' AddProperty never adds the new record to a list.
    ''' </summary>
    Public Sub New(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cWjfl As String)

        MyBase.New()
        Me.InitializeComponent()

        zc_Wjfl = cWjfl
        wj8RowV = oWj8RowV
        zo_Wj5RowV = modXxkCMStripAcce.GetWj5RowV(wj8RowV.Item("xxkbh"), cBmc)
        wj1bView = z_GetWj1bView(zo_Wj5RowV)
        zen_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(wj8RowV.Item("xxkbh")))

        zn_Flag = 1
    End Sub

    Private Sub for_NewFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Baseline time, truncated to seconds, that decides whether a date field was touched.
        zt_IntTime_s = namDates.ConvToD_s(Now) '记录当前时间的初始值（秒值）

        If Not (wj8RowV Is Nothing) Then '外部调用时wj8RowV非空
            ' External callers whose table row or attribute view could not be found are told so,
            ' and the form closes at once through z_close(1).
            If zo_Wj5RowV Is Nothing OrElse wj1bView Is Nothing Then
                MessageBox.Show("调用数据源有误！", "提示", MessageBoxButtons.OK)
                z_close(1)
                Return
            End If
        End If

        If zo_forFileMana Is Nothing AndAlso wj8RowV Is Nothing Then
            zo_forFileMana = My.Forms.forFileManager
        End If

        ' The character at index 3 of "10100000" is "0", so only the first test decides. For
        ' example, a form created with the three-argument constructor has zo_forFileMana Nothing,
        ' which hides butAddLj and moves butNext into its place.
        If Not zo_forFileMana Is My.Forms.forFileManager OrElse ("10100000".Substring(3, 1) = "1") Then
            '按照权限控制，不是前台窗体，则不加载
            Me.butAddLj.Visible = False
            Me.butNext.Left = Me.butAddLj.Left
        End If

        If "10100000".Substring(4, 1) = "1" Then
            '按照权限控制
            butMultSel.Visible = False
            Me.SpliXxkFl.Panel2Collapsed = True
        End If

        ' When z_GetFormSize succeeds, the stored size is applied and becomes the baseline for
        ' FormClosed. Otherwise the designer size is the baseline, so closing without resizing
        ' writes nothing.
        Dim Values() As String = claPriPara.z_Get_NewFile()
        If claPriPara.z_GetFormSize(Values, Me.zn_Width, Me.zn_Height) Then
            Me.Width = Me.zn_Width
            Me.Height = Me.zn_Height

            ' With five stored values, mc_Combo has 5-2 = 3 slots, which receive Values(2..4), the
            ' same positions FormClosed wrote them to.
            If Values.Length >= 5 Then
                Dim mc_Combo(Values.Length - 1 - 2) As String
                Dim i As Integer
                For i = 0 To mc_Combo.Length - 1
                    mc_Combo(i) = Values(i + 2)
                Next
                CjXxk_FlCombo1.z_CombWidthInit(mc_Combo, Nothing)
            End If
        Else
            Me.zn_Width = Me.Width
            Me.zn_Height = Me.Height
        End If

        ' Scaling adjustment comes last so it works on the restored size.
        z_CtrlsBuju_bc()

    End Sub

    Private Sub for_NewFile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub

    '选中信息库分类后，委托调用
    Public Sub z_XmFlDelegate( _
                    ByVal nXxkbh As Integer, _
                    ByVal cBmc As String, _
                    ByVal cWjfl As String, _
                    ByVal nFlag As Integer)
        ' Whatever nFlag the combo sends, z_NewLoad receives 0, so the early exit for a bare
        ' classification choice is not taken on this path.
        Me.z_NewLoad(nXxkbh, cBmc, cWjfl, 0)
    End Sub

    Private Sub z_CjXxk_FlComboLoad( _
            ByVal nXxkbh As Integer, _
            ByVal cBmc As String, _
            ByVal cWjfl As String)

        ' The combo receives 2 for a new record and -2 for property mode; the flag is interpreted
        ' by CjXxk_FlCombo1.
        If zen_InheForm = enuInheForm.forFileNew Then
            CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, 2)
        Else
            CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, -2)
        End If

    End Sub

    ''' <summary>
    ''' The editor is built and docked only on the first call; later calls only reload the
    ''' classification combo. In child mode the combo is neither wired to z_XmFlDelegate nor loaded.
    ''' </summary>
    Protected Sub Pre_Load( _
                       ByVal nXxkbh As Integer, _
                       ByVal cBmc As String, _
                       ByVal cWjfl As String)

        If zo_DhtmlEdit Is Nothing Then
            zo_DhtmlEdit = New cjDhtmlBrowse
            Me.zo_DhtmlEdit.butMax.Visible = False

            zo_DhtmlEdit.z_Load(1)
            zo_DhtmlEdit.z_Load2(Me, cjDhtmlBrowse.enuPareForm.for_NewFile)

            Me.panBz.Controls.Add(zo_DhtmlEdit)
            zo_DhtmlEdit.Dock = DockStyle.Fill
            ' Lets pending window messages, including the layout of the newly docked editor, run
            ' before the combo loads.
            Application.DoEvents()

            If Me.zn_IsChiMana = 0 Then
                CjXxk_FlCombo1.DelegDeliver = AddressOf z_XmFlDelegate
            End If
        End If

        If Me.zn_IsChiMana = 0 Then
            z_CjXxk_FlComboLoad(nXxkbh, cBmc, cWjfl)
        End If
    End Sub

    ' 选择信息库分类的项目名称后的重新加载
    ' 当信息库分类和项目名称都没有从combo中选中时，该方法意义不大，可以在新建表之前判断是否选中了一个项目
    Protected Sub z_NewLoad( _
                  ByVal nXxkbh As Integer, _
                  ByVal cBmc As String, _
                  ByVal cWjfl As String, _
                  ByVal nFlag As Integer)

        Dim l_Changed_xkb As Boolean

        ' In new mode, flag 1 with a negative library number means only a classification was
        ' picked; clearing zo_Wj5RowV and disabling inputs prevents saving until a table is
        ' chosen.
        If (Me.zen_InheForm = enuInheForm.forFileNew AndAlso nFlag = 1 AndAlso nXxkbh < 0) Then
            Me.zo_Wj5RowV = Nothing
            Me.CtrlEnabledSet(False)
            Return '仅选中信息库分类的情况下
        End If

        ' A forced reload (nFlag 1), a missing library row or a different library number all count
        ' as a library change.
        If nFlag = 1 OrElse Me.wj8RowV Is Nothing OrElse Me.wj8RowV.Item("xxkbh") <> nXxkbh Then
            l_Changed_xkb = True
        Else
            l_Changed_xkb = False
        End If

        Dim cBmc_hh As String = CStr(wj1Row.Item("bmc").Trim)
        If l_Changed_xkb OrElse cBmc_hh <> cBmc Then

            If Me.zn_IsChiMana = 0 Then
                Me.zo_Wj5RowV = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
                ' If the library and table do not resolve to a table row, inputs are disabled and
                ' wj1Row keeps its old bmc.
                If zo_Wj5RowV Is Nothing Then
                    Me.CtrlEnabledSet(False)
                    Return
                End If

                ' The library row and purpose are fetched only when the library number differs,
                ' keeping zen_XxkPurpose in step with wj8RowV.
                If Me.wj8RowV Is Nothing OrElse Me.wj8RowV.Item("xxkbh") <> nXxkbh Then
                    wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
                    zen_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(wj8RowV.Item("xxkbh")))
                End If

                Me.wj1bView = z_GetWj1bView(zo_Wj5RowV)
                ' Returns before CtrlSet_0, so the previous controls stay in place and bmc is not
                ' written to wj1Row.
                If Me.wj1bView Is Nothing OrElse Me.wj1bView.Count = 0 Then
                    MessageBox.Show("当前选中的""" & claPubuni2.cMc_Xm & """路径不通，不能建立连接！", "提示", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If

            ' bmc is written only after the new sources proved usable, since CtrlSet_0 and the
            ' later save read it from wj1Row.
            If cBmc_hh <> cBmc Then
                wj1Row.Item("bmc") = cBmc
            End If

            Call CtrlSet_0()
        End If

        ' The classification is written even when neither library nor table changed.
        Dim cWjfl_hh As String = CStr(wj1Row.Item("Wjfl").Trim)
        If cWjfl_hh <> cWjfl Then
            wj1Row.Item("wjfl") = cWjfl  '分类赋值 
        End If

        mod_NewFile_st.z_PutVal_2TexBut(Me, nXxkbh, cBmc, cWjfl)

        If Me.zn_IsChiMana = 0 Then
            ' The notice about the ky_nianhao_p library only appears when the library itself
            ' changed in new mode, not on every table switch inside it.
            If l_Changed_xkb Then
                Dim eXxkPurpose As Enums.XxkPurpose = modXxkCMStripAcce.GetXxPurpose(nXxkbh)
                If Me.zen_InheForm = enuInheForm.forFileNew AndAlso eXxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then
                    Dim cMsg As String = "在‘新建数据’对话框中，若选择的是‘题库’类型信息库，有如下特点：" & vbCrLf
                    cMsg &= "  1.按『附件管理』键时，会直接新建并打开 ""题.doc"" 和 ""答案.doc"" 二个空的Word文档，供用户编辑。" & vbCrLf
                    cMsg &= "  2.当保存新建文件时，如果‘标题’栏是空值时，能自动将 ""题.doc"" 文件首行内容添加到‘标题’字段中。"

                    Call dllLihe_cj2.modMsgBox.z_ShowMsgBox( _
                        dllLihe_cj2.modMsgBox.zen_TsBh.XJSJKxxk, cMsg, True)
                End If

            End If
        End If
    End Sub

    ' 获得‘扩展属性’视图
    Protected Function z_GetWj1bView(ByVal oWj5RowV As DataRowView) As DataView

        If oWj5RowV Is Nothing Then Return Nothing

        Dim cBmc As String = CStr(oWj5RowV("bmc").Trim)
        Dim cSql As String
        Dim Zdfw_m As String = CStr(oWj5RowV.Item("Zdfw_m"))

        cSql = "Select * From wj1b Where bmc='" + cBmc + "'"
        Dim oWj1bView As DataView = claDatumBusi.GetWj1bView("wj1b", wj8RowV, cSql, Zdfw_m)

        If Me.zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc = "403" Then
            Call z_ZdDict_kskm(oWj1bView)
        End If

        Return oWj1bView

    End Function

    ''' <summary>
    ''' Puts the display names (bxm) of the library's tables, each preceded by a line break, into
    ''' the sx_bz of the WJ1_C84 attribute row. It skips "001", "403" and any bmc whose numeric
    ''' value is over 900. For example, tables 001, 101, 102, 403 and 903 leave only 101 and 102. A
    ''' bmc that Val cannot read as a number yields 0 and is kept.
    ''' </summary>
    Protected Sub z_ZdDict_kskm(ByVal oWj1bView1 As DataView)

        Dim Wj5View0 As DataView = modXxkCMStripAcce.GetWj5View(CInt(Me.wj8RowV.Item("xxkbh")))
        If Wj5View0 Is Nothing OrElse Wj5View0.Count <= 0 Then Return

        Dim cBmc_i As String
        Dim cZy As String = ""
        '合并各表的汉化名
        Dim WjRowV As DataRowView
        For Each WjRowV In Wj5View0
            cBmc_i = WjRowV.Item("bmc").ToString.Trim

            If cBmc_i = "001" Then Continue For '《考试计划表》
            If cBmc_i = "403" Then Continue For '从身
            If Val(cBmc_i) > 900.0# Then Continue For

            cZy &= vbCrLf & WjRowV.Item("bxm").ToString.Trim
        Next

        Dim wj1bView1Rows As DataRow() = oWj1bView1.Table.Select("sx_zd='WJ1_C84'")
        If Not wj1bView1Rows Is Nothing AndAlso wj1bView1Rows.Length > 0 Then
            wj1bView1Rows(0).Item("sx_bz") = cZy
            ' Accepting the change keeps this generated list from showing as Modified, so
            ' butSXMB_Click never writes it back to wj1b.
            oWj1bView1.Table.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the grade combo is loaded, the controls are built, and edit rights are
    ''' applied from whether building succeeded. The attachment button, the child-item tab and the
    ''' colour button are then set on top of that state.
    ''' </summary>
    Protected Sub CtrlSet_0()

        Me.CjWjdj1.z_Load(CInt(Me.zo_Wj5RowV.Item("wjdjallow_i")), CInt(Me.zo_Wj5RowV.Item("bylms")))

        Dim l_CtrlVisilbe_xsb As Boolean = Me.SxCtrlLocate()
        ' SxCtrlLocate returns False when the table has no attributes, which disables every input.
        Dim l_IntoSave As Boolean = Me.CtrlEnabledSet(l_CtrlVisilbe_xsb)

        ' 附件管理的灰化处理
        If l_IntoSave AndAlso Me.butAddLj.Enabled AndAlso Me.zo_Wj5RowV.Item("Fjgl_i") = 1 Then
            Me.butAddLj.Enabled = False
        End If

        Call z_ChiXmSet()

        If Me.zo_Wj5RowV.Item("XmQx_i") >= Enums.XmAccessQx.可浏览 Then
            Me.butZYS.Enabled = True
        Else
            Me.butZYS.Enabled = False
        End If
    End Sub

    ' 根据wj1bView生成属性控件
    Protected Function SxCtrlLocate() As Boolean
        DelSxCtrl()

        Dim cBmc As String
        Dim cValue_c As String
        Dim cValue_i As String
        Dim cValue_t As String
        Dim cZdmc As String
        Dim nForeColor As Integer
        Dim nHeight As Integer
        Dim i As Integer
        Dim nTop As Integer = CjWjdj1.Top

        ' The first control goes just below the grade control if that is visible, otherwise at its
        ' top, so a hidden grade control leaves no gap.
        If CjWjdj1.Visible Then
            nHeight = CjWjdj1.Height
        Else
            nHeight = 0
        End If

        If wj1bView Is Nothing OrElse wj1bView.Count = 0 Then
            MessageBox.Show("当前选中的""" & claPubuni2.cMc_Xm & """路径不通，不能建立连接！", "提示", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' A null colour becomes 0, which later means no colour is applied.
        If wj1Row.Item("rowfcolor") Is System.DBNull.Value Then
            nForeColor = 0
        Else
            nForeColor = CInt(wj1Row.Item("rowfcolor"))
        End If

        cBmc = CStr(zo_Wj5RowV.Item("bmc").Trim)

        For i = 0 To wj1bView.Count - 1
            Dim SxRowV As DataRowView = wj1bView(i)
            If SxRowV.Item("sx_tp") = 2 Then Continue For

            cZdmc = CStr(SxRowV.Item("sx_zd").Trim)
            ' The first entry of the split sx_bz list is the default value; the whole list feeds
            ' the control's choices.
            Dim aSxbz() As String = namArrays.StrToArr(CStr(SxRowV.Item("sx_bz")), True)
            Dim oCtrl As Object = Nothing

            If cZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                ' Text defaults in priority order: the user name, the record's rqsj, today's date
                ' for field C83 of a ky_daAn table "403", then empty for a missing list or a
                ' "<ZdTreeEdit>" marker, otherwise the first list entry.
                If modSxAutoValue.GetEnuValue("", cZdmc) = modSxAutoValue.enuAutoValueSx.YhName Then
                    cValue_c = CStr(wj8RowV.Item("yhname").Trim)
                ElseIf modSxAutoValue.GetEnuValue("", cZdmc) = modSxAutoValue.enuAutoValueSx.Rqsj Then
                    cValue_c = CStr(wj1Row.Item("rqsj").trim)
                ElseIf zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc = "403" AndAlso cZdmc.ToUpper = "WJ1_C83" Then
                    cValue_c = namDates.DateToStr_d(Now)
                ElseIf aSxbz Is Nothing OrElse aSxbz(0) = "<ZdTreeEdit>" Then
                    cValue_c = ""
                Else
                    cValue_c = aSxbz(0)
                End If

                ' The digits after "WJ1_C" give the column number, so "WJ1_C83" yields 83; a
                ' non-numeric suffix gives 0.
                Dim nCol As Integer = CInt(Val(cZdmc.Substring(5)))
                ' For ky_daAn and ks_Xmb outside table "403", C82 and C84 get no control of their
                ' own, because they are edited together with C81 and C83 in the paired controls
                ' built below.
                If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn OrElse zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb Then
                    If cBmc <> "403" Then
                        Select Case nCol
                            Case 82
                                Continue For
                            Case 84
                                Continue For
                        End Select
                    End If
                End If

                ' Column 81 is always built with the ks_Jihua purpose and column 83 with the
                ' library's own purpose, through z_New2TexCtrl.
                If (zen_XxkPurpose = Enums.XxkPurpose.ky_daAn OrElse zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb) _
                    AndAlso cBmc <> "403" AndAlso (nCol = 81 OrElse nCol = 83) Then
                    If nCol = 81 Then
                        mod_NewFile_st.z_New2TexCtrl(Me, nCol, oCtrl, Enums.XxkPurpose.ks_Jihua, "")
                    Else
                        mod_NewFile_st.z_New2TexCtrl(Me, nCol, oCtrl, zen_XxkPurpose, "")
                    End If
                Else
                    oCtrl = New cjCombTex_zf
                    oCtrl.z_Load(SxRowV.Item("sx_cd"), SxRowV.Item("sx_mc").ToString.Trim, cValue_c, aSxbz)
                    ' In a ky_daAn table "403", WJ1_C84 hides its text box, leaving only the
                    ' choice list that z_ZdDict_kskm filled.
                    If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc = "403" AndAlso cZdmc.ToUpper = "WJ1_C84" Then
                        CType(oCtrl, cjCombTex_zf).CjTextBox1.Visible = False
                    End If
                    ' The width comes from sx_cd, capped by the panel width less 32;
                    ' z_CtrlWidthSet repeats this on every resize.
                    oCtrl.z_SetWidth(SxRowV.Item("sx_cd"), CjPanel1.Width - 32)
                End If

            ElseIf cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                ' Numbers default to "0" when no list is set, matching the unchanged test in
                ' z_IsChanged.
                If aSxbz Is Nothing Then
                    cValue_i = "0"
                Else
                    cValue_i = aSxbz(0)
                End If

                ' The ky_daAn total field I81 outside table "403" uses a numeric control with a
                ' button. z_IsChanged and z_Changed tell the two numeric types apart by type name.
                If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc <> "403" AndAlso cZdmc.ToUpper = "WJ1_I81" Then
                    oCtrl = New cjNumerBut
                    oCtrl.z_Load(SxRowV.Item("sx_cd"), SxRowV.Item("sx_mc").ToString.Trim, 0)
                Else
                    oCtrl = New cjCombNumer_sz
                    oCtrl.z_Load(SxRowV.Item("sx_cd"), SxRowV.Item("sx_mc").ToString.Trim, cValue_i, aSxbz)
                End If

            ElseIf cZdmc.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                ' Auto-valued dates show the current time. Dates without a default show
                ' zt_IntTime_s, so leaving them alone does not count as a change.
                If modSxAutoValue.GetEnuValue("", cZdmc) <> modSxAutoValue.enuAutoValueSx.None Then
                    cValue_t = namDates.DateToStr_s(Now)
                ElseIf aSxbz Is Nothing Then
                    cValue_t = namDates.DateToStr_s(zt_IntTime_s)
                Else
                    cValue_t = aSxbz(0)
                End If

                oCtrl = New cjCombTPick_rq
                oCtrl.z_Load(SxRowV.Item("sx_mc").ToString.Trim, cValue_t, aSxbz)
            End If

            If oCtrl IsNot Nothing Then
                ' Other controls are named after their field, and z_Changed later uses that name
                ' as the wj1Row column.
                If Not CStr(oCtrl.Name).StartsWith(con_CtrlNewFile) Then
                    oCtrl.Name = cZdmc
                End If

                ' Each control goes below the previous one by that one's height. For example, a
                ' grade control at top 10 and height 25 puts the first field at 35; if that field
                ' is 22 high, the next goes at 57.
                nTop = nTop + nHeight
                nHeight = CInt(oCtrl.Height)
                oCtrl.Location = New Point(0, nTop)
                CjPanel1.Controls.Add(oCtrl)

                If nForeColor <> 0 Then
                    oCtrl.z_ForeColor(nForeColor)
                End If

                ' Auto-filled fields are shown but cannot be edited. This lookup also passes the
                ' label, while the value choice above passed only the field name.
                Dim eAutoValue As modSxAutoValue.enuAutoValueSx = modSxAutoValue.GetEnuValue(SxRowV.Item("sx_mc").ToString.Trim, cZdmc)
                If eAutoValue <> modSxAutoValue.enuAutoValueSx.None Then
                    oCtrl.z_IsEnable(False)
                End If
            End If
        Next

        ' A 6-pixel gap ends the stack, then the memo panel is placed below it and the scroll
        ' position reset.
        nTop = nTop + nHeight + 6
        z_BzSize(nTop)
        cjPanel1Scroll()
        Return True
    End Function

    ''' <summary>
    ''' Controls are collected first and removed afterwards, since removing them while enumerating
    ''' CjPanel1.Controls would change the collection mid-loop.
    ''' </summary>
    Private Sub DelSxCtrl()
        Dim aDelCtrls As New ArrayList
        Dim oCtrl As Control
        For Each oCtrl In CjPanel1.Controls
            If oCtrl.Name.StartsWith(con_CtrlNewFile) OrElse oCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                aDelCtrls.Add(oCtrl)
            End If
        Next

        Dim oDelCtrl As Control
        For Each oDelCtrl In aDelCtrls
            CjPanel1.Controls.Remove(oDelCtrl)
            oDelCtrl.Dispose()
            oDelCtrl = Nothing
        Next
        cjPanel1Scroll()
    End Sub

    ''' <summary>
    ''' The memo panel sits 12 px below the field stack and fills the rest of CjPanel1 down to a 12
    ''' px margin, with at least 137 px. With a panel height of 500 and nTop 300, it gets Top 312
    ''' and height 176. With nTop 400 the computed 76 is raised to 137, so the panel reaches past
    ''' the visible area and scrolls.
    ''' </summary>
    Public Sub z_BzSize(ByVal nTop As Integer)
        panBz.Top = nTop + 12
        Dim nHeight As Integer = CjPanel1.Height - panBz.Top - 12
        If nHeight < 137 Then
            nHeight = 137
        End If
        panBz.Height = nHeight
    End Sub

    ''' <summary>
    ''' Returns the state finally applied. A new record needs access level XmQx_i of at least 2;
    ''' property mode asks IsCanModi with the record. Property mode additionally locks the
    ''' classification combo when rights are missing.
    ''' </summary>
    Protected Function CtrlEnabledSet(ByVal l_Enable As Boolean) As Boolean
        Dim l_Enabled As Boolean = l_Enable
        Dim nXmQx As Integer

        ' A False request skips the rights check and leaves nXmQx at 0, which also turns off
        ' butSXMB.
        If Not l_Enabled Then
            nXmQx = 0
        Else
            nXmQx = CInt(zo_Wj5RowV.Item("XmQx_i"))
            If (zen_InheForm = enuInheForm.forFileNew And nXmQx >= 2) OrElse _
               (zen_InheForm = enuInheForm.forFileProperty And modLiheJudge.IsCanModi(CType(nXmQx, Enums.XmAccessQx), wj8RowV, wj1Row)) Then
                l_Enabled = True
            Else
                l_Enabled = False
                If zen_InheForm = enuInheForm.forFileProperty Then
                    CjXxk_FlCombo1.Enabled = False
                End If
            End If
        End If

        butMultSel.Enabled = l_Enabled
        butConfirm.Enabled = l_Enabled

        ' New mode disables whole panels; property mode disables each bottom button except
        ' butNext, so the user can still move to the next record.
        If zen_InheForm = enuInheForm.forFileNew Then
            CjPanel1.Enabled = l_Enabled
            SpliBottom.Panel1.Enabled = l_Enabled
        Else
            Dim oCtrl As Control
            For Each oCtrl In SpliBottom.Panel1.Controls
                If oCtrl.Name <> butNext.Name Then
                    oCtrl.Enabled = l_Enabled
                End If
            Next
        End If

        panBz.Enabled = l_Enabled

        ' The template button needs access level 5 on top of general edit rights.
        If l_Enabled AndAlso nXmQx = 5 Then
            butSXMB.Enabled = True
        Else
            butSXMB.Enabled = False
        End If

        Return l_Enabled
    End Function

    ''' <summary>
    ''' Focusing Label1 after scrolling to it, then zeroing both scroll properties, returns the
    ''' panel to its top after controls are added or removed.
    ''' </summary>
    Public Sub cjPanel1Scroll()
        CjPanel1.ScrollControlIntoView(Label1)
        Label1.Focus()
        CjPanel1.AutoScrollPosition = New Point(0, 0)
        CjPanel1.VerticalScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Applies the row's current colour to every generated property control; butZYS_Click calls it
    ''' after a new colour is chosen.
    ''' </summary>
    Protected Sub SxForeColorSet()
        For Each oCtrl As Object In CjPanel1.Controls
            If oCtrl.Name.StartsWith(con_CtrlNewFile) OrElse oCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                oCtrl.z_ForeColor(wj1Row.Item("rowfcolor"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns a negative value on failure and skips attachments in that case. On success it
    ''' returns AddProperty's result, after attachments are saved and any registration number is
    ''' shown.
    ''' </summary>
    Protected Function SaveNewFile() As Integer
        Dim cBmc As String = CStr(wj1Row.Item("bmc").trim)
        Dim cZchm As String = ""
        ' A negative result stops the save before the record is touched. A non-empty cZchm
        ' afterwards triggers the registration message below.
        Dim nRet As Integer = modRegiMana.z_PutCtrlValue_zchm(wj8RowV, cBmc, CjPanel1, cZchm)
        If nRet < 0 Then Return nRet

        nRet = AddProperty()
        If nRet < 0 Then Return nRet

        FjModiSave(0)

        If Not cZchm Is Nothing AndAlso cZchm <> "" Then
            Dim cMsg As String
            Dim cCsbm As String = CStr(mod_NewFile.z_GetCtrlValue(CjPanel1, "Wj1_Csbm"))
            Dim oForm As forCommMess
            cMsg = "软件识别码：" & cCsbm & vbCrLf & "  注册号码：" & cZchm & vbCrLf
            oForm = New forCommMess("提示", cMsg, 1, "")
            oForm.ShowDialog()
        End If

        Return nRet
    End Function

    ''' <summary>
    ''' Returns the count from Wj1AddJl, or -1 on failure. The steps run in a fixed order: server
    ''' time, copy values into wj1Row, validate, build and insert the row, store extra score values,
    ''' then update the caller's list.
    ''' </summary>
    Protected Function AddProperty() As Integer
        Dim aJfdyMc() As String
        Dim aJfdyVal() As Double
        Dim cTime As String
        Dim nRet As Integer
        Dim nReturn As Integer = 0

        cTime = CStr(claDatumBusi.GetServPara(wj8RowV.Item("xxklj").ToString.Trim, Enums.ServerPara.ServTime))
        ' An empty server time is treated as a network failure before anything is written.
        If cTime Is Nothing OrElse cTime = "" Then
            MessageBox.Show("网络不通！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return -1
        End If
        ' Round-tripping through CDate normalises the server's text into this machine's date
        ' format before it is stored as wj1mtime.
        cTime = CStr(CDate(cTime))
        wj1Row.Item("wj1mtime") = cTime

        aJfdyMc = Nothing
        aJfdyVal = Nothing
        ' The server time is passed so creation, modify and save times use it rather than the
        ' local clock.
        z_Changed(CDate(cTime), aJfdyMc, aJfdyVal)

        ' The checks read the columns and zc_Text_ti that z_Changed just filled, so they must
        ' follow it.
        If Not z_CheckInput() Then Return -1
        If Not z_NoRepeat_ti() Then Return -1
        If Not z_NoExist() Then Return -1

        Dim oNewRow As DataRow = z_Wj1NewRow(wj1Row)
        nRet = 0
        ' A row that could not be built leaves nRet at 0, which ends in the failure message.
        If oNewRow IsNot Nothing Then
            nRet = claDatumBusi.Wj1AddJl(wj8RowV, oNewRow)
        End If

        If nRet > 0 Then
            nReturn = nRet
            ' The score names and values exist only for ky_daAn WJ1_ITmp_ fields. They go to table
            ' 903, keyed by the new row's bmc and rqsj.
            If aJfdyMc IsNot Nothing AndAlso aJfdyMc.Length > 0 Then
                mod_NewFile_st.z_AddTb_903(wj8RowV, CStr(oNewRow.Item("bmc").Trim), CStr(oNewRow.Item("rqsj").Trim), aJfdyMc, aJfdyVal)
            End If

            ' The record is added to the manager's list only when the manager is not the reminder
            ' form and InFileManager accepts its library, table and classification.
            If zo_forFileMana IsNot Nothing AndAlso Not zo_forFileMana Is My.Forms.forFileManaRemind AndAlso _
               zo_forFileMana.InFileManager(CInt(wj8RowV.Item("xxkbh")), wj1Row.Item("bmc").ToString.Trim, wj1Row.Item("wjfl").ToString.Trim, 1) Then
                zo_forFileMana.z_AddRecord(wj1Row)
            End If
        Else
            MessageBox.Show("更新源表操作没有成功！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            nReturn = -1
        End If

        Return nReturn
    End Function

    ''' <summary>
    ''' Read-only version of the test in z_Changed. It returns True at the first sign of input: a
    ''' grade above index 0, a non-empty memo, text, a non-zero number, a date off the baseline, or
    ''' text found in "题.doc". Auto-valued fields are ignored.
    ''' </summary>
    Protected Function z_IsChanged() As Boolean
        If CjWjdj1.CjComboBox1.Visible AndAlso CjWjdj1.CjComboBox1.Enabled AndAlso CjWjdj1.CjComboBox1.SelectedIndex > 0 Then
            Return True
        End If

        If Not zo_DhtmlEdit.CjWebBrowsEdit1.z_empty() Then
            Return True
        End If

        Dim cSxmc As String
        Dim cZdmc As String
        Dim oCtrl As Object
        Dim cText As String
        Dim nValue As Double
        Dim dValue As Date
        Dim cTiLine As String

        For Each oCtrl In CjPanel1.Controls
            If oCtrl.Name = con_Ctrl2TexBut1 OrElse oCtrl.Name = con_Ctrl2TexBut2 Then Continue For

            cZdmc = CStr(oCtrl.Name)
            If cZdmc.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                ' The first five characters, upper-cased, pick the branch; "wj1_c12" yields
                ' "WJ1_C".
                Select Case cZdmc.Substring(0, 5).ToUpper
                    Case "WJ1_C"
                        cSxmc = CType(oCtrl, cjCombTex_zf).CjLabel1.Text.Trim
                        Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                            Case modSxAutoValue.enuAutoValueSx.YhName
                            Case modSxAutoValue.enuAutoValueSx.Rqsj
                            Case Else
                                cText = CType(oCtrl, cjCombTex_zf).CjTextBox1.Text.Trim
                                If cText <> "" Then Return True
                        End Select

                    Case "WJ1_I"
                        If oCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                            cSxmc = CType(oCtrl, cjCombNumer_sz).CjLabel1.Text.Trim
                        Else
                            cSxmc = CType(oCtrl, cjNumerBut).CjLabel1.Text.Trim
                        End If
                        Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                            Case modSxAutoValue.enuAutoValueSx.NumZero
                            Case modSxAutoValue.enuAutoValueSx.NumAutoBh
                            Case Else
                                If oCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                                    nValue = Convert.ToDouble(CType(oCtrl, cjCombNumer_sz).CjNumeric1.Value)
                                Else
                                    nValue = Convert.ToDouble(CType(oCtrl, cjNumerBut).CjNumeric1.Value)
                                End If
                                If nValue <> 0 Then Return True
                        End Select

                    Case "WJ1_T"
                        cSxmc = CType(oCtrl, cjCombTPick_rq).CjLabel1.Text.Trim
                        Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                            Case modSxAutoValue.enuAutoValueSx.TimeCreate
                            Case modSxAutoValue.enuAutoValueSx.TimeModify
                            Case modSxAutoValue.enuAutoValueSx.TimeSave
                            Case Else
                                dValue = namDates.StrToDate(CType(oCtrl, cjCombTPick_rq).z_GetValue())
                                If namDates.ConvToD_s(dValue) <> zt_IntTime_s Then Return True
                        End Select
                End Select
            End If
        Next

        ' For a new ky_nianhao_p record, text extracted from "题.doc" counts as input. The call
        ' also refreshes zc_Text_ti.
        If zn_IsChiMana = 0 AndAlso zen_InheForm = enuInheForm.forFileNew AndAlso zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then
            cTiLine = z_GetTiLine2()
            If cTiLine IsNot Nothing AndAlso cTiLine <> "" Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Copies every control's value into the wj1Row column of the same name and returns True when
    ''' the user entered anything. Auto fields get their computed value. ky_daAn fields named
    ''' WJ1_ITmp_ go into the two ByRef arrays instead of the row.
    ''' </summary>
    Protected Function z_Changed(ByVal dTime_tar As Date, ByRef aJfdyMc() As String, ByRef aJfdyVal() As Double) As Boolean
        Dim cBmc As String
        Dim cSxmc As String
        Dim cZdmc As String
        Dim l_Changed As Boolean = False

        ' The grade is stored as the combo's selected index.
        wj1Row.Item("wjdj") = CjWjdj1.CjComboBox1.SelectedIndex

        Dim nJfdy As Integer
        Dim oColumn As DataColumn
        Dim oTable As DataTable
        Dim cWjzy As String

        If zo_DhtmlEdit.CjWebBrowsEdit1.z_empty() Then
            wj1Row.Item("wjzy") = ""
        Else
            cWjzy = zo_DhtmlEdit.CjWebBrowsEdit1.z_GetValue()
            modGloba2.CheckChar(cWjzy, 1)
            wj1Row.Item("wjzy") = cWjzy
            If Not l_Changed Then l_Changed = True
        End If

        nJfdy = 0
        oTable = wj1Row.Table
        cBmc = CStr(wj1Row.Item("bmc").trim)

        Dim oCtrl As Object
        Dim cText As String
        Dim nValue As Double
        Dim dValue As Date
        Dim cCzcm As String
        Dim cTiLine As String

        For Each oCtrl In CjPanel1.Controls
            If oCtrl.Name = con_Ctrl2TexBut1 OrElse oCtrl.Name = con_Ctrl2TexBut2 Then
                mod_NewFile_st.z_2TexToWj1Row(Me, oCtrl)
            Else
                cZdmc = CStr(oCtrl.Name)
                If cZdmc.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                    Select Case cZdmc.Substring(0, 5).ToUpper
                        Case "WJ1_C"
                            cSxmc = CType(oCtrl, cjCombTex_zf).CjLabel1.Text.Trim
                            Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                                Case modSxAutoValue.enuAutoValueSx.YhName
                                    cText = CStr(wj8RowV.Item("yhname").Trim)
                                Case modSxAutoValue.enuAutoValueSx.Rqsj
                                    cText = CStr(wj1Row.Item("rqsj").trim)
                                Case Else
                                    cText = CType(oCtrl, cjCombTex_zf).CjTextBox1.Text.Trim
                                    If Not l_Changed AndAlso cText <> "" Then l_Changed = True
                            End Select

                            ' Missing columns are added on demand (String, Double or Date), so
                            ' wj1Row's table grows to match the controls before z_Wj1NewRow copies
                            ' it.
                            If Not oTable.Columns.Contains(cZdmc) Then
                                oColumn = New DataColumn(cZdmc, GetType(String))
                                oTable.Columns.Add(oColumn)
                            End If
                            wj1Row.Item(cZdmc) = cText

                        Case "WJ1_I"
                            If oCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                                cSxmc = CType(oCtrl, cjCombNumer_sz).CjLabel1.Text.Trim
                            Else
                                cSxmc = CType(oCtrl, cjNumerBut).CjLabel1.Text.Trim
                            End If

                            Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                                Case modSxAutoValue.enuAutoValueSx.NumZero
                                    nValue = 0
                                Case modSxAutoValue.enuAutoValueSx.NumAutoBh
                                    ' Auto-numbered fields take the table's current maximum from
                                    ' the database plus one; a maximum of 41 gives 42.
                                    nValue = claDatumBusi.GetMaxZdbh(wj8RowV, wj1Row.Item("bmc").ToString.Trim) + 1
                                Case Else
                                    If oCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                                        nValue = Convert.ToDouble(CType(oCtrl, cjCombNumer_sz).CjNumeric1.Value)
                                    Else
                                        nValue = Convert.ToDouble(CType(oCtrl, cjNumerBut).CjNumeric1.Value)
                                    End If
                                    If Not l_Changed AndAlso nValue <> 0 Then l_Changed = True
                            End Select

                            ' Each WJ1_ITmp_ field adds its label and value at index nJfdy; two
                            ' such fields leave both arrays with two entries.
                            If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cZdmc.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                                ReDim Preserve aJfdyMc(nJfdy)
                                ReDim Preserve aJfdyVal(nJfdy)
                                aJfdyMc(nJfdy) = cSxmc
                                aJfdyVal(nJfdy) = nValue
                                nJfdy += 1
                            Else
                                If Not oTable.Columns.Contains(cZdmc) Then
                                    oColumn = New DataColumn(cZdmc, GetType(Double))
                                    oTable.Columns.Add(oColumn)
                                End If
                                wj1Row.Item(cZdmc) = nValue
                            End If

                        Case "WJ1_T"
                            cSxmc = CType(oCtrl, cjCombTPick_rq).CjLabel1.Text.Trim
                            Select Case modSxAutoValue.GetEnuValue(cSxmc, cZdmc)
                                Case modSxAutoValue.enuAutoValueSx.TimeCreate
                                    dValue = dTime_tar
                                Case modSxAutoValue.enuAutoValueSx.TimeModify
                                    dValue = dTime_tar
                                Case modSxAutoValue.enuAutoValueSx.TimeSave
                                    dValue = dTime_tar
                                ' The registration time takes the server time only when field
                                ' Wj1_Czcm holds a value; otherwise the picker's value is kept.
                                Case modSxAutoValue.enuAutoValueSx.TimeRegi
                                    cCzcm = CStr(mod_NewFile.z_GetCtrlValue(CjPanel1, "Wj1_Czcm"))
                                    If cCzcm IsNot Nothing AndAlso cCzcm <> "" Then
                                        dValue = dTime_tar
                                    Else
                                        dValue = CDate(CType(oCtrl, cjCombTPick_rq).z_GetValue())
                                    End If
                                Case Else
                                    dValue = namDates.StrToDate(CType(oCtrl, cjCombTPick_rq).z_GetValue())
                                    If Not l_Changed AndAlso namDates.ConvToD_s(dValue) <> zt_IntTime_s Then l_Changed = True
                            End Select

                            If Not oTable.Columns.Contains(cZdmc) Then
                                oColumn = New DataColumn(cZdmc, GetType(Date))
                                oTable.Columns.Add(oColumn)
                            End If
                            wj1Row.Item(cZdmc) = dValue
                    End Select
                End If
            End If
        Next

        If zn_IsChiMana = 0 AndAlso zen_InheForm = enuInheForm.forFileNew AndAlso zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then
            cTiLine = z_GetTiLine2()
            ' The extracted line fills the title field WJ1_C01 only while that field is empty, so
            ' a typed title is never overwritten.
            If cTiLine IsNot Nothing AndAlso cTiLine <> "" AndAlso String.IsNullOrEmpty(CStr(wj1Row.Item("WJ1_C01"))) Then
                wj1Row.Item("WJ1_C01") = cTiLine
                If Not l_Changed Then l_Changed = True
            End If
        End If

        Return l_Changed
    End Function

    ''' <summary>
    ''' Returns a new row with the schema of table wj1_&lt;bmc&gt;, filled from the working row, or
    ''' Nothing when the table cannot be read. The "Where 1=2" query fetches the columns without any
    ''' rows.
    ''' </summary>
    Protected Function z_Wj1NewRow(ByVal oWj1Row0 As DataRow) As DataRow
        Dim cSql As String
        Dim cTable As String
        Dim cYhname As String
        Dim oNewRow As DataRow = Nothing

        cTable = CStr("wj1_" + oWj1Row0.Item("bmc").Trim)
        cSql = "Select * From " + cTable + " Where 1=2"
        Dim oTable As DataTable = claDatumBusi.GetXxkTable(cTable, wj8RowV, cSql)
        If oTable Is Nothing Then Return oNewRow

        cYhname = CStr(wj8RowV.Item("Yhname").Trim)
        oNewRow = dllLihe_cj.DataBase.Wj1NewRow(oTable, cYhname)
        dllLihe_cj.DataBase.RowDataCopy(oNewRow, oWj1Row0, "")
        Return oNewRow
    End Function

    ''' <summary>
    ''' Builds a window title from the first four non-empty field values joined by ", ". A fifth
    ''' value only adds ", ..." and a text over 84 bytes is cut to 81 plus "... ". With values A, B,
    ''' C, D and E the result is "A, B, C, D, ...". Without any value the current time is used.
    ''' </summary>
    Protected Function z_GetWjzyTitle() As String
        Dim cTitle As String = ""
        Dim cValue As String
        Dim nCount As Integer = 0

        For Each oCtrl As Object In CjPanel1.Controls
            cValue = mod_NewFile_st.z_GetWjzyTitle(oCtrl)
            ' Controls that mod_NewFile_st does not handle come back as Nothing and are read
            ' through claWjsxCtrl, unless they are not WJ1_ fields.
            If cValue Is Nothing Then
                Dim cZdmc As String = CStr(oCtrl.Name)
                If Not cZdmc.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then Continue For
                cValue = CType(oCtrl, claWjsxCtrl).z_GetValue().Trim
            End If

            If cValue IsNot Nothing AndAlso cValue <> "" Then
                nCount += 1
                If nCount >= 5 Then
                    cTitle &= ", ..."
                    Exit For
                End If

                If cTitle = "" Then
                    cTitle = cValue
                Else
                    cTitle = cTitle & ", " & cValue
                End If

                ' The length is counted in bytes of the system default encoding, so a double-byte
                ' character weighs twice toward the 84 limit.
                If System.Text.Encoding.Default.GetByteCount(cTitle) > 84 Then
                    cTitle = namStrings.TextCut(cTitle, 81)
                    cTitle &= "... "
                    Exit For
                End If
            End If
        Next

        If cTitle = "" Then
            cTitle = namDates.DateToStr_s(Now)
        End If
        Return cTitle
    End Function

    ''' <summary>
    ''' Reloads the memo editor with cWjzy, passing nFlag on to z_init.
    ''' </summary>
    Public Sub z_FrashBz(ByVal cWjzy As String, ByVal nFlag As Integer)
        zo_DhtmlEdit.CjWebBrowsEdit1.z_init(cWjzy, True, nFlag)
    End Sub

    ''' <summary>
    ''' After a template edit, swaps the choice list of the control whose name matches the field,
    ''' ignoring case.
    ''' </summary>
    Private Sub z_FrashSxmbCtrl(ByVal cZdmc As String, ByVal cSxbz As String)
        Dim oZdmc As Object = cZdmc.ToUpper
        Dim oCtrl As Object
        Dim aSxbz() As String

        For Each oCtrl In CjPanel1.Controls
            If oZdmc = oCtrl.Name.ToUpper Then
                aSxbz = namArrays.StrToArr(cSxbz, True)
                oCtrl.z_CjComboBox1Set(aSxbz)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does nothing without an attachments manager. Otherwise it passes the manager's text, its
    ''' move option and its new temporary files to z_FjManga. The new files first go through
    ''' z_ChecFileFree and the manager's table changes are rejected.
    ''' </summary>
    Protected Sub FjModiSave(ByVal nFlag As Integer)
        If zo_forLjwjMana Is Nothing Then Return

        Dim aNewFj() As String
        Dim cText As String = zo_forLjwjMana.CjEditBox1.Text
        Dim l_Move As Boolean = zo_forLjwjMana.radiMove.Checked

        aNewFj = zo_forLjwjMana.z_GetTempNewFj()
        If aNewFj IsNot Nothing AndAlso aNewFj.Length > 0 Then
            namFiles.z_ChecFileFree(aNewFj)
        End If

        zo_forLjwjMana.z_LjwjTableReject()
        modLjwjManager.z_FjManga(zo_forFileMana, wj8RowV, wj1Row, zo_forLjwjMana.zo_LjwjTable, cText, aNewFj, l_Move, nFlag, False)
    End Sub

    ''' <summary>
    ''' Lines up the visible bottom buttons from x = 11 and returns the x after the last one. With
    ''' butSXMB 80 wide, butZYS hidden, butAddLj 90 wide and butNext hidden, butAddLj lands at 91
    ''' and 181 is returned.
    ''' </summary>
    Protected Function z_BottButsLoca() As Integer
        Dim nLeft As Integer = 11
        Dim oBut As Button = butSXMB
        If oBut.Visible Then
            oBut.Left = nLeft
            nLeft += oBut.Width
        End If

        oBut = butZYS
        If oBut.Visible Then
            oBut.Left = nLeft
            nLeft += oBut.Width
        End If

        oBut = butAddLj
        If oBut.Visible Then
            oBut.Left = nLeft
            nLeft += oBut.Width
        End If

        oBut = butNext
        If oBut.Visible Then
            oBut.Left = nLeft
            nLeft += oBut.Width
        End If

        Return nLeft
    End Function

    ''' <summary>
    ''' Stores the current memo in wj1Row before opening the larger editor, so the editor receives
    ''' it with the row. A Yes result loads the edited text back into the form's editor.
    ''' </summary>
    Public Sub z_OpenWjzyEdit()
        Dim cTitle As String = z_GetWjzyTitle()

        If zo_DhtmlEdit.CjWebBrowsEdit1.z_empty() Then
            wj1Row.Item("wjzy") = ""
        Else
            wj1Row.Item("wjzy") = zo_DhtmlEdit.CjWebBrowsEdit1.z_GetValue()
        End If

        Dim l_ReadOnly As Boolean = False
        Dim Ret As DialogResult
        Dim oForm As New forWebBrowsMdi(1)
        oForm.z_ActivWindow(cTitle, CInt(wj8RowV.Item("xxkbh")), l_ReadOnly, 0, wj1Row, zo_forFileMana)
        ' The text is taken as the window closes: Mono closes and disposes the MDI children of a closing modal window.
        Dim cWjzy As String = Nothing
        AddHandler oForm.FormClosing, Sub() cWjzy = CType(oForm.MdiChildren(0), forWebBrowsEdit).zo_WebBrowsEdit1.z_GetValue()
        Ret = oForm.ShowDialog()
        If Ret = Windows.Forms.DialogResult.Yes Then
            z_FrashBz(cWjzy, 1)
        End If
    End Sub

    ''' <summary>
    ''' Searches the new attachments for one named "题.doc", ignoring case. It extracts that file's
    ''' text into zc_Text_ti and returns what z_GetStriLine2 picks from it. Returns Nothing without
    ''' a manager or without new files.
    ''' </summary>
    Private Function z_GetTiLine2() As String
        Dim aNewFj() As String
        Dim cLine2 As String = Nothing

        If zo_forLjwjMana Is Nothing Then Return Nothing

        aNewFj = zo_forLjwjMana.z_GetTempNewFj()
        If aNewFj IsNot Nothing AndAlso aNewFj.Length > 0 Then
            namFiles.z_ChecFileFree(aNewFj)
        Else
            Return Nothing
        End If

        Dim i As Integer
        Dim oExtract As claExtractTex
        For i = 0 To aNewFj.Length - 1
            If Path.GetFileName(aNewFj(i)).ToUpper = "题.doc".ToUpper Then
                oExtract = New claExtractTex
                zc_Text_ti = oExtract.ExtractTex(aNewFj(i))
                Exit For
            End If
        Next

        If zc_Text_ti IsNot Nothing AndAlso zc_Text_ti <> "" Then
            cLine2 = modRepeatCheck.z_GetStriLine2(zc_Text_ti)
        End If
        Return cLine2
    End Function

    ''' <summary>
    ''' For ky_daAn, ks_Xmb and ks_Jihua outside child mode, C82, C83, C84 and, for ks_Xmb, C01 must
    ''' not be empty. Only columns present in wj1Row's table are checked. In child mode only table
    ''' 903 of a ky_daAn library is checked, and it needs C01.
    ''' </summary>
    Protected Function z_CheckInput() As Boolean
        If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn OrElse zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb OrElse zen_XxkPurpose = Enums.XxkPurpose.ks_Jihua Then
            If zn_IsChiMana = 0 Then
                For Each oColumn As DataColumn In wj1Row.Table.Columns
                    Dim cCol As String = oColumn.ColumnName
                    If cCol.ToUpper = "WJ1_C82" OrElse cCol.ToUpper = "WJ1_C83" OrElse cCol.ToUpper = "WJ1_C84" OrElse _
                       (zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb AndAlso cCol.ToUpper = "WJ1_C01") Then
                        If wj1Row.Item(cCol) Is System.DBNull.Value OrElse wj1Row.Item(cCol) = "" Then
                            Dim cMsg As String
                            ' The message names the field by its attribute label and falls back to
                            ' a generic note when no label is found.
                            Dim oSxRowV As DataRowView = claDatumBusi.GetRowView(wj1bView, "sx_zd", cCol)
                            If oSxRowV IsNot Nothing Then
                                cMsg = CStr("注：必须有‘" + oSxRowV.Item("sx_mc").Trim + "’！")
                            Else
                                cMsg = ""
                            End If
                            MessageBox.Show("输入数据不全！" & vbCrLf & cMsg, "提示", MessageBoxButtons.OK)
                            Return False
                        End If
                    End If
                Next
            ElseIf zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso zo_Wj5RowV.Item("bmc").trim = "903" AndAlso wj1Row.Item("WJ1_C01") = "" Then
                MessageBox.Show("没有输入‘单元名称’！" & vbCrLf, "提示", MessageBoxButtons.OK)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Asks the database whether the key values already exist, depending on purpose. ks_Jihua
    ''' checks C81 in table "001"; ky_daAn table "403" checks the pair C83/C84. Other ky_daAn tables
    ''' check C81/C83 and other ks_Xmb tables C81/C01, both outside child mode. A check runs only
    ''' when its columns exist, and the result defaults to True.
    ''' </summary>
    Protected Function z_NoExist() As Boolean
        Dim cBmc As String
        Dim l_NoExist As Boolean = True

        cBmc = CStr(wj1Row.Item("bmc").Trim)
        Dim oColumns As DataColumnCollection = wj1Row.Table.Columns

        If zen_XxkPurpose = Enums.XxkPurpose.ks_Jihua Then
            Dim aZd1() As String
            Dim cZd1 As String = "WJ1_C81"
            aZd1 = z_GetZdArr(cZd1)
            If oColumns.Contains(cZd1) Then
                l_NoExist = claDatumCheckNoVal.z_CheckNoVal1(wj8RowV, "001", aZd1, CStr(wj1Row.Item("rqsj").Trim))
            End If
        ElseIf zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc = "403" Then
            Dim aZd1() As String
            Dim aZd2() As String
            Dim cZd1 As String = "WJ1_C83"
            aZd1 = z_GetZdArr(cZd1)
            Dim cZd2 As String = "WJ1_C84"
            aZd2 = z_GetZdArr(cZd2)
            If oColumns.Contains(cZd1) AndAlso oColumns.Contains(cZd2) Then
                l_NoExist = claDatumCheckNoVal.z_CheckNoVal2(wj8RowV, cBmc, aZd1, aZd2, CStr(wj1Row.Item("rqsj").Trim))
            End If
        ElseIf zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc <> "403" AndAlso zn_IsChiMana = 0 Then
            Dim aZd1() As String
            Dim aZd2() As String
            Dim cZd1 As String = "WJ1_C81"
            aZd1 = z_GetZdArr(cZd1)
            Dim cZd2 As String = "WJ1_C83"
            aZd2 = z_GetZdArr(cZd2)
            If oColumns.Contains(cZd1) AndAlso oColumns.Contains(cZd2) Then
                l_NoExist = claDatumCheckNoVal.z_CheckNoVal2(wj8RowV, cBmc, aZd1, aZd2, CStr(wj1Row.Item("rqsj").Trim))
            End If
        ElseIf zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb AndAlso cBmc <> "403" AndAlso zn_IsChiMana = 0 Then
            Dim aZd1() As String
            Dim aZd2() As String
            Dim cZd1 As String = "WJ1_C81"
            aZd1 = z_GetZdArr(cZd1)
            Dim cZd2 As String = "WJ1_C01"
            aZd2 = z_GetZdArr(cZd2)
            If zen_XxkPurpose = Enums.XxkPurpose.ks_Xmb AndAlso oColumns.Contains(cZd1) AndAlso oColumns.Contains(cZd2) Then
                l_NoExist = claDatumCheckNoVal.z_CheckNoVal2(wj8RowV, cBmc, aZd1, aZd2, CStr(wj1Row.Item("rqsj").Trim))
            End If
        End If

        Return l_NoExist
    End Function

    ''' <summary>
    ''' Returns the field's current value, its name and its label, or Nothing when the field has no
    ''' attribute row.
    ''' </summary>
    Private Function z_GetZdArr(ByVal cZdmc1 As String) As String()
        Dim aZd() As String
        Dim oSxRowV As DataRowView = claDatumBusi.GetRowView(wj1bView, "sx_zd", cZdmc1)
        If oSxRowV Is Nothing Then Return Nothing

        aZd = New String(2) {}
        aZd(0) = CStr(wj1Row.Item(cZdmc1).Trim)
        aZd(1) = cZdmc1
        aZd(2) = CStr(oSxRowV.Item("sx_mc"))
        Return aZd
    End Function

    ''' <summary>
    ''' Only for a new ky_nianhao_p record outside child mode. It requires extracted "题.doc" text
    ''' and builds keys and a query from it. A non-empty first comma-separated item in the result
    ''' means a duplicate and blocks the save. An empty query skips the check.
    ''' </summary>
    Private Function z_NoRepeat_ti() As Boolean
        If zn_IsChiMana = 0 AndAlso zen_InheForm = enuInheForm.forFileNew AndAlso zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then
            If zc_Text_ti Is Nothing OrElse zc_Text_ti = "" Then
                MessageBox.Show("没有编辑试题文件（题.doc）！" & vbCrLf & vbCrLf & "注：按 [附件管理] 键，编辑试题文件。" & vbCrLf, "提示", MessageBoxButtons.OK)
                Return False
            End If

            Dim aSql() As String
            Dim cRet As String
            Dim cKeys As String
            Dim oWj5View As DataView = modXxkCMStripAcce.GetWj5View(CInt(wj8RowV.Item("xxkbh")))

            aSql = New String(0) {}
            cKeys = modRepeatCheck.z_GetDocKeys_sy(zc_Text_ti)
            aSql(0) = modRepeatCheck.z_GetRepeaTiSQL_sy(zo_Wj5RowV.Item("bmc").ToString.Trim, "", cKeys)
            If aSql(0) Is Nothing OrElse aSql(0) = "" Then
                cRet = ""
            Else
                cRet = claDatumBusi.DatumOpera3_sele(wj8RowV, aSql)
            End If

            If cRet IsNot Nothing AndAlso cRet <> "" Then
                Dim cFirst As String = namStrings.GetFgfLeft(cRet, ",")
                If cFirst IsNot Nothing AndAlso cFirst <> "" Then
                    MessageBox.Show("当前编辑的试题（题.doc）与题库中的试题重复，需重新修改。" & vbCrLf, "提示", MessageBoxButtons.OK)
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' On resize, the memo panel is widened to the panel width less its left edge and 38. Each text
    ''' field is re-widthed from its sx_cd. Exceptions are discarded and leave the widths as they
    ''' were.
    ''' </summary>
    Private Sub z_CtrlWidthSet()
        panBz.Width = CjPanel1.Width - panBz.Left - 32 - 6
        ' The view is Nothing until a table is selected, and then only the memo panel is resized.
        If wj1bView Is Nothing Then Return

        Dim cZdmc As String
        Dim oSxRowV As DataRowView
        Dim oCtrl As Object
        Try
            For Each oSxRowV In wj1bView
                cZdmc = CStr(oSxRowV.Item("sx_zd").Trim)
                If cZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                    oCtrl = mod_NewFile.z_GetCtrlObj(CjPanel1, cZdmc)
                    If oCtrl IsNot Nothing AndAlso oCtrl.GetType.ToString = GetType(cjCombTex_zf).ToString Then
                        CType(oCtrl, cjCombTex_zf).z_SetWidth(CInt(oSxRowV.Item("sx_cd")), CjPanel1.Width - 32)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed value of the WJ1_ control named cZdmc, ignoring case, or Nothing when
    ''' there is none. z_OpenChiFileMana relies on Nothing to skip the total prompt.
    ''' </summary>
    Private Function z_GetCtrlVal(ByVal cZdmc As String) As String
        Dim cValue As String = Nothing
        For Each oCtrl As Object In CjPanel1.Controls
            Dim cName As String = CStr(oCtrl.Name)
            If cName = con_Ctrl2TexBut1 OrElse cName = con_Ctrl2TexBut2 Then Continue For

            If cName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) AndAlso cZdmc.ToUpper = cName.ToUpper Then
                cValue = CType(oCtrl, claWjsxCtrl).z_GetValue().Trim
                Exit For
            End If
        Next
        Return cValue
    End Function

    ''' <summary>
    ''' Writes cVal into the first WJ1_ control whose name matches cZdmc, ignoring case.
    ''' </summary>
    Private Sub z_PutCtrlVal(ByVal cZdmc As String, ByVal cVal As String)
        Dim cName As String
        Dim oCtrl As Object
        For Each oCtrl In CjPanel1.Controls
            cName = CStr(oCtrl.Name)
            If cName = con_Ctrl2TexBut1 OrElse cName = con_Ctrl2TexBut2 Then Continue For

            If cName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) AndAlso cZdmc.ToUpper = cName.ToUpper Then
                CType(oCtrl, claWjsxCtrl).z_Value(cVal)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adjusts splitters only at a system scale of 110 or more. At 125 with SplitterDistance 200:
    ''' nAdd = 200 × 0.25 × 0.7 = 35, giving 235. A right pane of 100 px then shrinks the
    ''' classification splitter by 25, and butMultSel is pinned 1 px above the bottom.
    ''' </summary>
    Private Sub z_CtrlsBuju_bc()
        If modGlobal.shaSysSizeLarge < 110 Then Return

        Dim nAdd As Integer
        Dim nDist As Integer = SpliForm1.SplitterDistance
        nAdd = CInt(nDist * (modGlobal.shaSysSizeLarge / 100 - 1) * 0.7)

        Dim nSub As Integer
        Dim nWidth As Integer
        SpliForm1.SplitterDistance += nAdd

        nWidth = SpliXxkFl.Width - SpliXxkFl.SplitterDistance
        nSub = CInt(nWidth * (modGlobal.shaSysSizeLarge / 100 - 1))
        SpliXxkFl.SplitterDistance -= nSub

        butMultSel.Top = SpliXxkFl.Height - butMultSel.Height - 1
    End Sub

    ''' <summary>
    ''' Sets up the child-item tab in the memo editor. It is removed for ky_nianhao_p libraries, for
    ''' ky_daAn tables other than "403" outside child mode, and when the child table or its
    ''' attributes cannot be loaded. Returns early before Pre_Load has created the editor.
    ''' </summary>
    Protected Sub z_ChiXmSet()
        If zo_DhtmlEdit Is Nothing Then Return

        Dim cBmc As String = CStr(zo_Wj5RowV.Item("bmc").Trim)
        If zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p OrElse _
           (zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc <> "403" AndAlso zn_IsChiMana = 0) Then
            z_ChiXmDel()
            Return
        End If

        Dim cBmc_c As String = CStr(zo_Wj5RowV.Item("bmc_c").Trim)
        If cBmc_c <> "" Then
            Dim cFieldList As String
            Dim cSql As String
            Dim cZdfw_m As String
            Dim oChiWj1bView As DataView
            Dim oChiWj5RowV As DataRowView = claDatumBusi.GetWj5RowV(wj8RowV, cBmc_c)
            If oChiWj5RowV Is Nothing Then
                z_ChiXmDel()
                Return
            End If

            cZdfw_m = CStr(oChiWj5RowV.Item("Zdfw_m").Trim)
            cSql = CStr("Select * From wj1b Where bmc='" + oChiWj5RowV.Item("bmc").Trim + "'")
            oChiWj1bView = claDatumBusi.GetWj1bView("wj1b", wj8RowV, cSql, cZdfw_m)
            If oChiWj1bView Is Nothing Then
                z_ChiXmDel()
                Return
            End If

            zo_DhtmlEdit.z_TabPagesAdd(oChiWj1bView, CStr(oChiWj5RowV.Item("bxm").Trim))
            ' For table "403" of a ky_daAn library the tab at index 1 is shown at once.
            If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso cBmc = "403" Then
                zo_DhtmlEdit.z_TabPageShow(1)
            End If

            zc_ChiSortFD_jh = oChiWj5RowV.Item("bpxzd").ToString.Trim
            cFieldList = dllLihe_cj.DataBase.Wj1FieldList(oChiWj1bView)
            ' Only property mode loads the child grid here, since a new record has no stored child
            ' rows yet.
            If zen_InheForm = enuInheForm.forFileProperty Then
                z_FrashChiXmGrid(cFieldList, zc_ChiSortFD_jh)
            End If
        Else
            z_ChiXmDel()
        End If
    End Sub

    Private Sub z_ChiXmDel()
        zo_DhtmlEdit.z_TabPagesRemove()
    End Sub

    ''' <summary>
    ''' The child view is queried once per record, by parent table and rqsj, and cached in
    ''' Tmp_ChiXm; later refreshes reuse it.
    ''' </summary>
    Private Sub z_FrashChiXmGrid(ByVal cChiFieldList As String, ByVal cChiSortFD_jh As String)
        If wj1Row.Item("Tmp_ChiXm") Is System.DBNull.Value Then
            wj1Row.Item("Tmp_ChiXm") = zo_DhtmlEdit.z_GetChiWj1View(wj8RowV, CStr(zo_Wj5RowV.Item("bmc_c").Trim), _
                CStr(wj1Row.Item("bmc").Trim), CStr(wj1Row.Item("rqsj").Trim), cChiFieldList, cChiSortFD_jh)
        End If
        zo_DhtmlEdit.z_FrashChiXmGrid(CType(wj1Row.Item("Tmp_ChiXm"), DataView), cChiSortFD_jh)
    End Sub

    ''' <summary>
    ''' Opens the child manager and caches its view in Tmp_ChiXm. For table "403" of a ky_daAn
    ''' library it offers to replace the total I81 with the sum of the children's WJ1_I02. With
    ''' children 30, 30 and 40 and a total of 90, the user is asked and Yes writes "100". A sum of 0
    ''' or a missing I81 control gives no prompt.
    ''' </summary>
    Public Sub z_OpenChiFileMana()
        If zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then Return
        If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso zo_Wj5RowV.Item("bmc").Trim <> "403" AndAlso zn_IsChiMana = 0 Then Return

        Dim cBmc As String
        Dim oTable As DataTable
        Dim oChiWj1View As DataView = modFileManager.z_OpenChiFileMana(wj8RowV, CStr(zo_Wj5RowV.Item("bmc_c").Trim), wj1Row, wj1bView, zo_forFileMana)
        wj1Row.Item("Tmp_ChiXm") = oChiWj1View
        If Not wj1Row.Item("Tmp_ChiXm") Is System.DBNull.Value Then
            zo_DhtmlEdit.z_FrashChiXmGrid(CType(wj1Row.Item("Tmp_ChiXm"), DataView), zc_ChiSortFD_jh)
        End If

        cBmc = CStr(zo_Wj5RowV.Item("bmc").Trim)
        oTable = wj1Row.Table

        If zen_XxkPurpose = Enums.XxkPurpose.ky_daAn AndAlso zo_Wj5RowV.Item("bmc").Trim = "403" Then
            Dim cZf As String
            Dim nSum As Integer = z_JfdyVal_jh(oChiWj1View)
            cZf = z_GetCtrlVal("WJ1_I81")
            If cZf Is Nothing Then Return

            Dim nZf As Integer = CInt(Val(cZf))
            If nSum > 0 AndAlso nSum <> nZf Then
                Dim Ret As DialogResult = MessageBox.Show("‘考试细目表’中各科分数之和是 " & nSum.ToString & vbCrLf & "是否替换‘总分’值？", "提示", MessageBoxButtons.YesNo)
                If Ret = Windows.Forms.DialogResult.Yes Then
                    z_PutCtrlVal("WJ1_I81", nSum.ToString)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds WJ1_I02 over all rows, converting with CInt after each addition; returns 0 for an empty
    ''' or missing view.
    ''' </summary>
    Private Function z_JfdyVal_jh(ByVal oWj1View_903 As DataView) As Integer
        If oWj1View_903 Is Nothing OrElse oWj1View_903.Count <= 0 Then Return 0

        Dim nSum As Integer = 0
        Dim oRowV As DataRowView
        For Each oRowV In oWj1View_903
            nSum = CInt(nSum + oRowV.Item("WJ1_I02"))
        Next
        Return nSum
    End Function

    ''' <summary>
    ''' Removes rows from Wj1_&lt;bmc_c&gt; whose rqsj_p and bmc_p point at this record. Does
    ''' nothing when no child view was created or the table has no child table.
    ''' </summary>
    Private Sub z_DeleChiXmData()
        If wj1Row.Item("Tmp_ChiXm") Is System.DBNull.Value Then Return
        If wj1Row.Item("Tmp_ChiXm") Is Nothing Then Return

        Dim cBmc As String
        Dim oBmc_c As Object = zo_Wj5RowV.Item("bmc_c").Trim
        If oBmc_c = "" Then Return

        Dim cSql As String
        Dim cRqsj As String = CStr(wj1Row.Item("rqsj").Trim)
        cBmc = CStr(wj1Row.Item("bmc").Trim)
        Dim cTable As String = CStr("Wj1_" + oBmc_c)
        Dim nRet As Integer

        cSql = "Delete From " & cTable & " Where rqsj_p='" & cRqsj & "' AND bmc_p='" & cBmc & "'"
        nRet = claDatumBusi.ChangeTable(wj8RowV, cSql)
    End Sub

    ''' <summary>
    ''' Help topic 23 opens for a new record and topic 24 for property mode.
    ''' </summary>
    Private Sub for_NewFile_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        If zen_InheForm = enuInheForm.forFileNew Then
            Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "23")
        Else
            Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "24")
        End If
    End Sub

    ''' <summary>
    ''' The dialog starts at the stored colour. The chosen colour is stored in rowfcolor and applied
    ''' to all property controls.
    ''' </summary>
    Private Sub butZYS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZYS.Click
        Dim Ret As DialogResult
        Dim oColorDlg As New ColorDialog
        If Not wj1Row.Item("rowfcolor") Is System.DBNull.Value Then
            oColorDlg.Color = Color.FromArgb(CInt(wj1Row.Item("rowfcolor")))
        End If
        Ret = oColorDlg.ShowDialog()
        If Ret = Windows.Forms.DialogResult.OK Then
            Dim nColor As Integer = oColorDlg.Color.ToArgb
            ' -16777216 is the ARGB value of opaque black; it is stored as 0, the value
            ' SxCtrlLocate treats as no colour.
            If nColor = -16777216 Then
                nColor = 0
            End If
            wj1Row.Item("rowfcolor") = nColor
            SxForeColorSet()
        End If
    End Sub

    ''' <summary>
    ''' The manager is created once and kept, because saving, the title line and closing all read it
    ''' later.
    ''' </summary>
    Private Sub butAddLj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAddLj.Click
        If zo_forLjwjMana Is Nothing Then
            zo_forLjwjMana = New forLjwjManager(Me)
        End If

        ' For a new ky_nianhao_p record outside child mode, the button creates the question
        ' documents directly instead of opening the manager dialog.
        If zn_IsChiMana = 0 AndAlso zen_InheForm = enuInheForm.forFileNew AndAlso zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p Then
            zo_forLjwjMana.z_CreaDoc_ti()
        Else
            zo_forLjwjMana.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Edits the table's attribute templates in a dialog. On OK each Modified row's sx_bz is
    ''' written to wj1b and the matching control's choice list refreshed, then changes are accepted
    ''' so the next edit starts clean. Cancel rolls all changes back.
    ''' </summary>
    Private Sub butSXMB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSXMB.Click
        Dim Ret As DialogResult
        Dim oForm As New forWj1bEdit_a(wj1bView)
        Ret = oForm.ShowDialog()

        Dim oSxRowV As DataRowView
        Dim cBmc As String
        Dim cSql As String
        Dim cSxbz As String
        Dim cZdmc As String
        Dim cKey As String

        If Ret = Windows.Forms.DialogResult.OK Then
            For Each oSxRowV In wj1bView
                If oSxRowV.Row.RowState = DataRowState.Modified Then
                    cSxbz = CStr(oSxRowV.Item("sx_bz"))
                    cKey = oSxRowV.Item("uniquekey").ToString.Trim
                    cBmc = oSxRowV.Item("bmc").ToString.Trim
                    cZdmc = oSxRowV.Item("sx_zd").ToString.Trim

                    ' In a ky_nianhao_p library, WJ1_Ctx is updated with no bmc filter, so every
                    ' table holding that field gets the new value.
                    If zen_XxkPurpose = Enums.XxkPurpose.ky_nianhao_p AndAlso cZdmc.ToUpper = "WJ1_Ctx".ToUpper Then
                        MessageBox.Show(CStr("修改‘" + oSxRowV.Item("sx_mc").Trim + "’字段的初始值设置后，会对本信息库内的所有数据表进行统一设置。"), "提示", MessageBoxButtons.OK)
                        cSql = "Update wj1b Set sx_bz= ? Where sx_zd='WJ1_Ctx'"
                    Else
                        cSql = "Update wj1b Set sx_bz= ? Where bmc='" & cBmc & "' AND uniquekey='" & cKey & "'"
                    End If

                    ' cSxbz is passed separately as the value for the "?" placeholder.
                    claDatumBusi.ChangeTable(wj8RowV, cSql, cSxbz)
                    z_FrashSxmbCtrl(oSxRowV.Item("sx_zd").ToString.Trim, cSxbz)
                End If
            Next
            wj1bView.Table.AcceptChanges()
        Else
            wj1bView.Table.RejectChanges()
        End If
    End Sub

    ''' <summary>
    ''' Opens a multi-select classification list just below the button, with the position passed
    ''' through z_GetFormLocation. On OK, aWjfl(1) becomes the combo's and the row's classification
    ''' when it differs, and aWjfl(0) with it forms the combo text.
    ''' </summary>
    Private Sub butMultSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butMultSel.Click
        Dim cBmc As String
        Dim cWjfl As String = CStr(wj1Row.Item("wjfl").trim)
        cBmc = CStr(wj1Row.Item("bmc").trim)

        Dim Ret As DialogResult
        Dim nX As Integer
        Dim nY As Integer
        Dim oForm As forFlMult
        Dim oPoint As Point
        Dim oWj2View As DataView = modXxkCMStripAcce.GetWj2View(CjXxk_FlCombo1.XmFl_CMStrip, cBmc)
        oForm = New forFlMult(oWj2View, cWjfl)

        Dim aWjfl() As String
        oPoint = butMultSel.PointToScreen(New Point(0, 0))
        nX = oPoint.X
        nY = oPoint.Y + butMultSel.Height
        oForm.StartPosition = FormStartPosition.Manual
        claPriPara.z_GetFormLocation(oForm.Width, oForm.Height, nX, nY)
        oForm.Location = New Point(nX, nY)

        Ret = oForm.ShowDialog()
        If Ret = Windows.Forms.DialogResult.OK Then
            aWjfl = oForm.FlTreeMult.z_GetCheckedWjfl()
            If CjXxk_FlCombo1.Wjfl <> aWjfl(1) Then
                CjXxk_FlCombo1.Wjfl = aWjfl(1)
                CjXxk_FlCombo1.CjComboBox2.Items(0) = CjXxk_FlCombo1.z_Combo2Text(aWjfl(0), aWjfl(1))
                wj1Row.Item("wjfl") = CjXxk_FlCombo1.Wjfl
            End If
        End If
        oForm.Dispose()
    End Sub

    Private Sub for_NewFile_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the memo panel and text field widths in line with the form width.
        z_CtrlWidthSet()
    End Sub

End Class
