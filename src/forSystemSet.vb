' Edits the program's settings: the current data set, the main window caption and background
' picture, the tab link list, the font size, the tab grouping mode, and the tip messages. On load,
' the data set table is read into za_DataConll, and z_Load copies the values in claPubuni2 into
' the controls. Most controls write to claPubuni2 as soon as they change and push the change to
' MainMdiForm. The grouping mode and its expansion are written only when the form closes. A data
' set switch checks the password, asks for confirmation, saves the choice and reloads the main
' window and then this form.
Imports dllLihe_cj
Imports dllLihe_cj2

Public Class forSystemSet
    ''' <summary>
    ''' These are parallel arrays: the label at index i names the size at the same index.
    ''' z_Comb2FSizeInit needs the sizes in ascending order.
    ''' </summary>
    Private za_SysFontId() As String = {"小", "小中", "中", "大"}
    Private za_SysFontSize() As Single = {9.0, 10.0, 11.0, 13.0}

    ''' <summary>
    ''' Each row is one data set, with its name in column 0 and its path in column 1. The current
    ''' set is the row whose path equals shaDataConllPath.
    ''' </summary>
    Private za_DataConll(,) As String
    ''' <summary>
    ''' Passed to modDataConll on every read and save of the table, and to forDataConll.
    ''' </summary>
    Private zn_DataConllChoice As Integer

#Region "窗体事件及设置过程"
    ''' <summary>
    ''' The grouping mode maps to 0 when radiXxkFl is checked and to 1 otherwise. The main window
    ''' tabs are rebuilt through z_ShowXxkNew only when that value actually changes.
    ''' </summary>
    Private Sub forSystemSet_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '设置改变，改变登记表
        If CInt(combFlExpa.SelectedIndex) <> claPubuni2.nFlExpand Then
            claPubuni2.nFlExpand = combFlExpa.SelectedIndex
        End If

        Dim zo_Change As Boolean = False
        If radiXxkFl.Checked Then
            If claPubuni2.nXxkFlCMStrip <> 0 Then
                claPubuni2.nXxkFlCMStrip = "0"
                zo_Change = True
            End If
        Else
            If claPubuni2.nXxkFlCMStrip <> 1 Then
                claPubuni2.nXxkFlCMStrip = "1"
                zo_Change = True
            End If
        End If

        If zo_Change Then
            MainMdiForm.z_ShowXxkNew()
        End If
    End Sub

    Private Sub forSystemSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This keyword matches the topic id "40" that HelpButtonClicked opens.
        Me.HelpProvider1.SetHelpKeyword(Me, "40")

        Dim mDataConllType As Integer = 0
        ' Both the table and the type index come back from this call. The type index then becomes
        ' the combo's initial selection.
        modDataConll.FromDataConllFile(zn_DataConllChoice, mDataConllType, za_DataConll)

        combSjj.Font = New Drawing.Font(cjFontType, cjFontSize)
        ' Setting SelectedIndex inside z_CombSjjInt raises combSjj_SelectedIndexChanged. That
        ' handler returns early when the selected row is already the current data set.
        z_CombSjjInt(mDataConllType)

        z_Load()
    End Sub

    Private Sub z_Load()
        tex2MainName.Text = claPubuni2.MainCaption
        tex2PicFile.Text = claPubuni2.MainPicFile

        ' Checked is set only for the value 1, so the designer state stands otherwise. A change
        ' raises chec2XxkList_CheckedChanged, which shows but2FontColor and then exits because the
        ' setting already equals 1.
        If claPubuni2.XxkLinkShow = 1 Then
            chec2XxkList.Checked = True
        End If

        ' Rebuilding the combo raises comb2FontSize_SelectedIndexChanged. It stops early when
        ' cjFontSize already equals the chosen size, but when the ascending search picks a larger
        ' size, that size is saved and the tabs are rebuilt.
        z_Comb2FSizeInit()

        ' Checking either radio button raises radiXxkFl_CheckedChanged, which shows or hides
        ' panFlExpa to match.
        If claPubuni2.nXxkFlCMStrip = 0 Then
            radiXxkFl.Checked = True
        Else
            radiXxkXm.Checked = True
        End If

        combFlExpa.SelectedIndex = claPubuni2.nFlExpand
    End Sub

    Private Sub forSystemSet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.butCancel.Focus()
    End Sub

    Private Sub forSystemSet_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "40")
    End Sub
#End Region

#Region "数据集"
    Private Sub combSjj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combSjj.SelectedIndexChanged
        Dim mn_SjjIndex As Integer = combSjj.SelectedIndex

        ' There are three guards: no selection, an index beyond the table rows, or a row that is
        ' already the current set. The last guard also absorbs the reselections made by the revert
        ' calls below.
        If (mn_SjjIndex < 0) OrElse (za_DataConll.GetLength(0) <= mn_SjjIndex) OrElse (za_DataConll(mn_SjjIndex, 1) = shaDataConllPath) Then
            Exit Sub
        End If

        ' On any refusal, the combo goes back to the current set's row. That nested event then
        ' stops at the guard above. If z_GetSjjIndex returns -1, the selection is cleared and the
        ' guard stops at the first test.
        Dim zo_Result As Boolean = z_ChecSjjMm()
        If Not zo_Result Then
            combSjj.SelectedIndex = z_GetSjjIndex()
            Exit Sub
        End If

        Dim zs_DataConllName As String = za_DataConll(mn_SjjIndex, 0)
        Dim zs_DataConllPath As String = za_DataConll(mn_SjjIndex, 1)
        ' A path with no data set is refused after showing its name and path.
        If Not DTConllExist(zs_DataConllPath) Then
            Dim zs_msg As String = "数据集名称：" & zs_DataConllName & vbCrLf & "数据集路径：" & zs_DataConllPath & vbCrLf & vbCrLf & "在该路径中没有数据集，操作无效。"
            MessageBox.Show(zs_msg, "提示", MessageBoxButtons.OK)
            combSjj.SelectedIndex = z_GetSjjIndex()
            Exit Sub
        End If

        Dim zo_Flag As DialogResult = MessageBox.Show("变更‘数据集’后，将更新整个系统。", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        If zo_Flag <> Windows.Forms.DialogResult.OK Then
            combSjj.SelectedIndex = z_GetSjjIndex()
            Exit Sub
        End If

        ' Mode 1 writes the chosen row as current, as the comment below says.
        Dim zs_iFromDataConllChoice As String = zn_DataConllChoice.ToString
        '写入dataConll.dat后,更新数据集对象
        modDataConll.SaveDataConll(zs_iFromDataConllChoice, mn_SjjIndex, za_DataConll, 1)

        ' The file manager window is closed before the main window reloads from the new data set.
        If forFileManager.Wj8RowV IsNot Nothing Then forFileManager.Close()
        MainMdiForm.z_Load()

        MainMdiForm.z_Shown()

        '更新Me
        z_Load()
    End Sub

    Private Sub butSjjSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSjjSet.Click
        Dim mo_DataConllSet As New forDataConll(za_DataConll, zn_DataConllChoice, combSjj.SelectedIndex)

        mo_DataConllSet.ShowDialog()

        Dim mn_DataConllType As Integer = 0
        ' The table is reread from file because the dialog may have added, removed or renamed
        ' rows.
        modDataConll.FromDataConllFile(zn_DataConllChoice, mn_DataConllType, za_DataConll)

        Dim zo_Change As Boolean = False
        '最新的数据集位置
        Dim mn_NewCurr As Integer = mo_DataConllSet.combSjj.SelectedIndex
        '原来的数据集位置
        Dim mn_OldCurr As Integer = z_GetSjjIndex()
        '与当前数据集不同，要改变
        If mo_DataConllSet.za_DataConll(mn_NewCurr, 1) <> shaDataConllPath Then
            If mn_OldCurr >= 0 Then
                Dim zs_msg As String = "是否变更数据集到‘" + mo_DataConllSet.za_DataConll(mn_NewCurr, 0) + "’？" + vbCrLf + vbCrLf + "注：变更‘数据集’后，将更新整个系统。"
                Dim zo_Flag As DialogResult = MessageBox.Show(zs_msg, "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If zo_Flag = Windows.Forms.DialogResult.Yes Then
                    zo_Change = True
                End If
            Else
                zo_Change = True
            End If
        End If

        If zo_Change Then
            '改变数据集
            modDataConll.CurrDataConllSet(mn_NewCurr, mo_DataConllSet.za_DataConll)

            If forFileManager.Wj8RowV IsNot Nothing Then forFileManager.Close()
            MainMdiForm.z_Load()

            MainMdiForm.z_Shown()

            '更新Me
            z_Load()
            z_CombSjjInt(mn_NewCurr)
        Else
            ' No switch, or a declined one: the dialog stored its selected row as current, so the
            ' loaded set is stored again, and its name (perhaps edited) goes to the caption.
            modDataConll.SaveDataConll(zn_DataConllChoice.ToString, mn_OldCurr, za_DataConll, 2)
            '数据集的名称改变了
            If za_DataConll(mn_OldCurr, 0) <> shaDataConllName Then
                shaDataConllName = za_DataConll(mn_OldCurr, 0)
                MainMdiForm.Text = claPubuni2.MainCaption & " - [" & shaDataConllName & "]"
            End If
            z_CombSjjInt(mn_OldCurr)
        End If
        ' Disposed for the same reason as this window (MainMdiForm.M3SystemSet_Click).
        mo_DataConllSet.Dispose()
    End Sub
#End Region

#Region "主窗口"
    Private Sub tex2MainName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tex2MainName.KeyPress
        ' The Enter key moves focus to the next control. That raises LostFocus, which commits the
        ' caption.
        If e.KeyChar = ChrW(13) Then
            Me.SelectNextControl(Me, True, False, False, False)
        End If
    End Sub

    Private Sub tex2MainName_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tex2MainName.LostFocus
        ' The trimmed text is compared, so only a real change rewrites the caption and the title
        ' "caption - [data set name]".
        If tex2MainName.Text.Trim <> claPubuni2.MainCaption Then
            claPubuni2.MainCaption = tex2MainName.Text.Trim
            MainMdiForm.Text = claPubuni2.MainCaption & " - [" & shaDataConllName & "]"
        End If
    End Sub

    Private Sub but2PicBrower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but2PicBrower.Click
        Dim mo_FileDialog0 As FileDialog = New OpenFileDialog()
        ' The dialog is held as FileDialog, so the cast is needed to reach Multiselect.
        CType(mo_FileDialog0, OpenFileDialog).Multiselect = False

        Dim zs_FileName As String = tex2PicFile.Text.Trim
        ' The previous file and folder are preset only when that folder still exists.
        If zs_FileName.Length > 0 Then
            Dim zs_Dir As String = System.IO.Path.GetDirectoryName(zs_FileName)
            If System.IO.Directory.Exists(zs_Dir) Then
                mo_FileDialog0.FileName = zs_FileName
                mo_FileDialog0.InitialDirectory = zs_Dir
            End If
        End If

        If mo_FileDialog0.ShowDialog = DialogResult.OK Then
            ' Choosing the same file leaves everything unchanged.
            If tex2PicFile.Text = mo_FileDialog0.FileName Then
                Exit Sub
            End If

            Try
                ' The old image is disposed only after the new one loads. If FromFile throws, the
                ' panel, the text box and the setting all keep their old values.
                Dim zo_OldImage As System.Drawing.Image = MainMdiForm.Panel1.BackgroundImage
                MainMdiForm.Panel1.BackgroundImage = System.Drawing.Image.FromFile(mo_FileDialog0.FileName)
                If zo_OldImage IsNot Nothing Then zo_OldImage.Dispose()
                tex2PicFile.Text = mo_FileDialog0.FileName
                claPubuni2.MainPicFile = mo_FileDialog0.FileName
            Catch ex As Exception
                MessageBox.Show("不是图形文件，选择无效！", "提示")
            End Try
        End If
    End Sub

    Private Sub but2FontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but2FontColor.Click
        Dim mo_ColorDialog1 As New ColorDialog()
        mo_ColorDialog1.Color = [Color].FromArgb(claPubuni2.XxkLinkFontArgb)
        Dim mo_DialogResult As DialogResult = mo_ColorDialog1.ShowDialog()
        If mo_DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim argb As Integer = mo_ColorDialog1.Color.ToArgb
        ' Opaque black is stored as 0. So choosing black while the setting is 0 counts as no
        ' change, and the list colour is not reapplied.
        If argb = &HFF000000 Then
            argb = 0
        End If
        If argb = claPubuni2.XxkLinkFontArgb Then
            Exit Sub
        End If

        claPubuni2.XxkLinkFontArgb = argb

        MFormXxkListColor(argb)
    End Sub

    Private Sub chec2XxkList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chec2XxkList.CheckedChanged
        ' The colour button is visible only while the list is shown. The setting and the main
        ' window change only when the stored value differs.
        If chec2XxkList.Checked Then
            but2FontColor.Visible = True
            If claPubuni2.XxkLinkShow = 1 Then
                Exit Sub
            End If

            claPubuni2.XxkLinkShow = 1
            MFormXxkListVisible(True)
        Else
            but2FontColor.Visible = False
            If claPubuni2.XxkLinkShow = 0 Then
                Exit Sub
            End If

            claPubuni2.XxkLinkShow = 0
            MFormXxkListVisible(False)
        End If
    End Sub

    Private Sub comb2FontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comb2FontSize.SelectedIndexChanged
        ' The selected index maps straight to a size; for example, index 2 ("中") gives 11.0.
        Dim fs As Single = za_SysFontSize(comb2FontSize.SelectedIndex)
        If cjFontSize = fs Then
            Exit Sub
        End If

        cjFontSize = fs
        ' The new size is persisted before the combo font and the main window tabs are refreshed
        ' with it.
        claPubuni2.SavePubunit()

        combSjj.Font = New Drawing.Font(cjFontType, cjFontSize)

        MainMdiForm.z_ShowXxkNew()
    End Sub

    Private Sub radiXxkFl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiXxkFl.CheckedChanged
        If radiXxkFl.Checked Then
            ' The expansion choice applies only to the other grouping mode, so it is hidden for
            ' radiXxkFl.
            panFlExpa.Visible = False
        Else
            panFlExpa.Visible = True
        End If
    End Sub
#End Region

#Region "小贴士状态"
    ''' <summary>
    ''' 一些特定操作要弹出‘小贴士’窗口，显示操作的提示信息。
    ''' 若选择了‘不再显示该提示信息’，则多次操作时不再弹出提示窗口，可以恢复显示全部提示信息。
    ''' </summary>
    Private Sub butTsxxSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTsxxSet.Click
        Dim zs_msg As String = "本软件针对一些特定操作，会弹出‘小贴士’窗口，显示该项操作的提示信息。在‘小贴士’窗口中，如果用户选择了‘忽略该提示信息’，则以后再进行该操作时，就不再弹出提示信息窗口了。" + vbCrLf + vbCrLf + "如果要恢复显示全部提示信息，按『确认』键；否则，按『取消』键。"
        Dim zo_Flag As DialogResult = MessageBox.Show(zs_msg, "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        If zo_Flag <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' With no table or no rows there is nothing to restore, and the database table is left
        ' alone too.
        If (dllLihe_cj2.modMsgBox.zo_TsbhTable Is Nothing) OrElse (dllLihe_cj2.modMsgBox.zo_TsbhTable.Rows.Count = 0) Then
            Exit Sub
        End If

        ' Clearing the rows and accepting the changes empties the table in memory. The delete
        ' below then empties the stored table as well, so the two stay in step.
        dllLihe_cj2.modMsgBox.zo_TsbhTable.Rows.Clear()
        dllLihe_cj2.modMsgBox.zo_TsbhTable.AcceptChanges()

        '删除库表中的所有值
        claDatumBusi.ChangeJlTable("Delete From WJTSXX")
    End Sub
#End Region

#Region "私有过程"
    Private Sub z_Comb2FSizeInit()
        comb2FontSize.Items.Clear()
        comb2FontSize.Items.AddRange(za_SysFontId)

        '获取与cjFontSize最接近的字体尺寸指标
        Dim i As Integer
        Dim mn_MaxIndex As Integer = za_SysFontSize.Length - 1 '最大索引值
        ' The loop stops at the first size not smaller than cjFontSize. For example, 10.5 stops at
        ' i = 2 (11.0). A size of 14 runs past the end with i = 4, which is clamped to 3 (13.0).
        For i = 0 To mn_MaxIndex
            If cjFontSize <= za_SysFontSize(i) Then
                Exit For
            End If
        Next
        If i > mn_MaxIndex Then
            i = mn_MaxIndex
        End If

        comb2FontSize.SelectedIndex = i
    End Sub

    Protected Sub z_CombSjjInt(ByVal nIndex As Integer)
        ' The combo is refilled from column 0. An nIndex of -1 leaves it with no selection.
        combSjj.Items.Clear()

        For i As Integer = 0 To za_DataConll.GetLength(0) - 1
            combSjj.Items.Add(za_DataConll(i, 0))
        Next
        combSjj.SelectedIndex = nIndex
    End Sub

    ''' <summary>
    ''' Returns the first row whose path equals shaDataConllPath, or -1 when there is none.
    ''' </summary>
    Private Function z_GetSjjIndex() As Integer
        Dim mn_SjjIndex As Integer = -1
        For i As Integer = 0 To za_DataConll.GetLength(0) - 1
            If za_DataConll(i, 1) = shaDataConllPath Then
                mn_SjjIndex = i
                Exit For
            End If
        Next

        Return mn_SjjIndex
    End Function

    Private Function z_ChecSjjMm() As Boolean
        Dim zo_Result As Boolean = False
        Dim mn_index As Integer = combSjj.SelectedIndex
        ' The bounds (0, 1) give one row with two columns, so the chosen name and path are passed
        ' as a table of a single data set.
        Dim za_ChooseDataCxtent(0, 1) As String
        za_ChooseDataCxtent(0, 0) = za_DataConll(mn_index, 0)
        za_ChooseDataCxtent(0, 1) = za_DataConll(mn_index, 1)

        '获取参数表中的密码
        Dim zo_PWResult As Object = claPubuni2.GetPassWord(za_ChooseDataCxtent(0, 1))
        Dim mo_DialogResult0 As DialogResult

        ' An empty stored password passes without a prompt. Otherwise, only an OK from forStartPW
        ' counts as success.
        If zo_PWResult = "" Then
            mo_DialogResult0 = Windows.Forms.DialogResult.OK
        Else
            Dim mo_forStartPw0 As New forStartPW(0, za_ChooseDataCxtent, 2)
            mo_DialogResult0 = mo_forStartPw0.ShowDialog()
            mo_forStartPw0.Dispose()
        End If

        If mo_DialogResult0 = Windows.Forms.DialogResult.OK Then
            zo_Result = True
        Else
            zo_Result = False
        End If

        Return zo_Result
    End Function
#End Region
End Class
