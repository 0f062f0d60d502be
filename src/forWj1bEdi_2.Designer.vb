<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj1bEdi_2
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Pan1NumSxkd = New System.Windows.Forms.NumericUpDown()
        Me.labSxcd = New dllLihe_cj.cjLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.butCancel = New dllLihe_cj.cjButton()
        Me.butEdit = New dllLihe_cj.cjButton()
        Me.butNext = New dllLihe_cj.cjButton()
        Me.butPrevious = New dllLihe_cj.cjButton()
        Me.Pan1combSxsx = New dllLihe_cj.cjComboBox()
        Me.CjLabel7 = New dllLihe_cj.cjLabel()
        Me.Pan1texSxmc = New dllLihe_cj.cjTextBox()
        Me.CjLabel6 = New dllLihe_cj.cjLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CjLabel5 = New dllLihe_cj.cjLabel()
        Me.butSave = New dllLihe_cj.cjButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.sx_mc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sx_kd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sx_sx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butManaSave = New dllLihe_cj.cjButton()
        Me.butClose = New dllLihe_cj.cjButton()
        Me.Panel1.SuspendLayout()
        CType(Me.Pan1NumSxkd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Pan1NumSxkd)
        Me.Panel1.Controls.Add(Me.labSxcd)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.butCancel)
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
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(553, 280)
        Me.Panel1.TabIndex = 14
        '
        'Pan1NumSxkd
        '
        Me.Pan1NumSxkd.Location = New System.Drawing.Point(369, 59)
        Me.Pan1NumSxkd.Maximum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.Pan1NumSxkd.Name = "Pan1NumSxkd"
        Me.Pan1NumSxkd.Size = New System.Drawing.Size(90, 21)
        Me.Pan1NumSxkd.TabIndex = 38
        '
        'labSxcd
        '
        Me.labSxcd.AutoSize = True
        Me.labSxcd.BackColor = System.Drawing.Color.Transparent
        Me.labSxcd.Location = New System.Drawing.Point(310, 63)
        Me.labSxcd.Name = "labSxcd"
        Me.labSxcd.Size = New System.Drawing.Size(53, 12)
        Me.labSxcd.TabIndex = 36
        Me.labSxcd.Text = "  列宽度"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(4, 236)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(543, 2)
        Me.Label2.TabIndex = 33
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(452, 135)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(60, 23)
        Me.butCancel.TabIndex = 32
        Me.butCancel.Text = "取消"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(332, 135)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 31
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(128, 244)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(66, 23)
        Me.butNext.TabIndex = 30
        Me.butNext.Text = "下一行"
        Me.butNext.UseVisualStyleBackColor = True
        '
        'butPrevious
        '
        Me.butPrevious.Location = New System.Drawing.Point(62, 244)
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
        Me.Pan1combSxsx.Location = New System.Drawing.Point(369, 86)
        Me.Pan1combSxsx.MaxDropDownItems = 12
        Me.Pan1combSxsx.Name = "Pan1combSxsx"
        Me.Pan1combSxsx.Size = New System.Drawing.Size(90, 20)
        Me.Pan1combSxsx.TabIndex = 24
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.Location = New System.Drawing.Point(310, 91)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 23
        Me.CjLabel7.Text = "排列顺序"
        '
        'Pan1texSxmc
        '
        Me.Pan1texSxmc.Location = New System.Drawing.Point(369, 31)
        Me.Pan1texSxmc.Name = "Pan1texSxmc"
        Me.Pan1texSxmc.Size = New System.Drawing.Size(143, 21)
        Me.Pan1texSxmc.TabIndex = 22
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.Location = New System.Drawing.Point(310, 35)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel6.TabIndex = 21
        Me.CjLabel6.Text = "字段名称"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(289, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 236)
        Me.Label1.TabIndex = 20
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.Location = New System.Drawing.Point(308, 10)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel5.TabIndex = 19
        Me.CjLabel5.Text = "修改编辑"
        '
        'butSave
        '
        Me.butSave.Location = New System.Drawing.Point(392, 135)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(60, 23)
        Me.butSave.TabIndex = 18
        Me.butSave.Text = "保存"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.sx_mc, Me.sx_kd, Me.sx_sx})
        Me.DataGridView1.Location = New System.Drawing.Point(4, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(279, 230)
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
        'sx_kd
        '
        Me.sx_kd.HeaderText = "列宽度"
        Me.sx_kd.Name = "sx_kd"
        Me.sx_kd.ReadOnly = True
        Me.sx_kd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sx_kd.Width = 75
        '
        'sx_sx
        '
        Me.sx_sx.HeaderText = "排列顺序"
        Me.sx_sx.Name = "sx_sx"
        Me.sx_sx.ReadOnly = True
        Me.sx_sx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sx_sx.Width = 75
        '
        'butManaSave
        '
        Me.butManaSave.Location = New System.Drawing.Point(9, 293)
        Me.butManaSave.Name = "butManaSave"
        Me.butManaSave.Size = New System.Drawing.Size(263, 23)
        Me.butManaSave.TabIndex = 15
        Me.butManaSave.Text = "按照当前数据管理器的显示样式更新设置参数"
        Me.butManaSave.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(466, 293)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 13
        Me.butClose.Text = "关闭"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'forWj1bEdi_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(560, 328)
        Me.Controls.Add(Me.butManaSave)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "forWj1bEdi_2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "列表栏字段设置"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Pan1NumSxkd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butClose As dllLihe_cj.cjButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents butSave As dllLihe_cj.cjButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1texSxmc As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents Pan1combSxsx As dllLihe_cj.cjComboBox
    Friend WithEvents butCancel As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton
    Friend WithEvents butNext As dllLihe_cj.cjButton
    Friend WithEvents butPrevious As dllLihe_cj.cjButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labSxcd As dllLihe_cj.cjLabel
    Friend WithEvents Pan1NumSxkd As System.Windows.Forms.NumericUpDown
    Friend WithEvents sx_mc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sx_kd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sx_sx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butManaSave As dllLihe_cj.cjButton
End Class
