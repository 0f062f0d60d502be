<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFilesOut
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labNote = New dllLihe_cj.cjLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.texLihe = New dllLihe_cj.cjTextBox()
        Me.butLihe = New dllLihe_cj.cjButton()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.CjLabel3 = New dllLihe_cj.cjLabel()
        Me.CjFolderBrowser1 = New dllLihe_cj2.cjFolderBrowser()
        Me.CjLabel4 = New dllLihe_cj.cjLabel()
        Me.CjXxk_FlCombo1 = New StudFiles.cjXxkFlCombo()
        Me.cheHoldWjfl = New dllLihe_cj.cjCheckBox()
        Me.CjLabel5 = New dllLihe_cj.cjLabel()
        Me.CjLabel6 = New dllLihe_cj.cjLabel()
        Me.combYb = New dllLihe_cj.cjComboBox()
        Me.texYbmc = New dllLihe_cj.cjTextBox()
        Me.butYbSave = New dllLihe_cj.cjButton()
        Me.butYbDele = New dllLihe_cj.cjButton()
        Me.CjLabel7 = New dllLihe_cj.cjLabel()
        Me.lstZd = New System.Windows.Forms.CheckedListBox()
        Me.CjLabel8 = New dllLihe_cj.cjLabel()
        Me.texBt = New dllLihe_cj.cjTextBox()
        Me.CjLabel9 = New dllLihe_cj.cjLabel()
        Me.texExcel = New dllLihe_cj.cjTextBox()
        Me.butExcel = New dllLihe_cj.cjButton()
        Me.panOption = New dllLihe_cj.cjPanel()
        Me.radiSelF = New dllLihe_cj.cjRadioButton()
        Me.radiAllF = New dllLihe_cj.cjRadioButton()
        Me.cheInclFj = New dllLihe_cj.cjCheckBox()
        Me.cheMove = New dllLihe_cj.cjCheckBox()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.panOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.panOption)
        Me.SpliForm.Panel1.Controls.Add(Me.TabControl1)
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Size = New System.Drawing.Size(560, 410)
        Me.SpliForm.SplitterDistance = 360
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(560, 46)
        Me.SpliBottom.SplitterDistance = 384
        '
        'butConfirm
        '
        Me.butConfirm.Text = "输出"
        '
        'labNote
        '
        Me.labNote.ForeColor = System.Drawing.Color.DarkRed
        Me.labNote.Location = New System.Drawing.Point(12, 8)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(536, 16)
        Me.labNote.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(536, 262)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1: Lihe压缩包
        '
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjLabel1, Me.texLihe, Me.butLihe, Me.CjLabel2})
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Lihe压缩包"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(12, 20)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "目标文件"
        Me.texLihe.Location = New System.Drawing.Point(80, 16)
        Me.texLihe.Name = "texLihe"
        Me.texLihe.Size = New System.Drawing.Size(360, 21)
        Me.texLihe.TabIndex = 0
        Me.butLihe.Location = New System.Drawing.Point(446, 15)
        Me.butLihe.Name = "butLihe"
        Me.butLihe.Size = New System.Drawing.Size(60, 23)
        Me.butLihe.TabIndex = 1
        Me.butLihe.Text = "浏览"
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(12, 56)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(500, 40)
        Me.CjLabel2.Text = "将记录（及其附件）打包为一个 Lihe压缩包（*.lihe），可在另一个信息库中用‘输入文件’导入。"
        '
        'TabPage2: 附件
        '
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjLabel3, Me.CjFolderBrowser1, Me.CjLabel4})
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "附件"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.Location = New System.Drawing.Point(12, 20)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Text = "目标文件夹"
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(90, 14)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(420, 26)
        Me.CjFolderBrowser1.TabIndex = 0
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(12, 56)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(500, 40)
        Me.CjLabel4.Text = "每条记录的附件复制到目标文件夹下，以‘记录标识’命名的子文件夹中。"
        '
        'TabPage3: 信息库
        '
        Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjXxk_FlCombo1, Me.cheHoldWjfl, Me.CjLabel5})
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "信息库"
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.CjXxk_FlCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(8, 10)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(510, 43)
        Me.CjXxk_FlCombo1.TabIndex = 0
        Me.cheHoldWjfl.AutoSize = True
        Me.cheHoldWjfl.Location = New System.Drawing.Point(12, 66)
        Me.cheHoldWjfl.Name = "cheHoldWjfl"
        Me.cheHoldWjfl.TabIndex = 1
        Me.cheHoldWjfl.Text = "保持记录原来的分类"
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(12, 96)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(500, 40)
        Me.CjLabel5.Text = "将记录复制（或移动）到选定的‘信息库 →数据表 →分类’中。"
        '
        'TabPage4: Excel表
        '
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjLabel6, Me.combYb, Me.texYbmc, Me.butYbSave, Me.butYbDele, _
            Me.CjLabel7, Me.lstZd, Me.CjLabel8, Me.texBt, Me.CjLabel9, Me.texExcel, Me.butExcel})
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Excel表"
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.Location = New System.Drawing.Point(12, 14)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Text = "报表样板"
        Me.combYb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combYb.Location = New System.Drawing.Point(80, 10)
        Me.combYb.Name = "combYb"
        Me.combYb.Size = New System.Drawing.Size(150, 20)
        Me.combYb.TabIndex = 0
        Me.texYbmc.Location = New System.Drawing.Point(236, 10)
        Me.texYbmc.Name = "texYbmc"
        Me.texYbmc.Size = New System.Drawing.Size(128, 21)
        Me.texYbmc.TabIndex = 1
        Me.butYbSave.Location = New System.Drawing.Point(370, 9)
        Me.butYbSave.Name = "butYbSave"
        Me.butYbSave.Size = New System.Drawing.Size(70, 23)
        Me.butYbSave.TabIndex = 2
        Me.butYbSave.Text = "保存样板"
        Me.butYbDele.Location = New System.Drawing.Point(444, 9)
        Me.butYbDele.Name = "butYbDele"
        Me.butYbDele.Size = New System.Drawing.Size(70, 23)
        Me.butYbDele.TabIndex = 3
        Me.butYbDele.Text = "删除样板"
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.Location = New System.Drawing.Point(12, 42)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Text = "输出字段"
        Me.lstZd.CheckOnClick = True
        Me.lstZd.IntegralHeight = False
        Me.lstZd.Location = New System.Drawing.Point(80, 40)
        Me.lstZd.Name = "lstZd"
        Me.lstZd.Size = New System.Drawing.Size(236, 180)
        Me.lstZd.TabIndex = 4
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.Location = New System.Drawing.Point(326, 42)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Text = "报表标题"
        Me.texBt.Location = New System.Drawing.Point(326, 60)
        Me.texBt.Name = "texBt"
        Me.texBt.Size = New System.Drawing.Size(188, 21)
        Me.texBt.TabIndex = 5
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.Location = New System.Drawing.Point(326, 92)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Text = "目标文件"
        Me.texExcel.Location = New System.Drawing.Point(326, 110)
        Me.texExcel.Name = "texExcel"
        Me.texExcel.Size = New System.Drawing.Size(188, 21)
        Me.texExcel.TabIndex = 6
        Me.butExcel.Location = New System.Drawing.Point(454, 136)
        Me.butExcel.Name = "butExcel"
        Me.butExcel.Size = New System.Drawing.Size(60, 23)
        Me.butExcel.TabIndex = 7
        Me.butExcel.Text = "浏览"
        '
        'panOption
        '
        Me.panOption.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panOption.Controls.AddRange(New System.Windows.Forms.Control() {Me.radiSelF, Me.radiAllF, Me.cheInclFj, Me.cheMove})
        Me.panOption.Location = New System.Drawing.Point(12, 296)
        Me.panOption.Name = "panOption"
        Me.panOption.Size = New System.Drawing.Size(536, 54)
        Me.panOption.TabIndex = 2
        Me.radiSelF.AutoSize = True
        Me.radiSelF.Location = New System.Drawing.Point(8, 6)
        Me.radiSelF.Name = "radiSelF"
        Me.radiSelF.TabIndex = 0
        Me.radiSelF.Text = "选中的记录"
        Me.radiAllF.AutoSize = True
        Me.radiAllF.Location = New System.Drawing.Point(140, 6)
        Me.radiAllF.Name = "radiAllF"
        Me.radiAllF.TabIndex = 1
        Me.radiAllF.Text = "列表中的全部记录"
        Me.cheInclFj.AutoSize = True
        Me.cheInclFj.Checked = True
        Me.cheInclFj.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheInclFj.Location = New System.Drawing.Point(8, 28)
        Me.cheInclFj.Name = "cheInclFj"
        Me.cheInclFj.TabIndex = 2
        Me.cheInclFj.Text = "包含附件"
        Me.cheMove.AutoSize = True
        Me.cheMove.Location = New System.Drawing.Point(140, 28)
        Me.cheMove.Name = "cheMove"
        Me.cheMove.TabIndex = 3
        Me.cheMove.Text = "移动（输出后删除源记录）"
        '
        'forFilesOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(560, 410)
        Me.Name = "forFilesOut"
        Me.Text = "输出文件"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.panOption.ResumeLayout(False)
        Me.panOption.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labNote As dllLihe_cj.cjLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents texLihe As dllLihe_cj.cjTextBox
    Friend WithEvents butLihe As dllLihe_cj.cjButton
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents CjFolderBrowser1 As dllLihe_cj2.cjFolderBrowser
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
    Friend WithEvents CjXxk_FlCombo1 As StudFiles.cjXxkFlCombo
    Friend WithEvents cheHoldWjfl As dllLihe_cj.cjCheckBox
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents combYb As dllLihe_cj.cjComboBox
    Friend WithEvents texYbmc As dllLihe_cj.cjTextBox
    Friend WithEvents butYbSave As dllLihe_cj.cjButton
    Friend WithEvents butYbDele As dllLihe_cj.cjButton
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents lstZd As System.Windows.Forms.CheckedListBox
    Friend WithEvents CjLabel8 As dllLihe_cj.cjLabel
    Friend WithEvents texBt As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel9 As dllLihe_cj.cjLabel
    Friend WithEvents texExcel As dllLihe_cj.cjTextBox
    Friend WithEvents butExcel As dllLihe_cj.cjButton
    Friend WithEvents panOption As dllLihe_cj.cjPanel
    Friend WithEvents radiSelF As dllLihe_cj.cjRadioButton
    Friend WithEvents radiAllF As dllLihe_cj.cjRadioButton
    Friend WithEvents cheInclFj As dllLihe_cj.cjCheckBox
    Friend WithEvents cheMove As dllLihe_cj.cjCheckBox
End Class
