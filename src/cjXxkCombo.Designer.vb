<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXxkCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.labXxkmc = New dllLihe_cj.cjLabel()
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox()
        Me.SuspendLayout()
        '
        'labXxkmc
        '
        Me.labXxkmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxkmc.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXxkmc.Location = New System.Drawing.Point(0, 5)
        Me.labXxkmc.Name = "labXxkmc"
        Me.labXxkmc.Size = New System.Drawing.Size(65, 12)
        Me.labXxkmc.TabIndex = 2
        Me.labXxkmc.Text = "信息库名称"
        Me.labXxkmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(71, 0)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(221, 20)
        Me.CjComboBox1.TabIndex = 3
        '
        'cjXxkCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.labXxkmc)
        Me.Name = "cjXxkCombo"
        Me.Size = New System.Drawing.Size(298, 24)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labXxkmc As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
End Class
