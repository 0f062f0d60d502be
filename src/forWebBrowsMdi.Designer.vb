<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWebBrowsMdi
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forWebBrowsMdi))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.TM1File = New System.Windows.Forms.ToolStripMenuItem
        Me.M1Save = New System.Windows.Forms.ToolStripMenuItem
        Me.M1SaveOther = New System.Windows.Forms.ToolStripMenuItem
        Me.M1Print = New System.Windows.Forms.ToolStripMenuItem
        Me.M1SCode = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M1Close = New System.Windows.Forms.ToolStripMenuItem
        Me.TM2Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.TM3Window = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.TScomMode = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.TScomType = New System.Windows.Forms.ToolStripComboBox
        Me.TScomSize = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.TSbutBold = New System.Windows.Forms.ToolStripButton
        Me.TSbutItalic = New System.Windows.Forms.ToolStripButton
        Me.TSbutUnderline = New System.Windows.Forms.ToolStripButton
        Me.TSbutColor = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.TSbutLeft = New System.Windows.Forms.ToolStripButton
        Me.TSbutCenter = New System.Windows.Forms.ToolStripButton
        Me.TSbutRight = New System.Windows.Forms.ToolStripButton
        Me.TSbutFull = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.TSbutNumbers = New System.Windows.Forms.ToolStripButton
        Me.TSbutBullets = New System.Windows.Forms.ToolStripButton
        Me.TSbutIndent = New System.Windows.Forms.ToolStripButton
        Me.TSbutDeIndent = New System.Windows.Forms.ToolStripButton
        Me.TSbutRowSpace = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.TSbutLine = New System.Windows.Forms.ToolStripButton
        Me.TSbutImage = New System.Windows.Forms.ToolStripButton
        Me.TSbutLink = New System.Windows.Forms.ToolStripButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TM1File, Me.TM2Edit, Me.TM3Window})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.TM3Window
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(963, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TM1File
        '
        Me.TM1File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M1Save, Me.M1SaveOther, Me.M1Print, Me.M1SCode, Me.ToolStripSeparator1, Me.M1Close})
        Me.TM1File.Name = "TM1File"
        Me.TM1File.Size = New System.Drawing.Size(49, 20)
        Me.TM1File.Text = "文件"
        '
        'M1Save
        '
        Me.M1Save.Name = "M1Save"
        Me.M1Save.Size = New System.Drawing.Size(119, 22)
        Me.M1Save.Text = "保存"
        '
        'M1SaveOther
        '
        Me.M1SaveOther.Name = "M1SaveOther"
        Me.M1SaveOther.Size = New System.Drawing.Size(119, 22)
        Me.M1SaveOther.Text = "另存为"
        '
        'M1Print
        '
        Me.M1Print.Name = "M1Print"
        Me.M1Print.Size = New System.Drawing.Size(119, 22)
        Me.M1Print.Text = "打印"
        '
        'M1SCode
        '
        Me.M1SCode.Name = "M1SCode"
        Me.M1SCode.Size = New System.Drawing.Size(119, 22)
        Me.M1SCode.Text = "源代码"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(116, 6)
        '
        'M1Close
        '
        Me.M1Close.Name = "M1Close"
        Me.M1Close.Size = New System.Drawing.Size(119, 22)
        Me.M1Close.Text = "关闭"
        '
        'TM2Edit
        '
        Me.TM2Edit.Name = "TM2Edit"
        Me.TM2Edit.Size = New System.Drawing.Size(49, 20)
        Me.TM2Edit.Text = "编辑"
        '
        'TM3Window
        '
        Me.TM3Window.Name = "TM3Window"
        Me.TM3Window.Size = New System.Drawing.Size(49, 20)
        Me.TM3Window.Text = "窗口"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TScomMode, Me.ToolStripSeparator7, Me.TScomType, Me.TScomSize, Me.ToolStripSeparator8, Me.TSbutBold, Me.TSbutItalic, Me.TSbutUnderline, Me.TSbutColor, Me.ToolStripSeparator9, Me.TSbutLeft, Me.TSbutCenter, Me.TSbutRight, Me.TSbutFull, Me.ToolStripSeparator10, Me.TSbutNumbers, Me.TSbutBullets, Me.TSbutIndent, Me.TSbutDeIndent, Me.TSbutRowSpace, Me.ToolStripSeparator11, Me.TSbutLine, Me.TSbutImage, Me.TSbutLink})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(963, 28)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TScomMode
        '
        Me.TScomMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TScomMode.Items.AddRange(New Object() {"编辑", "浏览"})
        Me.TScomMode.Name = "TScomMode"
        Me.TScomMode.Size = New System.Drawing.Size(99, 28)
        Me.TScomMode.ToolTipText = "设置或显示当前窗口状态"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 28)
        '
        'TScomType
        '
        Me.TScomType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TScomType.MaxDropDownItems = 16
        Me.TScomType.Name = "TScomType"
        Me.TScomType.Size = New System.Drawing.Size(132, 28)
        Me.TScomType.ToolTipText = "字型"
        '
        'TScomSize
        '
        Me.TScomSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TScomSize.MaxDropDownItems = 16
        Me.TScomSize.Name = "TScomSize"
        Me.TScomSize.Size = New System.Drawing.Size(99, 28)
        Me.TScomSize.ToolTipText = "字尺寸"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 28)
        '
        'TSbutBold
        '
        Me.TSbutBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutBold.Image = CType(resources.GetObject("TSbutBold.Image"), System.Drawing.Image)
        Me.TSbutBold.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutBold.Name = "TSbutBold"
        Me.TSbutBold.Size = New System.Drawing.Size(23, 25)
        Me.TSbutBold.Text = "加粗/还原"
        Me.TSbutBold.ToolTipText = "加粗/还原"
        '
        'TSbutItalic
        '
        Me.TSbutItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutItalic.Image = CType(resources.GetObject("TSbutItalic.Image"), System.Drawing.Image)
        Me.TSbutItalic.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutItalic.Name = "TSbutItalic"
        Me.TSbutItalic.Size = New System.Drawing.Size(23, 25)
        Me.TSbutItalic.Text = "ToolStripButton2"
        Me.TSbutItalic.ToolTipText = "倾斜/还原"
        '
        'TSbutUnderline
        '
        Me.TSbutUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutUnderline.Image = CType(resources.GetObject("TSbutUnderline.Image"), System.Drawing.Image)
        Me.TSbutUnderline.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutUnderline.Name = "TSbutUnderline"
        Me.TSbutUnderline.Size = New System.Drawing.Size(23, 25)
        Me.TSbutUnderline.Text = "ToolStripButton3"
        Me.TSbutUnderline.ToolTipText = "下划线/还原"
        '
        'TSbutColor
        '
        Me.TSbutColor.BackColor = System.Drawing.Color.Transparent
        Me.TSbutColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutColor.Image = CType(resources.GetObject("TSbutColor.Image"), System.Drawing.Image)
        Me.TSbutColor.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutColor.Name = "TSbutColor"
        Me.TSbutColor.Size = New System.Drawing.Size(23, 25)
        Me.TSbutColor.Text = "ToolStripButton4"
        Me.TSbutColor.ToolTipText = "字颜色"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 28)
        '
        'TSbutLeft
        '
        Me.TSbutLeft.BackColor = System.Drawing.Color.Transparent
        Me.TSbutLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutLeft.Image = CType(resources.GetObject("TSbutLeft.Image"), System.Drawing.Image)
        Me.TSbutLeft.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutLeft.Name = "TSbutLeft"
        Me.TSbutLeft.Size = New System.Drawing.Size(23, 25)
        Me.TSbutLeft.Text = "ToolStripButton5"
        Me.TSbutLeft.ToolTipText = "左对齐"
        '
        'TSbutCenter
        '
        Me.TSbutCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutCenter.Image = CType(resources.GetObject("TSbutCenter.Image"), System.Drawing.Image)
        Me.TSbutCenter.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutCenter.Name = "TSbutCenter"
        Me.TSbutCenter.Size = New System.Drawing.Size(23, 25)
        Me.TSbutCenter.Text = "ToolStripButton6"
        Me.TSbutCenter.ToolTipText = "居中"
        '
        'TSbutRight
        '
        Me.TSbutRight.BackColor = System.Drawing.Color.Transparent
        Me.TSbutRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutRight.Image = CType(resources.GetObject("TSbutRight.Image"), System.Drawing.Image)
        Me.TSbutRight.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutRight.Name = "TSbutRight"
        Me.TSbutRight.Size = New System.Drawing.Size(23, 25)
        Me.TSbutRight.Text = "ToolStripButton5"
        Me.TSbutRight.ToolTipText = "右对齐"
        '
        'TSbutFull
        '
        Me.TSbutFull.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutFull.Image = CType(resources.GetObject("TSbutFull.Image"), System.Drawing.Image)
        Me.TSbutFull.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSbutFull.Name = "TSbutFull"
        Me.TSbutFull.Size = New System.Drawing.Size(23, 25)
        Me.TSbutFull.Text = "Justify"
        Me.TSbutFull.ToolTipText = "左右扩展"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 28)
        '
        'TSbutNumbers
        '
        Me.TSbutNumbers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutNumbers.Image = CType(resources.GetObject("TSbutNumbers.Image"), System.Drawing.Image)
        Me.TSbutNumbers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSbutNumbers.Name = "TSbutNumbers"
        Me.TSbutNumbers.Size = New System.Drawing.Size(23, 25)
        Me.TSbutNumbers.Text = "Format Numbers"
        Me.TSbutNumbers.ToolTipText = "数字行标"
        '
        'TSbutBullets
        '
        Me.TSbutBullets.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutBullets.Image = CType(resources.GetObject("TSbutBullets.Image"), System.Drawing.Image)
        Me.TSbutBullets.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSbutBullets.Name = "TSbutBullets"
        Me.TSbutBullets.Size = New System.Drawing.Size(23, 25)
        Me.TSbutBullets.Text = "Format Bullets"
        Me.TSbutBullets.ToolTipText = "圆点行标"
        '
        'TSbutIndent
        '
        Me.TSbutIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutIndent.Image = CType(resources.GetObject("TSbutIndent.Image"), System.Drawing.Image)
        Me.TSbutIndent.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutIndent.Name = "TSbutIndent"
        Me.TSbutIndent.Size = New System.Drawing.Size(23, 25)
        Me.TSbutIndent.Text = "增加缩进"
        Me.TSbutIndent.ToolTipText = "增加缩进"
        '
        'TSbutDeIndent
        '
        Me.TSbutDeIndent.AutoSize = False
        Me.TSbutDeIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutDeIndent.Image = CType(resources.GetObject("TSbutDeIndent.Image"), System.Drawing.Image)
        Me.TSbutDeIndent.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutDeIndent.Name = "TSbutDeIndent"
        Me.TSbutDeIndent.Size = New System.Drawing.Size(23, 22)
        Me.TSbutDeIndent.Text = "ToolStripButton8"
        Me.TSbutDeIndent.ToolTipText = "减少缩进"
        '
        'TSbutRowSpace
        '
        Me.TSbutRowSpace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutRowSpace.Image = CType(resources.GetObject("TSbutRowSpace.Image"), System.Drawing.Image)
        Me.TSbutRowSpace.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutRowSpace.Name = "TSbutRowSpace"
        Me.TSbutRowSpace.Size = New System.Drawing.Size(23, 25)
        Me.TSbutRowSpace.Text = "段落行距"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 28)
        '
        'TSbutLine
        '
        Me.TSbutLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSbutLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TSbutLine.Image = CType(resources.GetObject("TSbutLine.Image"), System.Drawing.Image)
        Me.TSbutLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSbutLine.Name = "TSbutLine"
        Me.TSbutLine.Size = New System.Drawing.Size(27, 25)
        Me.TSbutLine.Text = "─"
        Me.TSbutLine.ToolTipText = "插入水平线"
        '
        'TSbutImage
        '
        Me.TSbutImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutImage.Image = CType(resources.GetObject("TSbutImage.Image"), System.Drawing.Image)
        Me.TSbutImage.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutImage.Name = "TSbutImage"
        Me.TSbutImage.Size = New System.Drawing.Size(23, 25)
        Me.TSbutImage.Text = "插入图片"
        Me.TSbutImage.ToolTipText = "插入图片"
        '
        'TSbutLink
        '
        Me.TSbutLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSbutLink.Image = CType(resources.GetObject("TSbutLink.Image"), System.Drawing.Image)
        Me.TSbutLink.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSbutLink.Name = "TSbutLink"
        Me.TSbutLink.Size = New System.Drawing.Size(23, 25)
        Me.TSbutLink.Text = "超级链接"
        Me.TSbutLink.ToolTipText = "超级链接"
        '
        'ToolTip1
        '
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "SlwlHelp.chm"
        '
        'forWebBrowsMdi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 645)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpProvider1.SetHelpKeyword(Me, "")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "forWebBrowsMdi"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "备注编辑"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TM1File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1SaveOther As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1SCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M1Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TScomMode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TScomType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TScomSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSbutBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSbutLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSbutDeIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSbutLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSbutRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TM3Window As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TM2Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSbutRowSpace As System.Windows.Forms.ToolStripButton
    Private WithEvents TSbutFull As System.Windows.Forms.ToolStripButton
    Private WithEvents TSbutNumbers As System.Windows.Forms.ToolStripButton
    Private WithEvents TSbutBullets As System.Windows.Forms.ToolStripButton
End Class
