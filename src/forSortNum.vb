''' <summary>
''' Dialog showing a name with a drop-down of positions 1 to nCount, preselected at a zero-based
''' index; Cancel closes it.
''' </summary>
Public Class forSortNum
    Public zn_CurIndex
    '-------------------------------------------------------
    '-------------------------------------------------------
    Public Sub New(ByVal cName As String, ByVal nIndex As Integer, ByVal nCount As Integer)
        InitializeComponent()
        CjTextBox1.Text = cName
        Dim i As Integer
        For i = 0 To nCount - 1
            ' Labels are one-based: nCount 3 gives 1, 2, 3.
            CjComboBox1.Items.Add((i + 1).ToString)
        Next

        ' nIndex 2 selects "3"; nIndex must be below nCount.
        CjComboBox1.SelectedIndex = nIndex
    End Sub
    '-------------------------------------------------------
    '-------------------------------------------------------
    Private Sub forSortNum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

End Class
