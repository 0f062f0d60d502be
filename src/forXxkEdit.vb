' Edits the list of information-library records held in the shared view shaWJ8_v. The view is
' bound to a grid and to the Pan1 editing controls, and the form switches between a browse mode
' and an edit mode. Insert, update and delete statements for the Wj8 table are sent through
' claDatumBusi. The Add button appends a blank row. The New button opens a template menu, and that
' menu's Closing and Closed handlers pick a path and then call z_NewXxk, which creates the
' library, fills its Wj6 record through forWj6Edit and inserts the Wj8 row. The xxksx column holds
' the display order: z_ReSetXxksx renumbers it 1..n, and a moved row is first nudged by 0.5 so
' that renumbering puts it between its neighbours. zl_Wj8Edited tells the caller whether anything
' was written, and a report button writes HTML files that list each library and its projects.
Imports System.IO
Imports dllLihe_cj, dllLihe_cj2, dllCommon_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2.claPubuni2
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namStrings

''' <summary>
''' Every method works on the shared view shaWJ8_v and on its binding manager from
''' Me.BindingContext. The first Shown replaces that view, and later calls edit it in place.
''' </summary>
Public Class forXxkEdit

    ''' <summary> 记录窗体对话中是否已经保存过信息库数据 </summary>
    Public zl_Wj8Edited As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it is an Object. It holds the library number given to the
    ''' constructor, and Shown uses it once to choose which row becomes current after binding.
    ''' </summary>
    Private zn_xxkbh
    ''' <summary> 添加新信息库时，用于选择‘模板-信息库’的菜单 </summary>
    Private WithEvents zo_ModXxkStrip As ContextMenuStrip = modCMStripCrea.ModXxkStrip()
    ''' <summary> 选择了‘bmk模板信息库’的下属子菜单 </summary>
    Private WithEvents zo_TSDropDown As ToolStripDropDown = Nothing
    ''' <summary> 选择了‘bmk模板信息库’的菜单 </summary>
    Private zc_ModXxkPath As String = ""
    ''' <summary>
    ''' Created in Load by ShowMess. z_GetWj6RowV and the report loop reuse it as the "connecting"
    ''' indicator.
    ''' </summary>
    Private zo_WaitMess As Label
    ''' <summary>
    ''' Prefix of the default name for added rows; for example, library number 12 gives "添加信息库_12".
    ''' When saving, a name with this prefix is checked against the Wj6 name in the same way as a
    ''' new row.
    ''' </summary>
    Private Const conNewXxkMc_pre = "添加信息库_"

    ''' <summary>
    ''' Only the number is stored here. Binding waits until Shown, after the shared view has been
    ''' checked.
    ''' </summary>
    Public Sub New(ByVal nXxkbh As Integer)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zn_xxkbh = nXxkbh
    End Sub

    Private Sub forXxkEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same help topic ID is used by the HelpButtonClicked handler.
        HelpProvider1.SetHelpKeyword(Me, "46")


        ' Captions and the grid header take the current cMc_Xxk wording before the form is shown.
        z_XxkFl_mc()
        zo_WaitMess = ShowMess("", Me)
    End Sub

    Private Sub forXxkEdit_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' A missing or empty view closes the dialog before any binding. The later steps read the
        ' last combo item, the current row and CurrentRow, and all of these need at least one row.
        If shaWJ8_v Is Nothing OrElse shaWJ8_v.Count = 0 Then
            MessageBox.Show(cMc_Xxk & "数据表出现错误，将关闭本对话框！", "提示")
            Me.Close()
            Exit Sub
        End If
        z_CtrlsBuju_Grid(DataGridView1)

        ' The order matters: the combo is filled with 1..n, then xxksx is renumbered and the view
        ' is replaced, and only then does z_FreshGrid bind to the new shaWJ8_v.
        z_CombXxksxSet(0)
        z_ReSetXxksx(True)
        z_FreshGrid(zn_xxkbh)
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>      设置排列顺序下拉列表的选项值 </summary>
    ''' <param name="nFlag"> 1 在增加一个项目后 ； 11 在删除一个项目后 </param>
    Private Sub z_CombXxksxSet(ByVal nFlag As Integer)
        Dim i As Integer, n As Integer
        ' The combo items are kept equal to 1..row count. Flag 1 appends last+1 (items 1..4 gain
        ' 5), flag 11 drops the last item, and any other flag rebuilds the list from the view's
        ' count. Flag 1 reads the last item, so the list must not be empty.
        Select Case nFlag
            Case 1
                n = Pan1CombXxksx.Items.Count
                Dim nXh As Integer = CType(Pan1CombXxksx.Items(n - 1), Integer)
                Pan1CombXxksx.Items.Add(nXh + 1)

            Case 11
                i = Pan1CombXxksx.Items.Count
                Pan1CombXxksx.Items.RemoveAt(i - 1)

            Case Else
                Pan1CombXxksx.Items.Clear()
                n = shaWJ8_v.Count
                For i = 1 To n
                    Pan1CombXxksx.Items.Add(i)
                Next
        End Select

    End Sub

    ''' <summary> 重新设置Wj8中的字段值： ‘xxksx’字段 </summary>
    ''' <param name="IsFirst"> 是否在第一次执行 </param>
    Private Sub z_ReSetXxksx(ByVal IsFirst As Boolean)
        Dim nXh As Integer = 1
        ' On the first run the rows are copied into a new table, the name and path are trimmed,
        ' and the rows are numbered 1..n in the view's current order. AcceptChanges then makes
        ' these writes part of the original values, so they do not count as edits when saving.
        If IsFirst Then
            Dim oTable As DataTable = shaWJ8_v.ToTable
            With oTable
                For Each orw As DataRow In .Rows
                    orw("xxkmc") = orw("xxkmc").ToString.Trim
                    orw("xxklj") = orw("xxklj").ToString.Trim
                    orw("xxksx") = nXh
                    nXh += 1
                Next
                .AcceptChanges()
                ' Sorting by xxksx puts the grid in display order and lets butSave_Click find a
                ' row with Find on its xxksx value.
                shaWJ8_v = New DataView(oTable, "", "xxksx", DataViewRowState.CurrentRows)
            End With

        Else
            Dim oRowV As DataRowView
            For Each oRowV In shaWJ8_v
                ' Later calls renumber the view in its sorted order and write only the values that
                ' differ. Rows that keep their number stay Unchanged, and z_UpdateWj8 skips them.
                If oRowV.Item("xxksx") <> nXh Then
                    oRowV.Item("xxksx") = nXh
                End If
                nXh += 1
            Next
        End If
    End Sub

    Private Sub z_FreshGrid(ByVal nXxkbh As Integer)
        ' The grid and every Pan1 control except the Pan1But buttons lose their bindings. Their
        ' text is blanked except for the Pan1Chec check boxes, and then everything is bound again
        ' to the current view.
        DataGridView1.DataMember = Nothing
        DataGridView1.DataSource = Nothing
        DataGridView1.DataBindings.Clear()
        For Each oCtrl As Control In Panel1.Controls '清除Panel1中的所有控件的绑定
            ' Names are cut with Substring, so every control in Panel1 needs a name of at least 4
            ' characters. Pan1 controls need at least 7, and those that are not buttons need at
            ' least 8.
            If oCtrl.Name.Substring(0, 4).ToUpper = "PAN1" AndAlso oCtrl.Name.Substring(0, 7).ToUpper <> "PAN1BUT" Then
                oCtrl.DataBindings.Clear()
                If oCtrl.Name.Substring(0, 8).ToUpper <> "PAN1CHEC" Then
                    oCtrl.Text = ""
                End If
            End If
        Next

        Dim oBm As BindingManagerBase
        oBm = Me.BindingContext.Item(shaWJ8_v)
        ' z_FreshGrid is called only from Shown, so this handler is attached once.
        AddHandler oBm.PositionChanged, AddressOf BindingManagerBase_PositionChanged
        '----以下序列不可变
        DataGridView1.AutoGenerateColumns = False
        ' With generation off, only column 0 is shown, and it carries the library name.
        DataGridView1.Columns(0).DataPropertyName = "xxkmc"
        DataGridView1.DataSource = shaWJ8_v
        Pan1FolderBrowser1.texDirectory.DataBindings.Add("text", shaWJ8_v, "xxklj")
        Pan1texXxkmc.DataBindings.Add("text", shaWJ8_v, "xxkmc")
        Pan1texYhmc.DataBindings.Add("text", shaWJ8_v, "yhname")
        Pan1texXxkmm.DataBindings.Add("text", shaWJ8_v, "AccessMm")
        ' With DataSourceUpdateMode.Never, choosing an order in the combo does not change the row.
        ' The value reaches xxksx only through the explicit WriteValue in butSave_Click.
        Pan1CombXxksx.DataBindings.Add("text", shaWJ8_v, "xxksx", False, DataSourceUpdateMode.Never)
        ' The check box writes ConnState_n, which butSave_Click and z_XmReport read as the
        ' auto-connect setting.
        Pan1Chec1.DataBindings.Add("Checked", shaWJ8_v, "ConnState_n")
        '---

        Dim nRow As Integer = 0
        Dim oRowV As DataRowView
        ' A linear scan in sorted order finds the row whose xxkbh matches the number given to the
        ' constructor. If none matches, the position stays where binding left it.
        For Each oRowV In shaWJ8_v
            If oRowV.Item("xxkbh") = nXxkbh Then
                Me.BindingContext.Item(shaWJ8_v).Position = nRow
                Exit For
            End If
            nRow += 1
        Next


        '-- 设置‘修改/编辑状态’    执行‘z_EditMode’前，需确定了窗体控件中的‘Text’值
        z_EditMode(False)

    End Sub

    ''' <summary>
    ''' True locks the grid and all command buttons and enables the Pan1 controls together with Save
    ''' and Cancel. False does the reverse. The Close button is disabled while editing, so
    ''' FormClosing also refuses to close the form.
    ''' </summary>
    Public Sub z_EditMode(ByVal OnOff As Boolean)
        DataGridView1.Enabled = Not OnOff
        For Each oCtrl As Control In Panel1.Controls
            If oCtrl.Name.Substring(0, 4).ToUpper = "PAN1" Then
                oCtrl.Enabled = OnOff
            End If
        Next
        If OnOff Then
            butPrevious.Enabled = Not OnOff
            butNext.Enabled = Not OnOff
        Else
            ' In browse mode Previous and Next follow the current position instead of being simply
            ' enabled.
            z_PrevNextEnabled()
            ' 在BindingManagerBase_PositionChanged() 中将执行 z_PrevNextEnabled() 语句
        End If
        butAdd.Enabled = Not OnOff
        butNew.Enabled = Not OnOff
        butDelete.Enabled = Not OnOff
        butMoreSet.Enabled = Not OnOff
        butEdit.Enabled = Not OnOff
        butClose.Enabled = Not OnOff

        butSave.Enabled = OnOff
        butCancel.Enabled = OnOff

        If OnOff Then
            Pan1FolderBrowser1.texDirectory.Focus()
        Else
            DataGridView1.Focus()
            ' This needs a current grid row. Shown and the one-row minimum in butDelete_Click keep
            ' at least one row in the view.
            DataGridView1.CurrentRow.Selected = True
        End If

    End Sub

    Private Sub z_PrevNextEnabled()
        ' Buttons follow the position. With 3 rows, position 0 enables only Next, position 2 only
        ' Previous and position 1 both; a single row enables neither.
        If shaWJ8_v.Count > 1 Then
            If Me.BindingContext.Item(shaWJ8_v).Position = 0 Then
                butPrevious.Enabled = False
                butNext.Enabled = True
            ElseIf Me.BindingContext.Item(shaWJ8_v).Position = shaWJ8_v.Count - 1 Then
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

    ''' <summary> 在Wj8数据集中新增记录 </summary>
    Private Function z_InsertWj8(ByVal oRow As DataRow) As Integer
        Dim nResu As Integer = 0
        ' The path and backup path are converted with GetXxkljInit only while the SQL text is
        ' built, then restored, so the bound row keeps the text the user entered. A web path sets
        ' PageRecNu_n to 100 before the statement is built. The four Tmp_ columns listed in the
        ' exclusion string are left out of the insert. Callers treat a result of 0 or less as
        ' failure.
        Dim cXxklj As String = oRow("xxklj").Trim
        Dim cbfklj As String = oRow("bfklj").Trim
        If IsWebPath(cXxklj) Then
            oRow("PageRecNu_n") = 100
        End If
        oRow("xxklj") = claDatumBusi.GetXxkljInit(cXxklj)
        oRow("bfklj") = claDatumBusi.GetXxkljInit(cbfklj)

        Dim cUpdate As String
        cUpdate = "Insert Into Wj8 " & DataBase.InsertFdValExpe(oRow, ",Tmp_nConn,Tmp_cXxkRelaPath,Tmp_nXxkFull,Tmp_nAcceKeepDays,")

        oRow("xxklj") = cXxklj
        oRow("bfklj") = cbfklj
        nResu = claDatumBusi.ChangeJlTable(cUpdate)
        Return nResu
    End Function

    ''' <summary> 在Wj8数据集中更新已经有的记录 </summary>
    Private Function z_UpdateWj8(ByVal oRow As DataRow) As Integer
        ' An Unchanged row returns 2 at once, so callers count it as a success without any
        ' database call.
        Dim nResu As Integer = 2
        If oRow.RowState = DataRowState.Unchanged Then
            Return nResu
        End If

        Dim cUpdate As String = ""
        ' Only columns whose current value differs from the Original version go into SET. Each
        ' part ends with a comma, and text values have their single quotes doubled.
        If oRow("xxkmc").Trim <> oRow("xxkmc", DataRowVersion.Original).Trim Then
            cUpdate += " xxkmc='" + oRow("xxkmc").Trim.Replace("'", "''") + "',"
        End If

        If oRow("xxklj").Trim <> oRow("xxklj", DataRowVersion.Original).Trim Then
            ' The stored path goes through GetXxkljInit, as on insert. A web path also resets
            ' PageRecNu_n to 100 in the row and in the statement.
            cUpdate += " xxklj='" & claDatumBusi.GetXxkljInit(oRow("xxklj").ToString.Trim).Replace("'", "''") & "',"
            If dllLihe_cj.IsWebPath(oRow("xxklj").ToString.Trim) Then
                oRow("PageRecNu_n") = 100
                cUpdate += " PageRecNu_n=" & oRow("PageRecNu_n").ToString & ","
            End If
        End If

        If oRow("DaType_n") <> oRow("DaType_n", DataRowVersion.Original) Then
            cUpdate += " DaType_n=" & oRow("DaType_n").ToString & ","
        End If

        If oRow("yhname").Trim <> oRow("YhName", DataRowVersion.Original).Trim Then
            cUpdate += " YhName='" + oRow("YhName").Trim.Replace("'", "''") + "',"
        End If

        If oRow("AccessMm").Trim <> oRow("AccessMm", DataRowVersion.Original).Trim Then
            cUpdate += " AccessMm='" + oRow("AccessMm").Trim.Replace("'", "''") + "',"
        End If

        If oRow("xxksx") <> oRow("xxksx", DataRowVersion.Original) Then
            cUpdate += " xxksx=" & oRow("xxksx").ToString & ","
        End If

        If oRow("ConnState_n") <> oRow("ConnState_n", DataRowVersion.Original) Then
            cUpdate += " ConnState_n=" & oRow("ConnState_n").ToString & ","
        End If

        ' For example, " xxkmc='A', xxksx=3," loses its trailing comma and becomes "Update Wj8 Set
        ' xxkmc='A', xxksx=3 Where UniqueKey='…'". If no column differs, no statement is sent and
        ' 2 is returned.
        If cUpdate.Length > 0 Then
            cUpdate = cUpdate.Substring(0, cUpdate.Length - 1)
            Dim cUniqueKey As String = oRow("UniqueKey").ToString.Trim
            Dim cChange As String = "Update Wj8 Set" & cUpdate & " Where UniqueKey='" & cUniqueKey & "'"
            nResu = claDatumBusi.ChangeJlTable(cChange)
        End If
        Return nResu
    End Function

    ''' <summary> 在Wj8数据集中添加一行新记录，并移到该行 </summary>
    ''' <param name="cXxklj"> 新信息库的路径 </param>
    ''' <param name="nFlag"> 0 使用默认的新信息库名称 ； 其他 名称为空 </param>
    Private Function z_Wj8NewRow(ByVal cXxklj As String, ByVal nFlag As Integer) As DataRowView
        Dim cXxkmc As String
        ' The new number comes from modXxkEdit. With flag 0 it also forms the default name, for
        ' example conNewXxkMc_pre followed by 7.
        Dim nXxkbh As Integer = modXxkEdit.z_GetNewXxkbh()
        If nFlag = 0 Then
            cXxkmc = conNewXxkMc_pre & nXxkbh.ToString
        Else
            cXxkmc = ""
        End If
        Dim oRow As DataRow = modXxkEdit.NewWj8Row(nXxkbh, cXxkmc, cXxklj)
        ' The row is added to the view's table, so it appears in the sorted view. The position
        ' then moves to the last index, and the current row view is returned.
        shaWJ8_v.Table.Rows.Add(oRow)
        Me.BindingContext.Item(shaWJ8_v).Position = shaWJ8_v.Count - 1
        Return Me.BindingContext.Item(shaWJ8_v).Current
    End Function

    ''' <summary> 以‘cModXxkPath’指向的样板信息库（或当前行信息库）为模板，新建信息库 </summary>
    Private Sub z_NewXxk(ByVal cModXxkPath As String)
        Dim cErrMess As String, cNewXxklj As String, cXxkMm As String, cOldMm As String
        Dim nGet As Integer
        Dim oForm As forWj6Edit
        Dim oWj6RowV As DataRowView
        Dim oModWj8RowV As DataRowView = Nothing
        ' A last "/" segment equal to "以当前行信息库为模板" means the current list row itself is the
        ' template. Any other path builds a row view from the current one with the template path,
        ' cleared credentials and connection fields, and the SqlExpress type.
        If namStrings.GetLastFgfRight(cModXxkPath, "/") = "以当前行信息库为模板" Then
            cModXxkPath = ""
            oModWj8RowV = Me.BindingContext.Item(shaWJ8_v).Current
        Else
            oModWj8RowV = DataBase.NewRowView(Me.BindingContext.Item(shaWJ8_v).Current)
            oModWj8RowV("xxklj") = cModXxkPath
            oModWj8RowV("Yhname") = ""
            oModWj8RowV("AccessMm") = ""
            oModWj8RowV("ConnState_n") = 0
            oModWj8RowV("bfkid") = ""
            oModWj8RowV("DaType_n") = SjkTYpe.SqlExpress
            oModWj8RowV("DaServer") = ""
            oModWj8RowV("Sjkname") = ""
            oModWj8RowV("PageRecNu_n") = 0
            oModWj8RowV("SqlLogName") = ""
            oModWj8RowV("SqlLogMm") = ""
        End If
        ' The template must connect before any row is added. Otherwise the method stops with
        ' nothing to undo.
        oWj6RowV = z_GetWj6RowV(oModWj8RowV)
        If oWj6RowV Is Nothing Then
            MessageBox.Show("当前选中的样板信息库不能访问，不能据此新建信息库！", "提示")
            Exit Sub
        End If
        oWj6RowV("Tmp_nYhcan") = 1
        ' A file-path template is detached before the copy made further down. The current-row
        ' template is used in place.
        If cModXxkPath.Length > 0 Then
            claDatumBusi.DetachXxk(oModWj8RowV)
        End If
        ' The combo gains an item before the row is added. On any later failure, butCancel_Click
        ' sees more items than rows and removes it again.
        z_CombXxksxSet(1)
        ' The new library gets a fresh folder under the data-collection path; its name is made
        ' unique by UniqueDir.
        cNewXxklj = namFiles.UniqueDir(shaDataConllPath & "/LH_xxk", False)
        ' Flag 1 leaves the name empty. The name comes from the forWj6Edit dialog below.
        Dim oWj8RowV_New As DataRowView = z_Wj8NewRow(cNewXxklj, 1)

        oForm = New forWj6Edit(oWj6RowV, 1, oWj8RowV_New("xxklj").ToString.Trim, oWj8RowV_New("Yhname").ToString.Trim, oWj8RowV_New("AccessMm").ToString.Trim)
        oForm.ShowDialog()
        ' An empty zc_Wj6Change from the dialog counts as cancelling. butCancel_Click then rejects
        ' every pending table change, which also drops the new row.
        If oForm.zc_Wj6Change.Length = 0 Then
            butCancel_Click(New Object, New EventArgs)
            Exit Sub
        End If
        oWj8RowV_New("xxkmc") = oForm.texXxkmc.Text.Trim
        oWj8RowV_New("xxklj") = oForm.texXxklj.Text.Trim
        ' The boxes show the row again: under Mono they are not refreshed by writes to it, and
        ' closing the dialog writes every bound box back into its row.
        CType(Me.BindingContext.Item(shaWJ8_v), CurrencyManager).Refresh()
        ' A file template is copied to the new path. The current-row template is handed to
        ' CreateXxk together with the new row.
        If cModXxkPath.Length > 0 Then
            cErrMess = z_CreateXxk_1(oWj8RowV_New, cModXxkPath)
        Else
            cErrMess = claDatumBusi.CreateXxk(oWj8RowV_New, oModWj8RowV)
        End If
        If cErrMess.Length > 0 Then
            butCancel_Click(New Object, New EventArgs)
            Exit Sub
        End If
        ' The Wj6 record inside the new library is written before the Wj8 row is inserted, so a
        ' failure here leaves no Wj8 record.
        nGet = z_Wj6Update(oWj8RowV_New, oForm.zc_Wj6Change)
        If nGet = 0 Then
            butCancel_Click(New Object, New EventArgs)
            Exit Sub
        End If
        ' This is set once Wj6 has been written, even if the Wj8 insert below fails.
        zl_Wj8Edited = True

        '-- 是否修改‘访问密码’
        cXxkMm = oForm.texXxkMm.Text.Trim
        cOldMm = oWj8RowV_New("AccessMm").Trim
        ' The password is changed inside the library only when the dialog's value differs. A
        ' failed change keeps the old value in the row.
        If cOldMm <> cXxkMm Then
            Dim nResu As Integer = claDatumBusi.YhCodeChangeMm(oWj8RowV_New, cXxkMm)
            If nResu > 0 Then
                oWj8RowV_New("AccessMm") = cXxkMm
            Else
                MessageBox.Show("变更密码操作无效！", "提示")
            End If
        End If
        ' The insert comes last. AcceptChanges then marks the row Unchanged, so a later edit
        ' compares against these saved values.
        nGet = z_InsertWj8(oWj8RowV_New.Row)
        If nGet <= 0 Then
            butCancel_Click(New Object, New EventArgs)
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示")
            Exit Sub
        End If
        oWj8RowV_New.Row.AcceptChanges()
        modUpdate.AddBmc_p(oWj8RowV_New)
    End Sub

    ''' <summary> 将本地的样板信息库复制到默认路径下的‘modelXxk_copy’文件夹中 </summary>
    ''' <returns> 复制后的信息库路径；失败，返回 Nothing </returns>
    Private Function z_CopyModXxk(ByVal cModXxkPath As String) As String
        ' Only a local SqlExpress library is copied. For example, a template folder named abc maps
        ' to shaDefaultPath/modelXxk_copy/abc, and an existing library there is returned without
        ' copying again.
        If Not IsLocalXxk(cModXxkPath, SjkTYpe.SqlExpress) Then
            Return Nothing
        End If
        Dim cErrMess As String
        Dim cCopyDir As String = shaDefaultPath & "/modelXxk_copy"
        Dim cXxkName As String = Path.GetFileName(cModXxkPath)
        Dim cCopyPath As String = cCopyDir & "/" & cXxkName
        If IsLocalXxk(cCopyPath, SjkTYpe.SqlExpress) Then
            Return cCopyPath
        End If
        cErrMess = FileSysOperation(cModXxkPath, cCopyPath, DatumOperDetail.NewXxk_CopyPath, True)
        If cErrMess <> "" Then
            Return Nothing
        End If
        Return cCopyPath
    End Function

    ''' <summary> 连接信息库，取得对应的Wj6记录，并记录连接状态 </summary>
    Private Function z_GetWj6RowV(ByVal oWj8RowV As DataRowView) As DataRowView
        ' The result is recorded on the Wj8 row as Tmp_nConn, 1 or 0. z_XmReport reads it to
        ' decide which report body to write.
        ShowMess("正在连接信息库 ...", zo_WaitMess)
        Dim oWj6RowV As DataRowView = claDatumBusi.GetWj6RowV(oWj8RowV)
        NoShow(zo_WaitMess)
        If oWj6RowV Is Nothing Then
            oWj8RowV("Tmp_nConn") = 0
        Else
            oWj8RowV("Tmp_nConn") = 1
        End If
        Return oWj6RowV
    End Function

    ''' <summary> 在‘oWj8RowV_New.xxklj’指定的位置，复制‘cModXxkPath’指向的样板信息库 </summary>
    Private Function z_CreateXxk_1(ByVal oWj8RowV_New As DataRowView, ByVal cModXxkPath As String) As String
        ' An empty return means success. After a successful copy, the Slwl_wj_log.LDF file in the
        ' new folder is deleted if it exists.
        Dim cResu As String = ""
        Dim nDatumOperateType As Integer = DatumOperDetail.NewXxk_CopyPath

        Dim cXxklj_New As String = oWj8RowV_New("xxklj")
        cResu = FileSysOperation(cModXxkPath, cXxklj_New, nDatumOperateType, True)
        If cResu.Length > 0 Then
            Dim cOutMess As String = "复制‘样板信息库’操作有误！" & vbCrLf & "源路径: " & cModXxkPath & vbCrLf & "目标:   " & cXxklj_New
            MessageBox.Show(cOutMess, "提示 forXxkEdit.z_CreateXxk_1")
        Else
            '-- 删除log文件  
            Dim cSlwlwj_Log As String = cXxklj_New & "/" & "Slwl_wj_log.LDF"
            If File.Exists(cSlwlwj_Log) Then
                File.Delete(cSlwlwj_Log)
            End If
        End If
        Return cResu
    End Function

    ''' <summary> 更新一行Wj6记录 </summary>
    ''' <param name="oWj8RowV"> 用于更新的数据，也是记录当前信息库的源信息的数据行 </param>
    ''' <param name="cWj6Change"> 不带‘自动连接-点选信息’ ，内容是：不带where的Wj6表的更新语句 </param>
    Private Function z_Wj6Update(ByVal oWj8RowV As DataRowView, ByVal cWj6Change As String) As Integer
        Dim nResu As Integer = 0
        ' No space is added after Set, so cWj6Change must begin with its own leading space.
        Dim Update As String = "Update Wj6 Set" & cWj6Change
        nResu = claDatumBusi.ChangeTable(oWj8RowV, Update)
        If nResu <= 0 Then
            MessageBox.Show("更新Wj6数据源有误！，可能是没有读写权限，或线路不通。", "提示")
        End If
        Return nResu
    End Function

    ''' <summary>‘xxk-xm’管理报告 </summary>
    ''' <param name="cXmReportFile">‘信息库-项目’目标文件名</param>
    Private Function z_XmReport(ByVal cXmReportFile As String, ByVal oWj8RowV As DataRowView) As Boolean

        ' One HTML page is written per library. Tmp_nConn of 0 gives a not-found note. ConnState_n
        ' of 1 with Tmp_nConn still DBNull gives a not-connected note. Otherwise the Wj5 view is
        ' fetched with the '998','999' code list, and each project row becomes a table line.
        Dim j As String = vbCrLf
        Dim cOText As String
        Dim cXxkMc As String = oWj8RowV("xxkmc").Trim
        Dim cXxkLJ As String = oWj8RowV("xxklj").Trim

        ' If the existing report file is still in use, the method returns False and writes
        ' nothing.
        If File.Exists(cXmReportFile) Then
            Dim erroMess As String
            erroMess = FileSysOperation(cXmReportFile, "", DatumOperDetail.ChecOccuFile, True)
            If erroMess.Length > 0 Then
                MessageBox.Show(cXmReportFile & vbCrLf & "原‘信息库－项目’管理报告文件正在被使用，新增数据无法覆盖原文件！", "z_XmReport --提示")
                Return False
            End If
        End If

        Dim oDtView As DataView = Nothing
        cOText = ""
        cOText &= "<HTML>" & j
        cOText &= "<HEAD>" & j
        cOText &= "<META content=""text/html; charset=utf-8"" http-equiv=Content-Type>" & j
        cOText &= "<META NAME=""GENERATOR"" Content=""Microsoft DHTML Editing Control"">" & j
        cOText &= "<TITLE></TITLE>" & j
        cOText &= "</HEAD><FONT face=宋体 size=2 style=""LINE-HEIGHT: 150%"">" & j
        cOText &= "<BODY>" & j

        ' The DBNull test comes first, so the comparison with 0 runs only on a real value.
        If Not oWj8RowV("Tmp_nConn") Is DBNull.Value AndAlso oWj8RowV("Tmp_nConn") = 0 Then
            cOText &= "<P>" & j
            cOText &= cMc_Xxk & "名称：" & cXxkMc & "<br>" & j
            cOText &= cMc_Xxk & "路径：" & cXxkLJ & "<br>" & j
            cOText &= "<FONT size=""3"" color=""Maroon"" style=""LINE-HEIGHT: 150%""><br>没有找到信息库，可能是网络不通，或信息库路径有误！</FONT>"

        ElseIf oWj8RowV("ConnState_n") = 1 AndAlso oWj8RowV("Tmp_nConn") Is DBNull.Value Then
            cOText &= "<P>" & j
            cOText &= cMc_Xxk & "名称：" & cXxkMc & "<br>" & j
            cOText &= cMc_Xxk & "路径：" & cXxkLJ & "<br>" & j
            cOText &= "<FONT size=""3"" color=""Maroon"" style=""LINE-HEIGHT: 150%""><br>尚未连接该信息库（初始设置是‘不自动连接’）。</FONT>"

        Else
            oDtView = claDatumBusi.GetWj5View(oWj8RowV, "'998','999'")
            If oDtView Is Nothing Then
                cOText &= "<P><FONT size=""3"" color=""Maroon"" style=""LINE-HEIGHT: 150%"">" & j
                cOText &= cMc_Xxk & "路径：" & cXxkLJ & "<br>" & j
                cOText &= "<br>没有找到信息库，可能是网络不通！</FONT>"

            End If
        End If

        If Not oDtView Is Nothing Then
            Dim cBmcc As String
            Dim cXmlj As String
            Dim cBmehtml As String
            Dim cTbXm As String
            Dim cTbBody As String
            Dim oOtherFiles As String
            Dim cOthFTip As String
            Dim oDtRowV As DataRowView
            cBmcc = "<td>项目名称</td>"
            cBmehtml = "<td>项目附件子目录</td>"
            oOtherFiles = "<tr bgcolor=""#CECECE"">" & cBmcc & cBmehtml & "</tr>" & j
            '首先组合成‘部门目录’
            For Each oDtRowV In oDtView
                cBmcc = "<td>" + oDtRowV("bxm").Trim + "</td>"
                ' Project "001" has no subfolder. Any other project maps to Slwl_fj/Ljwj_ plus its
                ' code, for example "003" gives Slwl_fj/Ljwj_003.
                If oDtRowV("bmc").Trim = "001" Then
                    cXmlj = ""
                Else
                    cXmlj = "Slwl_fj/Ljwj_" + oDtRowV("bmc").Trim
                End If
                cBmehtml = "<td>" & cXmlj & "</td>"
                oOtherFiles &= "<tr>" & cBmcc & cBmehtml & "</tr>" & j
            Next

            cTbXm = "<P><center><FONT size=""4"" color=""Maroon"" style=""LINE-HEIGHT: 150%"">当前信息库包含的项目报告</center></FONT>" & j
            cTbXm &= "<P><br>信息库名称：" & cXxkMc & j
            cTbXm &= "<br>信息库路径：" & cXxkLJ & j
            cTbXm &= "<br>报告日期：" & DateToStr_d(Now) & j
            cTbBody = "<br><center>项目记录表" & j
            cTbBody &= "<table border=1 cellpadding=""3"" cellspacing=""1"" >" & j
            cTbBody &= oOtherFiles & j
            cTbBody &= "</table></center>" & j

            cOthFTip = "<P>注：‘项目记录表’来源于本软件的‘项目设置’对话框的数据，用户可在‘项目设置’中添加、删除、或新建‘项目’。" & j & _
            "<br>&nbsp;&nbsp;&nbsp;&nbsp;打开‘项目设置’对话框的方法是：在[文件]下拉菜单中选择‘信息库向导’→按[项目设置]按钮。" & j

            cOText &= cTbXm & j
            cOText &= cTbBody & j
            cOText &= cOthFTip & j
        End If

        cOText &= "<DIV>&nbsp;</DIV>" & j
        cOText &= "</BODY></FONT>" & j
        cOText &= "</HTML>" & j
        ' The return value is StrToFile's result.
        Return StrToFile(cOText, cXmReportFile, False, System.Text.Encoding.UTF8)
    End Function

    Private Sub z_XxkFl_mc()
        ' Every caption is derived from cMc_Xxk. The grid header copies the name label so the two
        ' always match.
        Me.Text = cMc_Xxk & "设置"
        labXxklj.Text = cMc_Xxk & "路径"
        labXxkmc.Text = cMc_Xxk & "名称"

        DataGridView1.Columns.Item("xxkmc").HeaderText = labXxkmc.Text

    End Sub

    Private Sub forXxkEdit_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "46")
    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        ' The combo item is added before the row, which matches the order in z_NewXxk. Ticking the
        ' check box writes ConnState_n into the new row through its binding.
        z_CombXxksxSet(1)

        z_Wj8NewRow("", 0)
        Pan1Chec1.Checked = True
        z_EditMode(True)

    End Sub

    Private Sub butNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNew.Click
        '选择要复制的模板信息库
        Dim nX, nY As Integer
        ' The menu opens one pixel below and to the right of the cursor. The user's pick is
        ' handled in the Closing and Closed handlers.
        nX = Cursor.Position.X + 1
        nY = Cursor.Position.Y + 1
        zo_ModXxkStrip.Show(New Point(nX, nY))
        zo_ModXxkStrip.Focus()
    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        Dim oRowV As DataRowView = Me.BindingContext.Item(shaWJ8_v).Current
        Dim cXxkbh As String = oRowV("xxkbh").ToString.Trim
        Dim cXxklj As String = oRowV("xxklj").Trim

        ' At least one grid row must stay, so deleting the last remaining row is refused.
        If DataGridView1.Rows.Count <= 1 Then
            MessageBox.Show("至少要保留一个信息库！", "提示")
            Exit Sub
        End If

        Dim as_Choice(0) As String
        as_Choice(0) = "删除信息库列表记录。"
        ' The second choice, which also deletes the files, is offered only for non-web paths whose
        ' library connects and reports Admin rights.
        If Not IsWebPath(oRowV("xxklj").ToString.Trim) Then
            Dim oWj6RowV As DataRowView
            oWj6RowV = z_GetWj6RowV(oRowV)
            If Not oWj6RowV Is Nothing AndAlso oWj6RowV("Tmp_nXxkQx") = XxkAccessQx.Admin Then
                ReDim Preserve as_Choice(1)
                as_Choice(1) = "删除信息库列表记录，并删除该信息库。"
            End If
        End If

        Dim oChoiForm As New forCommRadio(as_Choice, "提示", "", 0)
        Dim iResult As DialogResult
        iResult = oChoiForm.ShowDialog
        If iResult = Windows.Forms.DialogResult.OK Then
            If oChoiForm.zn_Index < 0 Then
                Exit Sub
            End If

            '--
            If Not forFileManager.Wj8RowV Is Nothing AndAlso Not forFileManager.wj5RowV Is Nothing AndAlso forFileManager.Wj8RowV("xxkbh") = oRowV("xxkbh") Then
                forFileManager.zo_FjTextView.z_FjWindowClea2()
            End If

            ' Choice 1 deletes the library folder after a second OK. Cancelling that prompt leaves
            ' both the files and the list record.
            If oChoiForm.zn_Index = 1 Then
                Dim fResult As DialogResult = MessageBox.Show("是否确定删除该信息库？" & vbCrLf & vbCrLf _
                & "注意！此操作是彻底删除信息库及其附件，即删除""" & cMc_Xxk & "路径""指向的文件夹（不进回收站）：" & vbCrLf & cXxklj, "提示", MessageBoxButtons.OKCancel)
                If fResult <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                claDatumBusi.DeleteXxk(oRowV)
            End If
            Dim nXxkbh As Integer = oRowV("xxkbh")
            ' The Wj8 record is deleted by its number. Only when that succeeds are the in-memory
            ' row, the ordering and the combo updated.
            Dim cChange As String = "Delete from Wj8 Where xxkbh=" & nXxkbh.ToString
            Dim nResu As Integer = claDatumBusi.ChangeJlTable(cChange)
            If nResu > 0 Then

                claDatumBusi.DeleTb_sq(nXxkbh)

                Me.BindingContext.Item(shaWJ8_v).RemoveAt(Me.BindingContext.Item(shaWJ8_v).Position)

                '-- 更新‘排序’数据
                z_ReSetXxksx(False)
                z_CombXxksxSet(11)


                ' AcceptChanges makes the removal and the renumbered values part of the in-memory
                ' originals.
                shaWJ8_v.Table.AcceptChanges()
                zl_Wj8Edited = True

                DataGridView1.Focus()

            Else
                MessageBox.Show("删除数据源操作失败！，可能是连接线路不通。", "提示")
            End If
        End If
    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        z_EditMode(True)

    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click

        ' EndCurrentEdit pushes the bound text boxes and the check box into the row. The order
        ' combo is excluded, because its binding never updates the row.
        Me.BindingContext.Item(shaWJ8_v).EndCurrentEdit()
        ' Save is disabled while it runs. Every early exit below must set it back to match the edit mode.
        butSave.Enabled = False

        Dim nGet As Integer = 0
        Dim cXxkMc As String, cXxklj As String

        Dim oSjkTYpe As SjkTYpe

        Dim cMess As String, nServPara As Integer
        Dim oWj6RowV As DataRowView

        Dim oRowV As DataRowView = Me.BindingContext.Item(shaWJ8_v).Current
        Dim oRow As DataRow = oRowV.Row
        Dim bRankChange As Boolean = False
        cXxklj = oRowV("xxklj").Trim
        If cXxklj.Length = 0 Then
            MessageBox.Show("没有输入‘信息库路径’！", "提示")
            butSave.Enabled = True
            Exit Sub
        End If

        ' The database type is derived from the path and stored when it differs.
        oSjkTYpe = dllLihe_cj.GetSjkType(cXxklj)
        If oRowV("DaType_n") <> oSjkTYpe Then
            oRowV("DaType_n") = oSjkTYpe
        End If
        ' When an existing row's path changes, the Tmp_ values from the old path are cleared, so
        ' later code treats the library as not yet checked.
        If oRow.RowState <> DataRowState.Added Then
            '-- 当更改了信息库路径时  
            If cXxklj <> oRow("xxklj", DataRowVersion.Original).Trim Then
                oRow("Tmp_nConn") = DBNull.Value
                oRow("Tmp_cXxkRelaPath") = DBNull.Value
                oRow("Tmp_nXxkFull") = DBNull.Value
                oRow("Tmp_nAcceKeepDays") = DBNull.Value
            End If
        End If
        cMess = ""
        nServPara = 1
        ' A web path first asks the server for a parameter. A negative reply marks an empty
        ' database and skips the connection attempt, while local paths always try to connect.
        If IsWebPath(cXxklj) Then
            nServPara = claDatumBusi.GetServPara(cXxklj, ServerPara.CoWjTS)
            If nServPara < 0 Then
                cMess = "Is Empty Database"
            End If
        End If
        oWj6RowV = Nothing
        If nServPara > 0 Then
            oWj6RowV = z_GetWj6RowV(oRowV)
        End If
        ' If the connection fails: a web path gets an access message, an existing local library
        ' gets a credentials message, and any other path is checked as a possible move from the
        ' old path.
        If oWj6RowV Is Nothing Then
            If IsWebPath(cXxklj) Then
                If cMess = "" Then
                    cMess = "不能访问当前""" & cMc_Xxk & """，可能是‘信息库路径’有误，或""用户名称和密码""有误。"
                End If
            ElseIf IsLocalXxk(cXxklj, oRowV("DaType_n")) Then
                If cMess = "" Then
                    cMess = "不能访问当前""" & cMc_Xxk & """，可能是""用户名称和密码""有误。"
                End If

            Else
                Dim cOldLJ As String
                If oRow.RowState = DataRowState.Added Then
                    cOldLJ = ""
                Else
                    cOldLJ = oRow("xxklj", DataRowVersion.Original).Trim
                End If

                '-- 是本地信息库路径，但已删除信息库
                If IsLocalXxk(cOldLJ, oRow("DaType_n")) Then
                    ' With auto-connect on, a connection is tried once more before the move is
                    ' offered.
                    If oRow("ConnState_n") <> 0 Then
                        oWj6RowV = z_GetWj6RowV(oRowV)
                    End If
                    If oWj6RowV Is Nothing Then
                        oRow("Tmp_nConn") = DBNull.Value

                        '-- 准备转移信息库
                        Dim ResultMess As DialogResult
                        ResultMess = MessageBox.Show("移动当前信息库：" & vbCrLf & "原路径: " & cOldLJ & vbCrLf & "新路径: " & cXxklj & vbCrLf, "提示", MessageBoxButtons.OKCancel)
                        If ResultMess = Windows.Forms.DialogResult.OK Then
                            ' The path is put back to the old value for a moment, so DetachXxk
                            ' acts on the old library. The row then keeps the new path.
                            oRow("xxklj") = cOldLJ
                            Dim cDetErrMess As String = claDatumBusi.DetachXxk(oRowV)
                            oRow("xxklj") = cXxklj
                            Dim nOperType As DatumOperDetail = DatumOperDetail.NewXxk_CopyPath

                            ' The old folder is copied to the new path and deleted only after the
                            ' copy succeeds. A failed copy cancels every pending edit.
                            cDetErrMess = FileSysOperation(cOldLJ, cXxklj, nOperType, True)
                            If cDetErrMess.Length > 0 Then
                                butCancel_Click(New Object, New EventArgs)
                                MessageBox.Show(cDetErrMess, "提示")
                                ' After the cancel, edit mode is off, so Save follows Cancel and
                                ' ends disabled.
                                butSave.Enabled = butCancel.Enabled
                                Exit Sub
                            End If
                            FileSysOperation(cOldLJ, "", DatumOperDetail.DeleteFolder, True)
                        Else
                            butSave.Enabled = True
                            Exit Sub
                        End If
                    End If


                Else
                    If cMess = "" Then
                        cMess = "在当前""" & cMc_Xxk & "路径""中信息库不存在！" & vbCrLf & _
                        "若要新建信息库，按‘取消’退出当前编辑状态后，按‘新建’键。"
                    End If
                End If
            End If

            '--输出错误信息
            If cMess.Length > 0 Then
                ' The empty-database case only shows information, and the save then goes on. Every
                ' other message asks Yes/No, and No returns to editing.
                If cMess = "Is Empty Database" Then
                    MessageBox.Show("这是新建的网络信息库，数据库是空的，暂时不能访问。" & vbCrLf & vbCrLf & _
                                    "注：" & vbCrLf & "    在‘备份与恢复’对话框中，选择‘恢复’页面卡，在‘信息库栏’中选中本信息库，在‘备份库路径’栏中" & _
                                    "输入本地的任意信息库的‘信息库路径’（或在信息库列表栏中选择本地信息库），按‘确认’键，就完成了将本地信息库复制到网络信息库的操作。" & vbCrLf, _
                                    "提示", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    cMess &= vbCrLf & vbCrLf & "是否保存当前设置？"
                    Dim nGetMess As DialogResult
                    nGetMess = MessageBox.Show(cMess, "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If nGetMess = DialogResult.No Then
                        butSave.Enabled = True
                        Exit Sub
                    End If
                End If
            End If


        End If

        '-----------------------------------------------------
        cXxkMc = oRow("xxkmc").Trim

        ' New rows, and rows still carrying the default-name prefix, are offered the zm name read
        ' from the library's Wj6 record.
        If oRowV.Row.RowState = DataRowState.Added OrElse cXxkMc.StartsWith(conNewXxkMc_pre) Then

            If Not oWj6RowV Is Nothing Then
                '-- 检查‘信息库名称’与‘信息库原名’是否保持一致
                Dim cXxkOldMc As String = oWj6RowV("zm").Trim
                If cXxkMc <> cXxkOldMc Then
                    Dim re As DialogResult
                    re = MessageBox.Show(cMc_Xxk & "原名：" & cXxkOldMc & vbCrLf & _
                                         "是否将当前设置的‘信息库名称’与‘信息库原名’保持一致？", "提示", MessageBoxButtons.YesNo)
                    If re = Windows.Forms.DialogResult.Yes Then
                        oRow("xxkmc") = oWj6RowV("zm").Trim
                    End If
                End If
            End If
        End If

        ' The order combo is written only now, with the row held and no early exit left: the view
        ' is sorted by xxksx, and under Mono a row moved in it is no longer Current.
        Pan1CombXxksx.DataBindings(0).WriteValue()
        '-- 设置排序
        If oRowV.Row.RowState = DataRowState.Added Then
            ' For a new row, any place other than the last gets 0.5 less. For example, choosing 2
            ' among 5 items stores 1.5, which sorts just before the old row 2, and renumbering
            ' then gives the new row 2. This needs xxksx to hold fractions.
            If Pan1CombXxksx.SelectedIndex <> Pan1CombXxksx.Items.Count - 1 Then
                bRankChange = True
                oRowV.BeginEdit()
                oRowV.Item("xxksx") -= 0.5
                oRowV.EndEdit()
            End If

        Else
            ' An existing row moved down gets 0.5 more and one moved up gets 0.5 less. Original 4
            ' chosen as 2 gives 1.5, and renumbering sorts 1,1.5,2,3 to 1,2,3,4. Original 2 chosen
            ' as 4 gives 4.5, which sorts after the old 4.
            If oRow("xxksx") <> oRow("xxksx", DataRowVersion.Original) Then
                bRankChange = True
                If oRow("xxksx") > oRow("xxksx", DataRowVersion.Original) Then
                    oRowV.BeginEdit()
                    oRowV.Item("xxksx") += 0.5
                    oRowV.EndEdit()
                Else
                    oRowV.BeginEdit()
                    oRowV.Item("xxksx") -= 0.5
                    oRowV.EndEdit()
                End If
            End If
        End If

        ' A changed order renumbers every row and then writes each added or changed row, stopping
        ' at the first failure. Rows whose number did not move are Unchanged and return 2.
        If bRankChange Then

            z_ReSetXxksx(False)
            ' oRowV is reused as the loop variable. After the loop it no longer points to the
            ' saved row, so the code below uses oRow.
            For Each oRowV In shaWJ8_v
                If (oRowV.Row.RowState = DataRowState.Added) Then
                    nGet = z_InsertWj8(oRowV.Row)
                Else
                    nGet = z_UpdateWj8(oRowV.Row)
                End If
                If nGet <= 0 Then
                    Exit For
                End If
            Next

        Else
            If (oRow.RowState = DataRowState.Added) Then
                nGet = z_InsertWj8(oRow)

            Else
                nGet = z_UpdateWj8(oRow)
            End If
        End If
        If nGet > 0 Then
            shaWJ8_v.Table.AcceptChanges()
            ' The saved row stays selected: under Mono the position does not follow a row moved in the view.
            Me.BindingContext.Item(shaWJ8_v).Position = shaWJ8_v.Find(oRow("xxksx"))
            zl_Wj8Edited = True
            z_EditMode(False)
        Else
            ' On failure, butCancel_Click rejects every pending change in the table, including the
            ' renumbering.
            butCancel_Click(New Object, New EventArgs)
            MessageBox.Show("更新数据源操作失败！，可能是连接线路不通。", "提示")
        End If

    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        ' RejectChanges covers the whole table, not just the current row. Added rows disappear and
        ' every edited row gets its original values back.
        Me.BindingContext.Item(shaWJ8_v).CancelCurrentEdit()
        shaWJ8_v.Table.RejectChanges()

        Dim oRowV As DataRowView = Me.BindingContext.Item(shaWJ8_v).Current
        ' More combo items than rows means an added row has just been rejected, so one item is
        ' dropped.
        If shaWJ8_v.Count < Pan1CombXxksx.Items.Count Then
            z_CombXxksxSet(11)
        End If
        z_EditMode(False)
    End Sub

    Private Sub butPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrevious.Click
        ' Only the position changes here. PositionChanged then updates Previous and Next.
        Me.BindingContext.Item(shaWJ8_v).Position -= 1
        '  ‘新位置’的具体数据内容在BindingManagerBase_PositionChanged() 中将开始执行
    End Sub

    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        Me.BindingContext.Item(shaWJ8_v).Position += 1
        '  ‘新位置’的具体数据内容在BindingManagerBase_PositionChanged() 中将开始执行
    End Sub

    Private Sub butMoreSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMoreSet.Click
        ' Further settings need a live connection. Without one, the message names the likely cause
        ' from the kind of path.
        Dim oRowV As DataRowView = Me.BindingContext.Item(shaWJ8_v).Current
        Dim oWj6RowV As DataRowView = z_GetWj6RowV(oRowV)
        If oWj6RowV Is Nothing Then
            Dim cXxklj As String = oRowV("xxklj").Trim
            If IsWebPath(cXxklj) Then
                MessageBox.Show(cMc_Xxk & "路径: " & cXxklj & vbCrLf & vbCrLf & "不能访问该信息库！，可能是Web网络不通，或""" & cMc_Xxk & "路径""有误，或""用户名称和密码""有误。", "提示")

            ElseIf IsLocalXxk(cXxklj, oRowV("DaType_n")) Then
                MessageBox.Show(cMc_Xxk & "路径: " & cXxklj & vbCrLf & "不能访问该信息库！，可能是""用户名称和密码""有误，或信息库已经损坏。", "提示")

            Else
                MessageBox.Show(cMc_Xxk & "路径: " & cXxklj & vbCrLf & "在该路径中信息库不存在！", "提示")
            End If
            Exit Sub
        End If
        Dim cOldXxkZM As String = oWj6RowV("zm").Trim

        ' Mode 0 opens the existing Wj6 record for editing. Only OK applies anything.
        Dim oForm As New forWj6Edit(oWj6RowV, 0, oRowV("xxklj").ToString.Trim, oRowV("Yhname").ToString.Trim, oRowV("AccessMm").ToString.Trim)
        Dim iResult As DialogResult
        iResult = oForm.ShowDialog

        If iResult = Windows.Forms.DialogResult.OK Then
            Dim nYhName As String = oForm.texYhName.Text.Trim
            Dim cOldYhName As String = oRowV("Yhname").Trim
            Dim cAccessMm As String = oForm.texXxkMm.Text.Trim
            Dim cOldAccessMm As String = oRowV("AccessMm").Trim
            Dim nResu As Integer
            Dim cUpdate As String
            Dim cChange As String = ""

            '-- 是否修改‘访问密码’和‘信息库-用户’
            If cOldYhName <> nYhName OrElse cOldAccessMm <> cAccessMm Then
                If cOldYhName <> nYhName Then
                    cUpdate = "Update YhCode Set Yhname='" & nYhName.Replace("'", "''") & "', AccessMm='" & cAccessMm.Replace("'", "''") & "'" & _
                        " Where Yhname='" & cOldYhName.Replace("'", "''") & "' AND AccessMm='" & cOldAccessMm.Replace("'", "''") & "'"
                    nResu = claDatumBusi.ChangeTable(oRowV, cUpdate)
                Else
                    nResu = claDatumBusi.YhCodeChangeMm(oRowV, cAccessMm)
                End If
                If nResu > 0 Then
                    cChange = "Yhname='" & nYhName.Replace("'", "''") & "', AccessMm='" & cAccessMm.Replace("'", "''") & "'"
                    oRowV("Yhname") = nYhName
                    oRowV("AccessMm") = cAccessMm
                Else
                    MessageBox.Show("变更密码操作无效！", "提示")

                End If
            End If

            '-- 更新Wj6的其他部分信息

            If oForm.zc_Wj6Change.Length > 0 Then
                ' The dialog's other Wj6 changes are written into the library itself. Only a
                ' success sets zl_Wj8Edited here.
                Dim nGet As Integer = z_Wj6Update(oRowV, oForm.zc_Wj6Change)
                If nGet > 0 Then
                    zl_Wj8Edited = True
                End If
            End If

            '-- 更新Wj8的‘信息库名称’
            Dim cXxkMc As String = oForm.texXxkmc.Text.Trim
            If cXxkMc <> oRowV("xxkmc").Trim Then
                ' The name is written to Wj8 only when it differs both from the row and from the
                ' Wj6 zm read before the dialog opened.
                If cXxkMc <> cOldXxkZM Then '可以将‘信息库名称’重新设置为与Wj6的名称一致
                    If cChange.Length = 0 Then
                        cChange = "xxkmc='" & cXxkMc.Replace("'", "''") & "'"
                    Else
                        cChange &= ", xxkmc='" & cXxkMc.Replace("'", "''") & "'"
                    End If
                    oRowV("xxkmc") = cXxkMc
                End If
            End If

            ' One Wj8 update carries the user name, the password and the name together.
            ' AcceptChanges marks the row Unchanged whatever ChangeJlTable returns.
            If cChange.Length > 0 Then
                Dim cUniqueKey As String = oRowV("UniqueKey").ToString.Trim
                cUpdate = "Update Wj8 Set " & cChange & " Where UniqueKey='" & cUniqueKey & "'"
                claDatumBusi.ChangeJlTable(cUpdate)
                oRowV.Row.AcceptChanges()
            End If
        End If
    End Sub

    Private Sub butXxkReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXxkReport.Click

        Dim j As String = vbCrLf
        Dim cOText As String = ""

        ' The main page goes to the data-collection path. Each library gets its own page in the
        ' .files folder beside it, linked by a relative path.
        Dim cReportFi As String = shaDataConllPath & "/" & "信息库管理报告.htm"
        Dim cReportFile As String = shaDataConllPath & "/" & "信息库管理报告.files"
        Dim cXmReportDi As String = "信息库管理报告.files"
        Dim erroMess As String
        cOText = ""
        ' If the main report is still open elsewhere, nothing is written.
        If File.Exists(cReportFi) Then
            erroMess = FileSysOperation(cReportFi, "", DatumOperDetail.ChecOccuFile, True)
            If erroMess.Length > 0 Then
                MessageBox.Show(cReportFi & vbCrLf & "原‘信息库管理报告’文件正在被使用，新增数据无法覆盖原文件！", "提示")
                Exit Sub
            End If
        End If

        Dim cXxkMc As String
        Dim cBxxkc As String = "<td>信息库名称</td>"

        Dim cXxkLJ As String
        Dim cBXxklj As String = "<td>信息库路径</td>"

        '1、表示‘项目表’的html格式文件名
        Dim cTbXmname As String = "<td>项目表链接</td>"
        Dim cXmReportname As String
        Dim ccXmReportname As String
        Dim cBXmReportname As String
        Dim oHref As String

        Dim cTb As String
        Dim cTb_Bottom As String
        cTb = "<tr bgcolor=""#CECECE"">" & cBxxkc & cBXxklj & cTbXmname & "</tr>" & j
        Dim nCount As Integer = 0
        For Each oDtRowV As DataRowView In shaWJ8_v
            nCount += 1

            cXxkMc = oDtRowV("xxkmc").Trim
            cXxkLJ = oDtRowV("xxklj").Trim
            ShowMess("连接信息库‘" & cXxkMc & "’...", zo_WaitMess)
            cBxxkc = "<td>" & cXxkMc & "</td>"
            cBXxklj = "<td>" & cXxkLJ & "</td>"
            ' Page names follow row order; for example, the third row gets cMc_Xm & "表_3.htm". The
            ' per-library pages therefore follow the list's current order.
            cXmReportname = cMc_Xm & "表_" & (nCount).ToString & ".htm"
            ccXmReportname = cXmReportDi & "/" & cXmReportname
            oHref = "<a target=""_blank"" href=""" & ccXmReportname & """>" & cXmReportname & "</a>"
            cBXmReportname = "<td>" & oHref & "</td>"
            cTb &= "<tr>" & cBxxkc & cBXxklj & cBXmReportname & "</tr>" & j

            '-1 
            z_XmReport(cReportFile & "/" & cXmReportname, oDtRowV)
        Next
        NoShow(zo_WaitMess)

        Dim cBt As String
        Dim cBtEm As String
        Dim [cDate] As String
        Dim cBto_bfq As String
        cBtEm = MainCaption
        cBt = "<P><center><FONT size=""4"" color=""Maroon"" style=""LINE-HEIGHT: 150%"">" & cBtEm & j & _
        "<br> &nbsp;&nbsp;&nbsp;&nbsp;---- 信息库管理报告</center></FONT>" & j
        [cDate] = "<P><br>数据集名称：" & shaDataConllName & j & "<br>数据集路径：" & shaDataConllPath & j & "<br>报告日期：" & DateToStr_d(Now) & j

        cTb_Bottom = "<br><center>信息库记录表" & j & _
            "<table border=1 cellpadding=""3"" cellspacing=""1"" >" & j & _
            cTb & j & _
            "</table></center>" & j

        cBto_bfq = "<P>注：‘信息库记录表’来源于本软件的‘信息库设置’对话框的数据，用户可在‘信息库设置’中添加、删除、或新建‘信息库’。" & j & _
            "<br>&nbsp;&nbsp;&nbsp;&nbsp;打开‘信息库设置’对话框的方法是：在[文件]下拉菜单中选择‘信息库向导’→按[信息库设置]按钮。" & j

        cOText &= "<HTML>" & j
        cOText &= "<HEAD>" & j
        cOText &= "<META content=""text/html; charset=utf-8"" http-equiv=Content-Type>" & j
        cOText &= "<META NAME=""GENERATOR"" Content=""Microsoft DHTML Editing Control"">" & j
        cOText &= "<TITLE></TITLE>" & j
        cOText &= "</HEAD><FONT face=宋体 size=2 style=""LINE-HEIGHT: 150%"">" & j
        cOText &= "<BODY>" & j
        cOText &= cBt & [cDate] & j
        cOText &= cTb_Bottom & j
        cOText &= cBto_bfq & j
        cOText &= "<DIV>&nbsp;</DIV>" & j
        cOText &= "</BODY></FONT>" & j
        cOText &= "</HTML>" & j


        ' The main page is written as UTF-8 and then opened.
        Dim nGet As Boolean = StrToFile(cOText, cReportFi, False, System.Text.Encoding.UTF8)
        OpenFileID(cReportFi)

    End Sub

    Private Sub zo_ModXxkStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_ModXxkStrip.Closing
        Dim oMemb As Object
        ' Only a click on an item counts. Other dismissals leave zc_ModXxkPath empty, so no
        ' library is created.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oMemb In CType(sender, ContextMenuStrip).Items
            If oMemb.Selected Then
                Dim oTSItem As ToolStripMenuItem = CType(oMemb, ToolStripMenuItem)
                ' An item with no subitems supplies the whole path. Otherwise the selected
                ' subitem's Name is appended to its parent's path; for example, parent path P and
                ' subitem abc give P/abc.
                If oTSItem.DropDown Is Nothing OrElse Not oTSItem.DropDownItems.Count > 0 Then
                    '例如选中了‘信息库’菜单
                    zc_ModXxkPath = ModXxkPath(oTSItem)
                Else

                    Dim cPath2 As String = ModXxkPath(oTSItem)
                    Dim oMeb2 As Object
                    For Each oMeb2 In oTSItem.DropDownItems
                        '例如选中了‘信息库’下属的某下信息库菜单
                        If oMeb2.Selected Then
                            Dim oTSItem2 As ToolStripMenuItem = CType(oMeb2, ToolStripMenuItem)
                            zc_ModXxkPath = cPath2 & "/" & oTSItem2.Name
                            ' Remembering the submenu makes the strip's Closed handler stand aside
                            ' until that submenu has closed too.
                            zo_TSDropDown = oTSItem.DropDown
                            Exit For
                        End If
                    Next
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub zo_ModXxkStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_ModXxkStrip.Closed
        ' Runs only when no submenu is pending, so z_NewXxk is not started twice for one pick.
        If zo_TSDropDown Is Nothing Then
            ' 此时菜单列表也已经消失
            If zc_ModXxkPath.Length > 0 Then
                z_NewXxk(zc_ModXxkPath)
            End If
            zc_ModXxkPath = ""
        End If
    End Sub

    Private Sub zo_TSDropDown_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_TSDropDown.Closed
        '-- 此时菜单列表已消失
        If zc_ModXxkPath.Length > 0 Then
            z_NewXxk(zc_ModXxkPath)
        End If
        zc_ModXxkPath = ""
        ' Clearing the dropdown lets the next pick from the top level go through the strip's
        ' Closed handler again.
        zo_TSDropDown = Nothing
    End Sub

    Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' butDelete is enabled only in browse mode, so Previous and Next stay disabled while
        ' editing.
        If butDelete.Enabled Then
            z_PrevNextEnabled()
        End If
    End Sub

    Private Sub forXxkEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Close is disabled only in edit mode, so unsaved edits block closing until Save or Cancel
        ' is pressed.
        If Not butClose.Enabled Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        Dim oRowv As DataRowView = Me.BindingContext.Item(shaWJ8_v).Current
    End Sub

    Private Sub Pan1texYhmc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pan1texYhmc.TextChanged

    End Sub

    Private Sub Pan1texXxkmm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pan1texXxkmm.TextChanged

    End Sub
End Class
