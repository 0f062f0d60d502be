<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSConditionShow
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox
        Me.SuspendLayout()
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(3, 3)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 1
        Me.CjLabel1.Text = "检索条件"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CjTextBox1.Location = New System.Drawing.Point(0, 22)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.ReadOnly = True
        Me.CjTextBox1.Size = New System.Drawing.Size(403, 21)
        Me.CjTextBox1.TabIndex = 2
        '
        'cjSConditionShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjTextBox1)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSConditionShow"
        Me.Size = New System.Drawing.Size(403, 43)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox

End Class
