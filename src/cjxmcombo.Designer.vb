<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXmCombo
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
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.labXxmc = New dllLihe_cj.cjLabel
        Me.SuspendLayout()
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(84, 0)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(208, 20)
        Me.CjComboBox1.TabIndex = 5
        '
        'labXxmc
        '
        Me.labXxmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxmc.Location = New System.Drawing.Point(0, 4)
        Me.labXxmc.Name = "labXxmc"
        Me.labXxmc.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.labXxmc.Size = New System.Drawing.Size(78, 12)
        Me.labXxmc.TabIndex = 4
        Me.labXxmc.Text = "数据表名称"
        '
        'cjXmCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.labXxmc)
        Me.Name = "cjXmCombo"
        Me.Size = New System.Drawing.Size(298, 24)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents labXxmc As dllLihe_cj.cjLabel

End Class
