' Edits the list of project rows (Wj5) of one information library, whose Wj8 row is fetched once
' in the constructor and keys every later data call. z_Load fetches the rows and renumbers their
' xmsx order field into a detached, xmsx-sorted copy. z_FreshGrid then binds the grid and the
' Panel1 controls whose names start with "Pan1" to that view through a single BindingContext,
' whose PositionChanged handler keeps buttons and combos in step with the current row. Add, edit,
' save, cancel, delete and move all act on that binding manager's current row and write through
' modXmEdit and claDatumBusi. z_EditMode switches the form between browsing and editing, and the
' form will not close while editing is on.
Imports System.Data
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllLihe_cj2.modGloba2


Public Class forXmEdit
    ''' <summary>
    ''' Raised only after a forWj1bEdit dialog reports edits; nothing in this form sets it back to
    ''' False.
    ''' </summary>
    Public zl_Wj1bEdited As Boolean = False '定义Wj1b是否编辑
    ''' <summary>
    ''' Set after a successful delete, move or save; FormClosing then refreshes the project menu of
    ''' the library.
    ''' </summary>
    Public zl_Wj5Edited As Boolean = False '定义Wj5是否编辑    

    Dim zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' z_ReSetXmsx(True) replaces this with a new view over a copy, so every BindingContext lookup
    ''' and binding must use the current instance, and z_FreshGrid rebinds after each z_Load.
    ''' </summary>
    Dim zo_wj5View As DataView
    ''' <summary>
    ''' Holds the rows with bzx=1; it is the source list of Pan1combChiXm.
    ''' </summary>
    Dim zo_ChiWj5View As DataView

    ''' <summary>
    ''' Order number given to the first row: -1 when the first row's bmc is 403, 0 when it is 001,
    ''' otherwise 1. Example: three rows led by 001 are numbered 0, 1, 2.
    ''' </summary>
    Dim zn_BeginXmsx As Integer '第一个项目的排列号
    ''' <summary>
    ''' Untyped, so it is an Object; it stays 0 when no row's bmc matches zc_Bmc.
    ''' </summary>
    Dim zn_RowIndex = 0 '进入窗体时grid将定位到的行
    ''' <summary>
    ''' This field and zc_ModBmc are the target library and bmc handed to z_InsertDt for a new row;
    ''' butAdd_Click and z_AddHbjs set them.
    ''' </summary>
    Dim zn_ModXxkbh As Integer
    Dim zc_ModBmc As String
    Dim zc_Bmc As String
    ''' <summary>
    ''' z_EditMode toggles the add, delete, move and child buttons only when this equals 1.
    ''' </summary>
    Dim zn_XxkQx As Integer
    Dim zn_ChiXm As Integer


    Dim zc_Wj6Xm As String


    ''' <summary>
    ''' z_XxkFl_mc reads zo_Wj8RowV and zc_Wj6Xm, so both must be assigned before it runs.
    ''' </summary>
    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal nXxkQx As Integer, ByVal cWj6Xm As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zn_ChiXm = 0
        zo_Wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        zn_XxkQx = nXxkQx
        zc_Bmc = cBmc
        zc_Wj6Xm = cWj6Xm

        z_XxkFl_mc()

    End Sub

    ''' <summary>
    ''' The two grade items are added in index order because Pan1combWjdj.SelectedIndex is bound to
    ''' bylms, which z_ReSetXmsx clamps to at most 1.
    ''' </summary>
    Private Sub forXmEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        HelpProvider1.SetHelpKeyword(Me, "19")
        Pan1combWjdj.Items.Add("忽略""文件等级""")
        Pan1combWjdj.Items.Add("应用""文件等级""")
        Pan1combChiXm.zo_DelegDeliver = AddressOf z_DelegSub

        ' Each character of this literal switches a group of controls. As written, character 0 is
        ' 1 and characters 1, 6 and 7 are 0, so here the move button is hidden while the child,
        ' bookmark and grade controls take their other branches.
        If "10100000".Substring(0, 1) = "1" Then
            butMove.Visible = False
            ' butChiXm takes the hidden button's place so no gap is left.
            butChiXm.Left = butMove.Left
        End If

        If "10100000".Substring(1, 1) = "1" Then
            butChiXm.Visible = False
            butMove.Visible = False
            labChiXm.Visible = False
            Pan1combChiXm.Visible = False
        End If

        If "10100000".Substring(6, 1) = "1" Then
            butSqsx.Visible = False
        Else
            ' butSqsx remains visible only if the table check in z_SqButtVisb returns a non-empty
            ' value.
            z_SqButtVisb()
        End If

        If "10100000".Substring(7, 1) = "1" Then
            labWjdj.Visible = False
            Pan1combWjdj.Visible = False
        End If

        If "10100000".Substring(0, 1) = "1" Then
        Else
            ' The ID text box becomes editable only when character 0 is not 1.
            Pan1texXmId.ReadOnly = False
        End If

    End Sub

    ''' <summary>
    ''' Loading runs once the form is shown, so the Me.Close in z_Load acts on a displayed form.
    ''' </summary>
    Private Sub forXmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        modGlobal.z_CtrlsBuju_Grid(DataGridView1)

        z_Load()
    End Sub

    ''' <summary>
    ''' The order of steps matters. The view is fetched and the start row located first. The Nothing
    ''' check comes next, then the child list is loaded and zn_BeginXmsx is taken from the first
    ''' row. Renumbering replaces the view, and only after that are the controls bound.
    ''' butChiXm_Click calls this again after child edits.
    ''' </summary>
    Private Sub z_Load()

        ' The one-character string is compared with the integer 0, so VB converts it to a number;
        ' with "1" the Else branch runs and passes both '998' and '999'.
        If "10100000".Substring(0, 1) = 0 Then
            zo_wj5View = claDatumBusi.GetWj5View(zo_Wj8RowV, "'999'", zn_ChiXm)
        Else
            zo_wj5View = claDatumBusi.GetWj5View(zo_Wj8RowV, "'998','999'", zn_ChiXm)
        End If

        ' The start index found here stays valid after renumbering: ToTable keeps view order and
        ' numbers rise in that order, so the xmsx sort gives the same order.
        If Not zo_wj5View Is Nothing AndAlso zo_wj5View.Count > 0 Then
            Dim i As Integer = 0
            For Each Wj5RowV As DataRowView In zo_wj5View
                If Wj5RowV("bmc").Trim = zc_Bmc Then
                    zn_RowIndex = i
                    Exit For
                End If
                i = i + 1
            Next
        End If

        ' The search loop above has its own Nothing guard, so this check can follow it.
        If zo_wj5View Is Nothing Then
            MessageBox.Show("连接源数据表错误，可能是网络不通，将关闭本对话框！", "提示")
            Me.Close()
            Exit Sub
        End If

        z_GetChiWj5Tb()
        z_PropertySet()
        z_ReSetXmsx(True)
        z_FreshGrid(zn_RowIndex)

        z_WjdjVisible()
    End Sub

    Private Sub butClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Callback from Pan1combChiXm. The chosen name goes into bmc_c of the current row as a pending
    ''' change, which is written only when butSave runs; cText is not used.
    ''' </summary>
    Private Sub z_DelegSub(ByVal cText As String, ByVal cName As String)

        Dim Wj5RowV As DataRowView = DirectCast(Me.BindingContext(Me.zo_wj5View).Current, DataRowView)
        Wj5RowV("bmc_c") = cName

    End Sub

    Private Sub z_PropertySet() '设置本对话框的属性,如zn_Beginxmsx,pan1combXmsx的显示


        ' Item(0) requires at least one row; an empty view fails here.
        Dim Wj5rowV As DataRowView = zo_Wj5View.Item(0)
        If Wj5RowV("bmc") = "403" Then
            zn_BeginXmsx = -1
        ElseIf Wj5RowV("bmc") = "001" Then
            zn_BeginXmsx = 0
        Else
            zn_BeginXmsx = 1
        End If

        z_CombXmsxSet(0)

    End Sub

    ''' <summary>
    ''' nFlag 1 appends last+1 for a new row, 3 inserts 0 at the front, 11 removes the last item,
    ''' and any other value rebuilds the list. Example: zn_BeginXmsx 1 with 4 rows gives 1 to 4, and
    ''' mode 1 then adds 5.
    ''' </summary>
    Private Sub z_CombXmsxSet(ByVal nFlag As Integer)
        Select Case nFlag

            Case 1
                '在后面追加一个，用于新建
                Dim i As Integer = Pan1combXmsx.Items.Count
                ' Mode 1 expects a non-empty list whose items are integers.
                Dim LastValue As Integer = pan1combXmsx.Items(i - 1)
                Pan1combXmsx.Items.Add(LastValue + 1)

            Case 3
                '在最前面插入一个，用于导入附件夹 
                Pan1combXmsx.Items.Insert(0, 0)

            Case 11
                Dim i As Integer = Pan1combXmsx.Items.Count
                Pan1combXmsx.Items.RemoveAt(i - 1)

            Case Else
                '添加用户现有的项目数
                Pan1combXmsx.Items.Clear()

                For i As Integer = zn_BeginXmsx To zo_wj5View.Count + zn_BeginXmsx - 1
                    Pan1combXmsx.Items.Add(i)
                Next
        End Select
    End Sub

    Private Sub z_ReSetXmsx(ByVal IsFirst As Boolean)
        '修改文件项目排序顺序
        '参数IsFirst=True;表示第一次进行排序，并且不是本线程排序
        '参数IsFirst=False;表示某文件项目被修改，本线程仅重新排序

        Dim i As Integer = zn_BeginXmsx
        If IsFirst Then
            '每个文件的第一次排序进行，数据修改
            Dim odTable As DataTable = zo_wj5View.ToTable

            For Each Wj5Row As DataRow In odTable.Rows
                Wj5Row("bxm") = Wj5Row("bxm").ToString.Trim
                Wj5Row("xmsx") = i
                i = i + 1
                ' Keeps bylms inside the two-item grade combo bound to it.
                If Wj5Row("bylms") > 1 Then Wj5Row("bylms") = 1
            Next

            ' Makes the trimmed names, new numbers and clamped bylms the Original version that
            ' butSave compares against.
            odTable.AcceptChanges()
            zo_wj5View = New DataView(odTable, "", "xmsx", DataViewRowState.CurrentRows)
            odTable = Nothing
        Else
            '后续排序进行，仅重新排序，不涉及数据修改，如不先进后出，可能产生冲突
            For Each Wj5RowV As DataRowView In zo_wj5View
                If Wj5RowV("xmsx") <> i Then
                    Wj5RowV("xmsx") = i
                End If
                i = i + 1
            Next

        End If

    End Sub

    ''' <summary>
    ''' Removes the old bindings on the grid and Pan1 controls before binding the current view,
    ''' since z_Load can run again with a new view.
    ''' </summary>
    Private Sub z_FreshGrid(ByVal RowIndex As Integer)
        DataGridView1.DataMember = Nothing
        DataGridView1.DataSource = Nothing
        DataGridView1.DataBindings.Clear()

        For Each ControlR As Control In Panel1.Controls
            ' The name prefix decides which controls are cleared: Pan1 controls are, but those
            ' starting with Pan1But are not.
            If ControlR.Name.Substring(0, 4).ToUpper = "PAN1" AndAlso ControlR.Name.Substring(0, 7).ToUpper <> "PAN1BUT" Then
                ControlR.DataBindings.Clear()
                ControlR.Text = ""
            End If
        Next

        Dim oBindingMan As BindingManagerBase = Me.BindingContext(Me.zo_wj5View)
        AddHandler oBindingMan.PositionChanged, AddressOf BindingManagerBase_PositionChanged

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.Columns(0).DataPropertyName = "bxm"
        DataGridView1.Columns(1).DataPropertyName = "xmsx"
        DataGridView1.DataSource = zo_wj5View

        Pan1texXmId.DataBindings.Add("text", zo_wj5View, "bmc")
        Pan1texXmmc.DataBindings.Add("text", zo_wj5View, "bxm")
        pan1combWjdj.DataBindings.Add("SelectedIndex", zo_wj5View, "bylms")
        ' Never means the order combo does not write to the row on its own; butSave pushes its
        ' value with WriteValue.
        Pan1combXmsx.DataBindings.Add("text", zo_wj5View, "xmsx", False, DataSourceUpdateMode.Never)

        ' The position is set only when the remembered index is within the view.
        If zo_wj5View.Count > RowIndex Then
            Me.BindingContext(Me.zo_wj5View).Position = RowIndex
        End If

        z_EditMode(False)
    End Sub

    ''' <summary>
    ''' True enters editing and False returns to browsing. Leaving editing restores Previous/Next
    ''' and Wjsx/Edit through the state helpers instead of enabling them outright.
    ''' </summary>
    Public Sub z_EditMode(ByVal OnOff As Boolean)

        DataGridView1.Enabled = Not OnOff

        butClose.Enabled = Not OnOff
        ' The bookmark button follows butClose, so it is off while editing.
        butSqsx.Enabled = butClose.Enabled

        If OnOff Then
            butPrevious.Enabled = Not OnOff
            butNext.Enabled = Not OnOff

            butWjsx.Enabled = Not OnOff
            butEdit.Enabled = Not OnOff
        Else

            z_PrevNextEnabled()

            z_XmQxEnabled()

        End If


        ' For any other permission value these four buttons keep whatever state they already have.
        If zn_XxkQx = 1 Then

            butAdd.Enabled = Not OnOff
            butDelete.Enabled = Not OnOff
            butMove.Enabled = Not OnOff
            butChiXm.Enabled = Not OnOff
        End If

        Dim Wj5rowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc As String = Wj5rowV("bmc").Trim

        For Each ControlR As Control In Panel1.Controls
            If ControlR.Name.Substring(0, 4).ToUpper = "PAN1" Then
                If OnOff Then
                    ' Continue For skips the enable, so rows with bmc 403, 001 or 998 keep the
                    ' order combo disabled and cannot be reordered.
                    If ControlR.Name.ToUpper = "Pan1combXmsx".ToUpper Then
                        If cBmc = "403" Then Continue For
                        If cBmc = "001" Then Continue For
                        If cBmc = "998" Then Continue For
                    End If
                End If
                ControlR.Enabled = OnOff
            End If
        Next
        butSave.Enabled = OnOff
        butCancel.Enabled = OnOff

        If OnOff Then
            Pan1texXmmc.Focus()
        Else
            DataGridView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' XmQx_i of the current row gates Wjsx and Edit. Example: 4 disables both, 5 enables both.
    ''' </summary>
    Private Sub z_XmQxEnabled()
        Dim Wj5Rowv As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim nXmQx_i As Integer = Wj5Rowv("XmQx_i")
        If nXmQx_i >= 5 Then
            butWjsx.Enabled = True
            butEdit.Enabled = True
        Else
            butWjsx.Enabled = False
            butEdit.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Example: with 3 rows at position 2, Previous is on and Next is off; with one row both are
    ''' off.
    ''' </summary>
    Private Sub z_PrevNextEnabled()
        If zo_wj5View.Count > 1 Then
            If Me.BindingContext(Me.zo_wj5View).Position = 0 Then
                butPrevious.Enabled = False
                butNext.Enabled = True
            ElseIf Me.BindingContext(Me.zo_wj5View).Position = zo_wj5View.Count - 1 Then
                butPrevious.Enabled = True
                butNext.Enabled = False
            Else
                butPrevious.Enabled = True
                butNext.Enabled = True
            End If
        Else
            butPrevious.Enabled = False
            butNext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds a 001 row in front and inserts it right away. Combo mode 3 supplies 0, z_AddNewRow sets
    ''' zn_BeginXmsx to 0, and the position is restored to nPosition+1 because the new row now sorts
    ''' ahead.
    ''' </summary>
    Private Sub z_AddHbjs()
        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        zc_ModBmc = Wj5Rowv("bmc").ToString.Trim
        zn_ModXxkbh = zo_Wj8RowV("xxkbh")
        Dim nPosition As Integer = Me.BindingContext(Me.zo_wj5View).Position

        z_CombXmsxSet(3)

        Dim cBmc As String = "001"
        ' bylms and bmc_c are copied from the row that was current before.
        Dim oNewRow As DataRow = z_AddNewRow(cBmc, Wj5RowV("bylms"), Wj5RowV("bmc_c"))
        Dim Xh As Integer = modXmEdit.z_InsertDt(zo_Wj8RowV, oNewRow, zn_ModXxkbh, zc_ModBmc)

        Me.BindingContext(Me.zo_wj5View).Position = nPosition + 1

    End Sub

    ''' <summary>
    ''' modXmEdit.z_AddNewRow builds the row in the view; this method then copies in bylms and
    ''' bmc_c. A 001 row is moved to position 0, while any other new row is taken to the last
    ''' position.
    ''' </summary>
    Private Function z_AddNewRow(ByVal cBmc As String, ByVal nBylms As Integer, ByVal cBmc_c As String) As DataRow
        Dim Wj5NewRow As DataRow = modXmEdit.z_AddNewRow(zo_wj5View, cBmc, zn_ChiXm, zn_BeginXmsx)
        Wj5NewRow("bylms") = nBylms
        Wj5NewRow("bmc_c") = cBmc_c

        If cBmc = "001" Then
            zn_BeginXmsx = 0
            Me.BindingContext(Me.zo_wj5View).Position = 0
        Else
            Me.BindingContext(Me.zo_wj5View).Position = zo_wj5View.Count - 1
        End If

        Return Wj5NewRow

    End Function


    ''' <summary>
    ''' Grade controls are hidden for bmc 001, 998 and 999, and the child controls are then left as
    ''' they were. Example: "998," is found at index 4 of the list, so the controls hide.
    ''' </summary>
    Private Sub z_WjdjVisible()
        '设置是否显示文件等级
        '再建记录时，bylms会为null
        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc As String = Wj5RowV("bmc").ToString.Trim
        Dim cBmc_jh As String = "001,998,999,"

        If cBmc_jh.IndexOf(cBmc & ",") >= 0 Then
            labWjdj.Visible = False
            Pan1combWjdj.Visible = False
        Else
            If "10100000".Substring(1, 1) = "1" Then
            Else
                labChiXm.Visible = True

                Pan1combChiXm.Visible = True

            End If

            If "10100000".Substring(7, 1) = "1" Then
            Else

                labWjdj.Visible = True
                Pan1combWjdj.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Counts rows whose trimmed bmc followed by a comma occurs in cBmc_jh; the parameter hides the
    ''' field of the same name.
    ''' </summary>
    Private Function z_NoBmcCount(ByVal zo_wj5View As DataView, ByVal cBmc_jh As String) As Integer
        Dim i As Integer = 0

        For n As Integer = 0 To zo_wj5View.Count - 1
            If cBmc_jh.IndexOf(zo_wj5View(n)("bmc").ToString.Trim & ",") >= 0 Then
                i += 1
            End If
        Next

        Return i
    End Function

    Private Sub z_GetChiWj5Tb()
        Dim m_Wj5_ChiSelectSql As String = "Select bxm, bmc From Wj5 Where bzx=1"
        Dim cTbName As String = "Wj5_chi"
        ' Loads the rows with bzx=1 into their own view for the child combo.
        zo_ChiWj5View = claDatumBusi.GetXmTbView(cTbName, zo_Wj8RowV, m_Wj5_ChiSelectSql)

        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc_c As String
        If Wj5RowV Is Nothing Then
            cBmc_c = ""
        Else
            cBmc_c = Wj5RowV("bmc_c").trim
        End If
        Pan1combChiXm.z_Load3(zo_ChiWj5View, cBmc_c)
        ' When the combo shows a blank first item but the row names a child, the name is looked up
        ' from bmc_c instead.
        If Pan1combChiXm.CjComboBox1.Items(0).Trim = "" AndAlso Wj5RowV("bmc_c").trim <> "" Then
            z_combChiXmText(Wj5RowV)
        End If
    End Sub

    ''' <summary>
    ''' Searches the main table, not the child view, for the row whose bmc equals bmc_c. If none is
    ''' found, a placeholder that includes the code is shown.
    ''' </summary>
    Private Sub z_combChiXmText(ByVal oWj5RowV As DataRowView)
        Dim cBmc_c As String = oWj5RowV("bmc_c").trim
        If cBmc_c = "" Then Exit Sub
        Dim cFilter As String = "bmc='" & cBmc_c & "'"
        Dim oWj5Rows() As DataRow = zo_wj5View.Table.Select(cFilter)
        If (Not oWj5Rows Is Nothing) AndAlso oWj5Rows.Length > 0 Then
            Pan1combChiXm.CjComboBox1.Items(0) = oWj5Rows(0)("bxm").Trim
        Else
            Pan1combChiXm.CjComboBox1.Items(0) = "子项目丢失（Bmc_c=" & cBmc_c & "）"
        End If

    End Sub

    ''' <summary>
    ''' Runs from the constructor, before Load; the grid column is found by its name "bxm".
    ''' </summary>
    Private Sub z_XxkFl_mc()
        Dim cXxkmc As String = zo_Wj8RowV("xxkmc").ToString.Trim
        Me.Text = cXxkmc & " --" & zc_Wj6Xm & "设置"
        labXmId.Text = zc_Wj6Xm & "标识"
        labXmmc.Text = zc_Wj6Xm & "名称"
        DataGridView1.Columns("bxm").HeaderText = labXmmc.Text
    End Sub

    ''' <summary>
    ''' Returns True when at least one Wj5 row has bmc 997.
    ''' </summary>
    Private Function z_HasOperaLog(ByVal oWj8RowV As DataRowView) As Boolean
        Dim StrSql As String = "Select Count(*) From Wj5 Where bmc='997'"

        Dim nCount As Integer = claDatumBusi.GetXmTbScalar(oWj8RowV, StrSql)

        If nCount <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub z_SqButtVisb()

        '获取是否有Wj1表的结构
        Dim cTbName As String = "wj1_" & zo_Wj8RowV("xxkbh").ToString
        Dim sqlStr_m As String = modUpdate.z_CheckTbSql(cTbName)
        Dim nReturn As String = claDatumBusi.GetJlScalar(sqlStr_m)

        ' A non-empty result keeps the button; Nothing or "" hides it.
        If Not (nReturn Is Nothing OrElse nReturn = "") Then Exit Sub

        butSqsx.Visible = False

    End Sub

    Private Sub forXmEdit_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "19")
    End Sub

#Region "grid操作"

    ''' <summary>
    ''' The target dialog comes first, and Cancel leaves everything unchanged. radiCurr keeps the
    ''' current library and bmc; otherwise the dialog's combo supplies them. The row is added and
    ''' editing begins, but nothing is written until butSave.
    ''' </summary>
    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        zc_ModBmc = Wj5Rowv("bmc").ToString.Trim
        zn_ModXxkbh = zo_Wj8RowV("xxkbh")
        Dim dlr As DialogResult
        Using oXmFl_form As New forXmEdit_a(zn_ModXxkbh, zc_ModBmc)
        dlr = oXmFl_form.ShowDialog()

        If dlr = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        ElseIf oXmFl_form.radiCurr.Checked Then
        Else
            zn_ModXxkbh = oXmFl_form.CjXxkXmCombo1.XmFl_CMStrip.zn_xxkbh
            zc_ModBmc = oXmFl_form.CjXxkXmCombo1.Bmc
        End If
        End Using

        Dim cBmc As String = modXmEdit.z_GetNewBmc(zo_Wj8RowV)

        ' A Nothing bmc aborts before the order combo or the view is touched.
        If cBmc Is Nothing Then Exit Sub

        z_CombXmsxSet(1)

        z_AddNewRow(cBmc, Wj5rowV("bylms"), Wj5rowV("bmc_c"))

        z_EditMode(True)

    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click

        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc As String = Wj5Rowv("bmc").ToString.Trim
        Dim cBmc_c As String = Wj5Rowv("bmc_c").ToString.Trim
        Dim cBxm As String = Wj5Rowv("bxm").ToString.Trim

        Dim cBmc_jh As String = "001,998,999,"

        ' In a PublicBaseData library, 403 and 001 cannot be deleted, and 403 and 903 join the
        ' codes exempt from the checks below.
        Dim nXxkPurpose As Enums.XxkPurpose = modXxkCMStripAcce.GetXxPurpose(zo_Wj8RowV("xxkbh"))
        If nXxkPurpose = Enums.XxkPurpose.PublicBaseData Then
            If cBmc = "403" OrElse cBmc = "001" Then
                MessageBox.Show("当前项是本软件必备项目，不能删除！", "提示")
                Exit Sub
            Else
                cBmc_jh = cBmc_jh & "403,903,"
            End If
        End If

        ' Listed codes skip the minimum-count check. Example: 4 grid rows including 001 and 999
        ' give a count of 2; 4 <= 3 is false, so deletion goes ahead, while with 3 rows it is
        ' refused.
        If cBmc_jh.IndexOf(cBmc & ",") >= 0 Then
        Else
            Dim nNoBmcCount As Integer = z_NoBmcCount(zo_wj5View, cBmc_jh)
            If DataGridView1.Rows.Count <= (nNoBmcCount + 1) Then
                '只剩下"附件"项和改项
                Dim cStr1 As String = "在信息库中至少要保留一个项目！"
                MessageBox.Show(cStr1 & vbCrLf & vbCrLf & "注：若要删除或移除当前信息库，可关闭本窗口后，启动 """ & claPubuni2.cMc_Xxk & "向导 →信息库设置"" 。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        Dim cStr2 As String = cBxm & vbCrLf & " --" & "删除当前行的项目？"

        If cBmc_jh.IndexOf(cBmc & ",") >= 0 Then
        Else
            cStr2 = cStr2 & vbCrLf & "注意：此操作会删除当前项目，及其管理的所有附件，即删除文件夹：" & vbCrLf & claDatumBusi.GetXmml_down(zo_Wj8RowV, cBmc)
        End If

        Dim dlr As DialogResult = MessageBox.Show(cStr2, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)

        If dlr <> Windows.Forms.DialogResult.OK Then Exit Sub

        '下面是处理 附件信息 夹文件夹的情况
        If Not (forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing) Then

            If forFileManager.Wj8RowV("xxkbh") = zo_Wj8RowV("xxkbh") Then
                forFileManager.zo_FjTextView.z_FjWindowClea2()
            End If
        End If


        ' An empty return means success; any other text leaves the view untouched.
        Dim zc_Return As String = claDatumBusi.DeleteXm(zo_Wj8RowV, cBmc, cBmc_c)
        If zc_Return = "" Then
            If cBmc = "001" Then
                ' Resetting to 1 before renumbering makes z_ReSetXmsx start from 1, and the combo
                ' then drops its leading 0 instead of the last item.
                zn_BeginXmsx = 1
            End If
            '删除用户现有的项目数
            Me.BindingContext(Me.zo_wj5View).RemoveAt(Me.BindingContext(Me.zo_wj5View).Position)

            z_ReSetXmsx(False)
            If cBmc = "001" Then
                Pan1combXmsx.Items.RemoveAt(0)
            Else
                z_CombXmsxSet(11)
            End If
            zo_wj5View.Table.AcceptChanges()
            zl_Wj5Edited = True
            DataGridView1.Focus()
        Else
            MessageBox.Show("删除数据源操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        z_EditMode(True)
    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click

        ' This pushes the bound control values into the row before they are compared with the
        ' original version. Without it the comparison sees the old values. The order combo is
        ' written only once the row is held: the view is sorted by xmsx, and under Mono a row
        ' moved in it is no longer Current.
        Me.BindingContext(Me.zo_wj5View).EndCurrentEdit() '必写

        '比较原值和更新值，目的是发现有否修改了序号，填补序号空缺
        Dim Wj5Row As DataRow = DirectCast(DirectCast(Me.BindingContext(Me.zo_wj5View).Current, DataRowView).Row, DataRow)
        ' Once the row is held, the order combo's value is written into it, because its binding
        ' never updates by itself.
        Pan1combXmsx.DataBindings(0).WriteValue()

        Dim bSort As Boolean = False 'Boolean类型变量，标识顺序号是否发生改变
        ' The half step places the row between its neighbours so that renumbering puts it where
        ' chosen. Example: moving from 2 to 4 gives 4.5, which sorts after the old 4; a new row
        ' given 2 becomes 1.5, ahead of the old 2.
        If Wj5Row.RowState = DataRowState.Added Then
            If Pan1combXmsx.SelectedIndex <> Pan1combXmsx.Items.Count - 1 Then
                bSort = True
                Dim Wj5RowV As DataRow = Wj5Row
                Wj5RowV.BeginEdit()
                Wj5RowV("xmsx") = Wj5RowV("xmsx") - 0.5  '必须保证此处的顺序值不相同，且与原顺序值相远不是1
                Wj5RowV.EndEdit()
            End If
        Else

            If Wj5Row("xmsx") <> Wj5Row("xmsx", DataRowVersion.Original) Then
                bSort = True
                If Wj5Row("xmsx") > Wj5Row("xmsx", DataRowVersion.Original) Then
                    Dim Wj5RowV As DataRow = Wj5Row
                    Wj5RowV.BeginEdit()
                    Wj5RowV("xmsx") = Wj5RowV("xmsx") + 0.5
                    Wj5RowV.EndEdit()
                Else
                    Dim Wj5RowV As DataRow = Wj5Row
                    Wj5RowV.BeginEdit()
                    Wj5RowV("xmsx") = Wj5RowV("xmsx") - 0.5
                    Wj5RowV.EndEdit()
                End If
            End If
        End If

        Dim nXh As Integer
        ' A reorder can change many rows, so each row in the view is inserted or updated, stopping
        ' at the first failure; otherwise only the edited row is written.
        If bSort Then

            z_ReSetXmsx(False)
            '首先更新dataview的所有行，因为可能有多行同时改变了
            For Each Wj5RowV As DataRowView In zo_wj5View
                If Wj5RowV.Row.RowState = DataRowState.Added Then
                    nXh = modXmEdit.z_InsertDt(zo_Wj8RowV, Wj5RowV.Row, zn_ModXxkbh, zc_ModBmc)
                Else
                    nXh = modXmEdit.z_UpdateDt(zo_Wj8RowV, Wj5RowV.Row)
                End If
                If nXh <= 0 Then Exit For
            Next
        Else

            If Wj5Row.RowState = DataRowState.Added Then
                nXh = modXmEdit.z_InsertDt(zo_Wj8RowV, Wj5Row, zn_ModXxkbh, zc_ModBmc)
            Else
                nXh = modXmEdit.z_UpdateDt(zo_Wj8RowV, Wj5Row)
            End If

        End If

        If nXh > 0 Then
            ' This must run before AcceptChanges, which turns Added into Unchanged; it is offered
            ' only when no 001 row exists, that is when numbering starts at 1.
            If zn_BeginXmsx = 1 AndAlso Wj5Row.RowState = DataRowState.Added Then
                Dim rsult As DialogResult = MessageBox.Show("是否添加‘合并检索’功能？" & vbCrLf & "注：‘合并检索’就是在信息库内跨‘项目’检索。", "提示", MessageBoxButtons.YesNo)
                If rsult = Windows.Forms.DialogResult.Yes Then
                    z_AddHbjs()
                End If
            End If
            zo_wj5View.Table.AcceptChanges()
            ' The saved row stays selected: under Mono the position does not follow a row moved in the view.
            Me.BindingContext(Me.zo_wj5View).Position = zo_wj5View.Find(Wj5Row("xmsx"))
            zl_Wj5Edited = True
            z_EditMode(False)
        Else
            '更新失败，刷新页面
            butCancel_Click(New Object, New System.EventArgs)
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示")
        End If
    End Sub

    ''' <summary>
    ''' CancelCurrentEdit drops the pending control edits, and RejectChanges removes a row that was
    ''' added but not saved. Example: 4 rows plus an added row leave the combo with 5 items; after
    ''' cancel the view has 4, so the last item is removed.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.BindingContext(Me.zo_wj5View).CancelCurrentEdit()
        zo_wj5View.Table.RejectChanges()
        If zo_wj5View.Count < Pan1combXmsx.Items.Count Then
            z_CombXmsxSet(11)
        End If
        z_EditMode(False)

    End Sub

    Private Sub butPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPrevious.Click
        Me.BindingContext(Me.zo_wj5View).Position -= 1

    End Sub

    Private Sub butNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNext.Click
        Me.BindingContext(Me.zo_wj5View).Position += 1
    End Sub

    ''' <summary>
    ''' The child dialog edits the current row's Wj1 settings; the flag here is only ever raised.
    ''' </summary>
    Private Sub butWjsx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butWjsx.Click
        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc As String = Wj5Rowv("bmc").ToString.Trim
        Dim cBxm As String = Wj5rowV("bxm").ToString.Trim
        Dim oForWj1bEdit As New forWj1bEdit(zo_Wj8RowV, cBmc, cbxm)

        oForWj1bEdit.ShowDialog()

        If Not zl_Wj1bEdited AndAlso oForWj1bEdit.zl_Wj1bEdited Then
            zl_Wj1bEdited = True
        End If
    End Sub

    Private Sub butSqsx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSqsx.Click
        Dim oForWj1bEdit As New forWj1bEdit(zo_Wj8RowV, "998", "书签")

        oForWj1bEdit.ShowDialog()

        If Not zl_Wj1bEdited AndAlso oForWj1bEdit.zl_Wj1bEdited Then
            zl_Wj1bEdited = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same protected codes and minimum-count rule as delete. On success the row leaves
    ''' the main list, is renumbered away, and the child list is reloaded so it shows there.
    ''' </summary>
    Private Sub butMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butMove.Click
        Dim Wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim cBmc As String = Wj5Rowv("bmc").ToString.Trim

        Dim cBxm As String = Wj5rowV("bxm").ToString.Trim
        Dim cBmc_jh As String = "001,998,999,"
        If cBmc_jh.IndexOf(cBmc & ",") >= 0 Then
            MessageBox.Show("该项目不能用作‘子项目’，迁移操作无效。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim nNoBmcCount As Integer = z_NoBmcCount(zo_wj5View, cBmc_jh)

        If DataGridView1.Rows.Count <= (nNoBmcCount + 1) Then
            MessageBox.Show("在信息库中至少要保留一个项目！，迁移操作无效。" & vbCrLf, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim dlr As DialogResult = MessageBox.Show(cBxm & vbCrLf & "将当前项目迁移到‘子项目’栏中？", "提示", MessageBoxButtons.OKCancel)

        If dlr <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The row is marked as a child before the update; on failure RejectChanges restores it.
        Wj5Rowv("bzx") = 1
        Dim nXh As Integer = modXmEdit.z_UpdateDt(zo_Wj8RowV, Wj5RowV.Row)

        If nXh > 0 Then
            modUpdate.AddBmc_p(zo_Wj8RowV, "", Wj5rowV("bmc").Trim)
            Me.BindingContext(Me.zo_wj5View).RemoveAt(Me.BindingContext(Me.zo_wj5View).Position)
            z_ReSetXmsx(False)
            z_CombXmsxSet(11)
            zo_wj5View.Table.AcceptChanges()
            zl_Wj5Edited = True
            z_GetChiWj5Tb()
            DataGridView1.Focus()
        Else
            Wj5RowV.Row.RejectChanges()
            MessageBox.Show("迁移操作失败！，可能是连接线路不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' If the child editor reports changes, z_Load fetches and rebinds everything.
    ''' </summary>
    Private Sub butChiXm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butChiXm.Click

        Dim wj5RowV As DataRowView = Me.BindingContext(Me.zo_wj5View).Current
        Dim oForXmChiEdit As New forXmChiEdit(zo_Wj8RowV("xxkbh"), wj5RowV("bmc_c").Trim, zn_XxkQx, zc_Wj6Xm)
        oForXmChiEdit.ShowDialog()
        If oForXmChiEdit.zl_Wj5Edited Then
            z_Load()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Every position change refreshes navigation, the permission buttons, grade visibility and the
    ''' child combo for the new current row.
    ''' </summary>
    Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        z_PrevNextEnabled()
        z_XmQxEnabled()
        z_WjdjVisible()
        If Not zo_wj5View Is Nothing Then
            Dim wj5rowV As DataRowView = DirectCast(Me.BindingContext(Me.zo_wj5View).Current, DataRowView)
            If Not wj5rowV Is Nothing Then
                Pan1combChiXm.z_ComboCurItem(wj5rowV("bmc_c").trim)
                If Pan1combChiXm.CjComboBox1.Items(0).Trim = "" AndAlso wj5rowV("bmc_c").trim <> "" Then
                    z_combChiXmText(wj5rowV)
                End If
            End If
        End If
    End Sub

    Private Sub Pan1combXmsx_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pan1combXmsx.DropDownClosed
        ' Numbers at or below 0 belong to the fixed rows. Example: with zn_BeginXmsx 0, choosing 0
        ' restores the row's value and warns.
        If zn_BeginXmsx <= 0 AndAlso Val(Pan1combXmsx.Text) <= 0 Then
            '还原BindingContext，避免下一句的提示窗口重复出现
            Me.BindingContext(Me.zo_wj5View).CancelCurrentEdit()
            MessageBox.Show("顺序号 <=0 的项是固定项，其它项不能排该项之前！", "提示")
        End If
    End Sub

    Private Sub forXmEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A disabled Close button means editing is on, so every close attempt, including the title
        ' bar, is cancelled.
        If Not butClose.Enabled Then
            e.Cancel = True '如果处在编辑状态，应该停止关闭窗体
            Exit Sub
        End If

        If zl_Wj5Edited Then
            '本窗口关闭时，根据修改完成情况决定是否重新加载项目分类表
            modXxkCMStripAcce.FreshXmFlCMStrip(zo_Wj8RowV("xxkbh"))
        End If
    End Sub

End Class
