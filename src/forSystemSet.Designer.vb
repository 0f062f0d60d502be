<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSystemSet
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
        Me.panForm1 = New System.Windows.Forms.Panel()
        Me.butTsxxSet = New dllLihe_cj.cjButton()
        Me.labXxkFl = New dllLihe_cj.cjLabel()
        Me.panXxkFl = New System.Windows.Forms.Panel()
        Me.panFlExpa = New System.Windows.Forms.Panel()
        Me.combFlExpa = New dllLihe_cj.cjComboBox()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.radiXxkXm = New dllLihe_cj.cjRadioButton()
        Me.radiXxkFl = New dllLihe_cj.cjRadioButton()
        Me.labMainWin = New dllLihe_cj.cjLabel()
        Me.panMainWin = New System.Windows.Forms.Panel()
        Me.comb2FontSize = New dllLihe_cj.cjComboBox()
        Me.CjLabel6 = New dllLihe_cj.cjLabel()
        Me.but2FontColor = New dllLihe_cj.cjButton()
        Me.chec2XxkList = New dllLihe_cj.cjCheckBox()
        Me.but2PicBrower = New dllLihe_cj.cjButton()
        Me.tex2PicFile = New dllLihe_cj.cjTextBox()
        Me.CjLabel5 = New dllLihe_cj.cjLabel()
        Me.tex2MainName = New dllLihe_cj.cjTextBox()
        Me.CjLabel3 = New dllLihe_cj.cjLabel()
        Me.labStarSet = New dllLihe_cj.cjLabel()
        Me.panStarSet = New System.Windows.Forms.Panel()
        Me.combSjj = New dllLihe_cj.cjComboBox()
        Me.butSjjSet = New dllLihe_cj.cjButton()
        Me.CjLabel4 = New dllLihe_cj.cjLabel()
        Me.SpliForm.Panel1.SuspendLayout
        Me.SpliForm.Panel2.SuspendLayout
        Me.SpliForm.SuspendLayout
        Me.SpliBottom.Panel2.SuspendLayout
        Me.SpliBottom.SuspendLayout
        Me.panForm1.SuspendLayout
        Me.panXxkFl.SuspendLayout
        Me.panFlExpa.SuspendLayout
        Me.panMainWin.SuspendLayout
        Me.panStarSet.SuspendLayout
        Me.SuspendLayout
        '
        'SpliForm
        '
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.panForm1)
        Me.SpliForm.Size = New System.Drawing.Size(462, 446)
        Me.SpliForm.SplitterDistance = 396
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(462, 46)
        Me.SpliBottom.SplitterDistance = 280
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-15, 11)
        Me.butConfirm.Visible = false
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'panForm1
        '
        Me.panForm1.AutoScroll = true
        Me.panForm1.Controls.Add(Me.butTsxxSet)
        Me.panForm1.Controls.Add(Me.labXxkFl)
        Me.panForm1.Controls.Add(Me.panXxkFl)
        Me.panForm1.Controls.Add(Me.labMainWin)
        Me.panForm1.Controls.Add(Me.panMainWin)
        Me.panForm1.Controls.Add(Me.labStarSet)
        Me.panForm1.Controls.Add(Me.panStarSet)
        Me.panForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panForm1.Location = New System.Drawing.Point(0, 0)
        Me.panForm1.Name = "panForm1"
        Me.panForm1.Size = New System.Drawing.Size(462, 396)
        Me.panForm1.TabIndex = 1
        '
        'butTsxxSet
        '
        Me.butTsxxSet.Location = New System.Drawing.Point(12, 361)
        Me.butTsxxSet.Name = "butTsxxSet"
        Me.butTsxxSet.Size = New System.Drawing.Size(90, 23)
        Me.butTsxxSet.TabIndex = 6
        Me.butTsxxSet.Text = """小贴士""设置"
        Me.butTsxxSet.UseVisualStyleBackColor = true
        '
        'labXxkFl
        '
        Me.labXxkFl.AutoSize = true
        Me.labXxkFl.BackColor = System.Drawing.Color.Transparent
        Me.labXxkFl.ForeColor = System.Drawing.Color.Maroon
        Me.labXxkFl.Location = New System.Drawing.Point(18, 241)
        Me.labXxkFl.Name = "labXxkFl"
        Me.labXxkFl.Size = New System.Drawing.Size(77, 12)
        Me.labXxkFl.TabIndex = 5
        Me.labXxkFl.Text = "数据检索菜单"
        '
        'panXxkFl
        '
        Me.panXxkFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panXxkFl.Controls.Add(Me.panFlExpa)
        Me.panXxkFl.Controls.Add(Me.radiXxkXm)
        Me.panXxkFl.Controls.Add(Me.radiXxkFl)
        Me.panXxkFl.Location = New System.Drawing.Point(12, 247)
        Me.panXxkFl.Name = "panXxkFl"
        Me.panXxkFl.Size = New System.Drawing.Size(438, 99)
        Me.panXxkFl.TabIndex = 4
        '
        'panFlExpa
        '
        Me.panFlExpa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panFlExpa.Controls.Add(Me.combFlExpa)
        Me.panFlExpa.Controls.Add(Me.CjLabel1)
        Me.panFlExpa.Location = New System.Drawing.Point(52, 63)
        Me.panFlExpa.Name = "panFlExpa"
        Me.panFlExpa.Size = New System.Drawing.Size(218, 23)
        Me.panFlExpa.TabIndex = 2
        '
        'combFlExpa
        '
        Me.combFlExpa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combFlExpa.FormattingEnabled = true
        Me.combFlExpa.Items.AddRange(New Object() {"全部", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.combFlExpa.Location = New System.Drawing.Point(119, 0)
        Me.combFlExpa.MaxDropDownItems = 12
        Me.combFlExpa.Name = "combFlExpa"
        Me.combFlExpa.Size = New System.Drawing.Size(95, 20)
        Me.combFlExpa.TabIndex = 1
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = true
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(3, 3)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(113, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "分类树目录展开层数"
        '
        'radiXxkXm
        '
        Me.radiXxkXm.AutoSize = true
        Me.radiXxkXm.Location = New System.Drawing.Point(27, 41)
        Me.radiXxkXm.Name = "radiXxkXm"
        Me.radiXxkXm.Size = New System.Drawing.Size(257, 16)
        Me.radiXxkXm.TabIndex = 1
        Me.radiXxkXm.Text = """信息库-数据表""级联菜单＋数据分类树目录"
        Me.radiXxkXm.UseVisualStyleBackColor = true
        '
        'radiXxkFl
        '
        Me.radiXxkFl.AutoSize = true
        Me.radiXxkFl.Location = New System.Drawing.Point(27, 19)
        Me.radiXxkFl.Name = "radiXxkFl"
        Me.radiXxkFl.Size = New System.Drawing.Size(215, 16)
        Me.radiXxkFl.TabIndex = 0
        Me.radiXxkFl.Text = """信息库-数据表-数据分类""级联菜单"
        Me.radiXxkFl.UseVisualStyleBackColor = true
        '
        'labMainWin
        '
        Me.labMainWin.AutoSize = true
        Me.labMainWin.BackColor = System.Drawing.Color.Transparent
        Me.labMainWin.ForeColor = System.Drawing.Color.Maroon
        Me.labMainWin.Location = New System.Drawing.Point(18, 87)
        Me.labMainWin.Name = "labMainWin"
        Me.labMainWin.Size = New System.Drawing.Size(65, 12)
        Me.labMainWin.TabIndex = 3
        Me.labMainWin.Text = "主窗口样式"
        '
        'panMainWin
        '
        Me.panMainWin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panMainWin.Controls.Add(Me.comb2FontSize)
        Me.panMainWin.Controls.Add(Me.CjLabel6)
        Me.panMainWin.Controls.Add(Me.but2FontColor)
        Me.panMainWin.Controls.Add(Me.chec2XxkList)
        Me.panMainWin.Controls.Add(Me.but2PicBrower)
        Me.panMainWin.Controls.Add(Me.tex2PicFile)
        Me.panMainWin.Controls.Add(Me.CjLabel5)
        Me.panMainWin.Controls.Add(Me.tex2MainName)
        Me.panMainWin.Controls.Add(Me.CjLabel3)
        Me.panMainWin.Location = New System.Drawing.Point(12, 92)
        Me.panMainWin.Name = "panMainWin"
        Me.panMainWin.Size = New System.Drawing.Size(438, 135)
        Me.panMainWin.TabIndex = 2
        '
        'comb2FontSize
        '
        Me.comb2FontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comb2FontSize.Font = New System.Drawing.Font("宋体", 9!)
        Me.comb2FontSize.FormattingEnabled = true
        Me.comb2FontSize.Location = New System.Drawing.Point(78, 69)
        Me.comb2FontSize.MaxDropDownItems = 12
        Me.comb2FontSize.Name = "comb2FontSize"
        Me.comb2FontSize.Size = New System.Drawing.Size(109, 20)
        Me.comb2FontSize.TabIndex = 23
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = true
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(10, 73)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel6.TabIndex = 22
        Me.CjLabel6.Text = "主体字尺寸"
        '
        'but2FontColor
        '
        Me.but2FontColor.Location = New System.Drawing.Point(216, 97)
        Me.but2FontColor.Name = "but2FontColor"
        Me.but2FontColor.Size = New System.Drawing.Size(63, 23)
        Me.but2FontColor.TabIndex = 21
        Me.but2FontColor.Text = "字颜色"
        Me.but2FontColor.UseVisualStyleBackColor = true
        Me.but2FontColor.Visible = false
        '
        'chec2XxkList
        '
        Me.chec2XxkList.AutoSize = true
        Me.chec2XxkList.Location = New System.Drawing.Point(27, 101)
        Me.chec2XxkList.Name = "chec2XxkList"
        Me.chec2XxkList.Size = New System.Drawing.Size(192, 16)
        Me.chec2XxkList.TabIndex = 20
        Me.chec2XxkList.Text = "在主窗口上显示信息库链接列表"
        Me.chec2XxkList.UseVisualStyleBackColor = true
        '
        'but2PicBrower
        '
        Me.but2PicBrower.Location = New System.Drawing.Point(358, 42)
        Me.but2PicBrower.Name = "but2PicBrower"
        Me.but2PicBrower.Size = New System.Drawing.Size(60, 23)
        Me.but2PicBrower.TabIndex = 17
        Me.but2PicBrower.Text = "浏览"
        Me.but2PicBrower.UseVisualStyleBackColor = true
        '
        'tex2PicFile
        '
        Me.tex2PicFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tex2PicFile.Location = New System.Drawing.Point(78, 42)
        Me.tex2PicFile.Name = "tex2PicFile"
        Me.tex2PicFile.ReadOnly = true
        Me.tex2PicFile.Size = New System.Drawing.Size(274, 21)
        Me.tex2PicFile.TabIndex = 15
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = true
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(22, 47)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel5.TabIndex = 19
        Me.CjLabel5.Text = "背景图案"
        '
        'tex2MainName
        '
        Me.tex2MainName.Location = New System.Drawing.Point(78, 15)
        Me.tex2MainName.Name = "tex2MainName"
        Me.tex2MainName.Size = New System.Drawing.Size(274, 21)
        Me.tex2MainName.TabIndex = 18
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = true
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(22, 19)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 16
        Me.CjLabel3.Text = "软件名称"
        '
        'labStarSet
        '
        Me.labStarSet.AutoSize = true
        Me.labStarSet.BackColor = System.Drawing.Color.Transparent
        Me.labStarSet.ForeColor = System.Drawing.Color.Maroon
        Me.labStarSet.Location = New System.Drawing.Point(18, 16)
        Me.labStarSet.Name = "labStarSet"
        Me.labStarSet.Size = New System.Drawing.Size(41, 12)
        Me.labStarSet.TabIndex = 1
        Me.labStarSet.Text = "数据集"
        '
        'panStarSet
        '
        Me.panStarSet.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panStarSet.Controls.Add(Me.combSjj)
        Me.panStarSet.Controls.Add(Me.butSjjSet)
        Me.panStarSet.Controls.Add(Me.CjLabel4)
        Me.panStarSet.Location = New System.Drawing.Point(12, 22)
        Me.panStarSet.Name = "panStarSet"
        Me.panStarSet.Size = New System.Drawing.Size(438, 50)
        Me.panStarSet.TabIndex = 0
        '
        'combSjj
        '
        Me.combSjj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSjj.FormattingEnabled = true
        Me.combSjj.Location = New System.Drawing.Point(78, 16)
        Me.combSjj.MaxDropDownItems = 18
        Me.combSjj.Name = "combSjj"
        Me.combSjj.Size = New System.Drawing.Size(274, 20)
        Me.combSjj.TabIndex = 6
        '
        'butSjjSet
        '
        Me.butSjjSet.Location = New System.Drawing.Point(358, 15)
        Me.butSjjSet.Name = "butSjjSet"
        Me.butSjjSet.Size = New System.Drawing.Size(60, 23)
        Me.butSjjSet.TabIndex = 5
        Me.butSjjSet.Text = "设置"
        Me.butSjjSet.UseVisualStyleBackColor = true
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = true
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(7, 19)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel4.TabIndex = 3
        Me.CjLabel4.Text = "数据集名称"
        '
        'forSystemSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.ClientSize = New System.Drawing.Size(462, 446)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forSystemSet"
        Me.HelpProvider1.SetShowHelp(Me, true)
        Me.Text = "系统设置"
        Me.SpliForm.Panel1.ResumeLayout(false)
        Me.SpliForm.Panel2.ResumeLayout(false)
        Me.SpliForm.ResumeLayout(false)
        Me.SpliBottom.Panel2.ResumeLayout(false)
        Me.SpliBottom.ResumeLayout(false)
        Me.panForm1.ResumeLayout(false)
        Me.panForm1.PerformLayout
        Me.panXxkFl.ResumeLayout(false)
        Me.panXxkFl.PerformLayout
        Me.panFlExpa.ResumeLayout(false)
        Me.panFlExpa.PerformLayout
        Me.panMainWin.ResumeLayout(false)
        Me.panMainWin.PerformLayout
        Me.panStarSet.ResumeLayout(false)
        Me.panStarSet.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents panForm1 As System.Windows.Forms.Panel
    Friend WithEvents labXxkFl As dllLihe_cj.cjLabel
    Friend WithEvents panXxkFl As System.Windows.Forms.Panel
    Friend WithEvents panFlExpa As System.Windows.Forms.Panel
    Friend WithEvents combFlExpa As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents radiXxkXm As dllLihe_cj.cjRadioButton
    Friend WithEvents radiXxkFl As dllLihe_cj.cjRadioButton
    Friend WithEvents labMainWin As dllLihe_cj.cjLabel
    Friend WithEvents panMainWin As System.Windows.Forms.Panel
    Friend WithEvents comb2FontSize As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents but2FontColor As dllLihe_cj.cjButton
    Friend WithEvents chec2XxkList As dllLihe_cj.cjCheckBox
    Friend WithEvents but2PicBrower As dllLihe_cj.cjButton
    Friend WithEvents tex2PicFile As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents tex2MainName As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents labStarSet As dllLihe_cj.cjLabel
    Friend WithEvents panStarSet As System.Windows.Forms.Panel
    Friend WithEvents butSjjSet As dllLihe_cj.cjButton
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
    Friend WithEvents butTsxxSet As dllLihe_cj.cjButton
    Friend WithEvents combSjj As dllLihe_cj.cjComboBox
End Class
