<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFlMult
    Inherits dllLihe_cj2.for_Mod1

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FlTreeMult = New dllLihe_cj.cjTreeMult()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.FlTreeMult)
        Me.SpliForm.Size = New System.Drawing.Size(300, 400)
        Me.SpliForm.SplitterDistance = 350
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(300, 46)
        Me.SpliBottom.SplitterDistance = 124
        '
        'FlTreeMult
        '
        Me.FlTreeMult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlTreeMult.Name = "FlTreeMult"
        Me.FlTreeMult.TabIndex = 0
        '
        'forFlMult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(300, 400)
        Me.Name = "forFlMult"
        Me.Text = "复选文件分类"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlTreeMult As dllLihe_cj.cjTreeMult
End Class
