<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXmEdit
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.butChiXm = New dllLihe_cj.cjButton
        Me.butMove = New dllLihe_cj.cjButton
        Me.Pan1combChiXm = New StudFiles.cjCombCMStrip
        Me.Label1 = New System.Windows.Forms.Label
        Me.labChiXm = New dllLihe_cj.cjLabel
        Me.Pan1texXmId = New dllLihe_cj.cjTextBox
        Me.labXmId = New dllLihe_cj.cjLabel
        Me.Pan1combWjdj = New dllLihe_cj.cjComboBox
        Me.labWjdj = New dllLihe_cj.cjLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.butCancel = New dllLihe_cj.cjButton
        Me.butEdit = New dllLihe_cj.cjButton
        Me.butNext = New dllLihe_cj.cjButton
        Me.butPrevious = New dllLihe_cj.cjButton
        Me.butWjsx = New dllLihe_cj.cjButton
        Me.Pan1combXmsx = New dllLihe_cj.cjComboBox
        Me.CjLabel7 = New dllLihe_cj.cjLabel
        Me.Pan1texXmmc = New dllLihe_cj.cjTextBox
        Me.labXmmc = New dllLihe_cj.cjLabel
        Me.CjLabel5 = New dllLihe_cj.cjLabel
        Me.butSave = New dllLihe_cj.cjButton
        Me.butDelete = New dllLihe_cj.cjButton
        Me.butAdd = New dllLihe_cj.cjButton
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.bxm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xmsx = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.butClose = New dllLihe_cj.cjButton
        Me.butSqsx = New dllLihe_cj.cjButton
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.butChiXm)
        Me.Panel1.Controls.Add(Me.butMove)
        Me.Panel1.Controls.Add(Me.Pan1combChiXm)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.labChiXm)
        Me.Panel1.Controls.Add(Me.Pan1texXmId)
        Me.Panel1.Controls.Add(Me.labXmId)
        Me.Panel1.Controls.Add(Me.Pan1combWjdj)
        Me.Panel1.Controls.Add(Me.labWjdj)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.butCancel)
        Me.Panel1.Controls.Add(Me.butEdit)
        Me.Panel1.Controls.Add(Me.butNext)
        Me.Panel1.Controls.Add(Me.butPrevious)
        Me.Panel1.Controls.Add(Me.butWjsx)
        Me.Panel1.Controls.Add(Me.Pan1combXmsx)
        Me.Panel1.Controls.Add(Me.CjLabel7)
        Me.Panel1.Controls.Add(Me.Pan1texXmmc)
        Me.Panel1.Controls.Add(Me.labXmmc)
        Me.Panel1.Controls.Add(Me.CjLabel5)
        Me.Panel1.Controls.Add(Me.butSave)
        Me.Panel1.Controls.Add(Me.butDelete)
        Me.Panel1.Controls.Add(Me.butAdd)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 280)
        Me.Panel1.TabIndex = 14
        '
        'butChiXm
        '
        Me.butChiXm.Enabled = False
        Me.butChiXm.Location = New System.Drawing.Point(373, 247)
        Me.butChiXm.Name = "butChiXm"
        Me.butChiXm.Size = New System.Drawing.Size(70, 23)
        Me.butChiXm.TabIndex = 44
        Me.butChiXm.Text = "子数据表"
        Me.butChiXm.UseVisualStyleBackColor = True
        '
        'butMove
        '
        Me.butMove.Enabled = False
        Me.butMove.Location = New System.Drawing.Point(307, 247)
        Me.butMove.Name = "butMove"
        Me.butMove.Size = New System.Drawing.Size(66, 23)
        Me.butMove.TabIndex = 43
        Me.butMove.Text = "迁移"
        Me.butMove.UseVisualStyleBackColor = True
        '
        'Pan1combChiXm
        '
        Me.Pan1combChiXm.BackColor = System.Drawing.Color.Transparent
        Me.Pan1combChiXm.Location = New System.Drawing.Point(367, 145)
        Me.Pan1combChiXm.Name = "Pan1combChiXm"
        Me.Pan1combChiXm.Size = New System.Drawing.Size(115, 23)
        Me.Pan1combChiXm.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(283, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 236)
        Me.Label1.TabIndex = 20
        '
        'labChiXm
        '
        Me.labChiXm.BackColor = System.Drawing.Color.Transparent
        Me.labChiXm.Location = New System.Drawing.Point(290, 150)
        Me.labChiXm.Name = "labChiXm"
        Me.labChiXm.Size = New System.Drawing.Size(71, 12)
        Me.labChiXm.TabIndex = 38
        Me.labChiXm.Text = "子数据表"
        Me.labChiXm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Pan1texXmId
        '
        Me.Pan1texXmId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Pan1texXmId.Location = New System.Drawing.Point(367, 39)
        Me.Pan1texXmId.Name = "Pan1texXmId"
        Me.Pan1texXmId.ReadOnly = True
        Me.Pan1texXmId.Size = New System.Drawing.Size(115, 21)
        Me.Pan1texXmId.TabIndex = 37
        '
        'labXmId
        '
        Me.labXmId.BackColor = System.Drawing.Color.Transparent
        Me.labXmId.Location = New System.Drawing.Point(290, 42)
        Me.labXmId.Name = "labXmId"
        Me.labXmId.Size = New System.Drawing.Size(71, 12)
        Me.labXmId.TabIndex = 36
        Me.labXmId.Text = "项目标识"
        Me.labXmId.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Pan1combWjdj
        '
        Me.Pan1combWjdj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pan1combWjdj.FormattingEnabled = True
        Me.Pan1combWjdj.Location = New System.Drawing.Point(367, 119)
        Me.Pan1combWjdj.MaxDropDownItems = 12
        Me.Pan1combWjdj.Name = "Pan1combWjdj"
        Me.Pan1combWjdj.Size = New System.Drawing.Size(115, 20)
        Me.Pan1combWjdj.TabIndex = 35
        '
        'labWjdj
        '
        Me.labWjdj.BackColor = System.Drawing.Color.Transparent
        Me.labWjdj.Location = New System.Drawing.Point(290, 123)
        Me.labWjdj.Name = "labWjdj"
        Me.labWjdj.Size = New System.Drawing.Size(71, 12)
        Me.labWjdj.TabIndex = 34
        Me.labWjdj.Text = "文件等级"
        Me.labWjdj.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(4, 236)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(540, 2)
        Me.Label2.TabIndex = 33
        '
        'butCancel
        '
        Me.butCancel.Enabled = False
        Me.butCancel.Location = New System.Drawing.Point(445, 197)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(60, 23)
        Me.butCancel.TabIndex = 32
        Me.butCancel.Text = "取消"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Enabled = False
        Me.butEdit.Location = New System.Drawing.Point(325, 197)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 31
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Enabled = False
        Me.butNext.Location = New System.Drawing.Point(16, 247)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(66, 23)
        Me.butNext.TabIndex = 30
        Me.butNext.Text = "下一行"
        Me.butNext.UseVisualStyleBackColor = True
        Me.butNext.Visible = False
        '
        'butPrevious
        '
        Me.butPrevious.Enabled = False
        Me.butPrevious.Location = New System.Drawing.Point(-13, 247)
        Me.butPrevious.Name = "butPrevious"
        Me.butPrevious.Size = New System.Drawing.Size(66, 23)
        Me.butPrevious.TabIndex = 29
        Me.butPrevious.Text = "上一行"
        Me.butPrevious.UseVisualStyleBackColor = True
        Me.butPrevious.Visible = False
        '
        'butWjsx
        '
        Me.butWjsx.Enabled = False
        Me.butWjsx.Location = New System.Drawing.Point(241, 247)
        Me.butWjsx.Name = "butWjsx"
        Me.butWjsx.Size = New System.Drawing.Size(66, 23)
        Me.butWjsx.TabIndex = 27
        Me.butWjsx.Text = "表字段"
        Me.butWjsx.UseVisualStyleBackColor = True
        '
        'Pan1combXmsx
        '
        Me.Pan1combXmsx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pan1combXmsx.FormattingEnabled = True
        Me.Pan1combXmsx.Location = New System.Drawing.Point(367, 93)
        Me.Pan1combXmsx.MaxDropDownItems = 12
        Me.Pan1combXmsx.Name = "Pan1combXmsx"
        Me.Pan1combXmsx.Size = New System.Drawing.Size(115, 20)
        Me.Pan1combXmsx.TabIndex = 24
        '
        'CjLabel7
        '
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.Location = New System.Drawing.Point(290, 97)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(71, 12)
        Me.CjLabel7.TabIndex = 23
        Me.CjLabel7.Text = "排列顺序"
        Me.CjLabel7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Pan1texXmmc
        '
        Me.Pan1texXmmc.Location = New System.Drawing.Point(367, 66)
        Me.Pan1texXmmc.Name = "Pan1texXmmc"
        Me.Pan1texXmmc.Size = New System.Drawing.Size(160, 21)
        Me.Pan1texXmmc.TabIndex = 22
        '
        'labXmmc
        '
        Me.labXmmc.BackColor = System.Drawing.Color.Transparent
        Me.labXmmc.Location = New System.Drawing.Point(290, 69)
        Me.labXmmc.Name = "labXmmc"
        Me.labXmmc.Size = New System.Drawing.Size(71, 12)
        Me.labXmmc.TabIndex = 21
        Me.labXmmc.Text = "项目名称"
        Me.labXmmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjLabel5
        '
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.Location = New System.Drawing.Point(290, 19)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(71, 12)
        Me.CjLabel5.TabIndex = 19
        Me.CjLabel5.Text = "修改编辑"
        Me.CjLabel5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'butSave
        '
        Me.butSave.Enabled = False
        Me.butSave.Location = New System.Drawing.Point(385, 197)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(60, 23)
        Me.butSave.TabIndex = 18
        Me.butSave.Text = "保存"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Enabled = False
        Me.butDelete.Location = New System.Drawing.Point(175, 247)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(66, 23)
        Me.butDelete.TabIndex = 17
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butAdd
        '
        Me.butAdd.Enabled = False
        Me.butAdd.Location = New System.Drawing.Point(109, 247)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(66, 23)
        Me.butAdd.TabIndex = 16
        Me.butAdd.Text = "新建"
        Me.butAdd.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.bxm, Me.xmsx})
        Me.DataGridView1.Location = New System.Drawing.Point(13, 14)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(260, 215)
        Me.DataGridView1.TabIndex = 15
        '
        'bxm
        '
        Me.bxm.HeaderText = "项目名称"
        Me.bxm.Name = "bxm"
        Me.bxm.ReadOnly = True
        Me.bxm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.bxm.Width = 160
        '
        'xmsx
        '
        Me.xmsx.HeaderText = "排列顺序"
        Me.xmsx.Name = "xmsx"
        Me.xmsx.ReadOnly = True
        Me.xmsx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xmsx.Width = 90
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "SlwlHelp.chm"
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(472, 293)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 13
        Me.butClose.Text = "关闭"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butSqsx
        '
        Me.butSqsx.Location = New System.Drawing.Point(12, 293)
        Me.butSqsx.Name = "butSqsx"
        Me.butSqsx.Size = New System.Drawing.Size(75, 23)
        Me.butSqsx.TabIndex = 28
        Me.butSqsx.Text = "书签字段"
        Me.butSqsx.UseVisualStyleBackColor = True
        '
        'forXmEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(559, 328)
        Me.Controls.Add(Me.butSqsx)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "forXmEdit"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "项目设置"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butClose As dllLihe_cj.cjButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents butSave As dllLihe_cj.cjButton
    Friend WithEvents butDelete As dllLihe_cj.cjButton
    Friend WithEvents butAdd As dllLihe_cj.cjButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1texXmmc As dllLihe_cj.cjTextBox
    Friend WithEvents labXmmc As dllLihe_cj.cjLabel
    Friend WithEvents butWjsx As dllLihe_cj.cjButton
    Friend WithEvents Pan1combXmsx As dllLihe_cj.cjComboBox
    Friend WithEvents butCancel As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton
    Friend WithEvents butNext As dllLihe_cj.cjButton
    Friend WithEvents butPrevious As dllLihe_cj.cjButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bxm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents xmsx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Pan1combWjdj As dllLihe_cj.cjComboBox
    Friend WithEvents labWjdj As dllLihe_cj.cjLabel
    Friend WithEvents butSqsx As dllLihe_cj.cjButton
    Friend WithEvents Pan1texXmId As dllLihe_cj.cjTextBox
    Friend WithEvents labXmId As dllLihe_cj.cjLabel
    Friend WithEvents labChiXm As dllLihe_cj.cjLabel
    Friend WithEvents Pan1combChiXm As StudFiles.cjCombCMStrip
    Friend WithEvents butChiXm As dllLihe_cj.cjButton
    Friend WithEvents butMove As dllLihe_cj.cjButton
End Class
