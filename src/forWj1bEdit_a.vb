' The program's own dialog forWj1bEdit_a (missing from the tree), written from its callers
' (for_NewFile.butSXMB_Click, forWj1bEdit.butInitValue_Click): edits the "sx_bz" text of the field
' definitions (wj1b): one item a line, the first line is the initial value, the rest the preset
' items. With a view every field of the table can be edited (the caller saves the Modified rows);
' with one row the caller reads the new text through z_GetComb1Items().
Public Class forWj1bEdit_a
    Inherits dllLihe_cj2.for_Mod1

    Private zo_Wj1bView As DataView = Nothing
    Private zo_Wj1bRowV As DataRowView = Nothing

    Public Sub New(ByVal oWj1bView As DataView)
        InitializeComponent()
        zo_Wj1bView = oWj1bView
        For Each oRowV As DataRowView In oWj1bView
            combSxmc.Items.Add(oRowV("sx_mc").ToString.Trim)
        Next
        If combSxmc.Items.Count > 0 Then combSxmc.SelectedIndex = 0
    End Sub

    Public Sub New(ByVal oWj1bRowV As DataRowView)
        InitializeComponent()
        zo_Wj1bRowV = oWj1bRowV
        combSxmc.Items.Add(oWj1bRowV("sx_mc").ToString.Trim)
        combSxmc.SelectedIndex = 0
        combSxmc.Enabled = False
    End Sub

    Public Function z_GetComb1Items() As String
        Return CjTextBox1.Text.TrimEnd(ChrW(13), ChrW(10))
    End Function

    ''' <summary>Writes the text back to the field shown, only when it changed, so that the caller
    ''' finds exactly the edited rows Modified.</summary>
    Private Sub z_SaveCurrent()
        If zo_Wj1bRowV Is Nothing Then Return
        If zo_Wj1bRowV("sx_bz").ToString <> z_GetComb1Items() Then zo_Wj1bRowV("sx_bz") = z_GetComb1Items()
    End Sub

    Private Sub combSxmc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles combSxmc.SelectedIndexChanged
        If zo_Wj1bView IsNot Nothing Then
            z_SaveCurrent()
            zo_Wj1bRowV = zo_Wj1bView(combSxmc.SelectedIndex)
        End If
        CjTextBox1.Text = zo_Wj1bRowV("sx_bz").ToString
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If zo_Wj1bView IsNot Nothing Then z_SaveCurrent()
        z_close(1)
    End Sub
End Class
