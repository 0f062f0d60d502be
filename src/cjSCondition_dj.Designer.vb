<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition_dj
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
        Me.combWjdj1 = New dllLihe_cj.cjComboBox()
        Me.labTo = New dllLihe_cj.cjLabel()
        Me.combWjdj2 = New dllLihe_cj.cjComboBox()
        Me.SuspendLayout()
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(0, 6)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "等级"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.Location = New System.Drawing.Point(35, 2)
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(86, 20)
        Me.CjComboBox1.TabIndex = 0
        '
        'combWjdj1
        '
        Me.combWjdj1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combWjdj1.Location = New System.Drawing.Point(127, 2)
        Me.combWjdj1.Name = "combWjdj1"
        Me.combWjdj1.Size = New System.Drawing.Size(100, 20)
        Me.combWjdj1.TabIndex = 1
        '
        'labTo
        '
        Me.labTo.AutoSize = True
        Me.labTo.BackColor = System.Drawing.Color.Transparent
        Me.labTo.Location = New System.Drawing.Point(233, 6)
        Me.labTo.Name = "labTo"
        Me.labTo.Text = "至"
        '
        'combWjdj2
        '
        Me.combWjdj2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combWjdj2.Location = New System.Drawing.Point(253, 2)
        Me.combWjdj2.Name = "combWjdj2"
        Me.combWjdj2.Size = New System.Drawing.Size(100, 20)
        Me.combWjdj2.TabIndex = 2
        '
        'cjSCondition_dj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.combWjdj1)
        Me.Controls.Add(Me.combWjdj2)
        Me.Controls.Add(Me.labTo)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSCondition_dj"
        Me.Size = New System.Drawing.Size(360, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents combWjdj1 As dllLihe_cj.cjComboBox
    Friend WithEvents labTo As dllLihe_cj.cjLabel
    Friend WithEvents combWjdj2 As dllLihe_cj.cjComboBox
End Class
