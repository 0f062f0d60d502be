''' <summary>
''' Provides a user control that pairs a combo box with a context menu strip, where the menu
''' replaces the combo's own drop-down and the combo shows only the current choice in its single
''' item at index 0. Clicking the combo opens the menu below it, and picking an item writes a
''' display text into Items(0) and passes the item's text and name to the zo_DelegDeliver delegate.
''' The menu is either created in Load, copied or adopted from a caller's strip by z_Load, or
''' appended or rebuilt from DataView rows. zn_Flag, set by z_Load, chooses between showing item
''' text and a path looked up from the item name, and decides whether Disposed disposes the strip.
''' Load must run before the other members, because they write into Items(0) and into the strip it
''' creates.
''' </summary>
Public Delegate Sub cjCombCMStrip_Deleg(ByVal cText As String, ByVal cName As String)
Public Class cjCombCMStrip
    ''' <summary>
    ''' WithEvents is what attaches zo_CMStrip_Closing to whichever strip is currently assigned
    ''' here.
    ''' </summary>
    Private WithEvents zo_CMStrip As System.Windows.Forms.ContextMenuStrip
    Public zo_DelegDeliver As cjCombCMStrip_Deleg
    Private zn_Flag As Integer 'I_Flag=1 according to Tree,=2 incorrect App,else Flag=0;

    '
    Protected Sub cjCombCMStrip_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not zo_CMStrip Is Nothing Then
            If zo_CMStrip.Visible Then
                zo_CMStrip.Close()
            End If
            ' With flag 2 the strip is the caller's own object rather than a copy, so it is left
            ' for the caller to dispose.
            If zn_Flag <> 2 Then zo_CMStrip.Dispose()
        End If
    End Sub
    '
    Protected Sub cjCombCMStrip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Default strip sized to the combo's width and font; z_Load with a strip argument replaces
        ' it.
        zo_CMStrip = New modXxkCMStripCrea.claXxkCMStrip(CjComboBox1.Width, CjComboBox1.Font.Size)
        ' Every later display update overwrites Items(0), so this single empty item must exist
        ' first.
        CjComboBox1.Items.Add("")
        CjComboBox1.SelectedIndex = 0
    End Sub
    '
    Public Function z_Load(ByVal cName As String, ByVal oCMStrip As ContextMenuStrip) As Boolean
        ' Flag 0 copies the given strip and shows plain item text.
        Return z_Load(cName, oCMStrip, 0)
    End Function

    Public Function z_Load(ByVal cName As String, ByVal oCMStrip As ContextMenuStrip, ByVal nFlag As Integer) As Boolean
        Dim lSu As Boolean = False
        zn_Flag = nFlag 'I_Flag=1 according to Tree,=2 incorrect App,else Flag=0;
        ' nFlag and zn_Flag are equal here, so this applies the shared font for flags 1 and 2.
        If nFlag = 1 OrElse zn_Flag = 2 Then
            CjComboBox1.Font = New Font(dllLihe_cj.claPubunit.cjFontType, dllLihe_cj.claPubunit.cjFontSize)
        End If
        If nFlag = 2 Then
            zo_CMStrip = oCMStrip
        Else
            ' The font is set first so the copy uses its size; the DirectCast fails with
            ' InvalidCastException if oCMStrip is not a claXxkCMStrip.
            zo_CMStrip = modXxkCMStripCrea.CopyXxkCMStrip(DirectCast(oCMStrip, modXxkCMStripCrea.claXxkCMStrip), CjComboBox1.Width, CjComboBox1.Font.Size)
        End If
        ' When no strip results, the method returns False and leaves the current item untouched.
        If Not zo_CMStrip Is Nothing Then lSu = True
        If lSu Then
            If cName.Length > 0 Then
                z_ComboCurItem(cName)
            End If
        End If
        Return lSu
    End Function
    '
    Public Sub z_Load(ByVal cName As String, ByVal oWj1bView As DataView, ByVal lWjdjExist As Boolean)
        Dim oSepator As ToolStripSeparator
        ' Items are appended to the existing strip without clearing it: an optional WJDJ entry and
        ' separator, one item per row, then a separator and a fixed ROWFCOLOR entry.
        If lWjdjExist Then
            z_addItem("文件等级", "WJDJ")
            oSepator = New ToolStripSeparator
            zo_CMStrip.Items.Add(oSepator)
        End If
        Dim orv As DataRowView
        For Each orv In oWj1bView
            ' Row column sx_mc becomes the text, and sx_zd becomes the upper-cased name used for
            ' matching.
            z_addItem(orv("sx_mc").ToString.Trim, orv("sx_zd").ToString.Trim)
        Next
        oSepator = New ToolStripSeparator
        zo_CMStrip.Items.Add(oSepator)
        z_addItem("字颜色", "ROWFCOLOR") '该属性觉得不通用
        z_ItemWidth()
        If cName.Length > 0 Then
            z_ComboCurItem(cName)
        End If
    End Sub
    '
    Public Sub z_Load3(ByVal oWj5View As DataView, ByVal cCurBmc_c As String)
        ' Unlike z_Load, this rebuilds the strip from scratch, starting with a blank-text,
        ' empty-name entry for no choice.
        zo_CMStrip.Items.Clear()
        z_addItem("      ", "")
        ' With a missing or empty view, only the blank entry remains and the combo is cleared.
        If oWj5View Is Nothing OrElse oWj5View.Count = 0 Then
            CjComboBox1.Items(0) = ""
            z_ItemWidth()
            Exit Sub
        End If
        Dim oSepator As ToolStripSeparator = New ToolStripSeparator
        zo_CMStrip.Items.Add(oSepator)
        Dim cBmc_c As String
        Dim orv As DataRowView
        For Each orv In oWj5View
            cBmc_c = orv("bmc").ToString.Trim
            ' Rows with code 001 are never offered.
            If cBmc_c = "001" Then Continue For
            z_addItem(orv("bxm").ToString.Trim, cBmc_c, True)
        Next
        z_ItemWidth()
        ' An empty cCurBmc_c clears the display.
        z_ComboCurItem(cCurBmc_c)
    End Sub
    '
    Protected Sub z_DumbDelegSub(ByVal oDelegDeliver As cjCombCMStrip_Deleg, ByVal cText As String, ByVal cName As String)
        ' Invoking a delegate that is Nothing raises NullReferenceException, so zo_DelegDeliver
        ' must be assigned before the user picks an item.
        oDelegDeliver(cText, cName)
    End Sub

    Public Sub z_ComboCurItem(ByVal cName As String)
        If cName = "" Then
            CjComboBox1.Items(0) = ""
            Exit Sub
        End If
        If zn_Flag = 1 OrElse zn_Flag = 2 Then
            ' In path modes the first two characters of the name are dropped, e.g. AB123 gives tag
            ' 123; a name shorter than two characters makes Substring throw.
            Dim cTag As String = cName.Substring(2)
            CjComboBox1.Items(0) = modXxkCMStripAcce.GetWjflPath(zo_CMStrip, cTag)
            Exit Sub
        End If
        CjComboBox1.Items(0) = ""
        ' Matching ignores case and only scans top-level items; a matching but disabled item
        ' leaves the display blank.
        Dim cCur As Object = cName.ToUpper
        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim oObject As Object
        For Each oObject In zo_CMStrip.Items
            ' Comparing exact type names skips separators and any subclass of ToolStripMenuItem.
            If oObject.GetType().ToString() = GetType(ToolStripMenuItem).ToString() Then
                oToolStripMenuItem = oObject
                If oToolStripMenuItem.Name.ToUpper() = cCur Then
                    If oToolStripMenuItem.Enabled Then
                        CjComboBox1.Items(0) = oToolStripMenuItem.Text
                        Exit Sub
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub z_EnableSet1(ByVal aNames() As String, ByVal lEnable As Boolean)
        If aNames Is Nothing Then Exit Sub
        If aNames.Length <= 0 Then Exit Sub
        If zo_CMStrip Is Nothing Then Exit Sub
        If zo_CMStrip.Items.Count <= 0 Then Exit Sub
        Dim cItemType_s As String = ""
        Dim oObject As Object
        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim c1Name As String
        For Each oObject In zo_CMStrip.Items
            If oObject.GetType().ToString() = GetType(ToolStripMenuItem).ToString() Then
                oToolStripMenuItem = oObject
                ' Items already in the requested state are skipped, so only items whose state
                ' changes are compared against aNames, ignoring case.
                If oToolStripMenuItem.Enabled Then
                    If lEnable Then Continue For
                Else
                    If Not lEnable Then Continue For
                End If
                For Each c1Name In aNames
                    If oToolStripMenuItem.Name.ToUpper = c1Name.ToUpper Then
                        oToolStripMenuItem.Enabled = lEnable
                    End If 'oToolStripMenuItem.Name.ToUpper = c1Name.ToUpper then
                Next
            End If ' oObject.GetType().ToString() = GetType(ToolStripMenuItem).ToString() then
        Next
    End Sub
    '
    Protected Sub z_addItem(ByVal cText As String, ByVal cName As String)
        Dim oToolStripMenuItem As New ToolStripMenuItem
        oToolStripMenuItem.Text = cText
        oToolStripMenuItem.Name = cName.ToUpper
        zo_CMStrip.Items.Add(oToolStripMenuItem)
    End Sub
    '
    Protected Sub z_addItem(ByVal cText As String, ByVal cName As String, ByVal lEnabled As Boolean)
        Dim oToolStripMenuItem As New ToolStripMenuItem
        oToolStripMenuItem.Text = cText
        oToolStripMenuItem.Name = cName.ToUpper
        zo_CMStrip.Items.Add(oToolStripMenuItem)
        ' Same as the two-argument overload, except that Enabled is set after the item is added.
        oToolStripMenuItem.Enabled = lEnabled
    End Sub
    '

    Protected Sub z_ItemWidth()
        ' Items narrower than the strip lose AutoSize and are stretched to its width; e.g. with a
        ' 150 strip, a 90 item becomes 150, while a 200 item stays 200.
        Dim nWidth0 As Integer = zo_CMStrip.Width
        Dim nWidth As Integer
        Dim oObject As Object
        For Each oObject In zo_CMStrip.Items
            If oObject.GetType().ToString() = GetType(ToolStripMenuItem).ToString() Then
                nWidth = CType(oObject, ToolStripMenuItem).Width
                If nWidth < nWidth0 Then
                    CType(oObject, ToolStripMenuItem).AutoSize = False
                    CType(oObject, ToolStripMenuItem).Width = nWidth0
                End If
            End If
        Next
    End Sub
    '
    Private Sub z_EnableSet_Fl()
        Dim oToolStripMenuItem As ToolStripItem
        ' Reading Items.Item(0) and Items.Item(Count - 1) needs at least one item in the strip.
        oToolStripMenuItem = zo_CMStrip.Items.Item(0)
        If oToolStripMenuItem.Name.ToUpper = "FL" Then
            oToolStripMenuItem.Enabled = False
        End If
        Dim nLenth As Integer = zo_CMStrip.Items.Count
        oToolStripMenuItem = zo_CMStrip.Items.Item(nLenth - 1)
        If oToolStripMenuItem.Name.ToUpper = "FL" & "zzzzzz".ToUpper Then
            oToolStripMenuItem.Enabled = False
        End If
    End Sub
    '
    Protected Sub CjComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        ' The strip opens at the combo's lower-left corner, so it drops down like a normal list.
        zo_CMStrip.Show(CjComboBox1, New System.Drawing.Point(0, CjComboBox1.Height))
        zo_CMStrip.Focus()
    End Sub
    '
    Protected Sub cjCombCMStrip_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the combo stretched to the control's right edge.
        CjComboBox1.Width = Me.Width - CjComboBox1.Left
    End Sub

    Protected Sub zo_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_CMStrip.Closing
        Dim oObject As Object
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Return
        ' sender is the strip that is closing; its Items and each item's Selected, Name and Text
        ' are reached late-bound.
        For Each oObject In sender.Items
            ' Only a close caused by an item click is handled, and the first item still
            ' marked Selected is the one reported.
            If oObject.Selected Then
                ' Flags 1 and 2 show the path derived from the name, as in z_ComboCurItem;
                ' otherwise the item's text is shown.
                If zn_Flag = 1 OrElse zn_Flag = 2 Then
                    Dim cTag As String = oObject.Name.Substring(2)
                    CjComboBox1.Items(0) = modXxkCMStripAcce.GetWjflPath(zo_CMStrip, cTag)
                Else
                    CjComboBox1.Items(0) = oObject.Text
                End If
                ' The delegate receives the raw text and name even when a path is displayed.
                z_DumbDelegSub(zo_DelegDeliver, oObject.Text, oObject.Name)
                Exit For
            End If
        Next
        Return
    End Sub
    Private Sub zo_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_CMStrip.Closed
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
        End If
    End Sub
End Class
