<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj1bEdit_b
    Inherits dllLihe_cj2.for_Model1

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.texSxmc = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(181, 231)
        '
        'cjLine1
        '
        Me.cjLine1.Size = New System.Drawing.Size(336, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(100, 231)
        '
        'texSxmc
        '
        Me.texSxmc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSxmc.Location = New System.Drawing.Point(80, 17)
        Me.texSxmc.Name = "texSxmc"
        Me.texSxmc.ReadOnly = True
        Me.texSxmc.Size = New System.Drawing.Size(181, 21)
        Me.texSxmc.TabIndex = 12
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(21, 20)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 11
        Me.CjLabel2.Text = "字段名称"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(80, 44)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(115, 20)
        Me.CjComboBox1.TabIndex = 15
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.Location = New System.Drawing.Point(21, 47)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 14
        Me.CjLabel3.Text = "字段标识"
        '
        'CjEditBox1
        '
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(12, 91)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(332, 112)
        Me.CjEditBox1.TabIndex = 16
        Me.CjEditBox1.Text = "注：" & Global.Microsoft.VisualBasic.ChrW(10) & "    ""字段标识""是新建字段时自动生成的，一般情况不需要变更。" & Global.Microsoft.VisualBasic.ChrW(10) & "    在""数据管理器""中，当选择""全部""时，是检索该信息库内各个项目的数据，并合并成一个" & _
            "数据表后进行显示的，此时每列数据就是按照""字段标识""进行区分的。"
        '
        'forWj1bEdit_b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(356, 266)
        Me.Controls.Add(Me.CjEditBox1)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.CjLabel3)
        Me.Controls.Add(Me.texSxmc)
        Me.Controls.Add(Me.CjLabel2)
        Me.Name = "forWj1bEdit_b"
        Me.Text = "字段标识"
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.CjLabel2, 0)
        Me.Controls.SetChildIndex(Me.texSxmc, 0)
        Me.Controls.SetChildIndex(Me.CjLabel3, 0)
        Me.Controls.SetChildIndex(Me.CjComboBox1, 0)
        Me.Controls.SetChildIndex(Me.CjEditBox1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents texSxmc As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
End Class
