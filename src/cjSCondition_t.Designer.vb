<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition_t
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
        Me.CjCombTPicker1 = New dllLihe_cj2.cjCombTPicker()
        Me.labTo = New dllLihe_cj.cjLabel()
        Me.CjCombTPicker2 = New dllLihe_cj2.cjCombTPicker()
        Me.SuspendLayout()
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(0, 6)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "日期"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.Location = New System.Drawing.Point(35, 2)
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(86, 20)
        Me.CjComboBox1.TabIndex = 0
        '
        'CjCombTPicker1
        '
        Me.CjCombTPicker1.Location = New System.Drawing.Point(127, 1)
        Me.CjCombTPicker1.Name = "CjCombTPicker1"
        Me.CjCombTPicker1.TabIndex = 1
        '
        'labTo
        '
        Me.labTo.AutoSize = True
        Me.labTo.BackColor = System.Drawing.Color.Transparent
        Me.labTo.Location = New System.Drawing.Point(302, 6)
        Me.labTo.Name = "labTo"
        Me.labTo.Text = "至"
        '
        'CjCombTPicker2
        '
        Me.CjCombTPicker2.Location = New System.Drawing.Point(322, 1)
        Me.CjCombTPicker2.Name = "CjCombTPicker2"
        Me.CjCombTPicker2.TabIndex = 2
        '
        'cjSCondition_t
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjCombTPicker1)
        Me.Controls.Add(Me.CjCombTPicker2)
        Me.Controls.Add(Me.labTo)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSCondition_t"
        Me.Size = New System.Drawing.Size(500, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents CjCombTPicker1 As dllLihe_cj2.cjCombTPicker
    Friend WithEvents labTo As dllLihe_cj.cjLabel
    Friend WithEvents CjCombTPicker2 As dllLihe_cj2.cjCombTPicker
End Class
