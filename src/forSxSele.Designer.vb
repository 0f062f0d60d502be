<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSxSele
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjLabel6 = New dllLihe_cj.cjLabel
        Me.CjCheckGrid1 = New dllLihe_cj2.cjCheckGrid
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjCheckGrid1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel6)
        Me.SpliForm.Size = New System.Drawing.Size(277, 386)
        Me.SpliForm.SplitterDistance = 336
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(277, 46)
        Me.SpliBottom.SplitterDistance = 95
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.Location = New System.Drawing.Point(10, 16)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(233, 12)
        Me.CjLabel6.TabIndex = 6
        Me.CjLabel6.Text = " ↓ 选择与输出内容对应的字段和排列顺序"
        '
        'CjCheckGrid1
        '
        Me.CjCheckGrid1.BackColor = System.Drawing.Color.Transparent
        Me.CjCheckGrid1.Location = New System.Drawing.Point(12, 34)
        Me.CjCheckGrid1.Name = "CjCheckGrid1"
        Me.CjCheckGrid1.Size = New System.Drawing.Size(251, 299)
        Me.CjCheckGrid1.TabIndex = 7
        '
        'forSxSele
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(277, 386)
        Me.Name = "forSxSele"
        Me.Text = "表字段－选择"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents CjCheckGrid1 As dllLihe_cj2.cjCheckGrid

End Class
