''' <summary>
''' 新建项目 的窗体
'''   以下两种新建方式：
'''   1.以当前信息库-项目为模板
'''   2.以其他某个信息库-项目为模板
''' </summary>
Public Class forXmEdit_a

    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        '  所有的信息库
        CjXxkXmCombo1.z_Load2(nXxkbh, cBmc, 1, "998,999,")
        ' Starts with the current-library template chosen; if this changes the radio's state, its
        ' CheckedChanged handler hides the library combo.
        radiCurr.Checked = True
    End Sub

    Private Sub forXmEdit_a_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Cancel passes 0 to z_close, while Confirm passes 1.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        z_close(0)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub

    ''' <summary>
    ''' The library-project combo is shown only when the current-library option is not checked, i.e.
    ''' when another library is the template.
    ''' </summary>
    Private Sub radiCurr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiCurr.CheckedChanged
        If radiCurr.Checked Then
            CjXxkXmCombo1.Visible = False
        Else
            CjXxkXmCombo1.Visible = True
        End If
    End Sub
End Class
