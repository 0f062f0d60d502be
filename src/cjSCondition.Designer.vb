<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition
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
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjCheckBox1 = New dllLihe_cj.cjCheckBox
        Me.CjCheckBox2 = New dllLihe_cj.cjCheckBox
        Me.butSele = New dllLihe_cj.cjButton
        Me.SuspendLayout()
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(38, 3)
        Me.CjComboBox1.MaxDropDownItems = 18
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(150, 20)
        Me.CjComboBox1.TabIndex = 1
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(3, 7)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "范围"
        '
        'CjCheckBox1
        '
        Me.CjCheckBox1.AutoSize = True
        Me.CjCheckBox1.Checked = True
        Me.CjCheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CjCheckBox1.Location = New System.Drawing.Point(206, 6)
        Me.CjCheckBox1.Name = "CjCheckBox1"
        Me.CjCheckBox1.Size = New System.Drawing.Size(48, 16)
        Me.CjCheckBox1.TabIndex = 2
        Me.CjCheckBox1.Text = "备注"
        Me.CjCheckBox1.UseVisualStyleBackColor = True
        '
        'CjCheckBox2
        '
        Me.CjCheckBox2.AutoSize = True
        Me.CjCheckBox2.Checked = True
        Me.CjCheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CjCheckBox2.Location = New System.Drawing.Point(261, 6)
        Me.CjCheckBox2.Name = "CjCheckBox2"
        Me.CjCheckBox2.Size = New System.Drawing.Size(48, 16)
        Me.CjCheckBox2.TabIndex = 3
        Me.CjCheckBox2.Text = "附件"
        Me.CjCheckBox2.UseVisualStyleBackColor = True
        '
        'butSele
        '
        Me.butSele.Location = New System.Drawing.Point(223, 27)
        Me.butSele.Name = "butSele"
        Me.butSele.Size = New System.Drawing.Size(50, 21)
        Me.butSele.TabIndex = 5
        Me.butSele.Text = "选择"
        Me.butSele.UseVisualStyleBackColor = True
        Me.butSele.Visible = False
        '
        'cjSCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.butSele)
        Me.Controls.Add(Me.CjCheckBox2)
        Me.Controls.Add(Me.CjCheckBox1)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSCondition"
        Me.Size = New System.Drawing.Size(515, 58)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents CjCheckBox1 As dllLihe_cj.cjCheckBox
    Friend WithEvents CjCheckBox2 As dllLihe_cj.cjCheckBox
    Friend WithEvents butSele As dllLihe_cj.cjButton

End Class
