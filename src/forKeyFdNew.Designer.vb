<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forKeyFdNew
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
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox()
        Me.CjTextBox2 = New dllLihe_cj.cjTextBox()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Size = New System.Drawing.Size(343, 227)
        Me.SpliForm.SplitterDistance = 177
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(343, 46)
        Me.SpliBottom.SplitterDistance = 161
        '
        'CjLabel1
        '
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(6, 22)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(90, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "CjLabel1"
        Me.CjLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Location = New System.Drawing.Point(102, 18)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.Size = New System.Drawing.Size(193, 21)
        Me.CjTextBox1.TabIndex = 1
        '
        'CjTextBox2
        '
        Me.CjTextBox2.Location = New System.Drawing.Point(102, 45)
        Me.CjTextBox2.Name = "CjTextBox2"
        Me.CjTextBox2.Size = New System.Drawing.Size(193, 21)
        Me.CjTextBox2.TabIndex = 3
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(6, 49)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(90, 12)
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "CjLabel2"
        Me.CjLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'forKeyFdNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(343, 227)
        Me.Name = "forKeyFdNew"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox2 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
End Class
