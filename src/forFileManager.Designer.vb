<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManager
    Inherits forFileMana_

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
		Me.SplCont11 = New System.Windows.Forms.SplitContainer
		Me.CjXxk_FlCombo1 = New StudFiles.cjXxkFlCombo
		Me.SpliCont112 = New System.Windows.Forms.SplitContainer
		Me.CjPanel1 = New dllLihe_cj.cjPanel
		Me.CjSConditionShow1 = New StudFiles.cjSConditionShow
		Me.butClose = New System.Windows.Forms.Button
		Me.SplCont1.Panel1.SuspendLayout()
		Me.SplCont1.SuspendLayout()
		Me.SplCont11.Panel1.SuspendLayout()
		Me.SplCont11.Panel2.SuspendLayout()
		Me.SplCont11.SuspendLayout()
		Me.SpliCont112.Panel1.SuspendLayout()
		Me.SpliCont112.Panel2.SuspendLayout()
		Me.SpliCont112.SuspendLayout()
		Me.CjPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'SplCont1.Panel1
		'
		Me.SplCont1.Panel1.Controls.Add(Me.SplCont11)
		'
		'SplCont11
		'
		Me.SplCont11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.SplCont11.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplCont11.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplCont11.Location = New System.Drawing.Point(0, 0)
		Me.SplCont11.Margin = New System.Windows.Forms.Padding(0)
		Me.SplCont11.Name = "SplCont11"
		'
		'SplCont11.Panel1
		'
		Me.SplCont11.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
		'
		'SplCont11.Panel2
		'
		Me.SplCont11.Panel2.Controls.Add(Me.SpliCont112)
		Me.SplCont11.Size = New System.Drawing.Size(948, 48)
		Me.SplCont11.SplitterDistance = 550
		Me.SplCont11.TabIndex = 0
		'
		'CjXxk_FlCombo1
		'
		Me.CjXxk_FlCombo1.BackColor = System.Drawing.Color.Transparent
		Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
		Me.CjXxk_FlCombo1.Margin = New System.Windows.Forms.Padding(0)
		Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
		Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(546, 44)
		Me.CjXxk_FlCombo1.TabIndex = 1
		Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing
		Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
		Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
		'
		'SpliCont112
		'
		Me.SpliCont112.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SpliCont112.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.SpliCont112.IsSplitterFixed = True
		Me.SpliCont112.Location = New System.Drawing.Point(0, 0)
		Me.SpliCont112.Name = "SpliCont112"
		'
		'SpliCont112.Panel1
		'
		Me.SpliCont112.Panel1.Controls.Add(Me.CjPanel1)
		'
		'SpliCont112.Panel2
		'
		Me.SpliCont112.Panel2.Controls.Add(Me.butClose)
		Me.SpliCont112.Panel2MinSize = 22
		Me.SpliCont112.Size = New System.Drawing.Size(390, 44)
		Me.SpliCont112.SplitterDistance = 366
		Me.SpliCont112.SplitterWidth = 2
		Me.SpliCont112.TabIndex = 0
		'
		'CjPanel1
		'
		Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.CjPanel1.Controls.Add(Me.CjSConditionShow1)
		Me.CjPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.CjPanel1.Location = New System.Drawing.Point(0, 0)
		Me.CjPanel1.Name = "CjPanel1"
		Me.CjPanel1.Size = New System.Drawing.Size(366, 44)
		Me.CjPanel1.TabIndex = 3
		Me.CjPanel1.Visible = False
		'
		'CjSConditionShow1
		'
		Me.CjSConditionShow1.BackColor = System.Drawing.Color.Transparent
		Me.CjSConditionShow1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.CjSConditionShow1.Location = New System.Drawing.Point(0, 0)
		Me.CjSConditionShow1.Name = "CjSConditionShow1"
		Me.CjSConditionShow1.Size = New System.Drawing.Size(362, 40)
		Me.CjSConditionShow1.TabIndex = 1
		'
		'butClose
		'
		Me.butClose.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
		Me.butClose.Location = New System.Drawing.Point(-1, -1)
		Me.butClose.Name = "butClose"
		Me.butClose.Size = New System.Drawing.Size(25, 19)
		Me.butClose.TabIndex = 0
		Me.butClose.Text = "×"
		Me.ToolTip1.SetToolTip(Me.butClose, "关闭‘数据管理器’")
		Me.butClose.UseVisualStyleBackColor = True
		'
		'forFileManager
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.ClientSize = New System.Drawing.Size(948, 447)
		Me.Name = "forFileManager"
		Me.Controls.SetChildIndex(Me.SplCont1, 0)
		Me.SplCont1.Panel1.ResumeLayout(False)
		Me.SplCont1.ResumeLayout(False)
		Me.SplCont11.Panel1.ResumeLayout(False)
		Me.SplCont11.Panel2.ResumeLayout(False)
		Me.SplCont11.ResumeLayout(False)
		Me.SpliCont112.Panel1.ResumeLayout(False)
		Me.SpliCont112.Panel2.ResumeLayout(False)
		Me.SpliCont112.ResumeLayout(False)
		Me.CjPanel1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

    Friend WithEvents SplCont11 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjXxk_FlCombo1 As StudFiles.cjXxkFlCombo
    Friend WithEvents SpliCont112 As System.Windows.Forms.SplitContainer
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents CjSConditionShow1 As StudFiles.cjSConditionShow
End Class
