''' <summary>
''' Lets the user pick several file categories in a modal forFlMult dialog and, when the choice
''' changes, stores it in Wjfl, shows its text in CjComboBox2 and passes it on through z_DelegSub.
''' The cheWjFl check box hides or shows the label, combo and multi-select button together.
''' </summary>
Public Class cjXxkFlCombo_a
    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If "10100000".Substring(4, 1) = "1" Then
            butMultSel.Visible = False
        End If
    End Sub
    Private Sub butMultSel_Click(sender As Object, e As EventArgs) Handles butMultSel.Click '多选文件分类
        Dim dv As DataView = GetWj2View(XmFl_CMStrip, Bmc)
        Using frm1 As New forFlMult(dv, Wjfl)
        Dim dr1 As DialogResult = frm1.ShowDialog
        If dr1 = DialogResult.OK Then
            ' Element 0 is the display text and element 1 the stored value.
            Dim retStr1() As String = frm1.FlTreeMult.z_GetCheckedWjfl
            ' An unchanged value returns without calling the delegate again.
            If Wjfl = retStr1(1) Then
                Return
            Else
                CjComboBox2.Items(0) = retStr1(0)
                Wjfl = retStr1(1)
                z_DelegSub(DelegDeliver, Xxkbh, Bmc, Wjfl, 0)
            End If
        End If
        End Using
    End Sub

    Private Sub cheWjFl_CheckedChanged(sender As Object, e As EventArgs) Handles cheWjFl.CheckedChanged
        If cheWjFl.Checked Then
            labFlmc.Visible = False
            CjComboBox2.Visible = False
            butMultSel.Visible = False
        Else
            labFlmc.Visible = True
            CjComboBox2.Visible = True
            butMultSel.Visible = True
        End If

    End Sub
End Class
