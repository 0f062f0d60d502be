<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSortNum
    Inherits dllLihe_cj2.for_Model1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
       Private Sub InitializeComponent()
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox
        Me.SuspendLayout()
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(3, 181)
        Me.cjLine1.Size = New System.Drawing.Size(286, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(72, 196)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(112, 196)
        Me.butCancel.Text = "关闭"
        '
        'CjLabel1
        '
        Me.CjLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(33, 16)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel1.TabIndex = 6
        Me.CjLabel1.Text = "名称"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Location = New System.Drawing.Point(68, 12)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.ReadOnly = True
        Me.CjTextBox1.Size = New System.Drawing.Size(156, 21)
        Me.CjTextBox1.TabIndex = 7
        '
        'CjLabel2
        '
        Me.CjLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(21, 47)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel2.TabIndex = 8
        Me.CjLabel2.Text = "排序号"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(68, 43)
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(99, 20)
        Me.CjComboBox1.TabIndex = 9
        '
        'CjEditBox1
        '
        Me.CjEditBox1.Location = New System.Drawing.Point(23, 94)
        Me.CjEditBox1.Multiline = True
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.Size = New System.Drawing.Size(248, 70)
        Me.CjEditBox1.TabIndex = 10
        Me.CjEditBox1.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    只能在同一层中调整排列顺序。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'forSortNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(292, 231)
        Me.Controls.Add(Me.CjEditBox1)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjLabel2)
        Me.Controls.Add(Me.CjTextBox1)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "forSortNum"
        Me.Text = "排序号设置"
        Me.Controls.SetChildIndex(Me.CjLabel1, 0)
        Me.Controls.SetChildIndex(Me.CjTextBox1, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.CjLabel2, 0)
        Me.Controls.SetChildIndex(Me.CjComboBox1, 0)
        Me.Controls.SetChildIndex(Me.CjEditBox1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
End Class
