''' <summary>
''' Drops a context menu below butXxkFl, picked by the public zn_Flag, and keeps SplCont_XxkFl
''' stretched to the control's right edge on resize.
''' </summary>
Public Class cjXxkFlCombo_b

    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Public zn_Flag As Integer = 0
    Private Sub butXxkFl_Click(sender As Object, e As EventArgs) Handles butXxkFl.Click
        Dim cms1 As ContextMenuStrip
        ' Zero selects Xxk_Fl_CMStrip; any other value selects XmFl_CMStrip.
        If zn_Flag = 0 Then
            cms1 = Xxk_Fl_CMStrip
        Else
            cms1 = XmFl_CMStrip
        End If
        If cms1 IsNot Nothing Then
            With cms1
                .Show(butXxkFl, New Point(0, butXxkFl.Height))
                .Focus()
            End With
        End If
    End Sub



    Private Sub cjXxkFlCombo_b_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' This leaves one pixel spare.
        SplCont_XxkFl.Width = Me.Width - SplCont_XxkFl.Left - 1
    End Sub

End Class
