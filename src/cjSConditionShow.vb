''' <summary>
''' Shows an additional-condition string in a disabled text box, and hides the label and the box
''' when the string is empty. A click on the form, the label or the box runs the main window's
''' additional-condition menu handler.
''' </summary>
Public Class cjSConditionShow
    Private Sub cjSConditionShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub z_Load(ByVal cJstjms As String)
        If cJstjms = "" Then
            CjLabel1.Visible = False
            CjTextBox1.Visible = False
        Else
            CjLabel1.Visible = True
            CjTextBox1.Visible = True
        End If
        CjTextBox1.Text = cJstjms
        CjTextBox1.Enabled = False
    End Sub


    Private Sub cjSConditionShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjTextBox1.Click, CjLabel1.Click, Me.Click
        '主菜单--附加条件(M1WJJS_Click 方法)！！！
        MainMdiForm.M1WJJS_Click(New Object, New EventArgs)
    End Sub
End Class
