''' <summary>
''' Collects one or two text values in a dialog whose title and labels come from the constructor,
''' then calls z_close(1) on confirmation.
''' </summary>
Public Class forKeyFdNew
    Inherits dllLihe_cj2.for_Mod1

    Public Sub New(ByVal cTitle As String, ByVal cLab1 As String, ByVal cLab2 As String)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.Text = cTitle
        Me.CjLabel1.Text = cLab1
        ' An empty second label hides the second label and text box.
        If cLab2 = "" Then
            Me.CjLabel2.Visible = False
            Me.CjTextBox2.Visible = False
        Else
            Me.CjLabel2.Text = cLab2
        End If

    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' 操作时
        '==检验是否有空值录入
        If Me.CjTextBox1.Text.Trim = "" Then
            MessageBox.Show("第一个输入项不能是空值！", "提示", MessageBoxButtons.OK)
            Return
        End If

        Me.z_close(1)
    End Sub
End Class
