<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSearchFile
    Inherits dllLihe_cj2.for_Mod1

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
        Me.CjCheckBox2 = New dllLihe_cj.cjCheckBox
        Me.SpliForm1 = New dllLihe_cj.cjSplitCont
        Me.SpliForm1_Pan1 = New System.Windows.Forms.SplitContainer
        Me.CjXxk_FlCombo1 = New StudFiles.cjXxkFlCombo
        Me.panShearRegion = New dllLihe_cj.cjPanel
        Me.radXxkChiXm = New dllLihe_cj.cjRadioButton
        Me.radXxkData = New dllLihe_cj.cjRadioButton
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.SpliForm1_Pan2 = New System.Windows.Forms.SplitContainer
        Me.LabLine1 = New System.Windows.Forms.Label
        Me.LabLine2 = New System.Windows.Forms.Label
        Me.pane_sc = New System.Windows.Forms.Panel
        Me.radiDesc = New dllLihe_cj.cjRadioButton
        Me.radiAsc = New dllLihe_cj.cjRadioButton
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.combSxmc = New dllLihe_cj.cjComboBox
        Me.CjPanel1 = New dllLihe_cj.cjPanel
        Me.panChiXm = New System.Windows.Forms.Panel
        Me.panExist = New dllLihe_cj.cjPanel
        Me.radExis_No = New dllLihe_cj.cjRadioButton
        Me.radExist = New dllLihe_cj.cjRadioButton
        Me.CjSCondition_a2 = New StudFiles.cjSCondition_a
        Me.cheChiXm = New dllLihe_cj.cjCheckBox
        Me.panCondition = New dllLihe_cj.cjPanel
        Me.CjSCondition_a1 = New StudFiles.cjSCondition_a
        Me.CjCheckBox1 = New dllLihe_cj.cjCheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SpliForm1.Panel1.SuspendLayout()
        Me.SpliForm1.Panel2.SuspendLayout()
        Me.SpliForm1.SuspendLayout()
        Me.SpliForm1_Pan1.Panel1.SuspendLayout()
        Me.SpliForm1_Pan1.Panel2.SuspendLayout()
        Me.SpliForm1_Pan1.SuspendLayout()
        Me.panShearRegion.SuspendLayout()
        Me.SpliForm1_Pan2.Panel1.SuspendLayout()
        Me.SpliForm1_Pan2.Panel2.SuspendLayout()
        Me.SpliForm1_Pan2.SuspendLayout()
        Me.pane_sc.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.panChiXm.SuspendLayout()
        Me.panExist.SuspendLayout()
        Me.panCondition.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SpliForm1)
        '
        'SpliForm
        '
        Me.SpliForm.Size = New System.Drawing.Size(567, 482)
        Me.SpliForm.SplitterDistance = 432
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(567, 46)
        Me.SpliBottom.SplitterDistance = 385
        '
        'CjCheckBox2
        '
        Me.CjCheckBox2.AutoSize = True
        Me.CjCheckBox2.Location = New System.Drawing.Point(286, 0)
        Me.CjCheckBox2.Name = "CjCheckBox2"
        Me.CjCheckBox2.Size = New System.Drawing.Size(90, 16)
        Me.CjCheckBox2.TabIndex = 1
        Me.CjCheckBox2.Text = "CjCheckBox2"
        Me.CjCheckBox2.UseVisualStyleBackColor = True
        '
        'SpliForm1
        '
        Me.SpliForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1.IsSplitterFixed = True
        Me.SpliForm1.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1.Name = "SpliForm1"
        Me.SpliForm1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1.Panel1
        '
        Me.SpliForm1.Panel1.Controls.Add(Me.SpliForm1_Pan1)
        Me.SpliForm1.Panel1MinSize = 0
        '
        'SpliForm1.Panel2
        '
        Me.SpliForm1.Panel2.Controls.Add(Me.SpliForm1_Pan2)
        Me.SpliForm1.Panel2.Controls.Add(Me.Label1)
        Me.SpliForm1.Panel2MinSize = 0
        Me.SpliForm1.Size = New System.Drawing.Size(567, 432)
        Me.SpliForm1.SplitterDistance = 80
        Me.SpliForm1.TabIndex = 0
        Me.SpliForm1.TabStop = False
        '
        'SpliForm1_Pan1
        '
        Me.SpliForm1_Pan1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1_Pan1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1_Pan1.IsSplitterFixed = True
        Me.SpliForm1_Pan1.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1_Pan1.Name = "SpliForm1_Pan1"
        Me.SpliForm1_Pan1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1_Pan1.Panel1
        '
        Me.SpliForm1_Pan1.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        '
        'SpliForm1_Pan1.Panel2
        '
        Me.SpliForm1_Pan1.Panel2.Controls.Add(Me.panShearRegion)
        Me.SpliForm1_Pan1.Panel2.Controls.Add(Me.CjLabel2)
        Me.SpliForm1_Pan1.Panel2MinSize = 0
        Me.SpliForm1_Pan1.Size = New System.Drawing.Size(567, 80)
        Me.SpliForm1_Pan1.SplitterDistance = 43
        Me.SpliForm1_Pan1.TabIndex = 0
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(567, 43)
        Me.CjXxk_FlCombo1.TabIndex = 18
        Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
        '
        'panShearRegion
        '
        Me.panShearRegion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panShearRegion.Controls.Add(Me.radXxkChiXm)
        Me.panShearRegion.Controls.Add(Me.radXxkData)
        Me.panShearRegion.Location = New System.Drawing.Point(3, 5)
        Me.panShearRegion.Name = "panShearRegion"
        Me.panShearRegion.Size = New System.Drawing.Size(260, 25)
        Me.panShearRegion.TabIndex = 4
        '
        'radXxkChiXm
        '
        Me.radXxkChiXm.AutoSize = True
        Me.radXxkChiXm.Location = New System.Drawing.Point(97, 2)
        Me.radXxkChiXm.Name = "radXxkChiXm"
        Me.radXxkChiXm.Size = New System.Drawing.Size(95, 16)
        Me.radXxkChiXm.TabIndex = 3
        Me.radXxkChiXm.Text = "信息库子项目"
        Me.radXxkChiXm.UseVisualStyleBackColor = True
        '
        'radXxkData
        '
        Me.radXxkData.AutoSize = True
        Me.radXxkData.Checked = True
        Me.radXxkData.Location = New System.Drawing.Point(6, 2)
        Me.radXxkData.Name = "radXxkData"
        Me.radXxkData.Size = New System.Drawing.Size(83, 16)
        Me.radXxkData.TabIndex = 2
        Me.radXxkData.TabStop = True
        Me.radXxkData.Text = "信息库数据"
        Me.radXxkData.UseVisualStyleBackColor = True
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(6, 10)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 5
        Me.CjLabel2.Text = "检索区域"
        '
        'SpliForm1_Pan2
        '
        Me.SpliForm1_Pan2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1_Pan2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1_Pan2.IsSplitterFixed = True
        Me.SpliForm1_Pan2.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1_Pan2.Name = "SpliForm1_Pan2"
        Me.SpliForm1_Pan2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1_Pan2.Panel1
        '
        Me.SpliForm1_Pan2.Panel1.Controls.Add(Me.LabLine1)
        Me.SpliForm1_Pan2.Panel1.Controls.Add(Me.LabLine2)
        Me.SpliForm1_Pan2.Panel1.Controls.Add(Me.pane_sc)
        Me.SpliForm1_Pan2.Panel1.Controls.Add(Me.CjLabel3)
        Me.SpliForm1_Pan2.Panel1.Controls.Add(Me.combSxmc)
        '
        'SpliForm1_Pan2.Panel2
        '
        Me.SpliForm1_Pan2.Panel2.Controls.Add(Me.CjPanel1)
        Me.SpliForm1_Pan2.Size = New System.Drawing.Size(567, 348)
        Me.SpliForm1_Pan2.SplitterDistance = 40
        Me.SpliForm1_Pan2.TabIndex = 18
        '
        'LabLine1
        '
        Me.LabLine1.BackColor = System.Drawing.Color.White
        Me.LabLine1.Location = New System.Drawing.Point(3, 4)
        Me.LabLine1.Name = "LabLine1"
        Me.LabLine1.Size = New System.Drawing.Size(561, 1)
        Me.LabLine1.TabIndex = 39
        Me.LabLine1.Text = "Label2"
        '
        'LabLine2
        '
        Me.LabLine2.BackColor = System.Drawing.Color.White
        Me.LabLine2.Location = New System.Drawing.Point(3, 41)
        Me.LabLine2.Name = "LabLine2"
        Me.LabLine2.Size = New System.Drawing.Size(561, 1)
        Me.LabLine2.TabIndex = 37
        Me.LabLine2.Text = "Label3"
        '
        'pane_sc
        '
        Me.pane_sc.Controls.Add(Me.radiDesc)
        Me.pane_sc.Controls.Add(Me.radiAsc)
        Me.pane_sc.Location = New System.Drawing.Point(209, 13)
        Me.pane_sc.Name = "pane_sc"
        Me.pane_sc.Size = New System.Drawing.Size(116, 20)
        Me.pane_sc.TabIndex = 36
        '
        'radiDesc
        '
        Me.radiDesc.AutoSize = True
        Me.radiDesc.Location = New System.Drawing.Point(59, 2)
        Me.radiDesc.Name = "radiDesc"
        Me.radiDesc.Size = New System.Drawing.Size(47, 16)
        Me.radiDesc.TabIndex = 6
        Me.radiDesc.TabStop = True
        Me.radiDesc.Text = "降序"
        Me.radiDesc.UseVisualStyleBackColor = True
        '
        'radiAsc
        '
        Me.radiAsc.AutoSize = True
        Me.radiAsc.Location = New System.Drawing.Point(6, 2)
        Me.radiAsc.Name = "radiAsc"
        Me.radiAsc.Size = New System.Drawing.Size(47, 16)
        Me.radiAsc.TabIndex = 5
        Me.radiAsc.TabStop = True
        Me.radiAsc.Text = "升序"
        Me.radiAsc.UseVisualStyleBackColor = True
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(6, 17)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 35
        Me.CjLabel3.Text = "排列顺序"
        '
        'combSxmc
        '
        Me.combSxmc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSxmc.FormattingEnabled = True
        Me.combSxmc.Location = New System.Drawing.Point(65, 13)
        Me.combSxmc.MaxDropDownItems = 12
        Me.combSxmc.Name = "combSxmc"
        Me.combSxmc.Size = New System.Drawing.Size(138, 20)
        Me.combSxmc.TabIndex = 34
        '
        'CjPanel1
        '
        Me.CjPanel1.AutoScroll = True
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.panChiXm)
        Me.CjPanel1.Controls.Add(Me.panCondition)
        Me.CjPanel1.Controls.Add(Me.CjCheckBox1)
        Me.CjPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjPanel1.Location = New System.Drawing.Point(0, 0)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(567, 304)
        Me.CjPanel1.TabIndex = 19
        '
        'panChiXm
        '
        Me.panChiXm.BackColor = System.Drawing.Color.Transparent
        Me.panChiXm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panChiXm.Controls.Add(Me.panExist)
        Me.panChiXm.Controls.Add(Me.CjSCondition_a2)
        Me.panChiXm.Controls.Add(Me.cheChiXm)
        Me.panChiXm.Location = New System.Drawing.Point(4, 142)
        Me.panChiXm.Name = "panChiXm"
        Me.panChiXm.Size = New System.Drawing.Size(523, 128)
        Me.panChiXm.TabIndex = 35
        Me.panChiXm.Visible = False
        '
        'panExist
        '
        Me.panExist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panExist.Controls.Add(Me.radExis_No)
        Me.panExist.Controls.Add(Me.radExist)
        Me.panExist.Location = New System.Drawing.Point(70, 0)
        Me.panExist.Name = "panExist"
        Me.panExist.Size = New System.Drawing.Size(130, 25)
        Me.panExist.TabIndex = 39
        Me.panExist.Visible = False
        '
        'radExis_No
        '
        Me.radExis_No.AutoSize = True
        Me.radExis_No.Location = New System.Drawing.Point(60, 3)
        Me.radExis_No.Name = "radExis_No"
        Me.radExis_No.Size = New System.Drawing.Size(59, 16)
        Me.radExis_No.TabIndex = 1
        Me.radExis_No.TabStop = True
        Me.radExis_No.Text = "不存在"
        Me.radExis_No.UseVisualStyleBackColor = True
        '
        'radExist
        '
        Me.radExist.AutoSize = True
        Me.radExist.Checked = True
        Me.radExist.Location = New System.Drawing.Point(4, 3)
        Me.radExist.Name = "radExist"
        Me.radExist.Size = New System.Drawing.Size(47, 16)
        Me.radExist.TabIndex = 0
        Me.radExist.TabStop = True
        Me.radExist.Text = "存在"
        Me.radExist.UseVisualStyleBackColor = True
        '
        'CjSCondition_a2
        '
        Me.CjSCondition_a2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CjSCondition_a2.Location = New System.Drawing.Point(0, 26)
        Me.CjSCondition_a2.Name = "CjSCondition_a2"
        Me.CjSCondition_a2.Size = New System.Drawing.Size(517, 93)
        Me.CjSCondition_a2.TabIndex = 37
        '
        'cheChiXm
        '
        Me.cheChiXm.AutoSize = True
        Me.cheChiXm.Location = New System.Drawing.Point(3, 5)
        Me.cheChiXm.Name = "cheChiXm"
        Me.cheChiXm.Size = New System.Drawing.Size(60, 16)
        Me.cheChiXm.TabIndex = 36
        Me.cheChiXm.Text = "子项目"
        Me.cheChiXm.UseVisualStyleBackColor = True
        '
        'panCondition
        '
        Me.panCondition.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panCondition.Controls.Add(Me.CjSCondition_a1)
        Me.panCondition.Location = New System.Drawing.Point(4, 24)
        Me.panCondition.Name = "panCondition"
        Me.panCondition.Size = New System.Drawing.Size(522, 106)
        Me.panCondition.TabIndex = 28
        Me.panCondition.Visible = False
        '
        'CjSCondition_a1
        '
        Me.CjSCondition_a1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CjSCondition_a1.Location = New System.Drawing.Point(0, 0)
        Me.CjSCondition_a1.Name = "CjSCondition_a1"
        Me.CjSCondition_a1.Size = New System.Drawing.Size(517, 99)
        Me.CjSCondition_a1.TabIndex = 0
        '
        'CjCheckBox1
        '
        Me.CjCheckBox1.AutoSize = True
        Me.CjCheckBox1.Location = New System.Drawing.Point(6, 6)
        Me.CjCheckBox1.Name = "CjCheckBox1"
        Me.CjCheckBox1.Size = New System.Drawing.Size(72, 16)
        Me.CjCheckBox1.TabIndex = 29
        Me.CjCheckBox1.Text = "检索条件"
        Me.CjCheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(549, 1)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Label1"
        '
        'forSearchFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(567, 482)
        Me.Controls.Add(Me.CjCheckBox2)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forSearchFile"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "数据检索"
        Me.Controls.SetChildIndex(Me.CjCheckBox2, 0)
        Me.Controls.SetChildIndex(Me.SpliForm, 0)
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SpliForm1.Panel1.ResumeLayout(False)
        Me.SpliForm1.Panel2.ResumeLayout(False)
        Me.SpliForm1.ResumeLayout(False)
        Me.SpliForm1_Pan1.Panel1.ResumeLayout(False)
        Me.SpliForm1_Pan1.Panel2.ResumeLayout(False)
        Me.SpliForm1_Pan1.Panel2.PerformLayout()
        Me.SpliForm1_Pan1.ResumeLayout(False)
        Me.panShearRegion.ResumeLayout(False)
        Me.panShearRegion.PerformLayout()
        Me.SpliForm1_Pan2.Panel1.ResumeLayout(False)
        Me.SpliForm1_Pan2.Panel1.PerformLayout()
        Me.SpliForm1_Pan2.Panel2.ResumeLayout(False)
        Me.SpliForm1_Pan2.ResumeLayout(False)
        Me.pane_sc.ResumeLayout(False)
        Me.pane_sc.PerformLayout()
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.panChiXm.ResumeLayout(False)
        Me.panChiXm.PerformLayout()
        Me.panExist.ResumeLayout(False)
        Me.panExist.PerformLayout()
        Me.panCondition.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpliForm1 As dllLihe_cj.cjSplitCont
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjCheckBox2 As dllLihe_cj.cjCheckBox
    Friend WithEvents SpliForm1_Pan1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjXxk_FlCombo1 As StudFiles.cjXxkFlCombo
    Friend WithEvents radXxkChiXm As dllLihe_cj.cjRadioButton
    Friend WithEvents radXxkData As dllLihe_cj.cjRadioButton
    Friend WithEvents SpliForm1_Pan2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents panChiXm As System.Windows.Forms.Panel
    Friend WithEvents panExist As dllLihe_cj.cjPanel
    Friend WithEvents radExis_No As dllLihe_cj.cjRadioButton
    Friend WithEvents radExist As dllLihe_cj.cjRadioButton
    Friend WithEvents CjSCondition_a2 As StudFiles.cjSCondition_a
    Friend WithEvents cheChiXm As dllLihe_cj.cjCheckBox
    Friend WithEvents panCondition As dllLihe_cj.cjPanel
    Friend WithEvents CjSCondition_a1 As StudFiles.cjSCondition_a
    Friend WithEvents CjCheckBox1 As dllLihe_cj.cjCheckBox
    Friend WithEvents LabLine2 As System.Windows.Forms.Label
    Friend WithEvents pane_sc As System.Windows.Forms.Panel
    Friend WithEvents radiDesc As dllLihe_cj.cjRadioButton
    Friend WithEvents radiAsc As dllLihe_cj.cjRadioButton
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents combSxmc As dllLihe_cj.cjComboBox
    Friend WithEvents LabLine1 As System.Windows.Forms.Label
    Friend WithEvents panShearRegion As dllLihe_cj.cjPanel
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel

End Class
