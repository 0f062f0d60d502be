' The program's own control cjSCondition_t (missing from the tree), written from its caller
' cjSCondition: the search condition on a date field (WJ1_T..). CjComboBox1 gives the relation
' jsgx (0 >=, 1 <=, 2 =, 3 <>, 4 >, 5 <, 6 range); z_GetValue(0/1) gives jsnr1/jsnr2.
Public Class cjSCondition_t

    Public Sub z_New()
        CjComboBox1.Items.Clear()
        CjComboBox1.Items.AddRange(modSearCondi.za_JsgxMc)
        For Each oPicker As dllLihe_cj2.cjCombTPicker In New dllLihe_cj2.cjCombTPicker() {CjCombTPicker1, CjCombTPicker2}
            oPicker.CjLabel1.Visible = False
            oPicker.CjDateTimePicker1.Left = 0
            oPicker.CjComboBox1.Left = 0
        Next
        ' A date is mostly searched as a period.
        CjComboBox1.SelectedIndex = 6
    End Sub

    Public Sub z_Load(ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal aSxbz() As String, ByVal nJsgx As Integer)
        CjCombTPicker1.z_Load("", cJsnr1, aSxbz)
        CjCombTPicker2.z_Load("", cJsnr2, aSxbz)
        If nJsgx >= 0 AndAlso nJsgx < CjComboBox1.Items.Count Then CjComboBox1.SelectedIndex = nJsgx
    End Sub

    ''' <summary>Preset values (sx_bz) of the first date.</summary>
    Public Sub z_CjCombTPicker_ComboBox1Set_1(ByVal aSxbz() As String)
        CjCombTPicker1.z_CjComboBox1Set(aSxbz)
    End Sub

    ''' <summary>Preset values (sx_bz) of the second date.</summary>
    Public Sub z_CjCombTPicker_ComboBox1Set_2(ByVal aSxbz() As String)
        CjCombTPicker2.z_CjComboBox1Set(aSxbz)
    End Sub

    ''' <param name="nIndex">0 = 第一个日期，1 = 第二个日期</param>
    Public Function z_GetValue(ByVal nIndex As Integer) As String
        Return If(nIndex = 0, CjCombTPicker1, CjCombTPicker2).z_GetValue()
    End Function

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        labTo.Visible = (CjComboBox1.SelectedIndex = 6)
        CjCombTPicker2.Visible = labTo.Visible
    End Sub
End Class
