<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkEdit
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
        Me.Pan1texXxkmc = New dllLihe_cj.cjTextBox
        Me.labXxkmc = New dllLihe_cj.cjLabel
        Me.Pan1Chec1 = New System.Windows.Forms.CheckBox
        Me.Pan1texYhmc = New dllLihe_cj.cjTextBox
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.butNew = New dllLihe_cj.cjButton
        Me.Pan1FolderBrowser1 = New dllLihe_cj2.cjFolderBrowser
        Me.butMoreSet = New dllLihe_cj.cjButton
        Me.Pan1texXxkmm = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.labXxklj = New dllLihe_cj.cjLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.butCancel = New dllLihe_cj.cjButton
        Me.butEdit = New dllLihe_cj.cjButton
        Me.butNext = New dllLihe_cj.cjButton
        Me.butPrevious = New dllLihe_cj.cjButton
        Me.Pan1CombXxksx = New dllLihe_cj.cjComboBox
        Me.CjLabel7 = New dllLihe_cj.cjLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CjLabel5 = New dllLihe_cj.cjLabel
        Me.butSave = New dllLihe_cj.cjButton
        Me.butDelete = New dllLihe_cj.cjButton
        Me.butAdd = New dllLihe_cj.cjButton
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.xxkmc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.butXxkReport = New dllLihe_cj.cjButton
        Me.butClose = New dllLihe_cj.cjButton
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Pan1texXxkmc)
        Me.Panel1.Controls.Add(Me.labXxkmc)
        Me.Panel1.Controls.Add(Me.Pan1Chec1)
        Me.Panel1.Controls.Add(Me.Pan1texYhmc)
        Me.Panel1.Controls.Add(Me.CjLabel3)
        Me.Panel1.Controls.Add(Me.butNew)
        Me.Panel1.Controls.Add(Me.Pan1FolderBrowser1)
        Me.Panel1.Controls.Add(Me.butMoreSet)
        Me.Panel1.Controls.Add(Me.Pan1texXxkmm)
        Me.Panel1.Controls.Add(Me.CjLabel2)
        Me.Panel1.Controls.Add(Me.labXxklj)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.butCancel)
        Me.Panel1.Controls.Add(Me.butEdit)
        Me.Panel1.Controls.Add(Me.butNext)
        Me.Panel1.Controls.Add(Me.butPrevious)
        Me.Panel1.Controls.Add(Me.Pan1CombXxksx)
        Me.Panel1.Controls.Add(Me.CjLabel7)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CjLabel5)
        Me.Panel1.Controls.Add(Me.butSave)
        Me.Panel1.Controls.Add(Me.butDelete)
        Me.Panel1.Controls.Add(Me.butAdd)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 303)
        Me.Panel1.TabIndex = 14
        '
        'Pan1texXxkmc
        '
        Me.Pan1texXxkmc.Location = New System.Drawing.Point(273, 61)
        Me.Pan1texXxkmc.Name = "Pan1texXxkmc"
        Me.Pan1texXxkmc.Size = New System.Drawing.Size(181, 21)
        Me.Pan1texXxkmc.TabIndex = 50
        '
        'labXxkmc
        '
        Me.labXxkmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxkmc.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXxkmc.Location = New System.Drawing.Point(193, 65)
        Me.labXxkmc.Name = "labXxkmc"
        Me.labXxkmc.Size = New System.Drawing.Size(75, 12)
        Me.labXxkmc.TabIndex = 49
        Me.labXxkmc.Text = "信息库名称"
        Me.labXxkmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Pan1Chec1
        '
        Me.Pan1Chec1.AutoSize = True
        Me.Pan1Chec1.Location = New System.Drawing.Point(259, 176)
        Me.Pan1Chec1.Name = "Pan1Chec1"
        Me.Pan1Chec1.Size = New System.Drawing.Size(156, 16)
        Me.Pan1Chec1.TabIndex = 48
        Me.Pan1Chec1.Text = "是否取消自动连接信息库"
        Me.Pan1Chec1.UseVisualStyleBackColor = True
        '
        'Pan1texYhmc
        '
        Me.Pan1texYhmc.Location = New System.Drawing.Point(273, 86)
        Me.Pan1texYhmc.Name = "Pan1texYhmc"
        Me.Pan1texYhmc.Size = New System.Drawing.Size(120, 21)
        Me.Pan1texYhmc.TabIndex = 42
        '
        'CjLabel3
        '
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(193, 90)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(75, 12)
        Me.CjLabel3.TabIndex = 41
        Me.CjLabel3.Text = "用户名称"
        Me.CjLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'butNew
        '
        Me.butNew.Location = New System.Drawing.Point(216, 264)
        Me.butNew.Name = "butNew"
        Me.butNew.Size = New System.Drawing.Size(66, 23)
        Me.butNew.TabIndex = 40
        Me.butNew.Text = "新建"
        Me.butNew.UseVisualStyleBackColor = True
        '
        'Pan1FolderBrowser1
        '
        Me.Pan1FolderBrowser1.BackColor = System.Drawing.Color.Transparent
        Me.Pan1FolderBrowser1.Location = New System.Drawing.Point(273, 36)
        Me.Pan1FolderBrowser1.Name = "Pan1FolderBrowser1"
        Me.Pan1FolderBrowser1.Size = New System.Drawing.Size(312, 24)
        Me.Pan1FolderBrowser1.TabIndex = 39
        '
        'butMoreSet
        '
        Me.butMoreSet.Location = New System.Drawing.Point(354, 264)
        Me.butMoreSet.Name = "butMoreSet"
        Me.butMoreSet.Size = New System.Drawing.Size(66, 23)
        Me.butMoreSet.TabIndex = 38
        Me.butMoreSet.Text = "高级设置"
        Me.butMoreSet.UseVisualStyleBackColor = True
        '
        'Pan1texXxkmm
        '
        Me.Pan1texXxkmm.Location = New System.Drawing.Point(273, 110)
        Me.Pan1texXxkmm.Name = "Pan1texXxkmm"
        Me.Pan1texXxkmm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Pan1texXxkmm.Size = New System.Drawing.Size(120, 21)
        Me.Pan1texXxkmm.TabIndex = 37
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(193, 114)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(75, 12)
        Me.CjLabel2.TabIndex = 36
        Me.CjLabel2.Text = "访问密码"
        Me.CjLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labXxklj
        '
        Me.labXxklj.BackColor = System.Drawing.Color.Transparent
        Me.labXxklj.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXxklj.Location = New System.Drawing.Point(193, 40)
        Me.labXxklj.Name = "labXxklj"
        Me.labXxklj.Size = New System.Drawing.Size(75, 12)
        Me.labXxklj.TabIndex = 34
        Me.labXxklj.Text = "信息库路径"
        Me.labXxklj.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(10, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(569, 2)
        Me.Label2.TabIndex = 33
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(398, 215)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(60, 23)
        Me.butCancel.TabIndex = 32
        Me.butCancel.Text = "取消"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(278, 215)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 31
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(78, 264)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(66, 23)
        Me.butNext.TabIndex = 30
        Me.butNext.Text = "下一行"
        Me.butNext.UseVisualStyleBackColor = True
        '
        'butPrevious
        '
        Me.butPrevious.Location = New System.Drawing.Point(12, 264)
        Me.butPrevious.Name = "butPrevious"
        Me.butPrevious.Size = New System.Drawing.Size(66, 23)
        Me.butPrevious.TabIndex = 29
        Me.butPrevious.Text = "上一行"
        Me.butPrevious.UseVisualStyleBackColor = True
        '
        'Pan1CombXxksx
        '
        Me.Pan1CombXxksx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pan1CombXxksx.FormattingEnabled = True
        Me.Pan1CombXxksx.Location = New System.Drawing.Point(273, 134)
        Me.Pan1CombXxksx.MaxDropDownItems = 12
        Me.Pan1CombXxksx.Name = "Pan1CombXxksx"
        Me.Pan1CombXxksx.Size = New System.Drawing.Size(90, 20)
        Me.Pan1CombXxksx.TabIndex = 24
        '
        'CjLabel7
        '
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(193, 139)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(75, 12)
        Me.CjLabel7.TabIndex = 23
        Me.CjLabel7.Text = "排列顺序"
        Me.CjLabel7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(190, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 236)
        Me.Label1.TabIndex = 20
        '
        'CjLabel5
        '
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(193, 13)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(75, 12)
        Me.CjLabel5.TabIndex = 19
        Me.CjLabel5.Text = "修改编辑"
        Me.CjLabel5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'butSave
        '
        Me.butSave.Location = New System.Drawing.Point(338, 215)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(60, 23)
        Me.butSave.TabIndex = 18
        Me.butSave.Text = "保存"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(282, 264)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(66, 23)
        Me.butDelete.TabIndex = 17
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(150, 264)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(66, 23)
        Me.butAdd.TabIndex = 16
        Me.butAdd.Text = "添加"
        Me.butAdd.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xxkmc})
        Me.DataGridView1.Location = New System.Drawing.Point(7, 7)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(171, 240)
        Me.DataGridView1.TabIndex = 15
        '
        'xxkmc
        '
        Me.xxkmc.HeaderText = "信息库名称"
        Me.xxkmc.Name = "xxkmc"
        Me.xxkmc.ReadOnly = True
        Me.xxkmc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xxkmc.Width = 160
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "SlwlHelp.chm"
        '
        'butXxkReport
        '
        Me.butXxkReport.Location = New System.Drawing.Point(13, 322)
        Me.butXxkReport.Name = "butXxkReport"
        Me.butXxkReport.Size = New System.Drawing.Size(130, 23)
        Me.butXxkReport.TabIndex = 15
        Me.butXxkReport.Text = "信息库管理报告"
        Me.butXxkReport.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(511, 322)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 13
        Me.butClose.Text = "关闭"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'forXxkEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(608, 357)
        Me.Controls.Add(Me.butXxkReport)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "forXxkEdit"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "信息库设置"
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
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1CombXxksx As dllLihe_cj.cjComboBox
    Friend WithEvents butCancel As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton
    Friend WithEvents butNext As dllLihe_cj.cjButton
    Friend WithEvents butPrevious As dllLihe_cj.cjButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labXxklj As dllLihe_cj.cjLabel
    Friend WithEvents Pan1texXxkmm As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents xxkmc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents butMoreSet As dllLihe_cj.cjButton
    Friend WithEvents Pan1FolderBrowser1 As dllLihe_cj2.cjFolderBrowser
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents butNew As dllLihe_cj.cjButton
    Friend WithEvents butXxkReport As dllLihe_cj.cjButton
    Friend WithEvents Pan1texYhmc As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1Chec1 As System.Windows.Forms.CheckBox
    Friend WithEvents Pan1texXxkmc As dllLihe_cj.cjTextBox
    Friend WithEvents labXxkmc As dllLihe_cj.cjLabel
End Class
