<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjTexSxmcBut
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjPanel2 = New dllLihe_cj.cjPanel
        Me.CjButton2 = New dllLihe_cj.cjButton
        Me.CjTextBox2 = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.CjPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CjPanel2
        '
        Me.CjPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel2.Controls.Add(Me.CjButton2)
        Me.CjPanel2.Controls.Add(Me.CjTextBox2)
        Me.CjPanel2.Location = New System.Drawing.Point(100, 24)
        Me.CjPanel2.Name = "CjPanel2"
        Me.CjPanel2.Size = New System.Drawing.Size(400, 25)
        Me.CjPanel2.TabIndex = 1
        '
        'CjButton2
        '
        Me.CjButton2.Enabled = False
        Me.CjButton2.Location = New System.Drawing.Point(347, 0)
        Me.CjButton2.Name = "CjButton2"
        Me.CjButton2.Size = New System.Drawing.Size(50, 22)
        Me.CjButton2.TabIndex = 4
        Me.CjButton2.Text = "选择"
        Me.CjButton2.UseVisualStyleBackColor = True
        '
        'CjTextBox2
        '
        Me.CjTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.CjTextBox2.Name = "CjTextBox2"
        Me.CjTextBox2.ReadOnly = True
        Me.CjTextBox2.Size = New System.Drawing.Size(344, 21)
        Me.CjTextBox2.TabIndex = 1
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(0, 28)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(96, 15)
        Me.CjLabel2.TabIndex = 6
        Me.CjLabel2.Text = "CjLabel2"
        Me.CjLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjLabel1
        '
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(0, 4)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CjLabel1.Size = New System.Drawing.Size(96, 15)
        Me.CjLabel1.TabIndex = 7
        Me.CjLabel1.Text = "CjLabel1"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(100, 0)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(120, 20)
        Me.CjComboBox1.TabIndex = 8
        '
        'cjTexSxmcBut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjLabel1)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjLabel2)
        Me.Controls.Add(Me.CjPanel2)
        Me.Name = "cjTexSxmcBut"
        Me.Size = New System.Drawing.Size(500, 52)
        Me.CjPanel2.ResumeLayout(False)
        Me.CjPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjPanel2 As dllLihe_cj.cjPanel
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox2 As dllLihe_cj.cjTextBox
    Friend WithEvents CjButton2 As dllLihe_cj.cjButton
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox

End Class
