<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXxkFlCombo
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ttipXxkFl = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplCont_XxkFl = New System.Windows.Forms.SplitContainer
        Me.labXxkmc = New dllLihe_cj.cjLabel
        Me.CjComboBox0 = New dllLihe_cj.cjComboBox
        Me.SplCont_XmFl = New System.Windows.Forms.SplitContainer
        Me.labXmmc = New dllLihe_cj.cjLabel
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.labFlmc = New dllLihe_cj.cjLabel
        Me.CjComboBox2 = New dllLihe_cj.cjComboBox
        Me.SplCont_XxkFl.Panel1.SuspendLayout()
        Me.SplCont_XxkFl.Panel2.SuspendLayout()
        Me.SplCont_XxkFl.SuspendLayout()
        Me.SplCont_XmFl.Panel1.SuspendLayout()
        Me.SplCont_XmFl.Panel2.SuspendLayout()
        Me.SplCont_XmFl.SuspendLayout()
        Me.SuspendLayout()
        '
        'ttipXxkFl
        '
        Me.ttipXxkFl.AutoPopDelay = 5000
        Me.ttipXxkFl.InitialDelay = 500
        Me.ttipXxkFl.ReshowDelay = 100
        '
        'SplCont_XxkFl
        '
        Me.SplCont_XxkFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplCont_XxkFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont_XxkFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplCont_XxkFl.Location = New System.Drawing.Point(0, 0)
        Me.SplCont_XxkFl.Margin = New System.Windows.Forms.Padding(0)
        Me.SplCont_XxkFl.Name = "SplCont_XxkFl"
        '
        'SplCont_XxkFl.Panel1
        '
        Me.SplCont_XxkFl.Panel1.Controls.Add(Me.labXxkmc)
        Me.SplCont_XxkFl.Panel1.Controls.Add(Me.CjComboBox0)
        Me.SplCont_XxkFl.Panel1MinSize = 0
        '
        'SplCont_XxkFl.Panel2
        '
        Me.SplCont_XxkFl.Panel2.Controls.Add(Me.SplCont_XmFl)
        Me.SplCont_XxkFl.Panel2MinSize = 0
        Me.SplCont_XxkFl.Size = New System.Drawing.Size(548, 43)
        Me.SplCont_XxkFl.SplitterDistance = 180
        Me.SplCont_XxkFl.TabIndex = 0
        '
        'labXxkmc
        '
        Me.labXxkmc.AutoSize = True
        Me.labXxkmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxkmc.Location = New System.Drawing.Point(3, 2)
        Me.labXxkmc.Name = "labXxkmc"
        Me.labXxkmc.Size = New System.Drawing.Size(65, 12)
        Me.labXxkmc.TabIndex = 24
        Me.labXxkmc.Text = "信息库名称"
        '
        'CjComboBox0
        '
        Me.CjComboBox0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CjComboBox0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox0.FormattingEnabled = True
        Me.CjComboBox0.Location = New System.Drawing.Point(0, 19)
        Me.CjComboBox0.MaxDropDownItems = 12
        Me.CjComboBox0.Name = "CjComboBox0"
        Me.CjComboBox0.Size = New System.Drawing.Size(176, 20)
        Me.CjComboBox0.TabIndex = 22
        '
        'SplCont_XmFl
        '
        Me.SplCont_XmFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplCont_XmFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont_XmFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplCont_XmFl.Location = New System.Drawing.Point(0, 0)
        Me.SplCont_XmFl.Margin = New System.Windows.Forms.Padding(0)
        Me.SplCont_XmFl.Name = "SplCont_XmFl"
        '
        'SplCont_XmFl.Panel1
        '
        Me.SplCont_XmFl.Panel1.Controls.Add(Me.labXmmc)
        Me.SplCont_XmFl.Panel1.Controls.Add(Me.CjComboBox1)
        Me.SplCont_XmFl.Panel1MinSize = 0
        '
        'SplCont_XmFl.Panel2
        '
        Me.SplCont_XmFl.Panel2.Controls.Add(Me.labFlmc)
        Me.SplCont_XmFl.Panel2.Controls.Add(Me.CjComboBox2)
        Me.SplCont_XmFl.Panel2MinSize = 0
        Me.SplCont_XmFl.Size = New System.Drawing.Size(364, 43)
        Me.SplCont_XmFl.SplitterDistance = 180
        Me.SplCont_XmFl.TabIndex = 0
        '
        'labXmmc
        '
        Me.labXmmc.AutoSize = True
        Me.labXmmc.BackColor = System.Drawing.Color.Transparent
        Me.labXmmc.Location = New System.Drawing.Point(3, 2)
        Me.labXmmc.Name = "labXmmc"
        Me.labXmmc.Size = New System.Drawing.Size(65, 12)
        Me.labXmmc.TabIndex = 10
        Me.labXmmc.Text = "数据表名称"
        '
        'CjComboBox1
        '
        Me.CjComboBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(0, 19)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(176, 20)
        Me.CjComboBox1.TabIndex = 9
        '
        'labFlmc
        '
        Me.labFlmc.AutoSize = True
        Me.labFlmc.BackColor = System.Drawing.Color.Transparent
        Me.labFlmc.Location = New System.Drawing.Point(3, 2)
        Me.labFlmc.Name = "labFlmc"
        Me.labFlmc.Size = New System.Drawing.Size(29, 12)
        Me.labFlmc.TabIndex = 10
        Me.labFlmc.Text = "分类"
        '
        'CjComboBox2
        '
        Me.CjComboBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CjComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox2.FormattingEnabled = True
        Me.CjComboBox2.Location = New System.Drawing.Point(0, 19)
        Me.CjComboBox2.MaxDropDownItems = 12
        Me.CjComboBox2.Name = "CjComboBox2"
        Me.CjComboBox2.Size = New System.Drawing.Size(176, 20)
        Me.CjComboBox2.TabIndex = 9
        '
        'cjXxkFlCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.SplCont_XxkFl)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "cjXxkFlCombo"
        Me.Size = New System.Drawing.Size(548, 43)
        Me.SplCont_XxkFl.Panel1.ResumeLayout(False)
        Me.SplCont_XxkFl.Panel1.PerformLayout()
        Me.SplCont_XxkFl.Panel2.ResumeLayout(False)
        Me.SplCont_XxkFl.ResumeLayout(False)
        Me.SplCont_XmFl.Panel1.ResumeLayout(False)
        Me.SplCont_XmFl.Panel1.PerformLayout()
        Me.SplCont_XmFl.Panel2.ResumeLayout(False)
        Me.SplCont_XmFl.Panel2.PerformLayout()
        Me.SplCont_XmFl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ttipXxkFl As System.Windows.Forms.ToolTip
    Public WithEvents labXxkmc As dllLihe_cj.cjLabel
    Public WithEvents CjComboBox0 As dllLihe_cj.cjComboBox
    Public WithEvents labXmmc As dllLihe_cj.cjLabel
    Public WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Public WithEvents labFlmc As dllLihe_cj.cjLabel
    Public WithEvents CjComboBox2 As dllLihe_cj.cjComboBox
    Protected WithEvents SplCont_XxkFl As System.Windows.Forms.SplitContainer
    Protected WithEvents SplCont_XmFl As System.Windows.Forms.SplitContainer

End Class
