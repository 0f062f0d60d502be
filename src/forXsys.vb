' Lets the user edit the layout settings of the current project: its sort column and direction,
' one on/off option with a sub-choice, and the page size of the record grid. The form loads the
' project row and the data-source row from the file manager, fills the controls from them, and
' keeps their starting values. On confirm, z_UpdateWj5 and then z_UpdateWj8 write only the values
' that changed to the database. butConfirm_Click then asks the manager to reload or rebuild the
' grid, depending on which updates affected rows and whether the column editor reported edits.
Imports System.ComponentModel

Public Class forXsys
    Inherits dllLihe_cj2.for_Model1

    ''' <summary>
    ''' Set only through butColumnSet_Click from the column editor's result; butConfirm_Click uses
    ''' it to choose the reload mode.
    ''' </summary>
    Public zl_wj1bChanged As Boolean
    Private zo_Wj8RowV, zo_Wj5RowV As DataRowView
    ''' <summary>
    ''' Last sort index the selection handler accepted, so that a rejected temporary field can be
    ''' reverted to it. It starts at -1, so the first rejection clears the selection.
    ''' </summary>
    Private zn_SxmcInde_o As Integer = -1
    ''' <summary>
    ''' These hold the values loaded in the Shown handler, and z_UpdateWj5 compares against them so
    ''' that it writes only what the user changed.
    ''' </summary>
    Private zn_SxmcIndex_int As Integer = -1, zc_Px As String = "_ASC", zn_Bz_ofIndex As Integer = 0, zn_Bz_rdIndex As Integer = 0
    Private zo_forFileMana As forFileMana_

    Public Sub New()
        InitializeComponent()
        ' The parameterless form takes the shared forFileManager instance.
        zo_forFileMana = forFileManager
    End Sub

    Public Sub New(ByVal oforFileMana As forFileMana_)
        InitializeComponent()
        zo_forFileMana = oforFileMana
    End Sub


    Private Sub forXsys_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, "17")
        zo_Wj8RowV = zo_forFileMana.Wj8RowV
        zo_Wj5RowV = zo_forFileMana.wj5RowV

        ' For a web-path data source, a checked paging box is locked so paging cannot be switched
        ' off.
        If zo_Wj8RowV IsNot Nothing AndAlso dllLihe_cj.modLiheJudge.IsWebPath(zo_Wj8RowV("xxklj")) Then
            If chePageSet.Checked Then chePageSet.Enabled = False
        End If
    End Sub

    Private Sub forXsys_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If zo_Wj5RowV Is Nothing OrElse zo_Wj8RowV Is Nothing Then
            MessageBox.Show("当前‘数据管理器’中没有指定‘数据源’，不能进行布局设置！", "提示")
            Me.Close()
            Return
        End If
        ' Accepting both rows here sets the baseline, so that a later RejectChanges after a failed
        ' update reverts only this dialog's edits.
        zo_Wj8RowV.Row.AcceptChanges()
        zo_Wj5RowV.Row.AcceptChanges()

        Call z_PageSetInt()

        TabPage2.Text = zo_Wj5RowV("bxm").ToString.Trim & " "   '"<项目名称> "
        TabPage1.Text = zo_Wj8RowV("xxkmc") + " "    '"<信息库名称> "

        ' bpxzd holds the sort as the column field plus an "_ASC" or "_DES" suffix, the same form
        ' z_UpdateWj5 writes back.
        Dim cBpxzd1 As String = zo_Wj5RowV("bpxzd").Trim
        Dim oWj1bView1 As DataView = zo_forFileMana.wj1bView
        Call z_SortCtrlSet(oWj1bView1, cBpxzd1)

        ' In this case the sort is forced onto the trailing empty entry (no sort) and the sort
        ' controls are disabled.
        If "10100000".Substring(0, 1) = "1" AndAlso zo_forFileMana.zn_XxkPurpose = dllLihe_cj.Enums.XxkPurpose.搜索结果管理 AndAlso zo_Wj5RowV("bmc").Trim = "903" Then
            If combSxmc.SelectedIndex <> combSxmc.Items.Count - 1 Then combSxmc.SelectedIndex = combSxmc.Items.Count - 1
            combSxmc.Enabled = False
            pane_sc.Enabled = False
        End If

        '4. 设置该页数据项
        Dim zn_XsBzk As Integer = zo_Wj5RowV("ckpl")
        ' ckpl values 0 and 1 mean the first option is on, with ckpl as the second combo's index.
        ' Any other value, such as -1, means off, with the second combo disabled. For example,
        ' ckpl=1 gives combBz_of=0 and combBz_rd=1.
        If zn_XsBzk >= 0 And zn_XsBzk <= 1 Then
            zn_Bz_ofIndex = 0
            zn_Bz_rdIndex = zn_XsBzk
        Else
            zn_Bz_ofIndex = 1
            zn_Bz_rdIndex = 0
            combBz_rd.Enabled = False
        End If
        combBz_of.SelectedIndex = zn_Bz_ofIndex
        combBz_rd.SelectedIndex = zn_Bz_rdIndex
        zl_wj1bChanged = False
    End Sub


    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    '设置排序控件的状态
    Private Sub z_SortCtrlSet(ByVal oWj1bView1 As DataView, ByVal cBpxzd1 As String)
        Dim cSortZd As String
        Dim struSx As dllLihe_cj.modSortField.struGridSort
        struSx = dllLihe_cj.modSortField.BpxzdToSort(cBpxzd1)
        cSortZd = struSx.cColName
        zn_SxmcIndex_int = -1
        Dim oWj1bRowV As DataRowView
        ' Combo items stay parallel to wj1bView rows, plus one trailing empty entry meaning no
        ' sort. The other methods index wj1bView by the combo position, so this order must not
        ' change.
        For Each oWj1bRowV In oWj1bView1
            Me.combSxmc.Items.Add(oWj1bRowV("sx_mc").ToString.Trim)
            If cSortZd.ToUpper = oWj1bRowV("sx_zd").ToString.Trim.ToUpper Then
                zn_SxmcIndex_int = combSxmc.Items.Count - 1
            End If
        Next
        combSxmc.Items.Add("")
        If zn_SxmcIndex_int >= 0 Then
            combSxmc.SelectedIndex = zn_SxmcIndex_int
        Else
            ' When no column matches, the handler runs with index -1, which only hides the
            ' direction panel.
            Call combSxmc_SelectedIndexChanged(New Object, New EventArgs)

        End If
        If struSx.nSortDirection = ListSortDirection.Descending Then
            Me.radiDesc.Checked = True
            zc_Px = "_DES"
        Else
            Me.radiAsc.Checked = True
            zc_Px = "_ASC"
        End If
    End Sub
    '4.4 设置分页的状态
    Private Sub z_PageSetInt()
        ' A page size of zero or less means paging is off; z_UpdateWj8 stores 0 when the box is
        ' unchecked.
        If zo_Wj8RowV("PageRecNu_n") <= 0 Then
            chePageSet.Checked = False
            panPageSet.Visible = False
        Else
            numPageRec.Value = zo_Wj8RowV("PageRecNu_n")
            chePageSet.Checked = True
            panPageSet.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the SET list only from changed values and returns the affected row count, which is 0
    ''' when nothing changed or the update failed.
    ''' </summary>
    Private Function z_UpdateWj5() As Integer
        Dim zn_EffectRows As Integer, bpxzd_n, cSx_zd, cSx_dir As String
        zn_EffectRows = 0
        bpxzd_n = ""
        If Not (combSxmc.SelectedIndex < 0) Then
            If combSxmc.SelectedIndex >= combSxmc.Items.Count - 1 Then
                cSx_zd = "" : cSx_dir = "" '设置为“空”
            Else
                Dim oWj1bRowV As DataRowView = zo_forFileMana.wj1bView(combSxmc.SelectedIndex)
                cSx_zd = oWj1bRowV("sx_zd").ToString.Trim
                If Me.radiAsc.Checked Then
                    cSx_dir = "_ASC"
                Else
                    cSx_dir = "_DES"
                End If
            End If
            ' A write happens when the column changed, or when the direction changed on a real
            ' column. For example, choosing field Price descending gives bpxzd='Price_DES'.
            If Me.combSxmc.SelectedIndex <> zn_SxmcIndex_int OrElse (cSx_dir <> zc_Px AndAlso cSx_dir <> "") Then
                Dim cBpxzd As String = cSx_zd & cSx_dir
                bpxzd_n = bpxzd_n & " bpxzd='" & cBpxzd.Replace("'", "''") & "',"
                zo_Wj5RowV("bpxzd") = cBpxzd
            End If
        End If
        Dim zn_ThisPoint As Integer
        If (combBz_of.SelectedIndex <> zn_Bz_ofIndex OrElse combBz_rd.SelectedIndex <> zn_Bz_rdIndex) Then
            ' Index 0 of combBz_of means on, so the stored value is the combBz_rd index; otherwise
            ' it is -1. This matches how the Shown handler decodes ckpl.
            If Me.combBz_of.SelectedIndex = 0 Then
                zn_ThisPoint = Me.combBz_rd.SelectedIndex
            Else
                zn_ThisPoint = -1
            End If
            bpxzd_n += " ckpl=" + zn_ThisPoint.ToString + ","
            zo_Wj5RowV("ckpl") = zn_ThisPoint
            zo_forFileMana.zn_YlcSize = -1 '让<预留采大小参数>重新设置
        End If
        If bpxzd_n.Length > 0 Then
            ' Removes the trailing comma that each appended assignment leaves.
            bpxzd_n = bpxzd_n.Substring(0, bpxzd_n.Length - 1)
            Dim cBmc As String, cMySQL As String
            cBmc = zo_Wj5RowV("bmc").ToString.Trim
            cMySQL = "Update wj5 Set" & bpxzd_n & " Where Bmc='" & cBmc.Replace("'", "''") & "'"
            zn_EffectRows = claDatumBusi.ChangeTable(zo_Wj8RowV, cMySQL)
            If zn_EffectRows > 0 Then  '数据库更新成功！
                zo_Wj5RowV.Row.AcceptChanges()
            Else  ' 未成功更新数据库
                ' Reverts the in-memory bpxzd and ckpl values so that the row again matches the
                ' database.
                zo_Wj5RowV.Row.RejectChanges()
                MessageBox.Show("更新数据源操作失败！，可能是网络不通。", "提示")
            End If
        End If
        Return zn_EffectRows
    End Function

    Private Function z_UpdateWj8() As Integer
        Dim znPageRecNu As Integer
        Dim zn_EffectRows As Integer = 0
        If Me.chePageSet.Checked Then
            znPageRecNu = CInt(numPageRec.Value)
        Else
            znPageRecNu = 0
        End If
        ' Only a changed page size reaches the database; a failed update rolls the row back
        ' without a message.
        If znPageRecNu <> zo_Wj8RowV("PageRecNu_n") Then
            zo_Wj8RowV("PageRecNu_n") = znPageRecNu
            Dim zn_Xxkbh As Integer = zo_Wj8RowV("Xxkbh")
            Dim zc_MySql As String = "Update wj8 Set PageRecNu_n=" & znPageRecNu.ToString & " Where xxkbh=" & zn_Xxkbh.ToString
            zn_EffectRows = claDatumBusi.ChangeJlTable(zc_MySql)
            If zn_EffectRows > 0 Then  '数据库更新成功！
                zo_Wj8RowV.Row.AcceptChanges()
            Else  ' 未成功更新数据库
                zo_Wj8RowV.Row.RejectChanges()
            End If
        End If
        Return zn_EffectRows
    End Function

    Private Sub forXsys_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "17")
    End Sub

 

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' Disabled during the updates so that a second click cannot run them twice.
        butConfirm.Enabled = False
        Dim zn_EffectRows As Integer = z_UpdateWj5()
        Dim zn_EffectRows2 As Integer = z_UpdateWj8()
        Dim bSuccess As Boolean = False
        Dim zx_bmc As String = zo_Wj5RowV("bmc").ToString.Trim
        ' Reload mode 3 covers both a project-row update and column edits, 2 covers column edits
        ' only, and 1 covers the project row only.
        If zn_EffectRows > 0 AndAlso zl_wj1bChanged Then
            bSuccess = zo_forFileMana.z_GetXmData(zx_bmc, 3)
        ElseIf zl_wj1bChanged Then
            bSuccess = zo_forFileMana.z_GetXmData(zx_bmc, 2)
        ElseIf zn_EffectRows > 0 Then
            bSuccess = zo_forFileMana.z_GetXmData(zx_bmc, 1)
        End If
        ' A new page size needs the grid rebuilt; otherwise a successful reload only refreshes it.
        If zn_EffectRows2 > 0 Then
            Call zo_forFileMana.NewGridView()
        ElseIf bSuccess Then
            Call zo_forFileMana.z_FrashGridView(0)
        End If
        butConfirm.Enabled = True
        Me.Close()
    End Sub

    Private Sub butColumnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butColumnSet.Click
        Dim cBmc, cBxm As String
        cBmc = zo_Wj5RowV("bmc").ToString.Trim
        cBxm = zo_Wj5RowV("bxm").ToString.Trim
        Dim oforWj1bEdi_2 As New forWj1bEdi_2(zo_Wj8RowV, cBmc, cBxm, zo_forFileMana)
        oforWj1bEdi_2.ShowDialog()
        ' OR keeps the flag set if the editor is opened again without making edits.
        zl_wj1bChanged = zl_wj1bChanged OrElse oforWj1bEdi_2.zl_Wj1bEdited
    End Sub

    Private Sub combBz_of_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combBz_of.SelectedIndexChanged
        If combBz_of.SelectedIndex = 0 Then '0为'开启'
            combBz_rd.Enabled = True
        Else
            combBz_rd.Enabled = False
        End If
    End Sub

    Private Sub combSxmc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combSxmc.SelectedIndexChanged
        ' A negative index or the trailing empty entry means no sort column, so the direction
        ' panel is hidden.
        If combSxmc.SelectedIndex < 0 OrElse combSxmc.SelectedIndex >= combSxmc.Items.Count - 1 Then
            If combSxmc.SelectedIndex >= combSxmc.Items.Count - 1 Then zn_SxmcInde_o = combSxmc.SelectedIndex
            pane_sc.Visible = False
            Return
        Else
            pane_sc.Visible = Visible
        End If
        '验证该字段是否是临时字段
        Dim cSx_zd As String
        Dim oWj1bRowV As DataRowView = zo_forFileMana.wj1bView(combSxmc.SelectedIndex)
        cSx_zd = oWj1bRowV("sx_zd").ToString.Trim
        ' Fields that start with Tmp_ or end in _tmp, ignoring case, are rejected (for example
        ' "Tmp_Total" or "abc_TMP"). The length check keeps Substring in range.
        If cSx_zd.StartsWith("Tmp_", StringComparison.CurrentCultureIgnoreCase) OrElse (cSx_zd.Length > 4 AndAlso cSx_zd.Substring(cSx_zd.Length - 4).ToLower = "_tmp") Then
            MessageBox.Show("当前选中的排序字段是临时字段，排序设置无效！", "提示", MessageBoxButtons.OK)
            ' Setting the index raises this handler again with the previously accepted value.
            combSxmc.SelectedIndex = zn_SxmcInde_o
            Return
        End If
        zn_SxmcInde_o = combSxmc.SelectedIndex
    End Sub


    Private Sub chePageSet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chePageSet.CheckedChanged
        If chePageSet.Checked Then
            panPageSet.Visible = True
            ' Enabling paging with no positive size supplies 100 as a default.
            If numPageRec.Value <= 0 Then numPageRec.Value = 100
        Else
            panPageSet.Visible = False
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The second tab needs at least 更改 access on the project; otherwise the first tab is
        ' selected again.
        If TabControl1.SelectedIndex = 1 AndAlso zo_Wj5RowV("XmQx_i") < dllLihe_cj.Enums.XmAccessQx.更改 Then
            MessageBox.Show("当前‘项目’无修改布局权限！", "提示")
            TabControl1.SelectedIndex = 0
            Return
        End If

    End Sub
End Class
