' The program's own control cjSCondition_i (missing from the tree), written from its caller
' cjSCondition: the search condition on a number field (WJ1_I..). CjComboBox1 gives the relation
' jsgx (0 >=, 1 <=, 2 =, 3 <>, 4 >, 5 <, 6 range, as modSearCondi reads it); CjCombNumeric1/2 hold
' jsnr1/jsnr2.
Public Class cjSCondition_i

    Public Sub z_New()
        CjComboBox1.Items.Clear()
        CjComboBox1.Items.AddRange(modSearCondi.za_JsgxMc)
        ' The value boxes sit at the left of the editors; their own captions are not used.
        For Each oNum As dllLihe_cj2.cjCombNumeric In New dllLihe_cj2.cjCombNumeric() {CjCombNumeric1, CjCombNumeric2}
            oNum.CjLabel1.Visible = False
            oNum.CjNumeric1.Left = 0
            oNum.CjComboBox1.Left = 0
        Next
        CjComboBox1.SelectedIndex = 2
    End Sub

    ''' <summary>Loads a saved condition; decimals and presets follow with z_Load2 when the
    ''' field is chosen.</summary>
    Public Sub z_Load(ByVal nCdxz As Integer, ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal aSxbz() As String, ByVal nJsgx As Integer)
        z_Load2(nCdxz, aSxbz)
        CjCombNumeric1.z_Value(cJsnr1)
        CjCombNumeric2.z_Value(cJsnr2)
        If nJsgx >= 0 AndAlso nJsgx < CjComboBox1.Items.Count Then CjComboBox1.SelectedIndex = nJsgx
    End Sub

    ''' <summary>Decimal places (sx_cd) and preset values (sx_bz) of the field; the values stay.</summary>
    Public Sub z_Load2(ByVal nCdxz As Integer, ByVal aSxbz() As String)
        For Each oNum As dllLihe_cj2.cjCombNumeric In New dllLihe_cj2.cjCombNumeric() {CjCombNumeric1, CjCombNumeric2}
            oNum.CjNumeric1.DecimalPlaces = Math.Max(0, Math.Min(nCdxz, 10))
            oNum.z_CjComboBox1Set(aSxbz)
        Next
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        ' The second value is a range's upper end only.
        labTo.Visible = (CjComboBox1.SelectedIndex = 6)
        CjCombNumeric2.Visible = labTo.Visible
    End Sub
End Class
