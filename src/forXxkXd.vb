' Runs a wizard dialog where the user picks an information library in CjXxkCombo1, picks one of
' its entries in XmListBox, and sees that entry's classification tree in FlTreeView. The entries
' come from the library's context menu strip, and choosing one runs z_FrashWj5RowV and then
' z_NewFlTree. The setting buttons open edit dialogs and raise the zl_Cur flags, which are handed
' to forFileManager when the dialog closes without OK. Window size and one splitter distance are
' read through claPriPara when the form is built and written back on close only if they changed.
Imports dllCommon_cj
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2

Partial Public Class forXxkXd
    Inherits for_Model2
    ''' <summary>
    ''' Menu strip of the loaded library; only its exact ToolStripMenuItem items are counted, so an
    ''' XmListBox index and a menu item position stay in step.
    ''' </summary>
    Private zo_XmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip
    ''' <summary>
    ''' Row of the selected entry; Nothing when no library is loaded, the selection matches no item,
    ''' or the item is disabled.
    ''' </summary>
    Private zo_Wj5RowV As DataRowView
    ''' <summary>
    ''' Each flag only ever goes from False to True here, and FormClosing passes them on.
    ''' </summary>
    Private zl_CurWj5Edited As Boolean = False, zl_CurWj1bEdited As Boolean = False, zl_CurWj2Edited As Boolean = False, zl_CurAllXmFl As Boolean = False
    ''' <summary>
    ''' Size and splitter distance at opening, compared on close to decide whether to save.
    ''' </summary>
    Private zn_Width As Integer = 0, zn_Height As Integer = 0, zn_SpliXmFlDist As Integer = 0
    ''' <summary>
    ''' Library, file and classification the dialog was opened on; the edit buttons set the zl_Cur
    ''' flags only for this library (and file).
    ''' </summary>
    Private zn_xxkbh As Integer, zc_Bmc As String, zc_Wjfl As String

#Region " 窗体初始化"
    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        XmListBox.Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize)     '这种字体编号长度 仿宋GB2312 no.134 
        FlTreeView.Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize)
        labXxkXm.Text = ""
        labXxkFl.Text = ""
        ' The combo calls z_XxkComboDeleg with the library number each time the user picks a
        ' library.
        CjXxkCombo1.DelegDeliver = AddressOf z_XxkComboDeleg
        Dim _
            aryString() _
            As String =
                DirectCast(
                    claPriPara.z_GetXxkXd(),
                    String()
                    )
        ' When saved values are found, they are applied; the third element, the splitter distance,
        ' is optional, and Val turns non-numeric text into 0.
        If claPriPara.z_GetFormSize(aryString, zn_Width, zn_Height) Then
            Me.Width = zn_Width
            Me.Height = zn_Height
            If aryString.Length >= 3 Then
                zn_SpliXmFlDist = CInt(Val(aryString(2)))
                SpliXmFl.SplitterDistance = zn_SpliXmFlDist
            End If
        Else
            ' Without saved values the designer size is kept, so FormClosed writes values only
            ' after the user resizes.
            zn_Width = Me.Width
            zn_Height = Me.Height
            zn_SpliXmFlDist = SpliXmFl.SplitterDistance
        End If
        zn_xxkbh = nXxkbh
        zc_Bmc = cBmc
        zc_Wjfl = cWjfl
        ' Must come after the three fields are set, because z_CtrlInit reads them.
        z_CtrlInit()
    End Sub

    Private Sub forXxkXd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '设置窗体的信息聚焦 
        Me.HelpProvider1.SetHelpKeyword(Me, "36")                                   '帮助内容的编号定位 
        z_XxkFl_mc()
    End Sub

    Private Sub forXxkXd_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Scales the layout once for the display size before the form takes input.
        z_CtrlsBuju_bc()
        FlTreeView.Focus()  '让窗体第一次打开时，在信息分类Treeview节点上显示 向上键 向下键 按钮等图案
        ' While the main window's thread is still updating, the library list may be incomplete;
        ' the refresh button reruns z_CtrlInit later.
        If MainMdiForm.zo_AsyncThread IsNot Nothing AndAlso MainMdiForm.zo_AsyncThread.IsAlive Then
            butRefresh.Visible = True       '如果异步线程还在运行，显示刷新按钮，和传异步线程还在运行消息
            MessageBox.Show(
                "启动本对话框时，本软件主屏的信息库链接表还没有更新完毕，可能在信息库名称表中有不可选项。" & vbCrLf &
                "待‘信息库链接表’更新完毕后，按‘刷新’键，更新本对话框的‘信息库名称表’。", "提示")
        End If
    End Sub

#End Region

#Region " 按钮"

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " 关闭"
    Private Sub forXxkXd_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        ' Order is width, height, splitter; the constructor reads index 2 back as the splitter
        ' distance.
        If zn_Width <> Me.Width OrElse zn_Height <> Me.Height OrElse
           zn_SpliXmFlDist <> SpliXmFl.SplitterDistance Then
            Dim _
                aryString(2) _
                    As String,
                nHeight As Integer = Me.Height,
                nWidth As Integer = Me.Width
            aryString(0) = nWidth.ToString
            aryString(1) = nHeight.ToString
            aryString(2) = CStr(SpliXmFl.SplitterDistance)
            claPriPara.z_PutXxkXd(aryString)
        End If
        ' The form disposes itself once closed, so it cannot be shown again: once its modal loop has ended, as Mono raises
        ' FormClosed inside that loop, which went on with the disposed form as owner of new menus (data manager after 数据检索).
        BeginInvoke(New MethodInvoker(AddressOf Dispose))
    End Sub
#End Region

#Region "定制 用户控件 功能"

    '装载名称控件
    Private Sub z_XxkComboDeleg(ByVal nXxkbh As Integer)
        '通过使用nXxkbh 在z_NewXmList(nXxkbh as string, cBmc as string)中给前两个Label控件赋值，并生成信息分类FlTreeView
        If zo_XmFlCMStrip Is Nothing OrElse zo_XmFlCMStrip.zn_xxkbh <> nXxkbh Then
            ' Reached only when nothing is loaded yet or another library is chosen, so picking the
            ' same library again keeps the current selection.
            If Not SpliXmFl.Enabled Then
                SpliXmFl.Enabled = True
            End If
            ' An empty name selects the first entry unless an item's name, from its third
            ' character on, is also empty.
            z_NewXmList(nXxkbh, "")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the entry list and picks the entry whose menu name, from the third character,
    ''' equals cBmc; the last match wins and index 0 is the fallback. Example: items xxA and xxB
    ''' with cBmc "B" give counts 0 and 1, so index 1 is selected.
    ''' </summary>
    Private Sub z_NewXmList(ByVal nXxkbh As String, ByVal cBmc As String)
        XmListBox.Items.Clear()
        ' Nothing means the library has no strip; the else branch then clears labels, buttons and
        ' the tree.
        zo_XmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(CInt(nXxkbh))
        If Not zo_XmFlCMStrip Is Nothing Then
            Dim _
                nCount As Integer = -1,
                nSeleItem As Integer = 0,
                aObject As Object,
                nItem As System.Windows.Forms.ToolStripMenuItem
            For Each aObject In zo_XmFlCMStrip.Items
                ' Exact type-name comparison skips separators and other item types; z_FrashWj5RowV
                ' uses the same test so both count alike.
                If aObject.GetType.ToString = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
                    nCount += 1
                    nItem = DirectCast(aObject, ToolStripMenuItem)
                    If nItem.Name.Substring(2) = cBmc Then
                        nSeleItem = nCount
                    End If
                    XmListBox.Items.Add(nItem.Text)
                End If
            Next
            SpliXmFl.Enabled = True
            '更改 信息库XmCombo、会计科目Label
            labXxkXm.Text = CjXxkCombo1.CjComboBox1.Text.Trim & " → " & zo_XmFlCMStrip.zc_xmmc
            butXmSet.Text = zo_XmFlCMStrip.zc_xmmc & "设置"
            ' Setting the index raises SelectedIndexChanged, which loads the row and the tree.
            XmListBox.SelectedIndex = nSeleItem
        Else
            SpliXmFl.Enabled = False
            labXxkXm.Text = ""
            labXxkFl.Text = ""
            butXmSet.Text = "设置"
            butFlSet.Text = "设置"
            Dim nzero As Integer = 0
            FlTreeView.z_New(Nothing, nzero, 0)
        End If
    End Sub
#End Region

#Region "定制 编辑 功能"

    ''' <summary>
    ''' Maps the list index to a menu item with the same counting rule as z_NewXmList, then looks up
    ''' that item's row by the name from its third character.
    ''' </summary>
    Private Sub z_FrashWj5RowV()
        Dim nCurIndex As Integer = XmListBox.SelectedIndex,
            cWjmcTrim As String,
            nCurIndex2 As Integer = -1
        zo_Wj5RowV = Nothing
        For Each aObject As Object In zo_XmFlCMStrip.Items
            If aObject.GetType.ToString = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
                nCurIndex2 += 1
                If nCurIndex2 = nCurIndex Then
                    If DirectCast(aObject, ToolStripMenuItem).Enabled Then
                        cWjmcTrim = DirectCast(aObject, ToolStripMenuItem).Name.Substring(2)
                        zo_Wj5RowV = claDatumBusi.GetWj5RowV(zo_XmFlCMStrip.zo_Wj5View, cWjmcTrim)
                        Return
                    Else
                        zo_Wj5RowV = Nothing
                        Return
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub z_NewFlTree()
        Dim nTop As Integer = 0
        If Not zo_Wj5RowV Is Nothing Then
            '确定权限
            If zo_Wj5RowV("XmQx_i") >= XmAccessQx.Edit Then
                butFlSet.Enabled = True
                butXmSet.Enabled = True
            Else
                butFlSet.Enabled = False
                butXmSet.Enabled = False
            End If
            labXxkFl.Text = XmListBox.SelectedItem.ToString.Trim & " → " & zo_XmFlCMStrip.zc_wjfl
            butFlSet.Text = zo_XmFlCMStrip.zc_wjfl & "设置"
            Dim wj2View As DataView = CType(zo_Wj5RowV("wj2View"), DataView)
            ' The tree is built from the DataView stored in the row's wj2View column.
            FlTreeView.z_New(wj2View, nTop, 0)
        Else
            FlTreeView.z_New(Nothing, nTop, 0)
            butXmSet.Enabled = False
            butFlSet.Enabled = False
        End If
    End Sub

#End Region

#Region " 编辑框的定点定制和修改"
    ''' <summary>
    ''' Called from the constructor and from the refresh button, so a refresh applies the original
    ''' library, file and classification again.
    ''' </summary>
    Private Sub z_CtrlInit()
        '参数
        '  nXxkbh=信息库编号（示例：最初订个WJ8_v.Table[0]["xxkbh"]的数值）
        '  cBmc = 库内文件名称（尚未包括编号）
        '  cWjfl = 文件分类真名（名称）
        Dim bEnabled As Boolean = CjXxkCombo1.z_Load(zn_xxkbh)
        If bEnabled Then
            '转入库内文件标准名称重置例行程序，必须放在CjXxkCombo1.z_Load 之后
            z_NewXmList(zn_xxkbh, zc_Bmc)    '得到信息库名称，及指定文件名称之下的分类树
            ' The tree already exists here, because z_NewXmList selected an entry and built it;
            ' nodes are matched by the "FL" prefix plus the classification name.
            FlTreeView.z_SetSeleNode("FL" & zc_Wjfl)
        Else
            SpliXmFl.Enabled = False
        End If
    End Sub

    Private Sub z_XxkFl_mc()
        '设置窗体标题和 切换控件组的使用名称
        Me.Text = claPubuni2.cMc_Xxk & "向导"
        butXxkSet.Text = claPubuni2.cMc_Xxk & "设置"
    End Sub

    Private Sub z_CtrlsBuju_bc()
        ' Below 110 the designer layout stays. At 125 a splitter distance of 200 becomes 250, and
        ' a bottom part 40 high gives 40 × 0.25 = 10, so the form splitter moves up 10 and the
        ' bottom grows to 50.
        If shaSysSizeLarge < 110 Then
            Exit Sub
        End If
        SpliXxkFl.SplitterDistance = CInt(SpliXxkFl.SplitterDistance * shaSysSizeLarge / 100) '会计科目 信息分类 分割长度
        SpliXm.SplitterDistance = CInt(SpliXm.SplitterDistance * shaSysSizeLarge / 100)     '项目、
        SpliFl.SplitterDistance = CInt(SpliFl.SplitterDistance * shaSysSizeLarge / 100)     '信息分类 的 搜索按钮
        '设置项目按钮 并调整窗体高度
        Dim nBottomHeight As Integer = SpliForm.Height - SpliForm.SplitterDistance '减数（popuX X>1）*SysSize/100=popuX-TempPopuI
        Dim TempPopuI As Integer = CInt(nBottomHeight * (shaSysSizeLarge / 100 - 1))
        SpliForm.SplitterDistance -= TempPopuI           '信息分类 下部 取消 搜索按钮等 应该有的高度
        '设置信息分类、信息搜索按钮 并调整窗体宽度
        Dim nBottomWidth As Integer = SpliBottom.Width - SpliBottom.SplitterDistance
        TempPopuI = CInt(nBottomWidth * (shaSysSizeLarge / 100 - 1))
        SpliBottom.SplitterDistance -= TempPopuI           '信息分类 下部 取消 搜索按钮等 应该有的宽度
    End Sub
#End Region

#Region "帮助及热键"
    Private Sub forXxkXd_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles Me.HelpButtonClicked
        ' Topic 36 matches the help keyword set in Load.
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "36")
    End Sub

#End Region

#Region " 查询、设置、确定及取消按钮的创建和 取消模式，以及 设置 按钮功能的指定和使用 "

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles butConfirm.Click
        '信息检索按钮功能
        Dim _
            dr As DialogResult,
            forSF As forSearchFile
        ' With a library and entry loaded, the search opens on them and the tree's current
        ' classification; otherwise it uses the program-wide current values.
        If Not zo_XmFlCMStrip Is Nothing AndAlso Not zo_Wj5RowV Is Nothing Then
            forSF =
                New forSearchFile(zo_XmFlCMStrip.zn_xxkbh, zo_Wj5RowV("bmc").ToString.Trim, FlTreeView.zc_wjfl, 0)
        Else
            forSF =
                New forSearchFile(claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl, 0)
        End If
        dr = forSF.ShowDialog
        ' Closing with OK makes FormClosing skip the forFileManager refresh.
        If dr = System.Windows.Forms.DialogResult.OK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK              '指向前窗体HandOrmDR访问
            Me.Close()          'MainMdiForm主窗体处理 
        End If
    End Sub

    ''' <summary>
    ''' Opens the classification editor with the library limit and the entry's own permission, and
    ''' rebuilds the tree if anything was edited.
    ''' </summary>
    Private Sub butFlSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFlSet.Click
        '信息分类“设置”按钮功能
        Dim nLimit As XxkAccessQx = zo_XmFlCMStrip.zn_XxkQx,
            labText As String = labXxkFl.Text & " --设置",
            nUserQxi As Integer = CInt(zo_Wj5RowV("XmQx_i")),
            cBmcTrim As String = CStr(zo_Wj5RowV("bmc").Trim)
        With New forFlEdit(zo_XmFlCMStrip.zn_xxkbh, labText,
                           cBmcTrim, CType(zo_Wj5RowV("Wj2View"), DataView), nLimit, CType(nUserQxi, XmAccessQx))
            .ShowDialog()
            If .zl_IsEdited Then
                '完整更新分类树
                z_NewFlTree()
                ' Only edits to the file the dialog was opened on count for forFileManager.
                If zn_xxkbh = zo_XmFlCMStrip.zn_xxkbh AndAlso zc_Bmc = cBmcTrim AndAlso Not zl_CurWj2Edited Then
                    zl_CurWj2Edited = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the entry editor; after edits the list is rebuilt and the same file is selected again
    ''' by its name.
    ''' </summary>
    Private Sub butXmSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXmSet.Click
        '项目设置按钮功能
        Dim nXxkbh As Integer = zo_XmFlCMStrip.zn_xxkbh,
            cBmcTrim As String = CStr(zo_Wj5RowV("bmc").Trim)
        With New forXmEdit(nXxkbh, cBmcTrim, zo_XmFlCMStrip.zn_XxkQx, zo_XmFlCMStrip.zc_xmmc)
            .ShowDialog()
            If .zl_Wj5Edited Then
                z_NewXmList(nXxkbh, cBmcTrim)
            End If
            ' Flags are raised only for the library the dialog was opened on.
            If zn_xxkbh = nXxkbh Then
                If .zl_Wj5Edited AndAlso Not zl_CurWj5Edited Then
                    zl_CurWj5Edited = True
                End If
                If .zl_Wj1bEdited AndAlso Not zl_CurWj1bEdited Then
                    zl_CurWj1bEdited = True
                End If
            End If
        End With
    End Sub

    Private Sub butXxkSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXxkSet.Click

        Dim forXxk As forXxkEdit
        If zo_XmFlCMStrip Is Nothing Then
            ' With no library loaded, the editor opens on the first row of shaWJ8_v.
            Dim RowV As DataRowView = shaWJ8_v(0)
            forXxk = New forXxkEdit(CType(RowV("xxkbh"), Integer))
        Else
            forXxk = New forXxkEdit(zo_XmFlCMStrip.zn_xxkbh)
        End If
        forXxk.ShowDialog()
        If forXxk.zl_Wj8Edited Then
            '完成信息库链接表、信息库名称表 及 信息库分类参数（gnXxk) 的更新
            Dim _
                labWait _
                    As Label = ShowMess("正在更新信息库链接表 ...", Me)
            ' Refreshes the main window's library lists; DoEvents lets the wait label and window
            ' repaint between the two updates.
            MainMdiForm.z_ShowXxkNames()
            Application.DoEvents()
            MainMdiForm.z_ShowXxkAddLink()

            '信息库 信息库设置 Combo 重定位 及 更新第一位的“全部”（在此句子之前 gnXxk已经重新初始化）
            Dim _
                RowV As DataRowView = forXxk.DataGridView1.CurrentRow.DataBoundItem,
                nXxkbh As Integer = CInt(RowV("xxkbh")),
                bEnabled As Boolean = CjXxkCombo1.z_Load(nXxkbh)
            ' Reloads the combo on the library that is current in the editor's grid, then rebuilds
            ' the entry list with the first entry selected.
            If bEnabled Then
                If Not SpliXmFl.Enabled Then
                    SpliXmFl.Enabled = True
                End If
                z_NewXmList(nXxkbh, "")
            Else
                SpliXmFl.Enabled = False
            End If
            ' Any library edit raises this flag, whichever library was edited.
            If Not zl_CurWj5Edited Then
                zl_CurWj5Edited = True
            End If
            NoShow(labWait)
        End If
    End Sub

#End Region

#Region "定制 刷新按钮 功能"

    ''' <summary>
    ''' The button is hidden once the main window's thread has ended; either way the controls are
    ''' reloaded.
    ''' </summary>
    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        If MainMdiForm.zo_AsyncThread IsNot Nothing AndAlso MainMdiForm.zo_AsyncThread.IsAlive Then
        Else
            butRefresh.Visible = False
        End If
        z_CtrlInit()
    End Sub

#End Region

#Region "定制 信息 功能"
    ''' <summary>
    ''' The row must be loaded before the tree, because z_NewFlTree reads zo_Wj5RowV.
    ''' </summary>
    Private Sub XmListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles XmListBox.SelectedIndexChanged
        z_FrashWj5RowV()
        z_NewFlTree()
    End Sub

    Private Sub XmlistBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
        Handles XmListBox.DrawItem
        XmListBox.ItemHeight = 18
        e.DrawBackground()
        Dim myBrush As Brush = Brushes.Black
        ' Index -1 is drawn for an empty list, so only the background and focus rectangle are
        ' drawn then.
        If e.Index >= 0 Then
            e.Graphics.DrawString(CStr(XmListBox.Items(e.Index)), e.Font, myBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End If
        e.DrawFocusRectangle()
    End Sub
#End Region

#Region " 窗体关闭  "

    Private Sub forXxkXd_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        ' On OK the search result takes over; on any other close forFileManager is refreshed, but
        ' only when it has a current library row.
        If Not Me.DialogResult = DialogResult.OK Then
            If forFileManager.Wj8RowV IsNot Nothing Then
                forFileManager.z_FrashXm(zl_CurWj5Edited, zl_CurWj1bEdited)
                forFileManager.z_FrashFl(zl_CurWj2Edited, zl_CurAllXmFl)    '刷新forFileManager中被修改的信息
            End If
        End If
    End Sub

    Private Sub XmListBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles XmListBox.SizeChanged
        ' Keeps the button centred under the list: width 200 and button 80 give Left 60.
        butXmSet.Left = CInt(XmListBox.Width / 2 - butXmSet.Width / 2)
    End Sub

    Private Sub FlTreeView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlTreeView.SizeChanged
        ' Same centring for the classification button under the tree.
        butFlSet.Left = CInt(FlTreeView.Width / 2 - butFlSet.Width / 2)
    End Sub

#End Region

End Class
