' A user control that shows a one-entry combo box whose text reflects a choice made from a context
' menu rebuilt on each z_Load call. z_Load gets the menu from CopyXmFlCMStrip, picks the item
' matching cBmc or, when cBmc is empty, the first enabled item, and stores that code in zc_Bmc.
' Clicking the combo opens the menu beneath it; the Closing handler records the clicked item and
' the Closed handler then hands zc_Bmc to DelegDeliver. Only Items(0) is ever written, so an entry
' must exist there first, for example from z_New.
Imports dllLihe_cj2.claPubuni2
Imports dllCommon_cj
Imports dllLihe_cj.cjToolStripMenuItem
Imports dllLihe_cj.cjToolStripMenu

Public Class cjXmCombo
    ''' <summary>
    ''' Set in Closing only when an item was clicked and cleared in Closed, so the delegate fires
    ''' once per click and never when the menu is dismissed another way.
    ''' </summary>
    Dim zl_Selected As Boolean
    Public Delegate Sub cjXmCombo_Deleg(ByVal cBmc As String)
    ''' <summary>
    ''' Must be assigned before the first item click, since z_DelegSub invokes it with no check.
    ''' </summary>
    Public DelegDeliver As cjXmCombo_Deleg
    Private WithEvents Xm_CMStrip As ContextMenuStrip
    Public zc_Bmc As String = ""

    Private Sub z_DelegSub(ByVal oDelegDeliver As cjXmCombo_Deleg, _
            ByVal cBmc As String)
        Call oDelegDeliver.Invoke(cBmc)
    End Sub

    Private Sub cjXmCombo_Disposed(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.Disposed
        ' The strip is owned by this control, so a still-open menu is closed before it is
        ' disposed.
        If Not Me.Xm_CMStrip Is Nothing Then
            If Me.Xm_CMStrip.Visible Then
                Me.Xm_CMStrip.Close()
            End If
            Me.Xm_CMStrip.Dispose()
        End If
    End Sub

    Private Sub cjXmCombo_Load(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub z_New()
        Me.CjComboBox1.Items.Clear()
        Me.CjComboBox1.Items.Add("")
        Me.CjComboBox1.SelectedIndex = 0
    End Sub

    Public Function z_Load(ByVal nXxkbh As Integer, ByVal cBmc As String, _
            ByVal nFlag As Integer) As Boolean
        Dim zl_Val As Boolean = False
        Dim oMenuItem As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim obj As Object = Nothing

        ' Reset first so that a code that is not found or is disabled leaves zc_Bmc and the combo
        ' blank and the function returns False.
        zc_Bmc = ""
        Me.CjComboBox1.Items(0) = ""

        If Not Xm_CMStrip Is Nothing Then
            Xm_CMStrip.Dispose()
        End If
        Xm_CMStrip = CopyXmFlCMStrip(nXxkbh, Me.CjComboBox1.Width, _
            Me.CjComboBox1.Font.Size)
        If Not Xm_CMStrip Is Nothing AndAlso Xm_CMStrip.Items.Count > 0 Then
            Me.labXxmc.Text = CType(Xm_CMStrip, claXmFlCMStrip).zc_xmmc
            For Each obj In Xm_CMStrip.Items
                If obj.GetType.ToString = _
                        GetType(System.Windows.Forms.ToolStripMenuItem). _
                        ToString Then
                    oMenuItem = obj
                    If oMenuItem.Name.Length >= 2 Then
                        ' The code is the item name after its first two characters, e.g. "mi001"
                        ' gives "001". The "001" item follows zl_001Enabled, and with nFlag = 1
                        ' every other disabled item is re-enabled.
                        If oMenuItem.Name.Substring(2) = "001" Then
                            oMenuItem.Enabled = Me.zl_001Enabled
                        Else
                            If nFlag = 1 AndAlso Not oMenuItem.Enabled Then
                                oMenuItem.Enabled = True
                            End If
                        End If
                        ' With an empty cBmc the first enabled item sets cBmc, so later items are
                        ' then matched against that code.
                        If cBmc.Length = 0 OrElse _
                                oMenuItem.Name.Substring(2) = cBmc Then
                            If oMenuItem.Enabled Then
                                If cBmc.Length = 0 Then
                                    cBmc = oMenuItem.Name.Substring(2)
                                End If
                                Me.zc_Bmc = cBmc
                                Me.CjComboBox1.Items(0) = _
                                    z_ComboText(oMenuItem.Text)
                                zl_Val = True
                            End If
                        End If
                    End If
                    ' Runs for every menu item, matched or not, so each entry is chosen directly.
                    oMenuItem.DropDownItems.Clear()
                End If
            Next
        Else
            Me.labXxmc.Text = cMc_Xm
        End If

        Return zl_Val
    End Function

    Private Function z_ComboText(ByVal cText As String) As String
        ' For example "01  Name  " becomes "01.Name".
        Return cText.TrimEnd.Replace("  ", ".")
    End Function

    Private Sub CjComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        If Not Me.Xm_CMStrip Is Nothing Then
            Me.Xm_CMStrip.Show(Me.CjComboBox1, 0, _
                Me.CjComboBox1.Height)
            Me.Xm_CMStrip.Focus()
        End If
    End Sub

    Public zl_001Enabled As Boolean = False
    Private Sub Xm_CMStrip_Closing(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) _
            Handles Xm_CMStrip.Closing
        Dim obj As Object = Nothing

        ' Escape or a click elsewhere keeps the previous choice.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then
            Exit Sub
        End If
        For Each obj In sender.Items
            If obj.Selected Then
                Me.CjComboBox1.Items(0) = z_ComboText(obj.Text)
                Me.zc_Bmc = obj.Name.Substring(2)
                Me.zl_Selected = True
                Exit For
            End If
        Next
    End Sub

    Private Sub Xm_CMStrip_Closed(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) _
            Handles Xm_CMStrip.Closed
        If Me.zl_Selected Then
            Me.zl_Selected = False
            z_DelegSub(Me.DelegDeliver, Me.zc_Bmc)
        End If
    End Sub

    Private Sub cjXmCombo_SizeChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.SizeChanged
        ' Keeps the combo's right edge at the control's right edge whatever its left offset.
        Me.CjComboBox1.Width = Me.Width - Me.CjComboBox1.Left
    End Sub
End Class
