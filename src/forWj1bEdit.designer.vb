<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj1bEdit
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
        Me.Pan1NumZdTp = New System.Windows.Forms.NumericUpDown
        Me.Pan1labZdTp = New dllLihe_cj.cjLabel
        Me.texSxzd = New dllLihe_cj.cjTextBox
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.butSxzd = New dllLihe_cj.cjButton
        Me.texInitValue = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.butInitValue = New dllLihe_cj.cjButton
        Me.Pan1NumSxcd = New System.Windows.Forms.NumericUpDown
        Me.labSxcd = New dllLihe_cj.cjLabel
        Me.Pan1texSxlx = New dllLihe_cj.cjTextBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.butCanceEdit = New dllLihe_cj.cjButton
        Me.butEdit = New dllLihe_cj.cjButton
        Me.butNext = New dllLihe_cj.cjButton
        Me.butPrevious = New dllLihe_cj.cjButton
        Me.Pan1combSxsx = New dllLihe_cj.cjComboBox
        Me.CjLabel7 = New dllLihe_cj.cjLabel
        Me.Pan1texSxmc = New dllLihe_cj.cjTextBox
        Me.CjLabel6 = New dllLihe_cj.cjLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CjLabel5 = New dllLihe_cj.cjLabel
        Me.butSave = New dllLihe_cj.cjButton
        Me.butDelete = New dllLihe_cj.cjButton
        Me.butAdd = New dllLihe_cj.cjButton
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.sx_mc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tmp_sxtype = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.sx_cd = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.sx_sx = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.butClose = New dllLihe_cj.cjButton
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Panel1.SuspendLayout()
        CType(Me.Pan1NumZdTp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pan1NumSxcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Pan1NumZdTp)
        Me.Panel1.Controls.Add(Me.Pan1labZdTp)
        Me.Panel1.Controls.Add(Me.texSxzd)
        Me.Panel1.Controls.Add(Me.CjLabel3)
        Me.Panel1.Controls.Add(Me.butSxzd)
        Me.Panel1.Controls.Add(Me.texInitValue)
        Me.Panel1.Controls.Add(Me.CjLabel2)
        Me.Panel1.Controls.Add(Me.butInitValue)
        Me.Panel1.Controls.Add(Me.Pan1NumSxcd)
        Me.Panel1.Controls.Add(Me.labSxcd)
        Me.Panel1.Controls.Add(Me.Pan1texSxlx)
        Me.Panel1.Controls.Add(Me.CjLabel1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.butCanceEdit)
        Me.Panel1.Controls.Add(Me.butEdit)
        Me.Panel1.Controls.Add(Me.butNext)
        Me.Panel1.Controls.Add(Me.butPrevious)
        Me.Panel1.Controls.Add(Me.Pan1combSxsx)
        Me.Panel1.Controls.Add(Me.CjLabel7)
        Me.Panel1.Controls.Add(Me.Pan1texSxmc)
        Me.Panel1.Controls.Add(Me.CjLabel6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CjLabel5)
        Me.Panel1.Controls.Add(Me.butSave)
        Me.Panel1.Controls.Add(Me.butDelete)
        Me.Panel1.Controls.Add(Me.butAdd)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(612, 320)
        Me.Panel1.TabIndex = 14
        '
        'Pan1NumZdTp
        '
        Me.Pan1NumZdTp.Location = New System.Drawing.Point(432, 193)
        Me.Pan1NumZdTp.Name = "Pan1NumZdTp"
        Me.Pan1NumZdTp.Size = New System.Drawing.Size(98, 21)
        Me.Pan1NumZdTp.TabIndex = 46
        '
        'Pan1labZdTp
        '
        Me.Pan1labZdTp.AutoSize = True
        Me.Pan1labZdTp.BackColor = System.Drawing.Color.Transparent
        Me.Pan1labZdTp.ForeColor = System.Drawing.Color.DarkGreen
        Me.Pan1labZdTp.Location = New System.Drawing.Point(375, 197)
        Me.Pan1labZdTp.Name = "Pan1labZdTp"
        Me.Pan1labZdTp.Size = New System.Drawing.Size(53, 12)
        Me.Pan1labZdTp.TabIndex = 45
        Me.Pan1labZdTp.Text = "字段属性"
        '
        'texSxzd
        '
        Me.texSxzd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSxzd.Location = New System.Drawing.Point(432, 166)
        Me.texSxzd.Name = "texSxzd"
        Me.texSxzd.ReadOnly = True
        Me.texSxzd.Size = New System.Drawing.Size(98, 21)
        Me.texSxzd.TabIndex = 44
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(375, 170)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 43
        Me.CjLabel3.Text = "字段标识"
        '
        'butSxzd
        '
        Me.butSxzd.Location = New System.Drawing.Point(532, 165)
        Me.butSxzd.Name = "butSxzd"
        Me.butSxzd.Size = New System.Drawing.Size(48, 23)
        Me.butSxzd.TabIndex = 42
        Me.butSxzd.Text = "更改"
        Me.butSxzd.UseVisualStyleBackColor = True
        '
        'texInitValue
        '
        Me.texInitValue.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texInitValue.Location = New System.Drawing.Point(432, 139)
        Me.texInitValue.Name = "texInitValue"
        Me.texInitValue.ReadOnly = True
        Me.texInitValue.Size = New System.Drawing.Size(98, 21)
        Me.texInitValue.TabIndex = 41
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(385, 143)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel2.TabIndex = 40
        Me.CjLabel2.Text = "初始值"
        '
        'butInitValue
        '
        Me.butInitValue.Location = New System.Drawing.Point(532, 138)
        Me.butInitValue.Name = "butInitValue"
        Me.butInitValue.Size = New System.Drawing.Size(48, 23)
        Me.butInitValue.TabIndex = 39
        Me.butInitValue.Text = "设置"
        Me.butInitValue.UseVisualStyleBackColor = True
        '
        'Pan1NumSxcd
        '
        Me.Pan1NumSxcd.Location = New System.Drawing.Point(434, 86)
        Me.Pan1NumSxcd.Maximum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.Pan1NumSxcd.Name = "Pan1NumSxcd"
        Me.Pan1NumSxcd.Size = New System.Drawing.Size(98, 21)
        Me.Pan1NumSxcd.TabIndex = 38
        '
        'labSxcd
        '
        Me.labSxcd.AutoSize = True
        Me.labSxcd.BackColor = System.Drawing.Color.Transparent
        Me.labSxcd.ForeColor = System.Drawing.Color.DarkGreen
        Me.labSxcd.Location = New System.Drawing.Point(375, 90)
        Me.labSxcd.Name = "labSxcd"
        Me.labSxcd.Size = New System.Drawing.Size(53, 12)
        Me.labSxcd.TabIndex = 36
        Me.labSxcd.Text = "字段长度"
        '
        'Pan1texSxlx
        '
        Me.Pan1texSxlx.Enabled = False
        Me.Pan1texSxlx.Location = New System.Drawing.Point(434, 59)
        Me.Pan1texSxlx.Name = "Pan1texSxlx"
        Me.Pan1texSxlx.Size = New System.Drawing.Size(98, 21)
        Me.Pan1texSxlx.TabIndex = 35
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(375, 63)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 34
        Me.CjLabel1.Text = "字段类型"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(4, 275)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(601, 2)
        Me.Label2.TabIndex = 33
        '
        'butCanceEdit
        '
        Me.butCanceEdit.Location = New System.Drawing.Point(520, 245)
        Me.butCanceEdit.Name = "butCanceEdit"
        Me.butCanceEdit.Size = New System.Drawing.Size(60, 23)
        Me.butCanceEdit.TabIndex = 32
        Me.butCanceEdit.Text = "取消"
        Me.butCanceEdit.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(400, 245)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 31
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(106, 286)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(66, 23)
        Me.butNext.TabIndex = 30
        Me.butNext.Text = "下一行"
        Me.butNext.UseVisualStyleBackColor = True
        '
        'butPrevious
        '
        Me.butPrevious.Location = New System.Drawing.Point(40, 286)
        Me.butPrevious.Name = "butPrevious"
        Me.butPrevious.Size = New System.Drawing.Size(66, 23)
        Me.butPrevious.TabIndex = 29
        Me.butPrevious.Text = "上一行"
        Me.butPrevious.UseVisualStyleBackColor = True
        '
        'Pan1combSxsx
        '
        Me.Pan1combSxsx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pan1combSxsx.FormattingEnabled = True
        Me.Pan1combSxsx.Location = New System.Drawing.Point(434, 113)
        Me.Pan1combSxsx.MaxDropDownItems = 12
        Me.Pan1combSxsx.Name = "Pan1combSxsx"
        Me.Pan1combSxsx.Size = New System.Drawing.Size(98, 20)
        Me.Pan1combSxsx.TabIndex = 24
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(375, 118)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 23
        Me.CjLabel7.Text = "排列顺序"
        '
        'Pan1texSxmc
        '
        Me.Pan1texSxmc.Location = New System.Drawing.Point(434, 32)
        Me.Pan1texSxmc.Name = "Pan1texSxmc"
        Me.Pan1texSxmc.Size = New System.Drawing.Size(143, 21)
        Me.Pan1texSxmc.TabIndex = 22
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(375, 36)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel6.TabIndex = 21
        Me.CjLabel6.Text = "字段名称"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(363, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 274)
        Me.Label1.TabIndex = 20
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(373, 11)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel5.TabIndex = 19
        Me.CjLabel5.Text = "修改编辑"
        '
        'butSave
        '
        Me.butSave.Location = New System.Drawing.Point(460, 245)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(60, 23)
        Me.butSave.TabIndex = 18
        Me.butSave.Text = "保存"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(244, 286)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(66, 23)
        Me.butDelete.TabIndex = 17
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(178, 286)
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
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.sx_mc, Me.tmp_sxtype, Me.sx_cd, Me.sx_sx})
        Me.DataGridView1.Location = New System.Drawing.Point(4, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(353, 269)
        Me.DataGridView1.TabIndex = 15
        '
        'sx_mc
        '
        Me.sx_mc.HeaderText = "字段名称"
        Me.sx_mc.Name = "sx_mc"
        Me.sx_mc.ReadOnly = True
        Me.sx_mc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sx_mc.Width = 118
        '
        'tmp_sxtype
        '
        Me.tmp_sxtype.HeaderText = "字段类型"
        Me.tmp_sxtype.Name = "tmp_sxtype"
        Me.tmp_sxtype.ReadOnly = True
        Me.tmp_sxtype.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.tmp_sxtype.Width = 75
        '
        'sx_cd
        '
        Me.sx_cd.HeaderText = "字符长度或数值小数位"
        Me.sx_cd.Name = "sx_cd"
        Me.sx_cd.ReadOnly = True
        Me.sx_cd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sx_cd.Width = 75
        '
        'sx_sx
        '
        Me.sx_sx.HeaderText = "排列顺序"
        Me.sx_sx.Name = "sx_sx"
        Me.sx_sx.ReadOnly = True
        Me.sx_sx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sx_sx.Width = 75
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(525, 336)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 13
        Me.butClose.Text = "关闭"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "SlwlHelp.chm"
        '
        'forWj1bEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(618, 371)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "forWj1bEdit"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表字段设置"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Pan1NumZdTp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pan1NumSxcd, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents Pan1texSxmc As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1combSxsx As dllLihe_cj.cjComboBox
    Friend WithEvents butCanceEdit As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton
    Friend WithEvents butNext As dllLihe_cj.cjButton
    Friend WithEvents butPrevious As dllLihe_cj.cjButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labSxcd As dllLihe_cj.cjLabel
    Friend WithEvents Pan1texSxlx As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1NumSxcd As System.Windows.Forms.NumericUpDown
    Friend WithEvents sx_mc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tmp_sxtype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sx_cd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sx_sx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butInitValue As dllLihe_cj.cjButton
    Friend WithEvents texInitValue As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents texSxzd As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents butSxzd As dllLihe_cj.cjButton
    Friend WithEvents Pan1labZdTp As dllLihe_cj.cjLabel
    Friend WithEvents Pan1NumZdTp As System.Windows.Forms.NumericUpDown
End Class
