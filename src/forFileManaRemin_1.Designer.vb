<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaRemin_1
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Xxkmc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Bxm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.QuerRq_mc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.butDelete = New dllLihe_cj.cjButton
        Me.butAdd = New dllLihe_cj.cjButton
        Me.butEdit = New dllLihe_cj.cjButton
        Me.comQuery = New dllLihe_cj.cjComboBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SpliForm.Panel1.Controls.Add(Me.butEdit)
        Me.SpliForm.Panel1.Controls.Add(Me.butDelete)
        Me.SpliForm.Panel1.Controls.Add(Me.butAdd)
        Me.SpliForm.Panel1.Controls.Add(Me.Label2)
        Me.SpliForm.Panel1.Controls.Add(Me.DataGridView1)
        Me.SpliForm.Size = New System.Drawing.Size(504, 352)
        Me.SpliForm.SplitterDistance = 302
        '
        'SpliBottom
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.comQuery)
        Me.SpliBottom.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliBottom.Size = New System.Drawing.Size(500, 42)
        Me.SpliBottom.SplitterDistance = 318
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(0, 258)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(590, 2)
        Me.Label2.TabIndex = 54
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Xxkmc, Me.Bxm, Me.QuerRq_mc})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 6
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(479, 240)
        Me.DataGridView1.TabIndex = 50
        '
        'Xxkmc
        '
        Me.Xxkmc.HeaderText = "信息库名称"
        Me.Xxkmc.Name = "Xxkmc"
        Me.Xxkmc.ReadOnly = True
        Me.Xxkmc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Xxkmc.Width = 160
        '
        'Bxm
        '
        Me.Bxm.HeaderText = "数据表名称"
        Me.Bxm.Name = "Bxm"
        Me.Bxm.ReadOnly = True
        Me.Bxm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Bxm.Width = 160
        '
        'QuerRq_mc
        '
        Me.QuerRq_mc.HeaderText = "日期名称"
        Me.QuerRq_mc.Name = "QuerRq_mc"
        Me.QuerRq_mc.ReadOnly = True
        Me.QuerRq_mc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QuerRq_mc.Width = 130
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(283, 267)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(66, 23)
        Me.butDelete.TabIndex = 56
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(217, 267)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(66, 23)
        Me.butAdd.TabIndex = 55
        Me.butAdd.Text = "添加"
        Me.butAdd.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(151, 267)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(66, 23)
        Me.butEdit.TabIndex = 64
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'comQuery
        '
        Me.comQuery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comQuery.FormattingEnabled = True
        Me.comQuery.Location = New System.Drawing.Point(74, 13)
        Me.comQuery.MaxDropDownItems = 18
        Me.comQuery.Name = "comQuery"
        Me.comQuery.Size = New System.Drawing.Size(160, 20)
        Me.comQuery.TabIndex = 64
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(12, 17)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 65
        Me.CjLabel2.Text = "查询方式"
        '
        'forFileManaRemin_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(504, 352)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forFileManaRemin_1"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "近期信息窗 --数据源设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel1.PerformLayout()
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents butDelete As dllLihe_cj.cjButton
    Friend WithEvents butAdd As dllLihe_cj.cjButton
    Friend WithEvents butEdit As dllLihe_cj.cjButton
    Friend WithEvents comQuery As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents Xxkmc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Bxm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QuerRq_mc As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
