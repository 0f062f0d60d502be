' The program's own dialog forFilesOut (missing from the tree), written from its callers
' (MainMdiForm.M2FilesOut_Click, claFileManaStrip.z_M2FilesOut, forFileManaChi.TB2FilesOut_Click):
' exports the selected (or all listed) records of the data manager as a Lihe package
' (modFilesOut.z_OutputLihe), their attachments into a folder (z_OutputFj), into another library,
' table and category (z_OutputXxk), or as an Excel report (modOutExcel.z_OutputExcel) with the
' report templates of the table (wj1d; workbook ReportMod_<ybbh>.xls, see modFilesOu2).
Imports dllLihe_cj

Public Class forFilesOut
    Inherits dllLihe_cj2.for_Mod1

    Private zo_forFileMana As forFileMana_
    Private zo_WaitMess As Label
    Private zc_Bmc As String
    Private zo_Wj1dView As DataView = Nothing                       '本数据表的报表样板（wj1d）
    Private zc_YbPath As String                                     '样板工作簿的本地副本所在文件夹
    Private za_YbTime As New Dictionary(Of Integer, Date)           'ybbh → 本地副本取得的时间，关闭时据此上传修改过的样板

    Public Sub New()
        InitializeComponent()
        zo_forFileMana = forFileManager
    End Sub

    Public Sub New(ByVal oForFileMana As forFileMana_)
        InitializeComponent()
        zo_forFileMana = oForFileMana
    End Sub

    Private Sub forFilesOut_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        With zo_forFileMana
            If .Wj8RowV Is Nothing OrElse .wj5RowV Is Nothing OrElse .wj1View Is Nothing OrElse .wj1View.Count = 0 Then
                MessageBox.Show("当前‘数据管理器’中没有可输出的记录！", "提示")
                Me.Close() : Return
            End If
            ' The same right as a drag to another library: full rights on the table, or an output
            ' right on the library path.
            If .wj5RowV("XmQx_i") <> Enums.XmAccessQx.zn_AllQx AndAlso _
               DatumDea_.z_hasOutputQx(.Wj8RowV("xxklj").ToString, modXxkCMStripAcce.GetOutputQx(.Wj8RowV("xxkbh"))) = False Then
                MessageBox.Show("对于当前数据表，用户没有‘输出文件’的操作权限！" & vbCrLf & vbCrLf & "注：用户注册本机软件，或按要求上传共享数据，就能提升用户的操作权限。", _
                                "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close() : Return
            End If
            zc_Bmc = .wj5RowV("bmc").ToString.Trim
            Dim nSeleCount As Integer = .CjWj1Grid1.SelectedRows.Count
            labNote.Text = "数据表：" & .wj5RowV("bxm").ToString.Trim & "    选中记录 " & nSeleCount.ToString & _
                           " 条，列表中共有记录 " & .wj1View.Count.ToString & " 条。"
            If nSeleCount > 0 Then radiSelF.Checked = True Else radiSelF.Enabled = False : radiAllF.Checked = True
            For Each oRowV As DataRowView In .wj1bView
                lstZd.Items.Add(oRowV("sx_mc").ToString.Trim, True)
            Next
            texBt.Text = .wj5RowV("bxm").ToString.Trim
        End With
        zc_YbPath = IO.Path.Combine(modGlobal.shaDataConllPath, "Temp", "ReportMod")
        z_YbListInit(-1)
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)
    End Sub

    Private Sub forFilesOut_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If zc_Bmc Is Nothing Then Return
        ' The target of a copy starts at the current library, table and category; 输出 reads the choice from the combo,
        ' which calls its host on every pick.
        CjXxk_FlCombo1.DelegDeliver = Sub(nXxkbh As Integer, cBmc As String, cWjfl As String, nFlag As Integer)
                                      End Sub
        CjXxk_FlCombo1.z_Load2(CInt(zo_forFileMana.Wj8RowV("xxkbh")), zc_Bmc, zo_forFileMana.zc_Wjfl, 4)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Attachments and "move" belong to the Lihe package and the copy into a library only.
        Dim lLihe As Boolean = (TabControl1.SelectedIndex = 0 OrElse TabControl1.SelectedIndex = 2)
        cheInclFj.Enabled = lLihe
        cheMove.Enabled = lLihe
    End Sub

    ''' <summary>A detached copy of the records to export: the exporters change its rows.</summary>
    Private Function z_GetDtView() As DataView
        If radiSelF.Checked Then Return zo_forFileMana.GetSeleDtView()
        Return zo_forFileMana.wj1View.ToTable().DefaultView
    End Function

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim nResult As Integer = 0
        butConfirm.Enabled = False
        Select Case TabControl1.SelectedIndex
            Case 0      'Lihe压缩包
                If texLihe.Text.Trim = "" Then
                    MessageBox.Show("需指定输出的 Lihe压缩包 文件！", "提示")
                Else
                    nResult = modFilesOut.z_OutputLihe(zo_forFileMana.Wj8RowV, z_GetDtView(), texLihe.Text.Trim, _
                                                       cheInclFj.Checked, cheMove.Checked, zc_Bmc = "998", zo_forFileMana)
                End If
            Case 1      '附件
                If CjFolderBrowser1.texDirectory.Text.Trim = "" Then
                    MessageBox.Show("需指定存放附件的文件夹！", "提示")
                Else
                    nResult = modFilesOut.z_OutputFj(zo_forFileMana.Wj8RowV, z_GetDtView(), CjFolderBrowser1.texDirectory.Text.Trim)
                End If
            Case 2      '信息库
                If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then
                    MessageBox.Show("需选择输出目标：信息库 →数据表 →分类！", "提示")
                Else
                    nResult = modFilesOut.z_OutputXxk(CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh, CjXxk_FlCombo1.Bmc, CjXxk_FlCombo1.Wjfl, _
                                                      cheInclFj.Checked, cheMove.Checked, radiSelF.Checked, cheHoldWjfl.Checked, _
                                                      zo_WaitMess, zo_forFileMana)
                    If nResult = -1 Then MessageBox.Show("输出到信息库的操作有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Case 3      'Excel表
                nResult = z_OutExcel()
        End Select
        butConfirm.Enabled = True
        If nResult > 0 Then z_close(1)
    End Sub

    Private Sub butLihe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butLihe.Click
        Dim oDialog As New SaveFileDialog
        oDialog.Filter = "Lihe压缩包 (*.lihe)|*.lihe"
        oDialog.FileName = zo_forFileMana.wj5RowV("bxm").ToString.Trim & ".lihe"
        If oDialog.ShowDialog() = DialogResult.OK Then texLihe.Text = oDialog.FileName
    End Sub

    Private Sub butExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butExcel.Click
        Dim oDialog As New SaveFileDialog
        oDialog.Filter = "Excel 工作簿 (*.xls)|*.xls"
        oDialog.FileName = texBt.Text.Trim & ".xls"
        If oDialog.ShowDialog() = DialogResult.OK Then texExcel.Text = oDialog.FileName
    End Sub

#Region "Excel表与报表样板"

    ''' <summary>The checked fields as modOutExcel takes them: (i,0) caption, (i,1) field, (i,2)
    ''' width or decimals (sx_cd); Nothing when no field is checked.</summary>
    Private Function z_SxZdmc() As String(,)
        If lstZd.CheckedIndices.Count = 0 Then Return Nothing
        Dim aSxZdmc(lstZd.CheckedIndices.Count - 1, 2) As String
        For i As Integer = 0 To lstZd.CheckedIndices.Count - 1
            Dim oRowV As DataRowView = zo_forFileMana.wj1bView(lstZd.CheckedIndices(i))
            aSxZdmc(i, 0) = oRowV("sx_mc").ToString.Trim
            aSxZdmc(i, 1) = oRowV("sx_zd").ToString.Trim
            aSxZdmc(i, 2) = oRowV("sx_cd").ToString.Trim
        Next
        Return aSxZdmc
    End Function

    ''' <summary>The checked fields as a template keeps them (wj1d.ybgs): sx_zd joined by ",".</summary>
    Private Function z_ZdList() As String
        Dim aZd As New List(Of String)
        For Each nIndex As Integer In lstZd.CheckedIndices
            aZd.Add(zo_forFileMana.wj1bView(nIndex)("sx_zd").ToString.Trim)
        Next
        Return String.Join(",", aZd)
    End Function

    Private Sub z_YbListInit(ByVal nYbbh As Integer)
        If zo_Wj1dView Is Nothing Then
            zo_Wj1dView = claDatumBusi.GetXmTbView("wj1d", zo_forFileMana.Wj8RowV, "Select * From wj1d Where bmc='" & zc_Bmc.Replace("'", "''") & "'")
        End If
        combYb.Items.Clear()
        combYb.Items.Add("（不用样板）")
        Dim nIndex As Integer = 0
        If zo_Wj1dView IsNot Nothing Then
            For Each oRowV As DataRowView In zo_Wj1dView
                combYb.Items.Add(oRowV("ybmc").ToString.Trim)
                If CInt(oRowV("ybbh")) = nYbbh Then nIndex = combYb.Items.Count - 1
            Next
        End If
        combYb.SelectedIndex = nIndex
        ' Without the template table (library not reachable) only the plain report is possible.
        butYbSave.Enabled = (zo_Wj1dView IsNot Nothing)
    End Sub

    Private Function z_YbRowV() As DataRowView
        If combYb.SelectedIndex <= 0 Then Return Nothing
        Return zo_Wj1dView(combYb.SelectedIndex - 1)
    End Function

    Private Sub combYb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles combYb.SelectedIndexChanged
        Dim oYbRowV As DataRowView = z_YbRowV()
        butYbDele.Enabled = (oYbRowV IsNot Nothing)
        If oYbRowV Is Nothing Then
            texYbmc.Text = ""
            Return
        End If
        texYbmc.Text = oYbRowV("ybmc").ToString.Trim
        ' A template brings back its fields.
        Dim aZd() As String = oYbRowV("ybgs").ToString.Split(","c)
        For i As Integer = 0 To lstZd.Items.Count - 1
            lstZd.SetItemChecked(i, Array.IndexOf(aZd, zo_forFileMana.wj1bView(i)("sx_zd").ToString.Trim) >= 0)
        Next
    End Sub

    ''' <summary>The local copy of a template's workbook (fetched once; later edits stay local until
    ''' closing); Nothing when the library holds no workbook for it yet.</summary>
    Private Function z_YbFile(ByVal oYbRowV As DataRowView) As String
        Dim nYbbh As Integer = CInt(oYbRowV("ybbh"))
        Dim cFile As String = modFilesOu2.z_GetTempYbFile(zc_YbPath, oYbRowV("ybmc").ToString.Trim)
        If Not za_YbTime.ContainsKey(nYbbh) Then
            IO.Directory.CreateDirectory(zc_YbPath)
            If IO.File.Exists(cFile) Then IO.File.Delete(cFile)
            za_YbTime(nYbbh) = Now
            claDatumBusi.YbwjDownLoad(zo_forFileMana.Wj8RowV, zc_Bmc, modFilesOu2.z_GetYbName(nYbbh), cFile)
        End If
        Return If(IO.File.Exists(cFile), cFile, Nothing)
    End Function

    Private Function z_OutExcel() As Integer
        Dim aSxZdmc(,) As String = z_SxZdmc()
        If aSxZdmc Is Nothing Then
            MessageBox.Show("没有选择要输出的字段！", "提示")
            Return 0
        End If
        If texExcel.Text.Trim = "" Then
            MessageBox.Show("需指定输出的 Excel 文件！", "提示")
            Return 0
        End If
        Dim cYbFile As String = Nothing
        Dim lTitleChanged As Boolean = True
        Dim oYbRowV As DataRowView = z_YbRowV()
        If oYbRowV IsNot Nothing Then
            cYbFile = z_YbFile(oYbRowV)
            ' The template's own column titles stay unless other fields were chosen.
            lTitleChanged = (z_ZdList() <> oYbRowV("ybgs").ToString.Trim)
        End If
        Return modOutExcel.z_OutputExcel(aSxZdmc, cYbFile, texBt.Text.Trim, texExcel.Text.Trim, zo_WaitMess, z_GetDtView(), lTitleChanged)
    End Function

    ''' <summary>Saves the checked fields as a template under the name given: a new one when no
    ''' template is chosen, else the chosen one (renamed when the name changed). The workbook is then
    ''' laid out and opened in Excel for formatting; a changed workbook goes to the library on
    ''' closing.</summary>
    Private Sub butYbSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butYbSave.Click
        Dim aSxZdmc(,) As String = z_SxZdmc()
        Dim cYbmc As String = texYbmc.Text.Trim
        If aSxZdmc Is Nothing OrElse cYbmc = "" Then
            MessageBox.Show("需选择字段，并输入样板名称！", "提示")
            Return
        End If
        Dim oYbRowV As DataRowView = z_YbRowV()
        Dim nFlag As Integer = If(oYbRowV IsNot Nothing AndAlso oYbRowV("ybmc").ToString.Trim = cYbmc, 1, 0)
        If Not modFilesOu2.z_IsOk_Ybmc(zo_Wj1dView, cYbmc, nFlag) Then Return
        Dim nResu As Integer
        If oYbRowV Is Nothing Then
            oYbRowV = modFilesOu2.z_AddNewRow(zo_Wj1dView, zc_Bmc)
            nResu = claDatumBusi.ChangeTable(zo_forFileMana.Wj8RowV, "Insert Into wj1d (bmc, ybbh, ybmc, ybgs, uniquekey) Values ('" & _
                        zc_Bmc.Replace("'", "''") & "', " & CInt(oYbRowV("ybbh")).ToString & ", ?, '" & z_ZdList().Replace("'", "''") & "', '" & _
                        oYbRowV("uniquekey").ToString.Replace("'", "''") & "')", cYbmc)
            If nResu <= 0 Then oYbRowV.Row.Delete()
        Else
            Dim cYbmc_old As String = oYbRowV("ybmc").ToString.Trim
            If cYbmc <> cYbmc_old AndAlso Not modFilesOu2.z_YbmcChange(cYbmc, cYbmc_old, zc_YbPath) Then Return
            nResu = claDatumBusi.ChangeTable(zo_forFileMana.Wj8RowV, "Update wj1d Set ybmc= ? , ybgs='" & z_ZdList().Replace("'", "''") & _
                        "' Where uniquekey='" & oYbRowV("uniquekey").ToString.Trim.Replace("'", "''") & "'", cYbmc)
        End If
        If nResu <= 0 Then
            zo_Wj1dView.Table.RejectChanges()
            MessageBox.Show("保存样板有误！可能是没有读写权限，或网络不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        oYbRowV("ybmc") = cYbmc
        oYbRowV("ybgs") = z_ZdList()
        zo_Wj1dView.Table.AcceptChanges()
        Dim nYbbh As Integer = CInt(oYbRowV("ybbh"))
        Dim cYbFile As String = z_YbFile(oYbRowV)
        If cYbFile Is Nothing Then cYbFile = modFilesOu2.z_GetTempYbFile(zc_YbPath, cYbmc)
        modOutExcel.z_OutExce_Yb(True, True, aSxZdmc, cYbFile, texBt.Text.Trim, zo_WaitMess, 0)
        z_YbListInit(nYbbh)
    End Sub

    Private Sub butYbDele_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butYbDele.Click
        Dim oYbRowV As DataRowView = z_YbRowV()
        If oYbRowV Is Nothing Then Return
        If MessageBox.Show("删除报表样板‘" & oYbRowV("ybmc").ToString.Trim & "’？", "提示", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Return
        Dim nYbbh As Integer = CInt(oYbRowV("ybbh"))
        If claDatumBusi.ChangeTable(zo_forFileMana.Wj8RowV, "Delete From wj1d Where uniquekey='" & _
                                    oYbRowV("uniquekey").ToString.Trim.Replace("'", "''") & "'") <= 0 Then
            MessageBox.Show("删除样板有误！可能是没有读写权限，或网络不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        claDatumBusi.YbwjDelete(zo_forFileMana.Wj8RowV, zc_Bmc, modFilesOu2.z_GetYbName(nYbbh))
        za_YbTime.Remove(nYbbh)
        oYbRowV.Row.Delete()
        zo_Wj1dView.Table.AcceptChanges()
        z_YbListInit(-1)
    End Sub

    Private Sub forFilesOut_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Workbooks edited since they were fetched go back to the library (YbwjUpLoad skips the
        ' unchanged ones).
        If zo_Wj1dView Is Nothing Then Return
        For Each oYbRowV As DataRowView In zo_Wj1dView
            Dim nYbbh As Integer = CInt(oYbRowV("ybbh"))
            If Not za_YbTime.ContainsKey(nYbbh) Then Continue For
            Dim cErr As String = claDatumBusi.YbwjUpLoad(zo_forFileMana.Wj8RowV, zc_Bmc, modFilesOu2.z_GetYbName(nYbbh), _
                                     modFilesOu2.z_GetTempYbFile(zc_YbPath, oYbRowV("ybmc").ToString.Trim), za_YbTime(nYbbh))
            If cErr <> "" Then MessageBox.Show("保存报表样板‘" & oYbRowV("ybmc").ToString.Trim & "’有误！" & vbCrLf & cErr, "提示")
        Next
    End Sub

#End Region
End Class
