<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forDataConll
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
        Me.components = New System.ComponentModel.Container()
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox()
        Me.CjPanel1 = New dllLihe_cj.cjPanel()
        Me.butModiMm = New dllLihe_cj.cjButton()
        Me.checSeleSjj = New dllLihe_cj.cjCheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.combSjj = New dllLihe_cj.cjComboBox()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.butDelete = New dllLihe_cj.cjButton()
        Me.butCreate = New dllLihe_cj.cjButton()
        Me.butEdit = New dllLihe_cj.cjButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjEditBox1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjPanel1)
        Me.SpliForm.Size = New System.Drawing.Size(472, 331)
        Me.SpliForm.SplitterDistance = 281
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(472, 46)
        Me.SpliBottom.SplitterDistance = 290
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-20, 11)
        Me.butConfirm.Visible = False
        '
        'CjEditBox1
        '
        Me.CjEditBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(21, 167)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(430, 100)
        Me.CjEditBox1.TabIndex = 14
        Me.CjEditBox1.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    ‘数据集’是本软件管理数据的独立单元，每个‘数据集’能独立设置启动密码，配置操作和显示界面，自行编辑管理信" & _
    "息库（如：增删‘信息库’等）。" & Global.Microsoft.VisualBasic.ChrW(10) & "    更多帮助信息，按[F1]键打开帮助文档。"
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.butModiMm)
        Me.CjPanel1.Controls.Add(Me.checSeleSjj)
        Me.CjPanel1.Controls.Add(Me.Label1)
        Me.CjPanel1.Controls.Add(Me.combSjj)
        Me.CjPanel1.Controls.Add(Me.CjLabel1)
        Me.CjPanel1.Controls.Add(Me.butDelete)
        Me.CjPanel1.Controls.Add(Me.butCreate)
        Me.CjPanel1.Controls.Add(Me.butEdit)
        Me.CjPanel1.Location = New System.Drawing.Point(21, 14)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(430, 132)
        Me.CjPanel1.TabIndex = 13
        '
        'butModiMm
        '
        Me.butModiMm.Location = New System.Drawing.Point(276, 47)
        Me.butModiMm.Name = "butModiMm"
        Me.butModiMm.Size = New System.Drawing.Size(72, 23)
        Me.butModiMm.TabIndex = 15
        Me.butModiMm.Text = "修改密码"
        Me.butModiMm.UseVisualStyleBackColor = True
        '
        'checSeleSjj
        '
        Me.checSeleSjj.AutoSize = True
        Me.checSeleSjj.Location = New System.Drawing.Point(19, 99)
        Me.checSeleSjj.Name = "checSeleSjj"
        Me.checSeleSjj.Size = New System.Drawing.Size(384, 16)
        Me.checSeleSjj.TabIndex = 10
        Me.checSeleSjj.Text = "下次启动软件时自动选择当前""数据集""（即忽略数据集选择对话框）"
        Me.checSeleSjj.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(3, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(420, 2)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Label1"
        '
        'combSjj
        '
        Me.combSjj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSjj.FormattingEnabled = True
        Me.combSjj.Location = New System.Drawing.Point(88, 12)
        Me.combSjj.MaxDropDownItems = 12
        Me.combSjj.Name = "combSjj"
        Me.combSjj.Size = New System.Drawing.Size(258, 20)
        Me.combSjj.TabIndex = 11
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(17, 16)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 10
        Me.CjLabel1.Text = "数据集名称"
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(210, 47)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(60, 23)
        Me.butDelete.TabIndex = 9
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butCreate
        '
        Me.butCreate.Location = New System.Drawing.Point(144, 47)
        Me.butCreate.Name = "butCreate"
        Me.butCreate.Size = New System.Drawing.Size(60, 23)
        Me.butCreate.TabIndex = 8
        Me.butCreate.Text = "添加"
        Me.butCreate.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(78, 47)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 7
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'forDataConll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(472, 331)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forDataConll"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "数据集设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents butModiMm As dllLihe_cj.cjButton
    Friend WithEvents checSeleSjj As dllLihe_cj.cjCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents combSjj As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents butDelete As dllLihe_cj.cjButton
    Friend WithEvents butCreate As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton

End Class
