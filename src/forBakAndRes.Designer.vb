<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forBakAndRes
    Inherits dllLihe_cj2.for_Mod1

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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.checInclFj1 = New dllLihe_cj.cjCheckBox
        Me.labLine1 = New System.Windows.Forms.Label
        Me.butBack = New dllLihe_cj.cjButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.checZdbf = New dllLihe_cj.cjCheckBox
        Me.CjLabel5 = New dllLihe_cj.cjLabel
        Me.CjFolderBrowser11 = New dllLihe_cj2.cjFolderBrowser
        Me.CjXxkCombo1 = New cjXxkCombo
        Me.tex1BackTime = New dllLihe_cj.cjTextBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Radi11All = New System.Windows.Forms.RadioButton
        Me.Radi11Add = New System.Windows.Forms.RadioButton
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CjXxkCombo2 = New cjXxkCombo
        Me.checInclFj2 = New dllLihe_cj.cjCheckBox
        Me.labLine2 = New System.Windows.Forms.Label
        Me.butRestore = New dllLihe_cj.cjButton
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.CjLabel7 = New dllLihe_cj.cjLabel
        Me.combXxkMc2 = New dllLihe_cj.cjComboBox
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.CjXxkCombo3 = New cjXxkCombo
        Me.radiXxkmc = New dllLihe_cj.cjRadioButton
        Me.radiBfklj = New dllLihe_cj.cjRadioButton
        Me.tex2Fwmm = New dllLihe_cj.cjTextBox
        Me.CjLabel6 = New dllLihe_cj.cjLabel
        Me.tex2Yhmc = New dllLihe_cj.cjTextBox
        Me.CjLabel4 = New dllLihe_cj.cjLabel
        Me.but2Browse = New dllLihe_cj.cjButton
        Me.tex2Dire = New dllLihe_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.TabControl1)
        Me.SpliForm.Size = New System.Drawing.Size(412, 392)
        Me.SpliForm.SplitterDistance = 334
        Me.SpliForm.SplitterWidth = 5
        '
        'SpliBottom
        '
        Me.SpliBottom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SpliBottom.Size = New System.Drawing.Size(412, 53)
        Me.SpliBottom.SplitterDistance = 219
        Me.SpliBottom.SplitterWidth = 5
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-17, 11)
        Me.butConfirm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(412, 334)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.checInclFj1)
        Me.TabPage1.Controls.Add(Me.labLine1)
        Me.TabPage1.Controls.Add(Me.butBack)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.CjLabel5)
        Me.TabPage1.Controls.Add(Me.CjFolderBrowser11)
        Me.TabPage1.Controls.Add(Me.CjXxkCombo1)
        Me.TabPage1.Controls.Add(Me.tex1BackTime)
        Me.TabPage1.Controls.Add(Me.CjLabel1)
        Me.TabPage1.Controls.Add(Me.Panel11)
        Me.TabPage1.Controls.Add(Me.CjLabel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(404, 308)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "备份数据  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'checInclFj1
        '
        Me.checInclFj1.AutoSize = True
        Me.checInclFj1.Checked = True
        Me.checInclFj1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checInclFj1.Location = New System.Drawing.Point(260, 119)
        Me.checInclFj1.Name = "checInclFj1"
        Me.checInclFj1.Size = New System.Drawing.Size(72, 16)
        Me.checInclFj1.TabIndex = 18
        Me.checInclFj1.Text = "包括附件"
        Me.checInclFj1.UseVisualStyleBackColor = True
        '
        'labLine1
        '
        Me.labLine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine1.Location = New System.Drawing.Point(6, 266)
        Me.labLine1.Name = "labLine1"
        Me.labLine1.Size = New System.Drawing.Size(392, 2)
        Me.labLine1.TabIndex = 15
        Me.labLine1.Text = "Label1"
        '
        'butBack
        '
        Me.butBack.Location = New System.Drawing.Point(165, 279)
        Me.butBack.Name = "butBack"
        Me.butBack.Size = New System.Drawing.Size(75, 23)
        Me.butBack.TabIndex = 14
        Me.butBack.Text = "备份"
        Me.butBack.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.checZdbf)
        Me.Panel1.Location = New System.Drawing.Point(34, 164)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(298, 26)
        Me.Panel1.TabIndex = 13
        '
        'checZdbf
        '
        Me.checZdbf.AutoSize = True
        Me.checZdbf.Location = New System.Drawing.Point(6, 4)
        Me.checZdbf.Name = "checZdbf"
        Me.checZdbf.Size = New System.Drawing.Size(72, 16)
        Me.checZdbf.TabIndex = 12
        Me.checZdbf.Text = "自动备份"
        Me.checZdbf.UseVisualStyleBackColor = True
        '
        'CjLabel5
        '
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(5, 87)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CjLabel5.Size = New System.Drawing.Size(82, 16)
        Me.CjLabel5.TabIndex = 11
        Me.CjLabel5.Text = "备份库路径"
        '
        'CjFolderBrowser11
        '
        Me.CjFolderBrowser11.BackColor = System.Drawing.Color.Transparent
        Me.CjFolderBrowser11.Location = New System.Drawing.Point(93, 84)
        Me.CjFolderBrowser11.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CjFolderBrowser11.Name = "CjFolderBrowser11"
        Me.CjFolderBrowser11.Size = New System.Drawing.Size(300, 26)
        Me.CjFolderBrowser11.TabIndex = 0
        '
        'CjXxkCombo1
        '
        Me.CjXxkCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo1.Location = New System.Drawing.Point(21, 23)
        Me.CjXxkCombo1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CjXxkCombo1.Name = "CjXxkCombo1"
        Me.CjXxkCombo1.Size = New System.Drawing.Size(298, 24)
        Me.CjXxkCombo1.TabIndex = 10
        '
        'tex1BackTime
        '
        Me.tex1BackTime.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tex1BackTime.Location = New System.Drawing.Point(93, 53)
        Me.tex1BackTime.Name = "tex1BackTime"
        Me.tex1BackTime.ReadOnly = True
        Me.tex1BackTime.Size = New System.Drawing.Size(161, 21)
        Me.tex1BackTime.TabIndex = 8
        '
        'CjLabel1
        '
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(5, 57)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CjLabel1.Size = New System.Drawing.Size(82, 16)
        Me.CjLabel1.TabIndex = 7
        Me.CjLabel1.Text = "上次备份时间"
        '
        'Panel11
        '
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel11.Controls.Add(Me.Radi11All)
        Me.Panel11.Controls.Add(Me.Radi11Add)
        Me.Panel11.Location = New System.Drawing.Point(93, 114)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(161, 25)
        Me.Panel11.TabIndex = 4
        '
        'Radi11All
        '
        Me.Radi11All.AutoSize = True
        Me.Radi11All.Location = New System.Drawing.Point(83, 3)
        Me.Radi11All.Name = "Radi11All"
        Me.Radi11All.Size = New System.Drawing.Size(71, 16)
        Me.Radi11All.TabIndex = 1
        Me.Radi11All.TabStop = True
        Me.Radi11All.Text = "全部备份"
        Me.Radi11All.UseVisualStyleBackColor = True
        '
        'Radi11Add
        '
        Me.Radi11Add.AutoSize = True
        Me.Radi11Add.Location = New System.Drawing.Point(6, 3)
        Me.Radi11Add.Name = "Radi11Add"
        Me.Radi11Add.Size = New System.Drawing.Size(71, 16)
        Me.Radi11Add.TabIndex = 0
        Me.Radi11Add.TabStop = True
        Me.Radi11Add.Text = "追加备份"
        Me.Radi11Add.UseVisualStyleBackColor = True
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(21, 121)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CjLabel2.Size = New System.Drawing.Size(66, 16)
        Me.CjLabel2.TabIndex = 3
        Me.CjLabel2.Text = "备份方式"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CjXxkCombo2)
        Me.TabPage2.Controls.Add(Me.checInclFj2)
        Me.TabPage2.Controls.Add(Me.labLine2)
        Me.TabPage2.Controls.Add(Me.butRestore)
        Me.TabPage2.Controls.Add(Me.GroupBox22)
        Me.TabPage2.Controls.Add(Me.GroupBox21)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(404, 320)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "恢复数据  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CjXxkCombo2
        '
        Me.CjXxkCombo2.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo2.Location = New System.Drawing.Point(296, 3)
        Me.CjXxkCombo2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CjXxkCombo2.Name = "CjXxkCombo2"
        Me.CjXxkCombo2.Size = New System.Drawing.Size(105, 24)
        Me.CjXxkCombo2.TabIndex = 0
        Me.CjXxkCombo2.Visible = False
        '
        'checInclFj2
        '
        Me.checInclFj2.AutoSize = True
        Me.checInclFj2.Checked = True
        Me.checInclFj2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checInclFj2.Location = New System.Drawing.Point(29, 238)
        Me.checInclFj2.Name = "checInclFj2"
        Me.checInclFj2.Size = New System.Drawing.Size(72, 16)
        Me.checInclFj2.TabIndex = 17
        Me.checInclFj2.Text = "包括附件"
        Me.checInclFj2.UseVisualStyleBackColor = True
        '
        'labLine2
        '
        Me.labLine2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine2.Location = New System.Drawing.Point(6, 266)
        Me.labLine2.Name = "labLine2"
        Me.labLine2.Size = New System.Drawing.Size(392, 2)
        Me.labLine2.TabIndex = 16
        Me.labLine2.Text = "Label1"
        '
        'butRestore
        '
        Me.butRestore.Location = New System.Drawing.Point(165, 279)
        Me.butRestore.Name = "butRestore"
        Me.butRestore.Size = New System.Drawing.Size(75, 23)
        Me.butRestore.TabIndex = 8
        Me.butRestore.Text = "恢复"
        Me.butRestore.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.CjLabel7)
        Me.GroupBox22.Controls.Add(Me.combXxkMc2)
        Me.GroupBox22.Location = New System.Drawing.Point(17, 23)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(367, 57)
        Me.GroupBox22.TabIndex = 7
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "恢复目标"
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(19, 23)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel7.TabIndex = 19
        Me.CjLabel7.Text = "信息库名称"
        '
        'combXxkMc2
        '
        Me.combXxkMc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combXxkMc2.FormattingEnabled = True
        Me.combXxkMc2.Location = New System.Drawing.Point(90, 20)
        Me.combXxkMc2.MaxDropDownItems = 12
        Me.combXxkMc2.Name = "combXxkMc2"
        Me.combXxkMc2.Size = New System.Drawing.Size(200, 20)
        Me.combXxkMc2.TabIndex = 18
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.CjXxkCombo3)
        Me.GroupBox21.Controls.Add(Me.radiXxkmc)
        Me.GroupBox21.Controls.Add(Me.radiBfklj)
        Me.GroupBox21.Controls.Add(Me.tex2Fwmm)
        Me.GroupBox21.Controls.Add(Me.CjLabel6)
        Me.GroupBox21.Controls.Add(Me.tex2Yhmc)
        Me.GroupBox21.Controls.Add(Me.CjLabel4)
        Me.GroupBox21.Controls.Add(Me.but2Browse)
        Me.GroupBox21.Controls.Add(Me.tex2Dire)
        Me.GroupBox21.Location = New System.Drawing.Point(17, 98)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(367, 103)
        Me.GroupBox21.TabIndex = 6
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "备份库"
        '
        'CjXxkCombo3
        '
        Me.CjXxkCombo3.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo3.Location = New System.Drawing.Point(90, 47)
        Me.CjXxkCombo3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CjXxkCombo3.Name = "CjXxkCombo3"
        Me.CjXxkCombo3.Size = New System.Drawing.Size(200, 24)
        Me.CjXxkCombo3.TabIndex = 19
        '
        'radiXxkmc
        '
        Me.radiXxkmc.AutoSize = True
        Me.radiXxkmc.Location = New System.Drawing.Point(6, 49)
        Me.radiXxkmc.Name = "radiXxkmc"
        Me.radiXxkmc.Size = New System.Drawing.Size(83, 16)
        Me.radiXxkmc.TabIndex = 18
        Me.radiXxkmc.Text = "信息库名称"
        Me.radiXxkmc.UseVisualStyleBackColor = True
        '
        'radiBfklj
        '
        Me.radiBfklj.AutoSize = True
        Me.radiBfklj.Checked = True
        Me.radiBfklj.Location = New System.Drawing.Point(6, 23)
        Me.radiBfklj.Name = "radiBfklj"
        Me.radiBfklj.Size = New System.Drawing.Size(83, 16)
        Me.radiBfklj.TabIndex = 17
        Me.radiBfklj.TabStop = True
        Me.radiBfklj.Text = "备份库路径"
        Me.radiBfklj.UseVisualStyleBackColor = True
        '
        'tex2Fwmm
        '
        Me.tex2Fwmm.Location = New System.Drawing.Point(321, 89)
        Me.tex2Fwmm.Name = "tex2Fwmm"
        Me.tex2Fwmm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tex2Fwmm.Size = New System.Drawing.Size(40, 21)
        Me.tex2Fwmm.TabIndex = 16
        Me.tex2Fwmm.Visible = False
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(262, 92)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel6.TabIndex = 15
        Me.CjLabel6.Text = "访问密码"
        Me.CjLabel6.Visible = False
        '
        'tex2Yhmc
        '
        Me.tex2Yhmc.Location = New System.Drawing.Point(203, 89)
        Me.tex2Yhmc.Name = "tex2Yhmc"
        Me.tex2Yhmc.Size = New System.Drawing.Size(40, 21)
        Me.tex2Yhmc.TabIndex = 14
        Me.tex2Yhmc.Visible = False
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(144, 92)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 13
        Me.CjLabel4.Text = "用户名称"
        Me.CjLabel4.Visible = False
        '
        'but2Browse
        '
        Me.but2Browse.Location = New System.Drawing.Point(305, 20)
        Me.but2Browse.Name = "but2Browse"
        Me.but2Browse.Size = New System.Drawing.Size(56, 23)
        Me.but2Browse.TabIndex = 12
        Me.but2Browse.Text = "浏览"
        Me.but2Browse.UseVisualStyleBackColor = True
        '
        'tex2Dire
        '
        Me.tex2Dire.Location = New System.Drawing.Point(90, 20)
        Me.tex2Dire.Name = "tex2Dire"
        Me.tex2Dire.Size = New System.Drawing.Size(211, 21)
        Me.tex2Dire.TabIndex = 11
        '
        'forBakAndRes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(412, 392)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "forBakAndRes"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "备份与恢复"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents butBack As dllLihe_cj.cjButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents checZdbf As dllLihe_cj.cjCheckBox
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents CjFolderBrowser11 As dllLihe_cj2.cjFolderBrowser
    Friend WithEvents CjXxkCombo1 As cjXxkCombo
    Friend WithEvents tex1BackTime As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Radi11All As System.Windows.Forms.RadioButton
    Friend WithEvents Radi11Add As System.Windows.Forms.RadioButton
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents butRestore As dllLihe_cj.cjButton
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents CjXxkCombo2 As cjXxkCombo
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents tex2Fwmm As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents tex2Yhmc As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
    Friend WithEvents but2Browse As dllLihe_cj.cjButton
    Friend WithEvents tex2Dire As dllLihe_cj.cjTextBox
    Friend WithEvents labLine1 As System.Windows.Forms.Label
    Friend WithEvents labLine2 As System.Windows.Forms.Label
    Friend WithEvents checInclFj2 As dllLihe_cj.cjCheckBox
    Friend WithEvents combXxkMc2 As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents checInclFj1 As dllLihe_cj.cjCheckBox
    Friend WithEvents radiXxkmc As dllLihe_cj.cjRadioButton
    Friend WithEvents radiBfklj As dllLihe_cj.cjRadioButton
    Friend WithEvents CjXxkCombo3 As cjXxkCombo
End Class
