<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forLjwjManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forLjwjManager))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.butCopyClip = New dllLihe_cj.cjButton
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.texFjFile = New dllLihe_cj.cjTextBox
        Me.butOpen = New dllLihe_cj.cjButton
        Me.butRename = New dllLihe_cj.cjButton
        Me.GridView1 = New System.Windows.Forms.DataGridView
        Me.butCopyOut = New dllLihe_cj.cjButton
        Me.butMoveOut = New dllLihe_cj.cjButton
        Me.butDelete = New dllLihe_cj.cjButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.radiPanel1 = New System.Windows.Forms.Panel
        Me.radiMove = New dllLihe_cj.cjRadioButton
        Me.radiCopy = New dllLihe_cj.cjRadioButton
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox
        Me.butBrowse = New dllLihe_cj.cjButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel31 = New System.Windows.Forms.Panel
        Me.combFjmc = New dllLihe_cj.cjComboBox
        Me.butFjNew = New dllLihe_cj.cjButton
        Me.labFjmc = New dllLihe_cj.cjLabel
        Me.butYbSet = New dllLihe_cj.cjButton
        Me.combFjyb = New dllLihe_cj.cjComboBox
        Me.labFjyb = New dllLihe_cj.cjLabel
        Me.cheChanYhmc = New dllLihe_cj.cjCheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel11.SuspendLayout()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.radiPanel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel31.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(428, 327)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(6, 294)
        Me.cjLine1.Size = New System.Drawing.Size(508, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(350, 327)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(503, 285)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel11)
        Me.TabPage1.Controls.Add(Me.butOpen)
        Me.TabPage1.Controls.Add(Me.butRename)
        Me.TabPage1.Controls.Add(Me.GridView1)
        Me.TabPage1.Controls.Add(Me.butCopyOut)
        Me.TabPage1.Controls.Add(Me.butMoveOut)
        Me.TabPage1.Controls.Add(Me.butDelete)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(495, 260)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "当前附件 "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel11.Controls.Add(Me.butCopyClip)
        Me.Panel11.Controls.Add(Me.CjLabel1)
        Me.Panel11.Controls.Add(Me.texFjFile)
        Me.Panel11.Location = New System.Drawing.Point(7, 191)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(481, 25)
        Me.Panel11.TabIndex = 9
        '
        'butCopyClip
        '
        Me.butCopyClip.Image = CType(resources.GetObject("butCopyClip.Image"), System.Drawing.Image)
        Me.butCopyClip.Location = New System.Drawing.Point(448, 0)
        Me.butCopyClip.Name = "butCopyClip"
        Me.butCopyClip.Size = New System.Drawing.Size(30, 21)
        Me.butCopyClip.TabIndex = 10
        Me.ToolTip_Model1.SetToolTip(Me.butCopyClip, "将‘路径’复制到剪贴板")
        Me.butCopyClip.UseVisualStyleBackColor = True
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "路径"
        '
        'texFjFile
        '
        Me.texFjFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texFjFile.Location = New System.Drawing.Point(39, 0)
        Me.texFjFile.Name = "texFjFile"
        Me.texFjFile.ReadOnly = True
        Me.texFjFile.Size = New System.Drawing.Size(407, 21)
        Me.texFjFile.TabIndex = 8
        '
        'butOpen
        '
        Me.butOpen.Location = New System.Drawing.Point(343, 227)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(60, 21)
        Me.butOpen.TabIndex = 7
        Me.butOpen.Text = "打开"
        Me.butOpen.UseVisualStyleBackColor = True
        '
        'butRename
        '
        Me.butRename.Location = New System.Drawing.Point(280, 227)
        Me.butRename.Name = "butRename"
        Me.butRename.Size = New System.Drawing.Size(60, 21)
        Me.butRename.TabIndex = 6
        Me.butRename.Text = "改名"
        Me.butRename.UseVisualStyleBackColor = True
        '
        'GridView1
        '
        Me.GridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridView1.Location = New System.Drawing.Point(6, 6)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.RowTemplate.Height = 23
        Me.GridView1.Size = New System.Drawing.Size(483, 178)
        Me.GridView1.TabIndex = 5
        '
        'butCopyOut
        '
        Me.butCopyOut.Location = New System.Drawing.Point(217, 227)
        Me.butCopyOut.Name = "butCopyOut"
        Me.butCopyOut.Size = New System.Drawing.Size(60, 21)
        Me.butCopyOut.TabIndex = 4
        Me.butCopyOut.Text = "复制"
        Me.butCopyOut.UseVisualStyleBackColor = True
        '
        'butMoveOut
        '
        Me.butMoveOut.Location = New System.Drawing.Point(154, 227)
        Me.butMoveOut.Name = "butMoveOut"
        Me.butMoveOut.Size = New System.Drawing.Size(60, 21)
        Me.butMoveOut.TabIndex = 2
        Me.butMoveOut.Text = "移出"
        Me.butMoveOut.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(91, 227)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(60, 21)
        Me.butDelete.TabIndex = 1
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.radiPanel1)
        Me.TabPage2.Controls.Add(Me.CjEditBox1)
        Me.TabPage2.Controls.Add(Me.butBrowse)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(495, 260)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "添加附件 "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'radiPanel1
        '
        Me.radiPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.radiPanel1.Controls.Add(Me.radiMove)
        Me.radiPanel1.Controls.Add(Me.radiCopy)
        Me.radiPanel1.Location = New System.Drawing.Point(6, 185)
        Me.radiPanel1.Name = "radiPanel1"
        Me.radiPanel1.Size = New System.Drawing.Size(174, 24)
        Me.radiPanel1.TabIndex = 9
        '
        'radiMove
        '
        Me.radiMove.AutoSize = True
        Me.radiMove.Location = New System.Drawing.Point(90, 3)
        Me.radiMove.Name = "radiMove"
        Me.radiMove.Size = New System.Drawing.Size(71, 16)
        Me.radiMove.TabIndex = 1
        Me.radiMove.TabStop = True
        Me.radiMove.Text = "移动文件"
        Me.radiMove.UseVisualStyleBackColor = True
        '
        'radiCopy
        '
        Me.radiCopy.AutoSize = True
        Me.radiCopy.Location = New System.Drawing.Point(4, 3)
        Me.radiCopy.Name = "radiCopy"
        Me.radiCopy.Size = New System.Drawing.Size(71, 16)
        Me.radiCopy.TabIndex = 0
        Me.radiCopy.TabStop = True
        Me.radiCopy.Text = "复制文件"
        Me.radiCopy.UseVisualStyleBackColor = True
        '
        'CjEditBox1
        '
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(6, 33)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(483, 146)
        Me.CjEditBox1.TabIndex = 1
        Me.CjEditBox1.Text = ""
        '
        'butBrowse
        '
        Me.butBrowse.Location = New System.Drawing.Point(6, 6)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(60, 21)
        Me.butBrowse.TabIndex = 0
        Me.butBrowse.Text = "浏览"
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel31)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(495, 260)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "新建附件 "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel31
        '
        Me.Panel31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel31.Controls.Add(Me.combFjmc)
        Me.Panel31.Controls.Add(Me.butFjNew)
        Me.Panel31.Controls.Add(Me.labFjmc)
        Me.Panel31.Controls.Add(Me.butYbSet)
        Me.Panel31.Controls.Add(Me.combFjyb)
        Me.Panel31.Controls.Add(Me.labFjyb)
        Me.Panel31.Location = New System.Drawing.Point(6, 6)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(483, 215)
        Me.Panel31.TabIndex = 2
        '
        'combFjmc
        '
        Me.combFjmc.FormattingEnabled = True
        Me.combFjmc.Location = New System.Drawing.Point(93, 49)
        Me.combFjmc.MaxDropDownItems = 12
        Me.combFjmc.Name = "combFjmc"
        Me.combFjmc.Size = New System.Drawing.Size(304, 20)
        Me.combFjmc.TabIndex = 8
        '
        'butFjNew
        '
        Me.butFjNew.Location = New System.Drawing.Point(202, 96)
        Me.butFjNew.Name = "butFjNew"
        Me.butFjNew.Size = New System.Drawing.Size(75, 23)
        Me.butFjNew.TabIndex = 7
        Me.butFjNew.Text = "编辑"
        Me.butFjNew.UseVisualStyleBackColor = True
        '
        'labFjmc
        '
        Me.labFjmc.AutoSize = True
        Me.labFjmc.BackColor = System.Drawing.Color.Transparent
        Me.labFjmc.Location = New System.Drawing.Point(34, 52)
        Me.labFjmc.Name = "labFjmc"
        Me.labFjmc.Size = New System.Drawing.Size(53, 12)
        Me.labFjmc.TabIndex = 5
        Me.labFjmc.Text = "附件名称"
        '
        'butYbSet
        '
        Me.butYbSet.Location = New System.Drawing.Point(334, 13)
        Me.butYbSet.Name = "butYbSet"
        Me.butYbSet.Size = New System.Drawing.Size(63, 21)
        Me.butYbSet.TabIndex = 4
        Me.butYbSet.Text = "设置"
        Me.butYbSet.UseVisualStyleBackColor = True
        '
        'combFjyb
        '
        Me.combFjyb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combFjyb.FormattingEnabled = True
        Me.combFjyb.Location = New System.Drawing.Point(93, 13)
        Me.combFjyb.MaxDropDownItems = 12
        Me.combFjyb.Name = "combFjyb"
        Me.combFjyb.Size = New System.Drawing.Size(235, 20)
        Me.combFjyb.TabIndex = 3
        '
        'labFjyb
        '
        Me.labFjyb.AutoSize = True
        Me.labFjyb.BackColor = System.Drawing.Color.Transparent
        Me.labFjyb.Location = New System.Drawing.Point(34, 16)
        Me.labFjyb.Name = "labFjyb"
        Me.labFjyb.Size = New System.Drawing.Size(53, 12)
        Me.labFjyb.TabIndex = 2
        Me.labFjyb.Text = "附件样板"
        '
        'cheChanYhmc
        '
        Me.cheChanYhmc.AutoSize = True
        Me.cheChanYhmc.Location = New System.Drawing.Point(17, 303)
        Me.cheChanYhmc.Name = "cheChanYhmc"
        Me.cheChanYhmc.Size = New System.Drawing.Size(168, 16)
        Me.cheChanYhmc.TabIndex = 9
        Me.cheChanYhmc.Text = "是否更改‘用户名称’为："
        Me.cheChanYhmc.UseVisualStyleBackColor = True
        Me.cheChanYhmc.Visible = False
        '
        'forLjwjManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(514, 362)
        Me.Controls.Add(Me.cheChanYhmc)
        Me.Controls.Add(Me.TabControl1)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forLjwjManager"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "附件管理"
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.cheChanYhmc, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.radiPanel1.ResumeLayout(False)
        Me.radiPanel1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel31.ResumeLayout(False)
        Me.Panel31.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents butMoveOut As dllLihe_cj.cjButton
    Friend WithEvents butDelete As dllLihe_cj.cjButton
    Friend WithEvents butBrowse As dllLihe_cj.cjButton
    Friend WithEvents radiPanel1 As System.Windows.Forms.Panel
    Friend WithEvents radiMove As dllLihe_cj.cjRadioButton
    Friend WithEvents radiCopy As dllLihe_cj.cjRadioButton
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents butCopyOut As dllLihe_cj.cjButton
    Friend WithEvents GridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents butRename As dllLihe_cj.cjButton
    Friend WithEvents butOpen As dllLihe_cj.cjButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel31 As System.Windows.Forms.Panel
    Friend WithEvents butYbSet As dllLihe_cj.cjButton
    Friend WithEvents combFjyb As dllLihe_cj.cjComboBox
    Friend WithEvents labFjyb As dllLihe_cj.cjLabel
    Friend WithEvents labFjmc As dllLihe_cj.cjLabel
    Friend WithEvents butFjNew As dllLihe_cj.cjButton
    Friend WithEvents combFjmc As dllLihe_cj.cjComboBox
    Friend WithEvents texFjFile As dllLihe_cj.cjTextBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents butCopyClip As dllLihe_cj.cjButton
    Friend WithEvents cheChanYhmc As dllLihe_cj.cjCheckBox
End Class
