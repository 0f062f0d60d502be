<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXsys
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.panPageSet = New System.Windows.Forms.Panel
        Me.numPageRec = New dllLihe_cj.cjNumeric
        Me.CjLabel6 = New dllLihe_cj.cjLabel
        Me.chePageSet = New dllLihe_cj.cjCheckBox
        Me.CjLabel5 = New dllLihe_cj.cjLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pane_sc = New System.Windows.Forms.Panel
        Me.radiDesc = New dllLihe_cj.cjRadioButton
        Me.radiAsc = New dllLihe_cj.cjRadioButton
        Me.combBz_rd = New dllLihe_cj.cjComboBox
        Me.CjLabel4 = New dllLihe_cj.cjLabel
        Me.combBz_of = New dllLihe_cj.cjComboBox
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.combSxmc = New dllLihe_cj.cjComboBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.butColumnSet = New dllLihe_cj.cjButton
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panPageSet.SuspendLayout()
        CType(Me.numPageRec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pane_sc.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(218, 302)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(6, 287)
        Me.cjLine1.Size = New System.Drawing.Size(420, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(137, 302)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(90, 20)
        Me.TabControl1.Location = New System.Drawing.Point(1, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(433, 286)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.CjLabel5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(425, 258)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "<信息库名称> "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.panPageSet)
        Me.Panel1.Controls.Add(Me.chePageSet)
        Me.Panel1.Location = New System.Drawing.Point(7, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(411, 196)
        Me.Panel1.TabIndex = 10
        '
        'panPageSet
        '
        Me.panPageSet.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panPageSet.Controls.Add(Me.numPageRec)
        Me.panPageSet.Controls.Add(Me.CjLabel6)
        Me.panPageSet.Location = New System.Drawing.Point(117, 10)
        Me.panPageSet.Name = "panPageSet"
        Me.panPageSet.Size = New System.Drawing.Size(141, 24)
        Me.panPageSet.TabIndex = 1
        '
        'numPageRec
        '
        Me.numPageRec.Location = New System.Drawing.Point(72, 0)
        Me.numPageRec.Maximum = New Decimal(New Integer() {1001, 0, 0, 0})
        Me.numPageRec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPageRec.Name = "numPageRec"
        Me.numPageRec.Size = New System.Drawing.Size(65, 21)
        Me.numPageRec.TabIndex = 1
        Me.numPageRec.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(1, 4)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel6.TabIndex = 0
        Me.CjLabel6.Text = "每页记录数"
        '
        'chePageSet
        '
        Me.chePageSet.AutoSize = True
        Me.chePageSet.Checked = True
        Me.chePageSet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chePageSet.Location = New System.Drawing.Point(14, 14)
        Me.chePageSet.Name = "chePageSet"
        Me.chePageSet.Size = New System.Drawing.Size(96, 16)
        Me.chePageSet.TabIndex = 0
        Me.chePageSet.Text = "启用分页功能"
        Me.chePageSet.UseVisualStyleBackColor = True
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkRed
        Me.CjLabel5.Location = New System.Drawing.Point(7, 12)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(209, 12)
        Me.CjLabel5.TabIndex = 9
        Me.CjLabel5.Text = "注：本页面的内容按""信息库""分别设置"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CjLabel1)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(425, 258)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "<项目名称> "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkRed
        Me.CjLabel1.Location = New System.Drawing.Point(6, 11)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(281, 12)
        Me.CjLabel1.TabIndex = 8
        Me.CjLabel1.Text = "注释：本页面的内容可以针对每个""数据表""分别设置"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.pane_sc)
        Me.Panel2.Controls.Add(Me.combBz_rd)
        Me.Panel2.Controls.Add(Me.CjLabel4)
        Me.Panel2.Controls.Add(Me.combBz_of)
        Me.Panel2.Controls.Add(Me.CjLabel3)
        Me.Panel2.Controls.Add(Me.combSxmc)
        Me.Panel2.Controls.Add(Me.CjLabel2)
        Me.Panel2.Controls.Add(Me.butColumnSet)
        Me.Panel2.Location = New System.Drawing.Point(7, 35)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(411, 196)
        Me.Panel2.TabIndex = 9
        '
        'pane_sc
        '
        Me.pane_sc.Controls.Add(Me.radiDesc)
        Me.pane_sc.Controls.Add(Me.radiAsc)
        Me.pane_sc.Location = New System.Drawing.Point(241, 50)
        Me.pane_sc.Name = "pane_sc"
        Me.pane_sc.Size = New System.Drawing.Size(116, 22)
        Me.pane_sc.TabIndex = 9
        '
        'radiDesc
        '
        Me.radiDesc.AutoSize = True
        Me.radiDesc.Location = New System.Drawing.Point(59, 3)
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
        Me.radiAsc.Location = New System.Drawing.Point(6, 3)
        Me.radiAsc.Name = "radiAsc"
        Me.radiAsc.Size = New System.Drawing.Size(47, 16)
        Me.radiAsc.TabIndex = 5
        Me.radiAsc.TabStop = True
        Me.radiAsc.Text = "升序"
        Me.radiAsc.UseVisualStyleBackColor = True
        '
        'combBz_rd
        '
        Me.combBz_rd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combBz_rd.FormattingEnabled = True
        Me.combBz_rd.Items.AddRange(New Object() {"列表栏右侧", "列表栏下方"})
        Me.combBz_rd.Location = New System.Drawing.Point(193, 86)
        Me.combBz_rd.MaxDropDownItems = 12
        Me.combBz_rd.Name = "combBz_rd"
        Me.combBz_rd.Size = New System.Drawing.Size(116, 20)
        Me.combBz_rd.TabIndex = 8
        '
        'CjLabel4
        '
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(14, 90)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel4.TabIndex = 7
        Me.CjLabel4.Text = "预览窗"
        Me.CjLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'combBz_of
        '
        Me.combBz_of.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combBz_of.FormattingEnabled = True
        Me.combBz_of.Items.AddRange(New Object() {"开启", "关闭"})
        Me.combBz_of.Location = New System.Drawing.Point(97, 86)
        Me.combBz_of.MaxDropDownItems = 12
        Me.combBz_of.Name = "combBz_of"
        Me.combBz_of.Size = New System.Drawing.Size(90, 20)
        Me.combBz_of.TabIndex = 6
        '
        'CjLabel3
        '
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(14, 54)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel3.TabIndex = 5
        Me.CjLabel3.Text = "文件排列顺序"
        Me.CjLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'combSxmc
        '
        Me.combSxmc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSxmc.FormattingEnabled = True
        Me.combSxmc.Location = New System.Drawing.Point(97, 50)
        Me.combSxmc.MaxDropDownItems = 12
        Me.combSxmc.Name = "combSxmc"
        Me.combSxmc.Size = New System.Drawing.Size(138, 20)
        Me.combSxmc.TabIndex = 2
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(14, 19)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel2.TabIndex = 1
        Me.CjLabel2.Text = "列表栏设置"
        Me.CjLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'butColumnSet
        '
        Me.butColumnSet.Location = New System.Drawing.Point(97, 14)
        Me.butColumnSet.Name = "butColumnSet"
        Me.butColumnSet.Size = New System.Drawing.Size(138, 23)
        Me.butColumnSet.TabIndex = 0
        Me.butColumnSet.Text = "抬头名称、宽度、顺序"
        Me.butColumnSet.UseVisualStyleBackColor = True
        '
        'forXsys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(434, 337)
        Me.Controls.Add(Me.TabControl1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXsys"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = """数据管理器""布局"
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panPageSet.ResumeLayout(False)
        Me.panPageSet.PerformLayout()
        CType(Me.numPageRec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pane_sc.ResumeLayout(False)
        Me.pane_sc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pane_sc As System.Windows.Forms.Panel
    Friend WithEvents radiDesc As dllLihe_cj.cjRadioButton
    Friend WithEvents radiAsc As dllLihe_cj.cjRadioButton
    Friend WithEvents combBz_rd As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
    Friend WithEvents combBz_of As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents combSxmc As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents butColumnSet As dllLihe_cj.cjButton
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents panPageSet As System.Windows.Forms.Panel
    Friend WithEvents chePageSet As dllLihe_cj.cjCheckBox
    Friend WithEvents numPageRec As dllLihe_cj.cjNumeric
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
End Class
