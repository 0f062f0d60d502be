<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forToolStrip
    Inherits dllLihe_cj2.for_Model1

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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CjRadioButton3 = New dllLihe_cj.cjRadioButton()
        Me.CjRadioButton2 = New dllLihe_cj.cjRadioButton()
        Me.CjRadioButton1 = New dllLihe_cj.cjRadioButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CjRadioButton3)
        Me.Panel1.Controls.Add(Me.CjRadioButton2)
        Me.Panel1.Controls.Add(Me.CjRadioButton1)
        Me.Panel1.Location = New System.Drawing.Point(25, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 154)
        Me.Panel1.TabIndex = 6
        '
        'CjRadioButton3
        '
        Me.CjRadioButton3.AutoSize = True
        Me.CjRadioButton3.Location = New System.Drawing.Point(13, 59)
        Me.CjRadioButton3.Name = "CjRadioButton3"
        Me.CjRadioButton3.Size = New System.Drawing.Size(83, 16)
        Me.CjRadioButton3.TabIndex = 2
        Me.CjRadioButton3.TabStop = True
        Me.CjRadioButton3.Text = "关闭工具条"
        Me.CjRadioButton3.UseVisualStyleBackColor = True
        '
        'CjRadioButton2
        '
        Me.CjRadioButton2.AutoSize = True
        Me.CjRadioButton2.Location = New System.Drawing.Point(13, 36)
        Me.CjRadioButton2.Name = "CjRadioButton2"
        Me.CjRadioButton2.Size = New System.Drawing.Size(143, 16)
        Me.CjRadioButton2.TabIndex = 1
        Me.CjRadioButton2.TabStop = True
        Me.CjRadioButton2.Text = "以小按钮方式显示工具"
        Me.CjRadioButton2.UseVisualStyleBackColor = True
        '
        'CjRadioButton1
        '
        Me.CjRadioButton1.AutoSize = True
        Me.CjRadioButton1.Location = New System.Drawing.Point(13, 13)
        Me.CjRadioButton1.Name = "CjRadioButton1"
        Me.CjRadioButton1.Size = New System.Drawing.Size(155, 16)
        Me.CjRadioButton1.TabIndex = 0
        Me.CjRadioButton1.TabStop = True
        Me.CjRadioButton1.Text = "以大按钮方式显示工具条"
        Me.CjRadioButton1.UseVisualStyleBackColor = True
        '
        'forToolStrip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.Panel1)
        Me.HelpButton = True
        Me.Name = "forToolStrip"
        Me.Text = "快捷工具条设置"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CjRadioButton3 As dllLihe_cj.cjRadioButton
    Friend WithEvents CjRadioButton2 As dllLihe_cj.cjRadioButton
    Friend WithEvents CjRadioButton1 As dllLihe_cj.cjRadioButton
End Class
