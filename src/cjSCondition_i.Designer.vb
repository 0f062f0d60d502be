<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition_i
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox()
        Me.CjCombNumeric1 = New dllLihe_cj2.cjCombNumeric()
        Me.labTo = New dllLihe_cj.cjLabel()
        Me.CjCombNumeric2 = New dllLihe_cj2.cjCombNumeric()
        Me.SuspendLayout()
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(0, 6)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "数值"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.Location = New System.Drawing.Point(35, 2)
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(86, 20)
        Me.CjComboBox1.TabIndex = 0
        '
        'CjCombNumeric1
        '
        Me.CjCombNumeric1.Location = New System.Drawing.Point(127, 1)
        Me.CjCombNumeric1.Name = "CjCombNumeric1"
        Me.CjCombNumeric1.TabIndex = 1
        '
        'labTo
        '
        Me.labTo.AutoSize = True
        Me.labTo.BackColor = System.Drawing.Color.Transparent
        Me.labTo.Location = New System.Drawing.Point(274, 6)
        Me.labTo.Name = "labTo"
        Me.labTo.Text = "至"
        '
        'CjCombNumeric2
        '
        Me.CjCombNumeric2.Location = New System.Drawing.Point(294, 1)
        Me.CjCombNumeric2.Name = "CjCombNumeric2"
        Me.CjCombNumeric2.TabIndex = 2
        '
        'cjSCondition_i
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjCombNumeric1)
        Me.Controls.Add(Me.CjCombNumeric2)
        Me.Controls.Add(Me.labTo)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSCondition_i"
        Me.Size = New System.Drawing.Size(470, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents CjCombNumeric1 As dllLihe_cj2.cjCombNumeric
    Friend WithEvents labTo As dllLihe_cj.cjLabel
    Friend WithEvents CjCombNumeric2 As dllLihe_cj2.cjCombNumeric
End Class
