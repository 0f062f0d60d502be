' The program's own control cjSCondition_dj (missing from the tree), written from its caller
' cjSCondition: the search condition on the file level (WJDJ). CjComboBox1 gives the relation jsgx
' (0 >=, 1 <=, 2 =, 3 <>, 4 >, 5 <, 6 range); combWjdj1/combWjdj2 hold the level names
' (Enums.Wjdj) that modSearCondi compares by their order.
Imports dllLihe_cj

Public Class cjSCondition_dj

    Private zc_Jsnr1 As String = ""
    Private zc_Jsnr2 As String = ""

    Public Sub z_New()
        CjComboBox1.Items.Clear()
        CjComboBox1.Items.AddRange(modSearCondi.za_JsgxMc)
        CjComboBox1.SelectedIndex = 2
    End Sub

    ''' <summary>Loads a saved condition. The level lists may be filled later by z_WjdjSet, which
    ''' then selects these levels.</summary>
    Public Sub z_Load(ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal nJsgx As Integer)
        zc_Jsnr1 = cJsnr1
        zc_Jsnr2 = cJsnr2
        If nJsgx >= 0 AndAlso nJsgx < CjComboBox1.Items.Count Then CjComboBox1.SelectedIndex = nJsgx
        z_ValueSet()
    End Sub

    ''' <summary>Fills both lists with the levels 0 … min(allowed, highest) of the table; False when
    ''' the table uses no levels (highest level 0).</summary>
    Public Function z_WjdjSet(ByVal nWjdjAllow As Integer, ByVal nWjdjCount As Integer) As Boolean
        combWjdj1.Items.Clear()
        combWjdj2.Items.Clear()
        If nWjdjCount <= 0 Then Return False
        Dim nMax As Integer = Math.Min(nWjdjAllow, nWjdjCount)
        ' One name a level, in declaration order, so that an alias such as lvmax is not shown.
        Dim aDone As New List(Of Integer)
        For Each oField As Reflection.FieldInfo In GetType(Enums.Wjdj).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            Dim nLevel As Integer = CInt(oField.GetValue(Nothing))
            If nLevel > nMax OrElse aDone.Contains(nLevel) Then Continue For
            aDone.Add(nLevel)
            combWjdj1.Items.Add(oField.Name)
            combWjdj2.Items.Add(oField.Name)
        Next
        z_ValueSet()
        Return combWjdj1.Items.Count > 0
    End Function

    Private Sub z_ValueSet()
        If combWjdj1.Items.Count = 0 Then Return
        combWjdj1.SelectedIndex = Math.Max(0, combWjdj1.Items.IndexOf(zc_Jsnr1))
        combWjdj2.SelectedIndex = Math.Max(0, combWjdj2.Items.IndexOf(zc_Jsnr2))
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        labTo.Visible = (CjComboBox1.SelectedIndex = 6)
        combWjdj2.Visible = labTo.Visible
    End Sub
End Class
