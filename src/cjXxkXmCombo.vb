' Lets the user pick an information library and then a table inside it through two combo boxes,
' but the picking happens in context menu strips opened under each combo rather than in the
' combos' own lists. Each combo holds a single item whose text is overwritten to show the current
' choice. Library items are named "XXK" plus a number, and each carries a drop-down project strip
' whose item names hold the table name after a two-character prefix. Closing handlers record the
' clicked items into Xxkbh and Bmc, and the project strip's Closed handler then passes both to
' DelegDeliver. Call z_Load2 (or z_Load0 then z_Change) before the user clicks, since the click
' handlers expect the strips to exist.
Imports System
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class cjXxkXmCombo : Inherits System.Windows.Forms.UserControl

    '工具条菜单改变字符串
    Public Delegate Sub cjXxkXmCombo_Deleg(ByVal nXxkbh As Integer, ByVal cBmc As String)
    ''' <summary>
    ''' Receives the library number and table name each time a selection is completed; when left
    ''' Nothing, selections only update the control itself.
    ''' </summary>
    Public DelegDeliver As cjXxkXmCombo_Deleg = Nothing '工具条菜单改变传递

    ''' <summary>
    ''' Reset to Nothing whenever a strip is opened and at the start of each library strip closing,
    ''' so it is only set while a click on the library strip is being handled.
    ''' </summary>
    Private zo_XxkItem As ToolStripMenuItem = Nothing    '用户选择的信息库项
    Private zo_XmItem As ToolStripMenuItem = Nothing     '用户选择的项目项
    Public WithEvents XmFl_CMStrip As claXmFlCMStrip    '数据表菜单条

    Protected Xxkbh As Integer = 0                      '信息库编号
    Public Bmc As String = ""                           '表名称

    Private lSelected As Boolean = False

    Protected zl_SeleXxk As Boolean = False
    Protected zl_SeleXm_tmp As Boolean = False
    Private WithEvents Xxk_Fl_CMStrip As claXxkCMStrip
    Private WithEvents zo_XmFlCMStrip_tmp As claXmFlCMStrip
    ''' <summary>
    ''' Lowest project permission passed to z_Load0; kept so that forced-link strips built later get
    ''' the same enable rule.
    ''' </summary>
    Private zn_MinXmQx As Integer
    ''' <summary>
    ''' Set when a struck-out library item is clicked; the library strip's Closed handler reads it
    ''' to build and show the linked project strip after the first strip has gone.
    ''' </summary>
    Private zl_Selec_tmp As Boolean = False
    Private Sub cjXxkFlCombo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        z_Disposed2()
        z_Disposed()
    End Sub
    ''' <summary>
    ''' Closes any strip that is still on screen before dropping the reference, so that a popup does
    ''' not outlive the control.
    ''' </summary>
    Public Sub z_Disposed2()
        If Xxk_Fl_CMStrip IsNot Nothing Then
            If Xxk_Fl_CMStrip.Visible Then Xxk_Fl_CMStrip.Close()
        End If
        Xxk_Fl_CMStrip = Nothing

        If zo_XmFlCMStrip_tmp IsNot Nothing Then
            If zo_XmFlCMStrip_tmp.Visible Then zo_XmFlCMStrip_tmp.Close()
        End If
        zo_XmFlCMStrip_tmp = Nothing
    End Sub
    Public Sub z_Disposed()
        If XmFl_CMStrip IsNot Nothing Then
            If XmFl_CMStrip.Visible Then XmFl_CMStrip.Close()
        End If
        XmFl_CMStrip = Nothing
    End Sub

    Private Sub cjXxkFlCombo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
    ''' <summary>
    ''' If cBmc occurs anywhere in cBmc_NoEnabl as a substring, the start table is dropped. For
    ''' example, cBmc "CD" with cBmc_NoEnabl "AB,CD" gives IndexOf 3, so cBmc becomes "".
    ''' </summary>
    Public Sub z_Load2(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal nXmqx As Integer, ByVal cBmc_NoEnabl As String)
        z_Load0(nXmqx)
        If cBmc_NoEnabl <> "" Then
            Call Bmc_NoEnabl(Xxk_Fl_CMStrip, cBmc_NoEnabl)
            If cBmc <> "" Then
                If cBmc_NoEnabl.IndexOf(cBmc) >= 0 Then
                    cBmc = ""
                End If
            End If
        End If
        z_Change(nXxkbh, cBmc)
    End Sub
    ''' <summary>
    ''' Must run before z_Change, because it builds the library strip that FrashXmFlCMStrip
    ''' searches.
    ''' </summary>
    Public Sub z_Load0(ByVal nXmqx As Integer)
        labXxkmc.Text = claPubuni2.cMc_Xxk()
        Me.CjComboBox0.Font = New Drawing.Font(claPubunit.cjFontType, claPubunit.cjFontSize)
        Me.CjComboBox1.Font = New Drawing.Font(claPubunit.cjFontType, claPubunit.cjFontSize)

        ' Each combo keeps exactly one blank item at index 0; later code only rewrites Items(0),
        ' so the combo shows the choice without listing alternatives.
        Me.CjComboBox1.Items.Clear()
        Me.CjComboBox1.Items.Add("")
        Me.CjComboBox1.SelectedIndex = 0

        Me.CjComboBox0.Items.Clear()
        Me.CjComboBox0.Items.Add("")
        Me.CjComboBox0.SelectedIndex = 0

        Me.Xxk_Fl_CMStrip = CopyXxkXmCMStrip(CjComboBox0.Width, _
                                                CjComboBox0.Font.Size, nXmqx)
        zn_MinXmQx = nXmqx
    End Sub
    Public Sub z_Change(ByVal nXxkbh As Integer, ByVal cBmc As String)
        Xxkbh = nXxkbh
        Bmc = cBmc
        Call FrashXmFlCMStrip()
    End Sub
    ''' <summary>
    ''' Finds the library item whose name is "XXK" followed by Xxkbh (case-insensitive prefix). For
    ''' example, "xxk12" gives Val("12") = 12. When no item matches or no project strip comes back,
    ''' both combos, Bmc and the project strip are reset.
    ''' </summary>
    Private Sub FrashXmFlCMStrip()
        Dim oXxkItem As ToolStripMenuItem
        Dim lFound As Boolean = False
        For Each oXxkItem In Me.Xxk_Fl_CMStrip.Items
            If oXxkItem.Name.Length > 3 AndAlso Val(oXxkItem.Name.Substring(3)) = Xxkbh _
            AndAlso oXxkItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                Me.CjComboBox0.Items(0) = oXxkItem.Text
                lFound = True
                Exit For
            End If
        Next
        If lFound Then
            ' The project strip is looked up only after the library item is found; a Nothing
            ' result is treated the same as a missing library.
            Me.XmFl_CMStrip = GetXmFlCMStrip(Me.Xxk_Fl_CMStrip, Me.Xxkbh)
            If Me.XmFl_CMStrip IsNot Nothing Then
                Me.labXmmc.Text = Me.XmFl_CMStrip.zc_xmmc
                XmFlComboValue()
            Else
                lFound = False
            End If
        End If
        If lFound = False Then
            CjComboBox0.Items(0) = ""
            CjComboBox1.Items(0) = ""
            Me.Bmc = ""
            XmFl_CMStrip = Nothing
            Me.labXmmc.Text = claPubuni2.cMc_Xm()
        End If
    End Sub
    Private Function z_ChecXxkStrikeout(ByVal oXxkItem0 As ToolStripMenuItem) As Boolean
        Dim lStrikeout As Boolean = False
        If oXxkItem0.Font.Strikeout = True Then
            lStrikeout = True
        End If
        Return lStrikeout
    End Function
    ''' <summary>
    ''' Builds the project strip for a library item by way of MainMdiForm.z_AddXmFlLink. An item
    ''' that is not struck out gets that strip back unchanged. A struck-out item gets a copy sized
    ''' to the table combo, enabled by nMinXmQx, and stored back on the item through z_XxkItemSet;
    ''' the result may be Nothing.
    ''' </summary>
    Private Function z_ConnXxkItem(ByVal oXxkItem0 As ToolStripMenuItem, ByVal nMinXmQx As Integer) As claXmFlCMStrip
        Dim oXmFlCMStrip_a As claXmFlCMStrip = Nothing
        Dim nXxkbh As Integer
        Dim oLabel_a As cjLabel_a
        nXxkbh = Val(oXxkItem0.Name.Substring(3))
        oLabel_a = GetLabel_a(nXxkbh)
        Dim oXmFlCMStrip As claXmFlCMStrip
        oXmFlCMStrip = MainMdiForm.z_AddXmFlLink(oLabel_a, 1)

        If oXxkItem0.Font.Strikeout = False Then
            oXmFlCMStrip_a = oXmFlCMStrip
        Else
            If oXmFlCMStrip IsNot Nothing Then
                oXmFlCMStrip_a = CopyXmCMStrip(oXmFlCMStrip, Me.CjComboBox1.Width, _
                CjComboBox1.Font.Size)
                XmFlCMStripEnableSet(oXmFlCMStrip_a, nMinXmQx)
            Else
                oXmFlCMStrip_a = Nothing
            End If
            Call MainMdiForm.z_XxkItemSet(oXxkItem0, oXmFlCMStrip_a, 1)
        End If
        Return oXmFlCMStrip_a
    End Function
    ''' <summary>
    ''' 刷新。
    ''' </summary>
    ''' <param name="oXxkItem"></param>
    ''' <param name="oXmItem"></param>
    Private Sub FrashXxk_flCMStrip(ByVal oXxkItem As ToolStripMenuItem, ByVal oXmItem As ToolStripMenuItem)

        Dim cc_text As String
        If oXxkItem IsNot Nothing Then
            Me.Xxkbh = Val(oXxkItem.Name.Substring(3))
            cc_text = oXxkItem.Text.Trim()
            Me.CjComboBox0.Items(0) = cc_text
            Me.CjComboBox0.Text = cc_text
            Me.XmFl_CMStrip = oXxkItem.DropDown
            Me.labXmmc.Text = Me.XmFl_CMStrip.zc_xmmc
        End If

        If oXmItem IsNot Nothing Then
            Me.Bmc = oXmItem.Name.Substring(2)
            Me.CjComboBox1.Items(0) = z_Combo1Text(oXmItem.Text)
        End If
    End Sub
    ''' <summary>
    ''' Applies the allowed library purposes to the library strip. It returns the current library
    ''' number when its purpose is in aXxkPurpose, and otherwise returns -1 and clears the library
    ''' combo's selection.
    ''' </summary>
    Public Function z_DisEnableSet(ByVal aXxkPurpose() As Integer) As Integer
        Dim nXxkbh As Integer
        Dim nXxPurpose As Integer
        Call XxkEnablSet(Xxk_Fl_CMStrip, aXxkPurpose)

        If XmFl_CMStrip IsNot Nothing Then
            nXxkbh = XmFl_CMStrip.zn_xxkbh
            nXxPurpose = GetXxPurpose(nXxkbh)
            If Array.IndexOf(aXxkPurpose, nXxPurpose) < 0 Then
                nXxkbh = -1
            End If
        Else
            nXxkbh = -1
        End If
        If nXxkbh = -1 Then
            Me.CjComboBox0.SelectedIndex = -1
        End If
        Return nXxkbh
    End Function
    Private Sub CjComboBox0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox0.Click
        Call z_OpenCMStrip(Xxk_Fl_CMStrip, CjComboBox0)
    End Sub
    Private Sub Xxk_Fl_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Xxk_Fl_CMStrip.Closing
        Dim oItem As Object
        Dim lXmSelected As Boolean = False
        zo_XxkItem = Nothing
        ' Any close other than an item click (for example, a click outside the strip or Escape)
        ' leaves the selection untouched.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oItem In DirectCast(sender, claXxkCMStrip).Items
            If oItem.Selected Then
                zo_XxkItem = oItem
                Dim nXxkbh As Integer = Val(zo_XxkItem.Name.Substring(3))

                '说明为强制链接信息项
                If z_ChecXxkStrikeout(zo_XxkItem) Then
                    '强制连接
                    zl_Selec_tmp = True
                    Return
                End If

                ' Clicking the library that is already active changes nothing.
                If zo_XxkItem.DropDown.Equals(XmFl_CMStrip) Then
                    Exit Sub
                End If
                '说明下级单位大于部门权限
                If zo_XxkItem.DropDown Is Nothing Then
                    Exit For
                End If
                '说明下级单位含有项目
                If zo_XxkItem.DropDownItems.Count = 0 Then
                    Exit Sub
                Else
                    Dim oXmFlCMStrip As claXmFlCMStrip
                    oXmFlCMStrip = zo_XxkItem.DropDown
                    Dim oItem_2 As Object
                    ' A table picked inside the library's sub-menu is recorded here, and lSelected
                    ' makes XmFl_CMStrip_Closed raise DelegDeliver.
                    For Each oItem_2 In oXmFlCMStrip.Items
                        If oItem_2.Selected Then
                            zo_XmItem = oItem_2
                            Call FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem)
                            lSelected = True
                            lXmSelected = True
                            Exit For
                        End If
                    Next
                    If lXmSelected Then
                        Exit Sub
                    End If
                End If
            End If
        Next

    End Sub
    Private Sub Xxk_Fl_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Xxk_Fl_CMStrip.Closed
        If zl_Selec_tmp Then
            zl_Selec_tmp = False
            Dim oXmFlCMStrip As claXmFlCMStrip
            oXmFlCMStrip = z_ConnXxkItem(zo_XxkItem, zn_MinXmQx)
            zo_XmFlCMStrip_tmp = oXmFlCMStrip
            If oXmFlCMStrip IsNot Nothing Then
                Dim oPoint As System.Drawing.Point
                ' The linked strip opens at the mouse position on screen rather than under a
                ' combo.
                oPoint = New System.Drawing.Point(System.Windows.Forms.Cursor.Position)
                oXmFlCMStrip.Show(oPoint)
                oXmFlCMStrip.Focus()

            End If
        End If
    End Sub
    ''' <summary>
    ''' A click in the linked strip updates Xxkbh and Bmc and sets zl_SeleXm_tmp, which
    ''' XmFl_CMStrip_Closed consumes to raise DelegDeliver.
    ''' </summary>
    Private Sub zo_XmFlCMStrip_tmp_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_XmFlCMStrip_tmp.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oItem As Object In zo_XmFlCMStrip_tmp.Items
            If oItem.Selected Then
                zo_XmItem = oItem
                Call FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem)
                zl_SeleXm_tmp = True
                Return
            End If
        Next
    End Sub
    Private Sub zo_XmFlCMStrip_tmp_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_XmFlCMStrip_tmp.Closed
        ' Dropping the reference also unhooks this WithEvents handler and keeps z_Disposed2 from
        ' closing a strip that is already gone.
        zo_XmFlCMStrip_tmp = Nothing
    End Sub
    Protected Sub CjComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        Call z_OpenCMStrip(XmFl_CMStrip, CjComboBox1)
    End Sub
    Protected Sub XmFl_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles XmFl_CMStrip.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oItem As Object In XmFl_CMStrip.Items
            If oItem.Selected Then
                zo_XmItem = oItem
                Call FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem)
                lSelected = True
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Exactly one pending flag is consumed per close, checked in this order, and each path passes
    ''' the current Xxkbh and Bmc to DelegDeliver; when no flag is set, nothing is raised.
    ''' </summary>
    Private Sub XmFl_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles XmFl_CMStrip.Closed

        If lSelected Then
            lSelected = False
            Call z_DelegSub(DelegDeliver, Me.Xxkbh, Me.Bmc)
        ElseIf zl_SeleXxk Then
            zl_SeleXxk = False
            Call z_DelegSub(DelegDeliver, Me.Xxkbh, Me.Bmc)
        ElseIf zl_SeleXm_tmp Then
            zl_SeleXm_tmp = False
            Call z_DelegSub(DelegDeliver, Me.Xxkbh, Me.Bmc)
        End If
    End Sub
    Protected Sub z_DelegSub(ByVal oDelegDeliver As cjXxkXmCombo_Deleg, ByVal nXxkbh As Integer, ByVal cBmc As String)
        If Not oDelegDeliver Is Nothing Then
            oDelegDeliver(nXxkbh, cBmc)
        End If
    End Sub

    ''' <summary>
    ''' Shows the table matching Bmc in the table combo by comparing it with each item name after
    ''' its first two characters. For example, an item named "abT01" matches Bmc "T01". With no
    ''' strip, an empty Bmc or no match, the combo is left blank.
    ''' </summary>
    Protected Sub XmFlComboValue()
        Dim oLinkItem As Object
        Dim oFl_item As ToolStripMenuItem = Nothing
        Dim lSelected As Boolean = False
        Me.CjComboBox1.Items(0) = ""
        If XmFl_CMStrip Is Nothing OrElse Me.Bmc = "" Then Exit Sub
        Me.labXmmc.Text = Me.XmFl_CMStrip.zc_xmmc
        For Each oLinkItem In Me.XmFl_CMStrip.Items
            If oLinkItem.name.ToString.Length >= 2 AndAlso _
            oLinkItem.name.ToString.Substring(2) = Me.Bmc Then
                oFl_item = oLinkItem
                lSelected = True
                Exit For
            End If
        Next
        If lSelected Then
            Me.zo_XmItem = oFl_item
            Me.CjComboBox1.Items(0) = z_Combo1Text(zo_XmItem.Text)
        End If
    End Sub
    ''' <summary>
    ''' Text with two leading spaces gets a "." prefix after trimming, so "  Sales" is shown as
    ''' ".Sales", while " Sales" is shown as "Sales".
    ''' </summary>
    Protected Function z_Combo1Text(ByVal cText As String) As String
        If cText.StartsWith("  ") Then
            Return "." & cText.Trim()
        Else
            Return cText.Trim()
        End If
    End Function
    ''' <summary>
    ''' Both remembered menu items are cleared on every open, so a later closing handler sees only
    ''' what was clicked in this popup.
    ''' </summary>
    Protected Sub z_OpenCMStrip(ByVal oCMStrip As ContextMenuStrip, ByVal oComboBox As ComboBox)
        zo_XxkItem = Nothing
        zo_XmItem = Nothing
        If oCMStrip IsNot Nothing Then
            ' The combo's own list is closed first: Mono can leave it open under the strip, holding the mouse.
            oComboBox.DroppedDown = False
            oCMStrip.Show(oComboBox, _
            New System.Drawing.Point(0, oComboBox.Height))
            oCMStrip.Focus()
        End If
    End Sub
End Class
