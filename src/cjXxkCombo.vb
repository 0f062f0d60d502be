' A user control shows a chosen numbered entry in a one-item combo box and lets the user pick
' another from a context menu strip copied from the shared strip shaXxkFlCMStrip. Menu items named
' "XXK" plus a number map to entry numbers, and the current number lives in zn_Xxkbh. z_Load must
' run first because it builds the strip that the click handler and both z_DisEnableSet overloads
' use. When a menu pick closes the strip, Closing records the choice and Closed passes the number
' to DelegDeliver.
Imports dllLihe_cj
Imports dllLihe_cj2

Public Delegate Sub cjXxkCombo_Deleg(ByVal nXxkbh As Integer)
Partial Public Class cjXxkCombo
    ''' <summary>
    ''' Set by Closing only when an item was clicked; Closed reads and resets it, so the delegate
    ''' fires once per pick and not when the menu is simply dismissed.
    ''' </summary>
    Dim zl_Selected1 As Boolean = False
    Private WithEvents Xxk_CMStrip As ContextMenuStrip

    ''' <summary>
    ''' Current entry number; becomes -1 when no entry remains selectable.
    ''' </summary>
    Public zn_Xxkbh As Integer = 0

    Private Sub z_DelegSub(ByVal oDelegDeliver As cjXxkCombo_Deleg, ByVal nXxkbh As Integer)
        oDelegDeliver(nXxkbh)
    End Sub
    Public DelegDeliver As cjXxkCombo_Deleg

    ''' <summary>
    ''' The strip is created in code rather than added as a child control, so it is closed and
    ''' released here with the control.
    ''' </summary>
    Private Sub cjXxkCombo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not Xxk_CMStrip Is Nothing Then
            If Xxk_CMStrip.Visible Then
                Xxk_CMStrip.Close()
            End If
            Xxk_CMStrip.Dispose()
        End If
    End Sub

    Private Sub cjXxkCombo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' With nFlag = 1 the label is hidden and the combo box takes the full width; any other value
    ''' keeps the normal layout.
    ''' </summary>
    Public Function z_Load(ByVal nXxkbh As Integer, ByVal nFlag As Integer) As Boolean
        If nFlag = 1 Then
            labXxkmc.Visible = False
            CjComboBox1.Left = 0
            CjComboBox1.Width = Me.Width - CjComboBox1.Left
        End If
        Return z_Load(nXxkbh)
    End Function

    Public Function z_Load(ByVal nXxkbh As Integer) As Boolean
        ' Called directly so the combo width is current before NewCMStrip copies the strip using
        ' that width.
        cjXxkCombo_SizeChanged(New Object, New EventArgs)

        labXxkmc.Text = claPubuni2.cMc_Xxk & "名称"
        CjComboBox1.Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize)

        Dim lIsOk As Boolean = False

        ' The combo box always holds exactly one item at index 0, whose text is replaced to show
        ' the selection; picking is done through the menu strip.
        CjComboBox1.Items.Clear()
        CjComboBox1.Items.Add("")
        CjComboBox1.SelectedIndex = 0
        zn_Xxkbh = nXxkbh
        lIsOk = NewCMStrip()

        Return lIsOk
    End Function

    ''' <summary>
    ''' Rebuilds the strip and shows the item whose number equals zn_Xxkbh; returns True only if
    ''' that item is enabled and not struck out. The first number match ends the loop, so a disabled
    ''' match leaves the text blank.
    ''' </summary>
    Public Function NewCMStrip() As Boolean
        Dim lIsOk As Boolean = False
        If Not Xxk_CMStrip Is Nothing Then
            Xxk_CMStrip.Dispose()
        End If
        Xxk_CMStrip = CopyXxkCMStrip(shaXxkFlCMStrip, CStr(CjComboBox1.Width), CjComboBox1.Font.Size)
        For Each oMenuItem As Object In Xxk_CMStrip.Items
            ' For item "Xxk12" and zn_Xxkbh = 12, Val("12") = 12 matches; the prefix test is
            ' case-insensitive.
            If oMenuItem.Name.ToString.Length > 3 AndAlso Val(oMenuItem.Name.ToString.Substring(3)) = zn_Xxkbh Then
                If oMenuItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                    Dim oXxkMenuItem As ToolStripMenuItem = oMenuItem
                    If oXxkMenuItem.Enabled AndAlso Not oXxkMenuItem.Font.Strikeout Then
                        CjComboBox1.Items(0) = oXxkMenuItem.Text
                        CjComboBox1.Text = oXxkMenuItem.Text

                        lIsOk = True
                    End If
                    Exit For
                End If
            End If
        Next
        Return lIsOk
    End Function

    Public Function z_DisEnableSet(ByVal aXxkPurpose() As Integer) As Integer
        XxkEnablSet(Xxk_CMStrip, aXxkPurpose)
        ' If the purpose of the current entry is not among the allowed purposes, the selection is
        ' cleared to -1.
        If Array.IndexOf(aXxkPurpose, GetXxPurpose(zn_Xxkbh)) < 0 Then
            zn_Xxkbh = -1

            CjComboBox1.SelectedIndex = -1
        End If
        Return zn_Xxkbh
    End Function

    ''' <summary>
    ''' Items whose number comes from a web-path row are disabled; with nFlag = 1 the others are
    ''' re-enabled. The first enabled item becomes the selection, or -1 with empty text if none is
    ''' enabled.
    ''' </summary>
    Public Function z_DisEnableSet(ByVal oWj8View As DataView, ByVal nFlag As Integer) As Integer
        Dim nDefaultXxbh As Integer = -1
        Dim sDefaultText As String = ""

        Dim aWebXxk() As Integer = z_WebXxk(oWj8View)
        For Each oMenuItem As Object In Xxk_CMStrip.Items
            If oMenuItem.Name.ToString.Length > 3 Then
                If oMenuItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                    Dim nXxkbh As Integer = Val(oMenuItem.Name.ToString.Substring(3))
                    If Not aWebXxk Is Nothing AndAlso Array.IndexOf(aWebXxk, nXxkbh) >= 0 Then
                        If oMenuItem.enabled Then oMenuItem.enabled = False
                    Else
                        If nFlag = 1 AndAlso oMenuItem.enabled = False Then oMenuItem.enabled = True
                    End If
                    If oMenuItem.enabled AndAlso nDefaultXxbh = -1 Then
                        nDefaultXxbh = nXxkbh
                        sDefaultText = oMenuItem.Text
                    End If
                End If
            End If
        Next

        zn_Xxkbh = nDefaultXxbh
        CjComboBox1.Items(0) = sDefaultText
        CjComboBox1.Text = sDefaultText

        Return zn_Xxkbh
    End Function

    ''' <summary>
    ''' Collects xxkbh of each row whose trimmed xxklj passes IsWebPath, growing the array one slot
    ''' per match; returns Nothing when no row matches, hence the caller's null check.
    ''' </summary>
    Private Function z_WebXxk(ByVal oWj8View As DataView) As Integer()
        Dim aWebXxk() As Integer = Nothing
        Dim IndexA As Integer = -1
        For Each oDr As DataRowView In oWj8View
            If modLiheJudge.IsWebPath(oDr("xxklj").ToString.Trim) = True Then
                IndexA += 1
                ReDim Preserve aWebXxk(IndexA)
                aWebXxk(IndexA) = oDr("xxkbh")
            End If
        Next
        Return aWebXxk
    End Function

    Private Sub CjComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        If Xxk_CMStrip Is Nothing Then
        Else
            ' Opens the menu directly below the combo box, aligned to its left edge.
            Xxk_CMStrip.Show(CjComboBox1, New Point(0, CjComboBox1.Height))
            Xxk_CMStrip.Focus()
        End If
    End Sub

    Private Sub Xxk_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Xxk_CMStrip.Closing
        ' Only a click on an item changes the selection; other close reasons keep the current
        ' state.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oMenuItem As Object In sender.Items
            If oMenuItem.Selected Then
                Dim oXxkMenuItem As ToolStripMenuItem = oMenuItem
                CjComboBox1.Items(0) = oXxkMenuItem.Text
                CjComboBox1.Text = oXxkMenuItem.Text
                ' Name "XXK7" gives Substring(3) = "7", so the number is 7.
                zn_Xxkbh = Val(oXxkMenuItem.Name.Substring(3))

                z_ChecXxkItem(oXxkMenuItem, zn_Xxkbh)

                zl_Selected1 = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closed follows Closing, so the delegate runs after the menu has gone.
    ''' </summary>
    Private Sub Xxk_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Xxk_CMStrip.Closed
        If zl_Selected1 Then
            zl_Selected1 = False

            z_DelegSub(DelegDeliver, zn_Xxkbh)
        End If
    End Sub

    Private Sub cjXxkCombo_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        CjComboBox1.Width = Me.Width - CjComboBox1.Left
    End Sub

    ''' <summary>
    ''' Acts only on struck-out items: asks the main form to add a link for the entry's label, then,
    ''' if the item is still struck out, updates it with the returned menu. Returns True when the
    ''' item was struck out.
    ''' </summary>
    Private Function z_ChecXxkItem(ByVal oXxkItem0 As ToolStripMenuItem, ByVal nXxkbh0 As Integer) As Boolean
        Dim lIsOk As Boolean = False
        If oXxkItem0.Font.Strikeout Then
            Dim oLabel_a0 As cjLabel_a = GetLabel_a(nXxkbh0)
            Dim oXmFlMenuItem0 As claXmFlCMStrip = MainMdiForm.z_AddXmFlLink(oLabel_a0, 1)
            If oXxkItem0.Font.Strikeout Then
                MainMdiForm.z_XxkItemSet(oXxkItem0, oXmFlMenuItem0, 0)
            End If

            lIsOk = True
        End If
        Return lIsOk
    End Function

End Class
