<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileMana_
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

    '注意： 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tssLjwj = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tssCount = New System.Windows.Forms.ToolStripStatusLabel
        Me.SplCont1 = New System.Windows.Forms.SplitContainer
        Me.SplCont12 = New System.Windows.Forms.SplitContainer
        Me.SplCont121 = New System.Windows.Forms.SplitContainer
        Me.CjWj1Grid1 = New dllLihe_cj.cjGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CjPageOper1 = New dllLihe_cj2.cjPageOper
        Me.SplCont122 = New System.Windows.Forms.SplitContainer
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.StatusStrip1.SuspendLayout()
        Me.SplCont1.Panel2.SuspendLayout()
        Me.SplCont1.SuspendLayout()
        Me.SplCont12.Panel1.SuspendLayout()
        Me.SplCont12.Panel2.SuspendLayout()
        Me.SplCont12.SuspendLayout()
        Me.SplCont121.Panel1.SuspendLayout()
        Me.SplCont121.Panel2.SuspendLayout()
        Me.SplCont121.SuspendLayout()
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplCont122.SuspendLayout()
        Me.SuspendLayout()
        '
        'tssLjwj
        '
        Me.tssLjwj.Name = "tssLjwj"
        Me.tssLjwj.Size = New System.Drawing.Size(44, 18)
        Me.tssLjwj.Text = "附件："
        Me.tssLjwj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssCount, Me.tssLjwj})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 424)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(948, 23)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssCount
        '
        Me.tssCount.AutoSize = False
        Me.tssCount.Name = "tssCount"
        Me.tssCount.Size = New System.Drawing.Size(72, 18)
        Me.tssCount.Text = " 00/000"
        Me.tssCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplCont1
        '
        Me.SplCont1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplCont1.IsSplitterFixed = True
        Me.SplCont1.Location = New System.Drawing.Point(0, 0)
        Me.SplCont1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplCont1.Name = "SplCont1"
        Me.SplCont1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplCont1.Panel2
        '
        Me.SplCont1.Panel2.Controls.Add(Me.SplCont12)
        Me.SplCont1.Size = New System.Drawing.Size(948, 424)
        Me.SplCont1.SplitterDistance = 48
        Me.SplCont1.SplitterWidth = 1
        Me.SplCont1.TabIndex = 1
        '
        'SplCont12
        '
        Me.SplCont12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplCont12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont12.Location = New System.Drawing.Point(0, 0)
        Me.SplCont12.Name = "SplCont12"
        '
        'SplCont12.Panel1
        '
        Me.SplCont12.Panel1.Controls.Add(Me.SplCont121)
        Me.SplCont12.Panel1MinSize = 0
        '
        'SplCont12.Panel2
        '
        Me.SplCont12.Panel2.Controls.Add(Me.SplCont122)
        Me.SplCont12.Panel2MinSize = 0
        Me.SplCont12.Size = New System.Drawing.Size(948, 375)
        Me.SplCont12.SplitterDistance = 451
        Me.SplCont12.TabIndex = 0
        '
        'SplCont121
        '
        Me.SplCont121.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont121.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplCont121.IsSplitterFixed = True
        Me.SplCont121.Location = New System.Drawing.Point(0, 0)
        Me.SplCont121.Name = "SplCont121"
        Me.SplCont121.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplCont121.Panel1
        '
        Me.SplCont121.Panel1.Controls.Add(Me.CjWj1Grid1)
        '
        'SplCont121.Panel2
        '
        Me.SplCont121.Panel2.Controls.Add(Me.CjPageOper1)
        Me.SplCont121.Panel2Collapsed = True
        Me.SplCont121.Panel2MinSize = 0
        Me.SplCont121.Size = New System.Drawing.Size(447, 371)
        Me.SplCont121.SplitterDistance = 348
        Me.SplCont121.SplitterWidth = 1
        Me.SplCont121.TabIndex = 2
        '
        'CjWj1Grid1
        '
        Me.CjWj1Grid1.AllowUserToAddRows = False
        Me.CjWj1Grid1.AllowUserToDeleteRows = False
        Me.CjWj1Grid1.AllowUserToOrderColumns = True
        Me.CjWj1Grid1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Honeydew
        Me.CjWj1Grid1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.CjWj1Grid1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CjWj1Grid1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.CjWj1Grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.CjWj1Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CjWj1Grid1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.CjWj1Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjWj1Grid1.Location = New System.Drawing.Point(0, 0)
        Me.CjWj1Grid1.Name = "CjWj1Grid1"
        Me.CjWj1Grid1.ReadOnly = True
        Me.CjWj1Grid1.RowHeadersWidth = 6
        Me.CjWj1Grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightYellow
        Me.CjWj1Grid1.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.CjWj1Grid1.RowTemplate.Height = 23
        Me.CjWj1Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjWj1Grid1.Size = New System.Drawing.Size(447, 371)
        Me.CjWj1Grid1.TabIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'CjPageOper1
        '
        Me.CjPageOper1.Location = New System.Drawing.Point(2, 0)
        Me.CjPageOper1.Name = "CjPageOper1"
        Me.CjPageOper1.Size = New System.Drawing.Size(327, 21)
        Me.CjPageOper1.TabIndex = 0
        '
        'SplCont122
        '
        Me.SplCont122.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont122.Location = New System.Drawing.Point(0, 0)
        Me.SplCont122.Name = "SplCont122"
        Me.SplCont122.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplCont122.Panel1MinSize = 0
        Me.SplCont122.Panel2MinSize = 0
        Me.SplCont122.Size = New System.Drawing.Size(489, 371)
        Me.SplCont122.SplitterDistance = 131
        Me.SplCont122.TabIndex = 0
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "ZalvofenHelp.chm"
        '
        'forFileMana_
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(948, 447)
        Me.Controls.Add(Me.SplCont1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MinimizeBox = False
        Me.Name = "forFileMana_"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "数据管理器"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplCont1.Panel2.ResumeLayout(False)
        Me.SplCont1.ResumeLayout(False)
        Me.SplCont12.Panel1.ResumeLayout(False)
        Me.SplCont12.Panel2.ResumeLayout(False)
        Me.SplCont12.ResumeLayout(False)
        Me.SplCont121.Panel1.ResumeLayout(False)
        Me.SplCont121.Panel2.ResumeLayout(False)
        Me.SplCont121.ResumeLayout(False)
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplCont122.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplCont12 As System.Windows.Forms.SplitContainer
    Friend WithEvents tssCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssLjwj As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SplCont122 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjPageOper1 As dllLihe_cj2.cjPageOper
    Protected Friend WithEvents SplCont1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplCont121 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CjWj1Grid1 As dllLihe_cj.cjGridView
    Public WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
