Imports dllLihe_cj.Enums
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkTools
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
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CjXxkCombo1 = New StudFiles.cjXxkCombo()
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.xxkmc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.xxklj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CjEditBox2 = New dllLihe_cj.cjEditBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.panRepCheck = New dllLihe_cj.cjPanel()
        Me.CjCheckBox1 = New dllLihe_cj.cjCheckBox()
        Me.butRepCheck = New dllLihe_cj.cjButton()
        Me.CjXxkCombo3 = New StudFiles.cjXxkCombo()
        Me.CjEditBox3 = New dllLihe_cj.cjEditBox()
        Me.pan2XxkPack = New dllLihe_cj.cjPanel()
        Me.texXxkPackTime = New dllLihe_cj.cjTextBox()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.CjPanel1 = New dllLihe_cj.cjPanel()
        Me.radChecFj1 = New dllLihe_cj.cjRadioButton()
        Me.radChecFj2 = New dllLihe_cj.cjRadioButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.panRepCheck.SuspendLayout()
        Me.pan2XxkPack.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(399, 368)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(3, 353)
        Me.cjLine1.Size = New System.Drawing.Size(480, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(318, 368)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ItemSize = New System.Drawing.Size(132, 21)
        Me.TabControl1.Location = New System.Drawing.Point(3, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(482, 348)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CjPanel1)
        Me.TabPage1.Controls.Add(Me.CjXxkCombo1)
        Me.TabPage1.Controls.Add(Me.CjEditBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(474, 319)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "更新信息库附件索引  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CjXxkCombo1
        '
        Me.CjXxkCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo1.Location = New System.Drawing.Point(16, 19)
        Me.CjXxkCombo1.Name = "CjXxkCombo1"
        Me.CjXxkCombo1.Size = New System.Drawing.Size(298, 24)
        Me.CjXxkCombo1.TabIndex = 5
        '
        'CjEditBox1
        '
        Me.CjEditBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(16, 124)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(440, 143)
        Me.CjEditBox1.TabIndex = 4
        Me.CjEditBox1.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    信息库附件索引用于检索附件的文本内容，通常增删和修改附件后，系统会自动更新索引，但也有" & _
            "意外情况（如：在本软件之外调用附件，或用备份库恢复数据后）。本操作是对当前信息库所有记录逐一检查，核查该记录所包含的附" & _
            "件是否存在，并更新附件的文本索引。" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "    目前本操作只支持本地路径的信息库，不支持Web 路径的信息库！"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(474, 319)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "信息库清理    "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CjEditBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(474, 319)
        Me.SplitContainer1.SplitterDistance = 204
        Me.SplitContainer1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xxkmc, Me.xxklj})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(474, 204)
        Me.DataGridView1.TabIndex = 17
        '
        'xxkmc
        '
        Me.xxkmc.HeaderText = "信息库名称"
        Me.xxkmc.Name = "xxkmc"
        Me.xxkmc.ReadOnly = True
        Me.xxkmc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xxkmc.Width = 160
        '
        'xxklj
        '
        Me.xxklj.HeaderText = "信息库路径"
        Me.xxklj.Name = "xxklj"
        Me.xxklj.ReadOnly = True
        Me.xxklj.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xxklj.Width = 300
        '
        'CjEditBox2
        '
        Me.CjEditBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox2.DetectUrls = False
        Me.CjEditBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjEditBox2.Location = New System.Drawing.Point(0, 0)
        Me.CjEditBox2.Name = "CjEditBox2"
        Me.CjEditBox2.ReadOnly = True
        Me.CjEditBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox2.ShowSelectionMargin = True
        Me.CjEditBox2.Size = New System.Drawing.Size(474, 111)
        Me.CjEditBox2.TabIndex = 19
        Me.CjEditBox2.Text = "提示：" & Global.Microsoft.VisualBasic.ChrW(10) & "    上表中只包含了具有""完全""操作权限的信息库。" & Global.Microsoft.VisualBasic.ChrW(10) & "    选择要清理" & _
            "的信息库时，同时按住［Shift］或［Ctrl］键可以连选或跳选。" & Global.Microsoft.VisualBasic.ChrW(10) & "   ‘清理’操作是整理数据库索引，并" & _
            "释放多余空间。对于自己经常编辑修改的数据库，每隔数月清理一次即可。"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.panRepCheck)
        Me.TabPage3.Controls.Add(Me.CjXxkCombo3)
        Me.TabPage3.Controls.Add(Me.CjEditBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(474, 319)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "信息库修复    "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'panRepCheck
        '
        Me.panRepCheck.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panRepCheck.Controls.Add(Me.CjCheckBox1)
        Me.panRepCheck.Controls.Add(Me.butRepCheck)
        Me.panRepCheck.Location = New System.Drawing.Point(16, 247)
        Me.panRepCheck.Name = "panRepCheck"
        Me.panRepCheck.Size = New System.Drawing.Size(440, 34)
        Me.panRepCheck.TabIndex = 9
        '
        'CjCheckBox1
        '
        Me.CjCheckBox1.AutoSize = True
        Me.CjCheckBox1.Location = New System.Drawing.Point(4, 7)
        Me.CjCheckBox1.Name = "CjCheckBox1"
        Me.CjCheckBox1.Size = New System.Drawing.Size(96, 16)
        Me.CjCheckBox1.TabIndex = 0
        Me.CjCheckBox1.Text = "核查重复试题"
        Me.CjCheckBox1.UseVisualStyleBackColor = True
        '
        'butRepCheck
        '
        Me.butRepCheck.Enabled = False
        Me.butRepCheck.Location = New System.Drawing.Point(106, 3)
        Me.butRepCheck.Name = "butRepCheck"
        Me.butRepCheck.Size = New System.Drawing.Size(106, 23)
        Me.butRepCheck.TabIndex = 8
        Me.butRepCheck.Text = "开始"
        Me.butRepCheck.UseVisualStyleBackColor = True
        '
        'CjXxkCombo3
        '
        Me.CjXxkCombo3.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo3.Location = New System.Drawing.Point(16, 19)
        Me.CjXxkCombo3.Name = "CjXxkCombo3"
        Me.CjXxkCombo3.Size = New System.Drawing.Size(298, 24)
        Me.CjXxkCombo3.TabIndex = 7
        '
        'CjEditBox3
        '
        Me.CjEditBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox3.DetectUrls = False
        Me.CjEditBox3.Location = New System.Drawing.Point(16, 60)
        Me.CjEditBox3.Name = "CjEditBox3"
        Me.CjEditBox3.ReadOnly = True
        Me.CjEditBox3.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox3.ShowSelectionMargin = True
        Me.CjEditBox3.Size = New System.Drawing.Size(440, 143)
        Me.CjEditBox3.TabIndex = 6
        Me.CjEditBox3.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    如果调用‘信息库’出现问题，可能是该信息库内的数据库文件意外损坏，选中该信息库后，按【确认】键，进行修复。" & _
            Global.Microsoft.VisualBasic.ChrW(10) & "    注：‘信息库修复’操作只支持本地路径的信息库，不支持Web 路径的信息库！" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'pan2XxkPack
        '
        Me.pan2XxkPack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pan2XxkPack.Controls.Add(Me.texXxkPackTime)
        Me.pan2XxkPack.Controls.Add(Me.CjLabel2)
        Me.pan2XxkPack.Location = New System.Drawing.Point(12, 366)
        Me.pan2XxkPack.Name = "pan2XxkPack"
        Me.pan2XxkPack.Size = New System.Drawing.Size(221, 25)
        Me.pan2XxkPack.TabIndex = 9
        '
        'texXxkPackTime
        '
        Me.texXxkPackTime.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texXxkPackTime.Location = New System.Drawing.Point(84, 0)
        Me.texXxkPackTime.Name = "texXxkPackTime"
        Me.texXxkPackTime.ReadOnly = True
        Me.texXxkPackTime.Size = New System.Drawing.Size(132, 21)
        Me.texXxkPackTime.TabIndex = 22
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(3, 4)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel2.TabIndex = 21
        Me.CjLabel2.Text = "上次清理日期"
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.radChecFj2)
        Me.CjPanel1.Controls.Add(Me.radChecFj1)
        Me.CjPanel1.Location = New System.Drawing.Point(91, 49)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(160, 26)
        Me.CjPanel1.TabIndex = 6
        '
        'radChecFj1
        '
        Me.radChecFj1.AutoSize = True
        Me.radChecFj1.Checked = True
        Me.radChecFj1.Location = New System.Drawing.Point(3, 2)
        Me.radChecFj1.Name = "radChecFj1"
        Me.radChecFj1.Size = New System.Drawing.Size(71, 16)
        Me.radChecFj1.TabIndex = 0
        Me.radChecFj1.TabStop = True
        Me.radChecFj1.Text = "快速检查"
        Me.radChecFj1.UseVisualStyleBackColor = True
        '
        'radChecFj2
        '
        Me.radChecFj2.AutoSize = True
        Me.radChecFj2.Location = New System.Drawing.Point(80, 2)
        Me.radChecFj2.Name = "radChecFj2"
        Me.radChecFj2.Size = New System.Drawing.Size(71, 16)
        Me.radChecFj2.TabIndex = 1
        Me.radChecFj2.Text = "完全检查"
        Me.radChecFj2.UseVisualStyleBackColor = True
        '
        'forXxkTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(486, 403)
        Me.Controls.Add(Me.pan2XxkPack)
        Me.Controls.Add(Me.TabControl1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.KeyPreview = True
        Me.Name = "forXxkTools"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "信息库工具"
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.pan2XxkPack, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.panRepCheck.ResumeLayout(False)
        Me.panRepCheck.PerformLayout()
        Me.pan2XxkPack.ResumeLayout(False)
        Me.pan2XxkPack.PerformLayout()
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents CjXxkCombo1 As StudFiles.cjXxkCombo
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CjXxkCombo3 As StudFiles.cjXxkCombo
    Friend WithEvents CjEditBox3 As dllLihe_cj.cjEditBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents xxkmc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents xxklj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CjEditBox2 As dllLihe_cj.cjEditBox
    Friend WithEvents pan2XxkPack As dllLihe_cj.cjPanel
    Friend WithEvents texXxkPackTime As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents butRepCheck As dllLihe_cj.cjButton
    Friend WithEvents panRepCheck As dllLihe_cj.cjPanel
    Friend WithEvents CjCheckBox1 As dllLihe_cj.cjCheckBox
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents radChecFj2 As dllLihe_cj.cjRadioButton
    Friend WithEvents radChecFj1 As dllLihe_cj.cjRadioButton
End Class
