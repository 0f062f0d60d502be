<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXxkFlCombo_a
    Inherits cjXxkFlCombo

    'Control 重写 Dispose，以清理组件列表。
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
        Me.butMultSel = New dllLihe_cj.cjButton
        Me.cheWjFl = New dllLihe_cj.cjCheckBox
        Me.SplCont_XxkFl.Panel1.SuspendLayout()
        Me.SplCont_XxkFl.Panel2.SuspendLayout()
        Me.SplCont_XxkFl.SuspendLayout()
        Me.SplCont_XmFl.Panel1.SuspendLayout()
        Me.SplCont_XmFl.Panel2.SuspendLayout()
        Me.SplCont_XmFl.SuspendLayout()
        Me.SuspendLayout()
        '
        'labXxkmc
        '
        Me.labXxkmc.AutoSize = False
        Me.labXxkmc.Location = New System.Drawing.Point(0, 4)
        Me.labXxkmc.Size = New System.Drawing.Size(90, 12)
        Me.labXxkmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjComboBox0
        '
        Me.CjComboBox0.Dock = System.Windows.Forms.DockStyle.None
        Me.CjComboBox0.Location = New System.Drawing.Point(96, 0)
        Me.CjComboBox0.Size = New System.Drawing.Size(200, 20)
        '
        'labXmmc
        '
        Me.labXmmc.AutoSize = False
        Me.labXmmc.Location = New System.Drawing.Point(0, 4)
        Me.labXmmc.Size = New System.Drawing.Size(90, 12)
        Me.labXmmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjComboBox1
        '
        Me.CjComboBox1.Dock = System.Windows.Forms.DockStyle.None
        Me.CjComboBox1.Location = New System.Drawing.Point(96, 0)
        Me.CjComboBox1.Size = New System.Drawing.Size(200, 20)
        '
        'labFlmc
        '
        Me.labFlmc.AutoSize = False
        Me.labFlmc.Location = New System.Drawing.Point(0, 4)
        Me.labFlmc.Size = New System.Drawing.Size(90, 12)
        Me.labFlmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjComboBox2
        '
        Me.CjComboBox2.Dock = System.Windows.Forms.DockStyle.None
        Me.CjComboBox2.Location = New System.Drawing.Point(96, 0)
        Me.CjComboBox2.Size = New System.Drawing.Size(200, 20)
        '
        'SplCont_XxkFl
        '
        Me.SplCont_XxkFl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SplCont_XxkFl.Dock = System.Windows.Forms.DockStyle.None
        Me.SplCont_XxkFl.IsSplitterFixed = True
        Me.SplCont_XxkFl.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplCont_XxkFl.Size = New System.Drawing.Size(353, 110)
        Me.SplCont_XxkFl.SplitterDistance = 26
        '
        'SplCont_XmFl
        '
        Me.SplCont_XmFl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SplCont_XmFl.Dock = System.Windows.Forms.DockStyle.None
        Me.SplCont_XmFl.IsSplitterFixed = True
        Me.SplCont_XmFl.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplCont_XmFl.Panel2
        '
        Me.SplCont_XmFl.Panel2.Controls.Add(Me.cheWjFl)
        Me.SplCont_XmFl.Panel2.Controls.Add(Me.butMultSel)
        Me.SplCont_XmFl.Size = New System.Drawing.Size(353, 80)
        Me.SplCont_XmFl.SplitterDistance = 26
        '
        'butMultSel
        '
        Me.butMultSel.Location = New System.Drawing.Point(300, 0)
        Me.butMultSel.Name = "butMultSel"
        Me.butMultSel.Size = New System.Drawing.Size(48, 22)
        Me.butMultSel.TabIndex = 44
        Me.butMultSel.Text = "复选"
        Me.butMultSel.UseVisualStyleBackColor = True
        '
        'cheWjFl
        '
        Me.cheWjFl.AutoSize = True
        Me.cheWjFl.Location = New System.Drawing.Point(96, 26)
        Me.cheWjFl.Name = "cheWjFl"
        Me.cheWjFl.Size = New System.Drawing.Size(108, 16)
        Me.cheWjFl.TabIndex = 45
        Me.cheWjFl.Text = "保留原分类设置"
        Me.cheWjFl.UseVisualStyleBackColor = True
        '
        'cjXxkFlCombo_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "cjXxkFlCombo_a"
        Me.Size = New System.Drawing.Size(360, 110)
        Me.SplCont_XxkFl.Panel1.ResumeLayout(False)
        Me.SplCont_XxkFl.Panel2.ResumeLayout(False)
        Me.SplCont_XxkFl.ResumeLayout(False)
        Me.SplCont_XmFl.Panel1.ResumeLayout(False)
        Me.SplCont_XmFl.Panel2.ResumeLayout(False)
        Me.SplCont_XmFl.Panel2.PerformLayout()
        Me.SplCont_XmFl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cheWjFl As dllLihe_cj.cjCheckBox
    Public WithEvents butMultSel As dllLihe_cj.cjButton
End Class
