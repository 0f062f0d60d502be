' Dialog form that shows the string given to its constructor and refuses to close until one of
' four radio buttons is checked, so callers can then read that choice through z_GetSeleVal.
Option Explicit On

Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class forFilesOu3
    Inherits dllLihe_cj2.for_Mod1

    Public Sub New(ByVal cRqsj As String)
        InitializeComponent()
        Me.CjTextBox1.Text = cRqsj
    End Sub

    Private Sub forFilesOu3_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim vSel As Integer = z_GetSeleVal()
        If vSel = 0 Then
            MessageBox.Show("没有选择操作项！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cancelling here also blocks closing by the title-bar button, so the form only ever
            ' closes with a choice of 1 to 4.
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub forFilesOu3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Public Function z_GetSeleVal() As Integer '返回选择情况，1:忽略；2：覆盖；3：新增；4：终止。
        If Me.CjRadioButton1.Checked Then Return 1
        If Me.CjRadioButton2.Checked Then Return 2
        If Me.CjRadioButton3.Checked Then Return 3
        If Me.CjRadioButton4.Checked Then Return 4
        ' Zero means no button is checked, which FormClosing uses to refuse the close.
        Return 0
    End Function
End Class
