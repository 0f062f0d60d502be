' A label shows one information-item title, and clicking it pops up a category menu fetched for
' its item number. Picking a menu entry takes one of two routes: an entry with a submenu records
' the chosen directory and opens the file manager once that submenu closes, while a plain entry
' opens a tree-browse window whose node selection does the same when the window closes. The event
' handlers pass their choices along through zc_Bmc, zc_wjfl and lSelected, and z_OpenWjglq copies
' these and the item number into claPubuni2 before calling the opener. z_New must run first, since
' it sets the font size that the hover handlers reuse and leaves the control disabled.
Imports dllLihe_cj.claPubunit
Imports dllLihe_cj2.clabasw
Imports dllCommon_cj.claPubuni3
Imports dllCommon_cj.clafile
Imports Microsoft.Win32

Partial Public Class cjLabel_a

    '该控件代表一个 "类型-信息项" 元素. 
    '分类项目标题在其父窗体中显示, 示例: 
    ' <<<<小说著作>>>>，该控件甯显示一个信息项, 比如: 喂鹿记
    '  "喂鹿记" 总是位于 "小说著作" 项下, 双击 "小说著作",将执行查询，列出数据框架目录下所有的 "小说著作" 的记忆卡. 

    Private lSelected As Boolean = False
    ''' <summary>
    ''' Name of the clicked top-level menu item minus its first two characters; Closing sets it, and
    ''' both the tree browse and the file manager read it.
    ''' </summary>
    Private zc_Bmc As String = ""
    ''' <summary>
    ''' Directory chosen from a submenu item or tree node, also stored without the first two
    ''' characters of its name.
    ''' </summary>
    Private zc_wjfl As String = ""

    Public zn_Xxkbh As Integer
    ''' <summary>
    ''' Whole-number point size set by z_New; the hover handlers rebuild the font with it, so z_New
    ''' must run before the mouse enters.
    ''' </summary>
    Private zn_FontSize As Integer
    Private WithEvents zo_XmFlCMStrip As ContextMenuStrip = Nothing
    Private WithEvents zo_WjFl_CMStrip As modXxkCMStripCrea.claFlCMStrip = Nothing

    Private Sub cjLabel_a_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub z_New(ByVal nFontSize As Single, ByVal nFontColor As Integer, ByVal nXxkbh As Integer, ByVal cXxkmc As String)

        ' Sizes below 9 are raised to 9, then CInt rounds to even, so 10.5 becomes 10 and 11.5
        ' becomes 12.
        If nFontSize < 9 Then
            nFontSize = 9
        End If

        Me.zn_FontSize = CInt(nFontSize)
        Me.zn_Xxkbh = nXxkbh

        '设置字体颜色
        Me.Label1.ForeColor = Color.FromArgb(nFontColor)

        '设置字号
        Me.Label1.Font = New Font(Me.Label1.Font.Name, Me.zn_FontSize, FontStyle.Bold)

        '载入显示
        Me.Label1.Text = cXxkmc
        ' The control is sized from the label after its text and font are set, one pixel larger
        ' each way.
        Me.Height = Me.Label1.Height + 1
        Me.Width = Me.Label1.Width + 1

        '该子分类项尚未建立有效的WJD文件时Disable
        Me.Enabled = False
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        '点击后弹出分类目录菜单，供选择。选择后将选中文件目录显示于左边的“文件目录:” label1后面

        Dim Position As System.Drawing.Point = New System.Drawing.Point(Cursor.Position)

        ' A struck-out label first asks the main form to add the link, and shows nothing if the
        ' control is still disabled afterwards.
        If Me.Label1.Font.Strikeout = True Then
            MainMdiForm.z_AddXmFlLink(Me, 1)

            If Me.Enabled = False Then
                Exit Sub
            End If
        End If

        ' A new menu is fetched on each click, and assigning the WithEvents field wires up its
        ' Closing and Closed handlers.
        zo_XmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(zn_Xxkbh)
        If zo_XmFlCMStrip Is Nothing Then
            Exit Sub
        End If

        zo_XmFlCMStrip.Show(Position)
        zo_XmFlCMStrip.Focus() '使获得焦点(就是选中)

    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Dim nStyle As FontStyle
        nStyle = Me.Label1.Font.Style
        ' Italic and underline are added on top of the current style, so a bold label stays bold
        ' while hovered.
        Me.Label1.Font = New Font(Me.Label1.Font.Name, Me.zn_FontSize, nStyle Or FontStyle.Italic Or FontStyle.Underline)
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        ' This drops the hover italic and underline, leaving either plain bold or plain strikeout,
        ' so any label that is not bold ends up struck out.
        If Me.Label1.Font.Bold = False Then
            Me.Label1.Font = New Font(Me.Label1.Font.Name, Me.zn_FontSize, FontStyle.Strikeout)
        Else
            Me.Label1.Font = New Font(Me.Label1.Font.Name, Me.zn_FontSize, FontStyle.Bold)
        End If
    End Sub

    Private Sub zo_XmFlCMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_XmFlCMStrip.Closing
        '这个Closing事件可以是点击menu-item或者点击menu外面，使menu关闭(Esc)而引发的。
        '这个事件引发时，点中的menu-item还没有执行其Click事件!
        '前者为e.CloseReason=Madmatic，后者为e.CloseRason=AppClicked
        '有了menu-item还会再引发另一个Closed事件。
        'e.Cancel=True时表示取消关闭menu。

        Dim MenuItem As Object
        Dim oWj2Item As Object
        ' Only a close caused by an item click is handled; Esc or a click outside leaves the
        ' fields unchanged. Closing fires before the item's Click, so the choice is read from the
        ' Selected flags.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each MenuItem In CType(sender, ContextMenuStrip).Items
            If MenuItem.Selected Then
                Dim jstj1 As ToolStripMenuItem = CType(MenuItem, ToolStripMenuItem)
                zc_Bmc = jstj1.Name.Substring(2)

                ' An item with a non-empty dropdown is a category menu. The chosen subitem is
                ' remembered here, and the file manager opens later in that dropdown's Closed
                ' handler.
                If jstj1.DropDown Is Nothing = False AndAlso jstj1.DropDownItems.Count > 0 Then '是flMenu
                    zo_WjFl_CMStrip = CType(CType(MenuItem, ToolStripMenuItem).DropDown, modXxkCMStripCrea.claFlCMStrip)

                    For Each oWj2Item In zo_WjFl_CMStrip.Items
                        If oWj2Item.Selected Then
                            zc_wjfl = oWj2Item.name.ToString.Substring(2)
                            '确定点击后lSelected=True
                            lSelected = True
                            Exit Sub
                        End If
                    Next
                    Exit Sub
                Else  '原类：是xxkMenu
                    ' The title joins the label text and the item text with a full-width
                    ' backslash, so "A" and "B" give "A＼B". The window is placed one pixel below
                    ' and to the right of the cursor.
                    Dim xmflmc As String = Me.Label1.Text.Trim + "＼" + jstj1.Text.Trim
                    Dim ScreenX As Integer = Cursor.Position.X + 1
                    Dim ScreenY As Integer = Cursor.Position.Y + 1
                    z_FlBrowShow_a(xmflmc, ScreenX, ScreenY)
                    Exit Sub
                End If

            End If
        Next

    End Sub

    Private Sub zo_XmFlCMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_XmFlCMStrip.Closed
        ' This runs after Closing, so z_FlBrowShow_a, called from Closing, still sees the menu;
        ' clearing the field here also detaches its handlers.
        zo_XmFlCMStrip = Nothing
    End Sub

    Private Sub zo_WjFl_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_WjFl_CMStrip.Closed
        '只有选中文件目录项后才能打开文件管理器(lselected=True)
        If lSelected = True Then
            ' The flag is cleared before opening, so a later close with no choice opens nothing.
            lSelected = False
            '打开文件管理器
            z_OpenWjglq()
        End If

        zo_WjFl_CMStrip = Nothing
    End Sub

    Private Sub z_OpenWjglq()
        '打开文件管理器
        dllLihe_cj2.claPubuni2.CurXxkbh = Me.zn_Xxkbh
        dllLihe_cj2.claPubuni2.CurBmc = Me.zc_Bmc
        dllLihe_cj2.claPubuni2.Curwjfl = Me.zc_wjfl
        dllLihe_cj2.modGloba2.shaSearUnique = "--NO"
        modSearCondi.OpenWjglq()
    End Sub

    '以下是处理目录浏览
    Private WithEvents zo_forFlBrow_a As forFlBrowse = Nothing
    ''' <summary>
    ''' The item list is read from zo_XmFlCMStrip, which is still set because this is called from
    ''' the menu's Closing handler, before Closed clears it.
    ''' </summary>
    Private Sub z_FlBrowShow_a(ByVal cTitle As String, ByVal nX As Integer, ByVal nY As Integer)
        Dim oDataView As DataView
        Dim oFont As Font
        '取列表子项目视图
        oDataView = modXxkCMStripAcce.GetWj2View(zo_XmFlCMStrip, zc_Bmc)

        '获得目录列表用字体
        oFont = New Font(dllLihe_cj.claPubunit.cjFontType, dllLihe_cj.claPubunit.cjFontSize)

        ' A window is created only when none is open; otherwise the open one is reused.
        If zo_forFlBrow_a Is Nothing Then
            zo_forFlBrow_a = New forFlBrowse(cTitle)
            zo_forFlBrow_a.FlTreeView.Font = oFont
        End If

        modFlBrowse.z_FlBrowseShow(zo_forFlBrow_a, oDataView, CInt(dllLihe_cj2.claPubuni2.nFlExpand), oFont, nX, nY, "", cTitle)

    End Sub

    Private Sub zo_forFlBrow_a_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles zo_forFlBrow_a.FormClosing
        ' The file manager opens only when the window closes with state "IsNodeSelect", using the
        ' selected node's name minus its first two characters; the window is disposed in every
        ' case.
        If zo_forFlBrow_a.zc_State Is Nothing = False AndAlso zo_forFlBrow_a.zc_State = "IsNodeSelect" Then

            zc_wjfl = zo_forFlBrow_a.FlTreeView.SelectedNode.Name.Substring(2)

            z_OpenWjglq()
        End If

        If Not zo_forFlBrow_a Is Nothing Then
            zo_forFlBrow_a.Dispose()
            zo_forFlBrow_a = Nothing
        End If
    End Sub
End Class
