' Implements a dialog for editing one record (wj1Row) taken from the file-manager form
' zo_forFileMana. Load fetches the selected row and accepts its changes, so its Original version
' holds the stored values. Shown calls z_PropInt, which checks content access, sets up input rules
' and fills the panel controls through z_PropertySet, loading Wj1_903 child values for
' degree-progress libraries. Saving runs butConfirm → z_Update → PropertySave: z_IsChanged2
' compares each control with the Original values and builds a SET list, and that list becomes one
' or two UPDATE statements keyed on rqsj. Afterwards the manager's grid is refreshed. Next saves
' or skips changes and moves on. Copy stores the record under a new rqsj together with its
' attachments and child rows.
Imports dllLihe_cj2
Imports dllLihe_cj2.modGloba2
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports StudFiles.modFileManager
Imports dllCommon_cj
Imports dllCommon_cj.AppComm
Imports dllCommon_cj.CodeExp
Imports dllCommon_cj.StrUtil
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.SpecialMeth
Imports dllCommon_cj.namDates
Imports dllCommon_cj.FileUtil
Imports dllLihe_cj.DataBase
Imports dllLihe_cj.modSxAutoValue
Imports dllLihe_cj.modLiheDatabase
Imports StudFiles.claDatumBus_st
Imports StudFiles.mod_NewFile_st
Imports StudFiles.modFileProperty_st
Imports dllLihe_cj.modGridPara_st
Imports StudFiles.claDatumBusi
Imports dllLihe_cj.modUniqueId
Imports dllLihe_cj.modAutoValue


Public Class forFileProperty
    Inherits for_NewFile

    ''' <summary>
    ''' When this box exists and is checked, PropertySave passes the user name to UpdaSqlCommand,
    ''' and z_ChecChange and PropertySave treat the record as changed even if no field differs.
    ''' </summary>
    Public zo_cheChanYhmc As cjCheckBox = Nothing '更改用户名称
    ''' <summary>
    ''' Check state remembered at the last save; it is kept across the records this form shows.
    ''' </summary>
    Private zl_cheChanYhmc As Boolean = False '记录后的 zo_cheChanYhmc.Check值

    ''' <summary>
    ''' Built by z_PropertySet only when the current user is not yet an entry of the WJ1_Csh list.
    ''' When checked at save, the user name is appended to that list.
    ''' </summary>
    Private zo_cheChanSh As cjCheckBox = Nothing '添加该生产商 
    ''' <summary>
    ''' Each newly built zo_cheChanSh starts with this state, so the choice carries over when Next
    ''' moves to another record.
    ''' </summary>
    Private zl_cheChanSh As Boolean = False '记录后的 zo_cheChanSh.Check值

    ''' <summary>
    ''' Leaves -1 only when the user ticks the "ignore next time" box in the dialog opened by
    ''' butNext_Click.
    ''' </summary>
    Private zn_NextBut As Integer = -1 '1:连续提示和保存；0：连续提示和不保存  -1:第一次提示操作，由用户选择记录下来，以后都不提示了，直接按记录下来的方式处理
    ''' <summary>
    ''' Passed to z_GetRowNext so Next can find the following row, then refreshed from the manager.
    ''' </summary>
    Private zn_RowPosition As Integer = -1 '当前Wj1Row所对应的 zo_forFileMana.wj1DtView 中的位置

    ''' <summary>
    ''' Snapshot of WJ1_I02 in Wj1_903 row order, taken when the record is shown. It is Nothing
    ''' unless the record is a degree-progress record outside category 403 and not under child
    ''' management.
    ''' </summary>
    Private za_JfdyVal() As Double = Nothing '记录Jfdy的值  ,Jfdy表名为Wj1_903

    '#Construct
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    ''' <summary>
    ''' Hands the owning file-manager form to the base class, which keeps it as zo_forFileMana.
    ''' </summary>
    Sub New(ByVal oForFileMana As forFileMana_)
        MyBase.New(oForFileMana)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    '#Event
    ' 初始化
    Private Sub forFileProperty_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        zen_InheForm = enuInheForm.forFileProperty

        Me.Text = "修改数据"

        HelpProvider1.SetHelpKeyword(Me, "24")


        ' A Nothing row means the selection or data source is gone, so the form closes before any
        ' setup runs.
        wj1Row = zo_forFileMana.z_GetRow(1)
        If wj1Row Is Nothing Then '已经没有连接了
            MessageBox.Show("没有选中记录，或不能连接数据源，数据源的记录已经被删除！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Return
        End If
        ' After AcceptChanges the Original version equals the loaded values, so every later
        ' comparison against DataRowVersion.Original sees only edits made in this form.
        wj1Row.AcceptChanges()

        zn_RowPosition = zo_forFileMana.zn_RowPosition
    End Sub

    Private Sub forFileProperty_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        z_PropInt()

        ' Places the copy button at the start of the bottom button row and the permission button
        ' right after it.
        Dim ln_BottButsLoca As Integer = Me.z_BottButsLoca
        butCopy.Left = ln_BottButsLoca
        butWjId.Left = butCopy.Left + butCopy.Width
    End Sub

    ''' <summary>
    ''' Rebuilds the whole form from wj1Row. z_ClearNext calls it again for each record Next moves
    ''' to, so nothing may carry over from the previous record except the remembered check states.
    ''' </summary>
    Private Sub z_PropInt()

        Dim Loc_wjfl As String = wj1Row("bmc").Trim
        Dim lWjfl As String

        Dim ln_WjnrQx, Lxxkbh As Integer
        Dim oTable_903 As DataTable

        ' Only outside child management are the library row, purpose and category row re-resolved
        ' for the current record; otherwise the existing ones are kept.
        If zn_IsChiMana = 0 Then
            wj8RowV = zo_forFileMana.Wj8RowV
            zen_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(wj8RowV("xxkbh"))

            ' The manager's category row is reused when its bmc equals this record's bmc;
            ' otherwise the row is looked up by library number and bmc.
            If Loc_wjfl <> zo_forFileMana.wj5RowV("bmc").ToString.Trim Then
                zo_Wj5RowV = modXxkCMStripAcce.GetWj5RowV(wj8RowV("xxkbh"), Loc_wjfl)
            Else
                zo_Wj5RowV = zo_forFileMana.wj5RowV
            End If

            wj1bView = z_GetWj1bView(zo_Wj5RowV)
            ' With no path view rows, setup stops here and the controls stay unfilled.
            If wj1bView Is Nothing OrElse wj1bView.Count = 0 Then
                MessageBox.Show("当前选中的""" & claPubuni2.cMc_Xm & """路径不通，不能建立连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        End If

        ' For the reminder manager the row is re-read into a fresh table, keyed by bmc and rqsj.
        If zo_forFileMana Is forFileManaRemind Then
            '重新建立 wj1Row 所代表的行到一个新的表中，重新建立的数据库连接，也可以使 MiniGrid 显示图片，即使未下载
            wj1Row = z_GetWj1Row(wj8RowV, wj1bView, wj1Row("bmc"), wj1Row("rqsj"))
        End If

        ' Saving a copy is not offered for temporary-file libraries.
        If zen_XxkPurpose = XxkPurpose.临时文件 Then
            butCopy.Visible = False
        Else
            butCopy.Visible = True
        End If


        ' Access levels: 2 or more closes the form, 0 enables the permission button, and 1 leaves
        ' that button as designed.
        ln_WjnrQx = z_CheckWjnrQx(wj1Row, False)
        If ln_WjnrQx >= 2 Then
            MessageBox.Show("没有文件内容访问权限！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Return
        ElseIf ln_WjnrQx = 0 Then
            butWjId.Enabled = True
        End If

        wj1Row("rowfcolor") = wj1Row("rowfcolor") '防止rowcolor 值出现非法RBG() 值：实测后没有效果

        If "10100000".Substring(2, 1) = "1" Then
            butWjId.Visible = False
        End If

        Lxxkbh = wj8RowV("xxkbh")
        lWjfl = wj1Row("wjfl").ToString.Trim
        ' Input checks are set up for the library number, table code and category before the
        ' controls are configured and filled.
        Call Pre_Load(Lxxkbh, Loc_wjfl, lWjfl) '输入校验设置


        Call CtrlSet_0() '设置控件属性
        ' Wj1_903 child values are read only for degree-progress libraries, outside category 403
        ' and outside child management. The table goes to SxCtrlLoca_ks before z_PropertySet reads
        ' it, and its values are snapshotted for later change checks.
        If zen_XxkPurpose = XxkPurpose.学位进度管理 AndAlso Loc_wjfl <> "403" AndAlso zn_IsChiMana = 0 Then
            oTable_903 = z_GetWj1_903(wj8RowV, wj1Row("bmc").ToString.Trim, wj1Row("rqsj").ToString.Trim)
            Call SxCtrlLoca_ks(Me, oTable_903)
            za_JfdyVal = z_PutJfdyVal(oTable_903)
        Else
            oTable_903 = Nothing
            za_JfdyVal = Nothing
        End If
        Call Me.z_PropertySet(oTable_903)

        SxForeColorSet()

        ' Copy follows the confirm button, so without edit rights both buttons stay disabled.
        butCopy.Enabled = butConfirm.Enabled '没有修改权限时，butCopy.Enable应该=false
    End Sub

    '设置Ctrl属性, 无Ctrl能区分出 当前显示的是第几行，只能按顺序存储
    '0：'基本型窗口
    Protected Sub z_PropertySet(ByVal oTable_903 As DataTable)

        ' The checkboxes from the previous record are removed and disposed first; otherwise each
        ' Next would leave stale boxes on the panel.
        If Not zo_cheChanYhmc Is Nothing Then
            Me.CjPanel1.Controls.Remove(zo_cheChanYhmc)
            zo_cheChanYhmc.Dispose()
            zo_cheChanYhmc = Nothing
        End If

        If Not zo_cheChanSh Is Nothing Then
            Me.CjPanel1.Controls.Remove(zo_cheChanSh)
            zo_cheChanSh.Dispose()
            zo_cheChanSh = Nothing
        End If

        Dim Loc_Yhname As String = wj8RowV("Yhname").Trim '用户名称

        Dim Loc_wjdj As Integer
        Dim ln_JfdyNo As Integer = -1
        Dim ob_CtrlX As Object
        Dim cFdChangJh, Loc_cjsc As String
        Dim X1, y1 As Integer

        ' Controls are visited in panel order. WJ1_ITmp_ controls take Wj1_903 rows by position,
        ' so the third such control shows Rows(2). z_IsChanged2 collects them in the same order,
        ' and the two orders must match.
        For Each ob_CtrlX In Me.CjPanel1.Controls
            If ob_CtrlX.Name = con_Ctrl2TexBut1 Then '民族标识[ID] TextBox
                ob_CtrlX.z_Value(wj1Row("WJ1_C81").ToString.Trim, wj1Row("WJ1_C82").ToString.Trim)

            ElseIf ob_CtrlX.Name = con_Ctrl2TexBut2 Then
                ob_CtrlX.z_Value(wj1Row("WJ1_C83").ToString.Trim, "")
            Else
                cFdChangJh = ob_CtrlX.Name
                ' This test must come before the WJ1_ test, because ITmp names also start with
                ' WJ1_.
                If cFdChangJh.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) AndAlso Not oTable_903 Is Nothing Then
                    ln_JfdyNo += 1
                    ob_CtrlX.z_Value(oTable_903.Rows(ln_JfdyNo)("WJ1_I02"))

                ElseIf cFdChangJh.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) AndAlso wj1Row.Table.Columns.Contains(cFdChangJh) Then
                    ' A DBNull column leaves its control empty and disabled; z_IsChanged2 likewise
                    ' skips DBNull date columns.
                    If wj1Row(cFdChangJh) Is DBNull.Value Then
                        ob_CtrlX.z_IsEnable(False)
                    Else
                        ob_CtrlX.z_Value(wj1Row(cFdChangJh).ToString.Trim)
                        If cFdChangJh = "WJ1_Cbxm" Then
                            ob_CtrlX.z_IsEnable(False)
                        End If
                    End If

                    ' The user auto-value column needs no extra handling here.
                    If cFdChangJh.ToUpper = AutoValSxZd(enuAutoValueSx.用户, Nothing).ToUpper Then

                    ElseIf cFdChangJh.ToUpper = "WJ1_Csh".ToUpper Then '生产商
                        ' WJ1_Csh holds a "; "-separated list. A checkbox offering to add the
                        ' current user appears 3 pixels right of and 3 pixels below the control's
                        ' top edge.
                        Loc_cjsc = wj1Row(cFdChangJh).Trim '生产商
                        If Loc_Yhname <> "" AndAlso Not z_HasEntry(Loc_cjsc, Loc_Yhname) Then
                            zo_cheChanSh = New cjCheckBox
                            zo_cheChanSh.Checked = zl_cheChanSh
                            zo_cheChanSh.Text = "添加：" & Loc_Yhname
                            zo_cheChanSh.AutoSize = True
                            X1 = ob_CtrlX.left + ob_CtrlX.Width + 3
                            y1 = ob_CtrlX.top + 3
                            zo_cheChanSh.Location = New System.Drawing.Point(X1, y1)
                            Me.CjPanel1.Controls.Add(zo_cheChanSh)
                        End If


                    End If
                End If
            End If
        Next

        ' An out-of-range wjdj falls back to the first item: a wjdj of 5 with 3 items selects
        ' index 0.
        Loc_wjdj = wj1Row("wjdj")
        If CjWjdj1.Visible Then
            If Loc_wjdj >= 0 AndAlso Loc_wjdj <= CjWjdj1.CjComboBox1.Items.Count - 1 Then
                CjWjdj1.CjComboBox1.SelectedIndex = Loc_wjdj
            Else
                CjWjdj1.CjComboBox1.SelectedIndex = 0
            End If
        End If

        z_FrashBz(wj1Row("wjzy"), 0)


        Me.cjPanel1Scroll()
    End Sub

    ''' <summary>
    ''' Returns 0 when nothing changed and -1 on failed checks, an unreachable server or a failed
    ''' update. Otherwise it returns ChangeTable's result (1 when wjzy is written too); z_Update and
    ''' the buttons treat negative values as "stay open".
    ''' </summary>
    Private Function PropertySave() As Integer
        Dim lnC As Integer = 0
        Dim cFdChang_jh As String = ""
        Dim cFdChang_zy As String = Nothing


        Dim lJfdyMc() As String = Nothing
        Dim lJfdyVal() As Double = Nothing
        Dim l_Ctrl2TexBut2 As Boolean = False
        ' With lOnlyCheck False this builds SET fragments that each end in ", ", writes the new
        ' values into wj1Row, and collects the ITmp names and values in panel order.
        Call z_IsChanged2(cFdChang_jh, cFdChang_zy, False, lJfdyMc, lJfdyVal, l_Ctrl2TexBut2)

        Dim Loc_Yhname As String = wj8RowV("Yhname").Trim '用户名称
        ' Appending gives "A; user" for an existing "A", and just "user" for an empty list.
        ' z_HasEntry prevents adding the same name twice.
        If Not zo_cheChanSh Is Nothing Then '更改数据项（单位属性），将当前所代表的行（wj1Row）属性名（生产商）属性值增加(或修改)生产商
            If zl_cheChanSh <> zo_cheChanSh.Checked Then
                zl_cheChanSh = zo_cheChanSh.Checked
            End If

            If zo_cheChanSh.Checked AndAlso Loc_Yhname <> "" Then
                Dim lcFdChangJh As String '生产商
                Dim lNewEdit As String
                Dim lEdit As String

                lcFdChangJh = "WJ1_Csh"
                lEdit = wj1Row(lcFdChangJh).Trim '生产商
                If Not z_HasEntry(lEdit, Loc_Yhname) Then
                    If lEdit = "" Then
                        lNewEdit = Loc_Yhname
                    Else
                        lNewEdit = lEdit & "; " & Loc_Yhname
                    End If
                    wj1Row(lcFdChangJh) = lNewEdit
                    ' Single quotes are doubled so the value sits inside a SQL string literal.
                    cFdChang_jh = cFdChang_jh & lcFdChangJh & "='" & lNewEdit.Replace("'", "''") & "', "
                End If
            End If
        End If


        If Not zo_cheChanYhmc Is Nothing Then
            If zl_cheChanYhmc <> zo_cheChanYhmc.Checked Then
                zl_cheChanYhmc = zo_cheChanYhmc.Checked
            End If
        End If

        Dim lChangeJfdy As Boolean = z_Changed_Jfdy(za_JfdyVal, lJfdyVal, l_Ctrl2TexBut2)
        ' Nothing to save returns 0 before validation. z_Update still runs FjModiSave because 0 is
        ' not negative.
        If Not lChangeJfdy AndAlso cFdChang_jh.Length <= 0 AndAlso cFdChang_zy Is Nothing AndAlso (zo_cheChanYhmc Is Nothing OrElse Not zo_cheChanYhmc.Checked) Then
            Return 0
        End If


        If z_CheckInput() = False Then Return -1
        If z_NoExist() = False Then Return -1

        If Not zo_cheChanYhmc Is Nothing AndAlso zo_cheChanYhmc.Checked Then
            ' UpdaSqlCommand adds further SET fragments; the user name is passed only when the
            ' rename box is checked.
            cFdChang_jh = cFdChang_jh & UpdaSqlCommand(wj1Row, Loc_Yhname)
        Else
            cFdChang_jh = cFdChang_jh & UpdaSqlCommand(wj1Row, Nothing)
        End If


        Dim lrqsj As String '当前时间来源于源表
        ' The modification time comes from the server. Nothing means it cannot be reached, so the
        ' method returns before any write.
        lrqsj = GetServPara(wj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间)
        If lrqsj Is Nothing Then
            MessageBox.Show("网络不通！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        wj1Row("wj1mtime") = CDate(lrqsj)

        Dim lTbName As String = "wj1_" + wj1Row("bmc").Trim '表名

        Dim ln_Change As Integer = 1
        ' wj1mtime is appended last and without a trailing comma, so every earlier fragment ending
        ' in ", " still forms a valid SET list.
        cFdChang_jh = cFdChang_jh & "wj1mtime='" & lrqsj & "'"

        Dim cSqlCondi As String = wj1Row("rqsj").ToString.Trim '时间
        Dim SQLstr As String = "Update " & lTbName & " set " & cFdChang_jh & " Where rqsj='" & cSqlCondi.Replace("'", "''") & "'"

        ' Without a wjzy change one statement runs. Otherwise a two-statement batch runs: the
        ' first is paired with the fixed string "--NO--NO", and the second binds the new wjzy text
        ' to its ? placeholder.
        If cFdChang_zy Is Nothing Then
            ln_Change = claDatumBusi.ChangeTable(wj8RowV, SQLstr)
        Else
            Dim SQLstr2(1) As String
            Dim cPValue(1) As String


            SQLstr2(0) = SQLstr
            cPValue(0) = "--NO--NO"
            SQLstr2(1) = "Update " & lTbName & " Set wjzy= ? Where rqsj='" & cSqlCondi.Replace("'", "''") & "'"
            cPValue(1) = cFdChang_zy
            Dim lErrMess As String = claDatumBusi.ChangeTable(wj8RowV, SQLstr2, cPValue, DatumOperDetail.附件信息_文件内容)
            ' An empty error message means success. -1001 sends control to the failure branch
            ' below.
            If lErrMess = "" Then
                ln_Change = 1
            Else
                ln_Change = -1001
            End If

        End If


        If ln_Change > 0 Then '执行后的返回值

            lnC = ln_Change

            If lChangeJfdy Then
                ' Wj1_903 is written only after the main update succeeds. A failure there makes
                ' the result -1, which keeps the form open.
                Dim lErr903 As String = z_ChangeTable_903(za_JfdyVal, lJfdyMc, lJfdyVal, l_Ctrl2TexBut2)
                If lErr903 <> "" Then
                    lnC = -1
                    MessageBox.Show("更新源表操作没有成功！" & vbCrLf & lErr903, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            If zo_forFileMana Is forFileManaRemind Then '是初次提醒对话框
                wj1Row.AcceptChanges()
            Else
                ' While the record still belongs in the manager's view, preview column 2 is
                ' refreshed, or column 3 when wjzy changed. Otherwise the row is removed from the
                ' view by its rqsj.
                If Not zo_forFileMana Is Nothing AndAlso zo_forFileMana.InFileManager(wj8RowV("xxkbh"), wj1Row("bmc").ToString.Trim, wj1Row("wjfl").ToString.Trim, 2) Then
                    Dim lColumn As Integer = 2
                    If Not cFdChang_zy Is Nothing Then
                        lColumn += 1
                    End If
                    zo_forFileMana.z_FrashPreVie_1(wj1Row, lColumn)

                    ' The colour check must run before AcceptChanges, which would make the
                    ' Original and current values equal.
                    If wj1Row("rowfcolor") <> wj1Row("rowfcolor", DataRowVersion.Original) Then '更新前躯显示色彩
                        Dim MyRow As DataGridViewRow = zo_forFileMana.CjWj1Grid1.Rows(zo_forFileMana.zn_RowPosition)
                        MyRow.DefaultCellStyle.ForeColor = Color.FromArgb(wj1Row("rowfcolor"))
                    End If
                    wj1Row.AcceptChanges()

                    ' For category 998 the change is also applied to the manager's row 0 in table
                    ' wj1_<xxkbh>, matched by the same rqsj.
                    If zo_Wj5RowV("bmc").ToString.Trim = "998" Then
                        Dim Wj998Row As DataRow = zo_forFileMana.z_GetRow(0)
                        Dim lTbName_String As String = "wj1_" & wj8RowV("xxkbh").ToString
                        claDatumBusi.UpdateRow_sq(lTbName_String, Wj998Row, wj1Row, cSqlCondi)


                    End If

                Else
                    Dim aRqsj() As String = {wj1Row("rqsj").Trim}
                    zo_forFileMana.DelSeleDtView(aRqsj, False)
                End If
            End If

        Else
            lnC = -1
            MessageBox.Show("更新源表操作没有成功！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


        Return lnC
    End Function

    '#Function
    '检查有没有更改，行数据是原始来源于
    Private Function z_IsChanged2(ByRef cFdChang_jh As String, ByRef cWjzy As String, ByVal lOnlyCheck As Boolean, ByRef aJfdyMc() As String, ByRef aJfdyVal() As Double, ByRef l_Ctrl2TexBut2 As Boolean) As Boolean
        ' With lOnlyCheck True the method returns True at the first difference and builds nothing.
        ' With False it keeps scanning, collects every fragment, and copies control values into
        ' wj1Row.
        If wj1Row Is Nothing Then Return False

        cFdChang_jh = ""
        cWjzy = Nothing

        Dim Ln_State As Integer = wj1Row.RowState
        If wj1Row("wjfl", DataRowVersion.Original).Trim <> wj1Row("wjfl").Trim Then
            If lOnlyCheck Then Return True
            cFdChang_jh = cFdChang_jh + ("wjfl='" + wj1Row("wjfl").Trim.Replace("'", "''") + "', ")
        End If

        ' wjdj is the combo's selected index, compared with the stored number.
        If CjWjdj1.Visible AndAlso wj1Row("wjdj", DataRowVersion.Original) <> CjWjdj1.CjComboBox1.SelectedIndex Then
            If lOnlyCheck Then Return True
            cFdChang_jh = cFdChang_jh + "wjdj=" & CjWjdj1.CjComboBox1.SelectedIndex.ToString & ", "
            wj1Row("wjdj") = CjWjdj1.CjComboBox1.SelectedIndex
        End If

        If wj1Row("rowfcolor") <> wj1Row("rowfcolor", DataRowVersion.Original) Then
            If lOnlyCheck Then Return True

            cFdChang_jh = cFdChang_jh + "rowfcolor=" & wj1Row("rowfcolor").ToString & ", "
        End If


        ' cWjzy stays Nothing when the editor is untouched and becomes "" when it is emptied.
        ' Callers use Is Nothing to tell "no change" from "cleared".
        If zo_DhtmlEdit.CjWebBrowsEdit1.z_ChangeCheck Then
            If lOnlyCheck Then Return True
            If zo_DhtmlEdit.CjWebBrowsEdit1.z_empty Then
                cWjzy = ""
            Else
                cWjzy = zo_DhtmlEdit.CjWebBrowsEdit1.z_GetValue
                CheckChar(cWjzy, 1)

            End If


            wj1Row("wjzy") = cWjzy

        End If

        Dim lCXx As String
        Dim obCtrl As Object
        Dim lAutoValueSz As enuAutoValueSx
        Dim lStr As String
        Dim lJfdyName As String
        Dim lNum As Double
        Dim ln_Jfdy As Integer

        ln_Jfdy = 0
        For Each obCtrl In CjPanel1.Controls
            lCXx = obCtrl.Name
            ' The two paired text-button controls supply their own SET fragment through
            ' z_2TexChange.
            If lCXx = con_Ctrl2TexBut1 OrElse lCXx = con_Ctrl2TexBut2 Then
                If obCtrl.zl_Changed Then
                    If lOnlyCheck Then Return True
                    cFdChang_jh = cFdChang_jh + z_2TexChange(Me, obCtrl)
                End If
            Else
                ' Only WJ1_ controls backed by a row column, or WJ1_ITmp_ controls, go on; all
                ' others jump to GBIG_NEXT.
                If lCXx.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) AndAlso wj1Row.Table.Columns.Contains(lCXx) Then
                ElseIf lCXx.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                Else
                    GoTo GBIG_NEXT
                End If
                lAutoValueSz = modSxAutoValue.GetEnuValue("", lCXx)
                ' Controls bound to an auto-value column are never compared.
                If lAutoValueSz <> 0 Then GoTo GBIG_NEXT

                ' The first five characters choose the kind: "WJ1_C05" gives "WJ1_C" (text), WJ1_I
                ' is numeric, and WJ1_T is a date.
                lStr = lCXx.Substring(0, 5).ToUpper
                If lStr = "WJ1_C" Then
                    If wj1Row(lCXx, DataRowVersion.Original).ToString.Trim <> CType(obCtrl, cjCombTex_zf).CjTextBox1.Text.Trim Then
                        If lOnlyCheck Then Return True
                        cFdChang_jh = cFdChang_jh & lCXx & "='" & CType(obCtrl, cjCombTex_zf).CjTextBox1.Text.Trim.Replace("'", "''") & "', "
                        wj1Row(lCXx) = CType(obCtrl, cjCombTex_zf).CjTextBox1.Text.Trim
                    End If
                ElseIf lStr = "WJ1_I" Then
                    If obCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                        lJfdyName = CType(obCtrl, cjCombNumer_sz).CjLabel1.Text.Trim
                    Else
                        lJfdyName = CType(obCtrl, cjNumerBut).CjLabel1.Text.Trim
                    End If

                    If obCtrl.GetType.ToString = GetType(cjCombNumer_sz).ToString Then
                        lNum = CType(obCtrl, cjCombNumer_sz).CjNumeric1.Value
                    Else
                        lNum = CType(obCtrl, cjNumerBut).CjNumeric1.Value
                    End If

                    ' Degree-progress ITmp values are only collected here, index by index.
                    ' z_Changed_Jfdy compares them with za_JfdyVal later.
                    If zen_XxkPurpose = XxkPurpose.学位进度管理 AndAlso lCXx.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                        ReDim Preserve aJfdyMc(ln_Jfdy)
                        ReDim Preserve aJfdyVal(ln_Jfdy)
                        aJfdyMc(ln_Jfdy) = lJfdyName
                        aJfdyVal(ln_Jfdy) = lNum
                        ln_Jfdy += 1

                    ElseIf wj1Row(lCXx, DataRowVersion.Original) <> lNum Then
                        If lOnlyCheck Then Return True
                        ' Numeric values go into the SQL unquoted.
                        cFdChang_jh = cFdChang_jh & lCXx & "=" & lNum.ToString & ", "
                        wj1Row(lCXx) = lNum
                    End If

                ElseIf lStr = "WJ1_T" Then
                    ' Dates are compared as strings through DateToStr_s; a DBNull stored date is
                    ' never compared.
                    If wj1Row(lCXx) IsNot DBNull.Value AndAlso DateToStr_s(wj1Row(lCXx, DataRowVersion.Original)) <> CType(obCtrl, cjCombTPick_rq).z_GetValue Then
                        If lOnlyCheck Then Return True
                        cFdChang_jh = cFdChang_jh & lCXx & "='" & CType(obCtrl, cjCombTPick_rq).z_GetValue & "', "
                        wj1Row(lCXx) = StrToDate(CType(obCtrl, cjCombTPick_rq).z_GetValue)
                    End If
                End If
            End If
GBIG_NEXT:
        Next

        If cFdChang_jh.Length > 0 OrElse cWjzy IsNot Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies the child rows held in Tmp_ChiXm into their own table as new rows linked to this
    ''' record through bmc_p and rqsj_p. Each copy gets a unique rqsj from one base value plus its
    ''' position, so base N gives N+1, N+2, and so on. The "1=2" query loads only the schema.
    ''' </summary>
    Private Sub z_AddChiXm()
        If wj1Row("Tmp_ChiXm") Is DBNull.Value Then Return
        Dim lSubWj1View As DataView = wj1Row("Tmp_ChiXm")
        If lSubWj1View Is Nothing OrElse lSubWj1View.Count <= 0 Then Return
        Dim lWj1_getTable As String = "wj1_" + lSubWj1View(0)("bmc").Trim
        Dim lSqlStr As String = "Select * From " & lWj1_getTable & " Where 1=2"
        Dim lSubWj1Table As DataTable = claDatumBusi.GetXxkTable(lWj1_getTable, wj8RowV, lSqlStr)
        If lSubWj1Table Is Nothing Then Return
        Dim lHas_bmc_p As Boolean
        If lSubWj1Table.Columns.Contains("bmc_p") Then
            lHas_bmc_p = True
        Else
            lHas_bmc_p = False
        End If
        Dim lYhname As String = wj8RowV("Yhname").Trim '用户名称
        Dim l_wj1mtime As Date = wj1Row("wj1mtime")
        Dim lbmc_p As String = wj1Row("bmc").ToString.Trim
        Dim lrqsj_p As String = wj1Row("rqsj").ToString.Trim

        Dim LUniqueId As Long = UniqueLong()
        Dim iNo As Integer = 0
        Dim lSubWj1Row As DataRow
        Dim lSubWj1RowV As DataRowView
        For Each lSubWj1RowV In lSubWj1View
            iNo += 1
            lSubWj1Row = Wj1NewRow(lSubWj1Table, lYhname)
            RowDataCopy(lSubWj1Row, lSubWj1RowV.Row, "")

            If lHas_bmc_p Then lSubWj1Row("bmc_p") = lbmc_p
            lSubWj1Row("rqsj_p") = lrqsj_p
            lSubWj1Row("rqsj") = UniqueStr2(LUniqueId + iNo)  '生成唯一标识 
            lSubWj1Row("wj1mtime") = l_wj1mtime

        Next
        lSubWj1View.Table.AcceptChanges()

        Call claDatumBusi.Wj1AddFromTb(wj8RowV, lSubWj1Table, Nothing)

    End Sub

    ''' <summary>
    ''' A read-only check used before closing and before Next. An open path-file form or either
    ''' checked box counts as a change.
    ''' </summary>
    Private Function z_ChecChange() As Boolean
        Dim lChange As Boolean = False


        If Not zo_forLjwjMana Is Nothing Then
            lChange = True
        Else
            Dim cFdChang_jh As String = Nothing
            Dim cWjzy As String = Nothing
            Dim lJfdyMc() As String = Nothing
            Dim lJfdyVal() As Double = Nothing
            Dim l_Ctrl2TexBut2 As Boolean = False
            lChange = z_IsChanged2(cFdChang_jh, cWjzy, True, lJfdyMc, lJfdyVal, l_Ctrl2TexBut2)
        End If

        If lChange = False Then
            If Not zo_cheChanYhmc Is Nothing Then
                If zo_cheChanYhmc.Checked Then
                    lChange = True
                End If
            End If
        End If

        If lChange = False Then
            If Not zo_cheChanSh Is Nothing Then
                If zo_cheChanSh.Checked Then
                    lChange = True
                End If
            End If
        End If

        Return lChange
    End Function

    '#Sub
    '保存，在此同时到单位：修改用户名称
    Private Function z_Update() As Integer '保存修改

        ' FjModiSave runs after every non-negative result, including 0 for "nothing changed".
        Dim lc As Integer = PropertySave()
        If lc >= 0 Then FjModiSave(1)

        Return lc
    End Function

    Private Sub z_ClearNext()

        ' The path-file form of the old record is disposed before moving on.
        If Not zo_forLjwjMana Is Nothing Then
            zo_forLjwjMana.Dispose()
            zo_forLjwjMana = Nothing
        End If

        ' When no next row exists, the form reports the last record and closes.
        wj1Row = zo_forFileMana.z_GetRowNext(zn_RowPosition)
        zn_RowPosition = zo_forFileMana.zn_RowPosition '供多层锁定使用
        If wj1Row Is Nothing Then
            MessageBox.Show("当前记录已经是最后一条记录了！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Return
        End If
        z_PropInt()
    End Sub

    ''' <summary>
    ''' Wj1_903 rows holding 2, 5 and 7 in WJ1_I02 give {2, 5, 7}; no rows gives Nothing.
    ''' </summary>
    Private Function z_PutJfdyVal(ByVal oTable_903 As DataTable) As Double()
        If oTable_903 Is Nothing OrElse oTable_903.Rows.Count <= 0 Then Return Nothing
        Dim lCount As Integer = oTable_903.Rows.Count

        Dim a_Val(lCount - 1) As Double
        Dim i As Integer
        For i = 0 To lCount - 1
            a_Val(i) = oTable_903.Rows(i)("WJ1_I02")
        Next
        Return a_Val

    End Function

    ''' <summary>
    ''' The checks run in this order: both Nothing gives False; a changed text button gives True;
    ''' one Nothing or different lengths gives True; otherwise any position that differs gives True.
    ''' For example, {2,5} against {2,6} gives True.
    ''' </summary>
    Private Function z_Changed_Jfdy(ByVal aJfdyVal_old() As Double, ByVal aJfdyVal_new() As Double, ByVal l_Ctrl2TexBut2 As Boolean) As Boolean


        If aJfdyVal_old Is Nothing AndAlso aJfdyVal_new Is Nothing Then Return False
        If l_Ctrl2TexBut2 Then Return True
        If aJfdyVal_old Is Nothing OrElse aJfdyVal_new Is Nothing Then Return True
        If aJfdyVal_old.Length <> aJfdyVal_new.Length Then Return True

        Dim i As Integer
        For i = 0 To aJfdyVal_old.Length - 1
            If aJfdyVal_old(i) <> aJfdyVal_new(i) Then
                Return True
            End If
        Next


        Return False
    End Function

    ''' <summary>
    ''' True when cName is a whole entry of the ";" list cList, its entries trimmed. With cName "ab", a list
    ''' holding "abc" or "xab" gives False.
    ''' </summary>
    Private Shared Function z_HasEntry(ByVal cList As String, ByVal cName As String) As Boolean
        Return Array.IndexOf(Array.ConvertAll(cList.Split(";"c), Function(s As String) s.Trim), cName) >= 0
    End Function
    ''' <summary>
    ''' Picks one of three ways to write. With no old values, all new ones are inserted. With no new
    ''' values, a different count or a changed text button, all children of this record are deleted
    ''' and then re-inserted. Otherwise only changed positions are updated, matched by name in
    ''' WJ1_C01: old {2,5,7} against new {2,6,7} gives one UPDATE for aJfdyMc(1). Returns "" on
    ''' success.
    ''' </summary>
    Private Function z_ChangeTable_903(ByVal aJfdyVal_old() As Double, ByVal aJfdyMc() As String, ByVal aJfdyVal_new() As Double, ByVal l_Ctrl2TexBut2 As Boolean) As String
        Dim bRet As String = ""

        Dim lrqsj As String '所代表行信息所在行的rqsj字段
        lrqsj = wj1Row("rqsj").ToString.Trim

        Dim lbmc_p As String '所代表行信息所在行的bmc字段
        lbmc_p = wj1Row("bmc").ToString.Trim

        Dim lTbName As String


        lTbName = "Wj1_903"

        Dim cSqlCondi As String = ""

        Dim l_HasAddSql As Boolean = False
        Dim lSqlStr() As String = Nothing
        Dim ln_SqlCount As Integer = 0

        If aJfdyVal_old Is Nothing Then
            l_HasAddSql = True
        ElseIf aJfdyVal_new Is Nothing OrElse aJfdyVal_old.Length <> aJfdyVal_new.Length OrElse l_Ctrl2TexBut2 Then
            cSqlCondi = "Delete From " & lTbName & " Where rqsj_p='" & lrqsj.Replace("'", "''") & "' AND bmc_p='" & lbmc_p.Replace("'", "''") & "'"

            l_HasAddSql = True
        Else
            '检查序列号,

            Dim i As Integer
            For i = 0 To aJfdyVal_old.Length - 1
                If aJfdyVal_old(i) <> aJfdyVal_new(i) Then
                    ReDim Preserve lSqlStr(ln_SqlCount)
                    lSqlStr(ln_SqlCount) = "Update " & lTbName & " Set WJ1_I02=" & aJfdyVal_new(i).ToString & " Where WJ1_C01='" & aJfdyMc(i).Replace("'", "''") & "' AND rqsj_p='" & lrqsj.Replace("'", "''") & "' AND bmc_p='" & lbmc_p.Replace("'", "''") & "'"

                    ln_SqlCount += 1
                End If
            Next
        End If

        If ln_SqlCount > 0 Then
            bRet = claDatumBusi.ChangeTable(wj8RowV, lSqlStr, DatumOperDetail.附件信息_文件内容)
        Else
            If cSqlCondi <> "" Then
                Dim j As Integer = claDatumBusi.ChangeTable(wj8RowV, cSqlCondi)
                ' A failed delete returns before anything is inserted.
                If j < 0 Then Return "Wj1_903 删除有误！"
            End If

            If l_HasAddSql Then

                bRet = z_AddTb_903(wj8RowV, lbmc_p, lrqsj, aJfdyMc, aJfdyVal_new)
            End If
        End If

        ' The child view in Tmp_ChiXm is rebuilt whenever any statement ran, so the record shows
        ' the new child values.
        If ln_SqlCount <= 0 AndAlso cSqlCondi = "" AndAlso l_HasAddSql = False Then
        Else
            wj1Row("Tmp_ChiXm") = zo_forFileMana.zo_DhtmlBrowse.z_GetChiWj1View(Me.wj8RowV, zo_Wj5RowV("bmc_c").Trim, lbmc_p, lrqsj, zo_forFileMana.zc_ChiFieldList, zo_forFileMana.zc_ChiSortFD_jh)
        End If

        Return bRet
    End Function

    '#Click
    '保存
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' The button is disabled during the save to block a repeat click. On failure it is
        ' re-enabled and the form stays open.
        butConfirm.Enabled = False

        Dim iC As Integer = Me.z_Update()
        If iC < 0 Then
            butConfirm.Enabled = True
            Exit Sub
        End If

        butConfirm.Enabled = True
        z_close(1)
    End Sub


    'butCopy_Click
    Private Sub butCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopy.Click
        butCopy.Enabled = False

        ' The new rqsj is taken first so the attachment folder and the new row share it.
        Dim cRqsj_new As String = UniqueStr()

        If wj1Row("filenames") <> "" Then
            Dim Loc_bmc As String = wj1Row("bmc").ToString.Trim
            Dim Loc_rqsj As String = wj1Row("rqsj").ToString.Trim
            Dim por_Rtn As String = claDatumBusi.OperLjwjJ(wj8RowV, Loc_bmc, Loc_rqsj, wj8RowV, Loc_bmc, cRqsj_new, DatumOperDetail.路径文件_文件夹, True)
            If por_Rtn <> "" Then
                MessageBox.Show("复制‘附件文件夹’有误！" & vbCrLf & por_Rtn, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                butCopy.Enabled = True
                Return
            End If
        End If


        Dim oTable As DataTable = Wj1BaseTable()
        Dim Yhname As String = wj8RowV("Yhname").Trim
        Dim oNewWj1Row As DataRow = Wj1NewRow(oTable, Yhname)
        ' The new row starts from a copy of the current values, with only rqsj replaced.
        RowDataCopy(oNewWj1Row, wj1Row, "") ' 复制前提不是“碎片存储方式”下的行
        oNewWj1Row("rqsj") = cRqsj_new

        wj1Row = oNewWj1Row
        ' AcceptChanges marks the copied values as Original before AddProperty stores the row.
        wj1Row.AcceptChanges()
        Dim iC As Integer = Me.AddProperty
        If iC < 1 Then
            butCopy.Enabled = True
            Me.z_close(0) '不关闭窗体,会自动在窗体的后台增加当前行(默认状态)
            Return
        End If


        ' Child rows are copied only after the new record itself has been saved.
        Call Me.z_AddChiXm()


        butCopy.Enabled = True

        Dim lNewWj1Row As DataRow
        ' The row is re-read from the manager by the new rqsj, so further edits target the
        ' manager's own row.
        lNewWj1Row = zo_forFileMana.z_GetRow(cRqsj_new)
        If Not lNewWj1Row Is Nothing Then
            wj1Row = lNewWj1Row
        End If


        Me.Activate()

        MessageBox.Show("已经完成‘另存’操作，可继续对此新增记录进行修改。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub butWjId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWjId.Click
        ' Opens the content-permission dialog for the current record as a modal window.
        Dim lForWjnrQx As New forWjnrQx(wj1Row)
        lForWjnrQx.ShowDialog()
    End Sub


    Private Sub forFileProperty_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a Cancel close with edit rights asks for confirmation. If confirmed, RejectChanges
        ' restores the values from the last AcceptChanges.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If butConfirm.Enabled Then
                '允许有修改权限时,必须处理
                If z_ChecChange() Then
                    Dim re As DialogResult = MessageBox.Show("取消当前编辑，并关闭窗口？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If re <> DialogResult.OK Then
                        e.Cancel = True
                        Return
                    End If
                End If

                If Not wj1Row Is Nothing Then
                    Dim lbk_rqsj As String = wj1Row("rqsj").trim '新建记录，不能“改变”rqsj, 现原来的值又恢复了，只能再恢复rqsj
                    wj1Row.RejectChanges()
                    If lbk_rqsj <> wj1Row("rqsj").trim Then
                        wj1Row("rqsj") = lbk_rqsj
                    End If
                End If

            End If
        End If
    End Sub


    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        ' The button stays disabled while saving and moving, and is re-enabled on a failed save so
        ' the user stays on the current record.
        butNext.Enabled = False

        If butConfirm.Enabled Then
            '允许有修改权限时
            If z_ChecChange() Then
                '检查是否遇过对话框，按对话框处理
                If zn_NextBut = -1 Then

                    Dim re As DialogResult
                    ' First time: OK saves before moving. Ticking the box stores the answer in
                    ' zn_NextBut (1 = always save, 0 = never save), so this dialog is not shown
                    ' again. Without a tick zn_NextBut stays -1 and the dialog returns next time.
                    Dim lcommMess As New forCommMess("提示", "在调用‘下一个’记录前，是否保存对当前记录的修改？", 0, "下次操作时忽略本对话框")
                    re = lcommMess.ShowDialog()

                    If re = Windows.Forms.DialogResult.OK Then
                        Dim iC As Integer = Me.z_Update()
                        If iC < 0 Then
                            butNext.Enabled = True
                            Exit Sub
                        End If
                    End If

                    If lcommMess.CjCheckBox1.Checked Then
                        If re = Windows.Forms.DialogResult.OK Then
                            zn_NextBut = 1
                        Else
                            zn_NextBut = 0
                        End If
                    End If
                ElseIf zn_NextBut = 1 Then
                    Dim iC As Integer = Me.z_Update()
                    If iC < 0 Then
                        butNext.Enabled = True
                        Exit Sub
                    End If
                End If

            End If
        End If

        ' Runs whether the changes were saved or discarded; a failed save returned above.
        Call z_ClearNext()

        butNext.Enabled = True
    End Sub
End Class
