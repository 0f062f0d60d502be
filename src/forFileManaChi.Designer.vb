<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaChi
    Inherits StudFiles.forFileMana_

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forFileManaChi))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.TB1WJJS = New System.Windows.Forms.ToolStripButton
        Me.TB1XJWJ = New System.Windows.Forms.ToolStripButton
        Me.TB1FilesIn = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.TB2XSYS = New System.Windows.Forms.ToolStripButton
        Me.TB2WJSX = New System.Windows.Forms.ToolStripButton
        Me.TB2LJWJ = New System.Windows.Forms.ToolStripButton
        Me.TB2Delete = New System.Windows.Forms.ToolStripButton
        Me.TB2Batch = New System.Windows.Forms.ToolStripButton
        Me.TB2FilesOut = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.TB3Refresh = New System.Windows.Forms.ToolStripButton
        Me.TB3ToolBSet = New System.Windows.Forms.ToolStripButton
        Me.TB3DataClear = New System.Windows.Forms.ToolStripButton
        Me.texSource = New dllLihe_cj.cjTextBox
        Me.SplCont1.Panel1.SuspendLayout()
        Me.SplCont1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplCont1
        '
        Me.SplCont1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplCont1.Location = New System.Drawing.Point(0, 26)
        Me.SplCont1.Panel1.Controls.Add(Me.texSource)
        Me.SplCont1.Size = New System.Drawing.Size(748, 399)
        Me.SplCont1.SplitterDistance = 25
        Me.SplCont1.SplitterWidth = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator8, Me.TB1WJJS, Me.TB1XJWJ, Me.TB1FilesIn, Me.ToolStripSeparator11, Me.TB2XSYS, Me.TB2WJSX, Me.TB2LJWJ, Me.TB2Delete, Me.TB2Batch, Me.TB2FilesOut, Me.ToolStripSeparator10, Me.TB3Refresh, Me.TB3ToolBSet, Me.TB3DataClear})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(748, 26)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 26)
        '
        'TB1WJJS
        '
        Me.TB1WJJS.AutoSize = False
        Me.TB1WJJS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB1WJJS.Image = CType(resources.GetObject("TB1WJJS.Image"), System.Drawing.Image)
        Me.TB1WJJS.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB1WJJS.Name = "TB1WJJS"
        Me.TB1WJJS.Size = New System.Drawing.Size(25, 23)
        Me.TB1WJJS.Text = "数据检索"
        Me.TB1WJJS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB1WJJS.ToolTipText = "数据检索"
        '
        'TB1XJWJ
        '
        Me.TB1XJWJ.AutoSize = False
        Me.TB1XJWJ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB1XJWJ.Image = CType(resources.GetObject("TB1XJWJ.Image"), System.Drawing.Image)
        Me.TB1XJWJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB1XJWJ.Name = "TB1XJWJ"
        Me.TB1XJWJ.Size = New System.Drawing.Size(25, 23)
        Me.TB1XJWJ.Text = "新增数据"
        Me.TB1XJWJ.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB1XJWJ.ToolTipText = "新增数据"
        '
        'TB1FilesIn
        '
        Me.TB1FilesIn.AutoSize = False
        Me.TB1FilesIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB1FilesIn.Image = CType(resources.GetObject("TB1FilesIn.Image"), System.Drawing.Image)
        Me.TB1FilesIn.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB1FilesIn.Name = "TB1FilesIn"
        Me.TB1FilesIn.Size = New System.Drawing.Size(25, 23)
        Me.TB1FilesIn.Text = "输入文件"
        Me.TB1FilesIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB1FilesIn.ToolTipText = "输入文件"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 26)
        '
        'TB2XSYS
        '
        Me.TB2XSYS.AutoSize = False
        Me.TB2XSYS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2XSYS.Image = CType(resources.GetObject("TB2XSYS.Image"), System.Drawing.Image)
        Me.TB2XSYS.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2XSYS.Name = "TB2XSYS"
        Me.TB2XSYS.Size = New System.Drawing.Size(25, 23)
        Me.TB2XSYS.Text = "布局"
        Me.TB2XSYS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2XSYS.ToolTipText = "数据管理器布局"
        '
        'TB2WJSX
        '
        Me.TB2WJSX.AutoSize = False
        Me.TB2WJSX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2WJSX.Image = CType(resources.GetObject("TB2WJSX.Image"), System.Drawing.Image)
        Me.TB2WJSX.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2WJSX.Name = "TB2WJSX"
        Me.TB2WJSX.Size = New System.Drawing.Size(25, 23)
        Me.TB2WJSX.Text = "修改数据"
        Me.TB2WJSX.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2WJSX.ToolTipText = "修改数据"
        '
        'TB2LJWJ
        '
        Me.TB2LJWJ.AutoSize = False
        Me.TB2LJWJ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2LJWJ.Image = CType(resources.GetObject("TB2LJWJ.Image"), System.Drawing.Image)
        Me.TB2LJWJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2LJWJ.Name = "TB2LJWJ"
        Me.TB2LJWJ.Size = New System.Drawing.Size(25, 23)
        Me.TB2LJWJ.Text = "附件管理"
        Me.TB2LJWJ.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2LJWJ.ToolTipText = "附件管理"
        '
        'TB2Delete
        '
        Me.TB2Delete.AutoSize = False
        Me.TB2Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2Delete.Image = CType(resources.GetObject("TB2Delete.Image"), System.Drawing.Image)
        Me.TB2Delete.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2Delete.Name = "TB2Delete"
        Me.TB2Delete.Size = New System.Drawing.Size(25, 23)
        Me.TB2Delete.Text = "删除数据"
        Me.TB2Delete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2Delete.ToolTipText = "删除数据"
        '
        'TB2Batch
        '
        Me.TB2Batch.AutoSize = False
        Me.TB2Batch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2Batch.Image = CType(resources.GetObject("TB2Batch.Image"), System.Drawing.Image)
        Me.TB2Batch.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2Batch.Name = "TB2Batch"
        Me.TB2Batch.Size = New System.Drawing.Size(25, 23)
        Me.TB2Batch.Text = "批处理"
        Me.TB2Batch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2Batch.ToolTipText = "字段值批处理"
        '
        'TB2FilesOut
        '
        Me.TB2FilesOut.AutoSize = False
        Me.TB2FilesOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2FilesOut.Image = CType(resources.GetObject("TB2FilesOut.Image"), System.Drawing.Image)
        Me.TB2FilesOut.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2FilesOut.Name = "TB2FilesOut"
        Me.TB2FilesOut.Size = New System.Drawing.Size(25, 23)
        Me.TB2FilesOut.Text = "输出文件"
        Me.TB2FilesOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2FilesOut.ToolTipText = "输出文件"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 26)
        '
        'TB3Refresh
        '
        Me.TB3Refresh.AutoSize = False
        Me.TB3Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3Refresh.Image = CType(resources.GetObject("TB3Refresh.Image"), System.Drawing.Image)
        Me.TB3Refresh.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3Refresh.Name = "TB3Refresh"
        Me.TB3Refresh.Size = New System.Drawing.Size(25, 23)
        Me.TB3Refresh.Text = "刷新"
        Me.TB3Refresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3Refresh.ToolTipText = "刷新"
        '
        'TB3ToolBSet
        '
        Me.TB3ToolBSet.AutoSize = False
        Me.TB3ToolBSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3ToolBSet.Image = CType(resources.GetObject("TB3ToolBSet.Image"), System.Drawing.Image)
        Me.TB3ToolBSet.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3ToolBSet.Name = "TB3ToolBSet"
        Me.TB3ToolBSet.Size = New System.Drawing.Size(25, 23)
        Me.TB3ToolBSet.Text = "工具条"
        Me.TB3ToolBSet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3ToolBSet.ToolTipText = "工具条设置"
        '
        'TB3DataClear
        '
        Me.TB3DataClear.AutoSize = False
        Me.TB3DataClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3DataClear.Image = CType(resources.GetObject("TB3DataClear.Image"), System.Drawing.Image)
        Me.TB3DataClear.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3DataClear.Name = "TB3DataClear"
        Me.TB3DataClear.Size = New System.Drawing.Size(25, 23)
        Me.TB3DataClear.Text = "清除记录"
        Me.TB3DataClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3DataClear.ToolTipText = "清除‘试卷生成记录表’"
        '
        'texSource
        '
        Me.texSource.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.texSource.Location = New System.Drawing.Point(0, 0)
        Me.texSource.Name = "texSource"
        Me.texSource.ReadOnly = True
        Me.texSource.Size = New System.Drawing.Size(744, 21)
        Me.texSource.TabIndex = 2
        '
        'forFileManaChi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(748, 447)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "forFileManaChi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.SplCont1, 0)
        Me.SplCont1.Panel1.ResumeLayout(False)
        Me.SplCont1.Panel1.PerformLayout()
        Me.SplCont1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB1XJWJ As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB1FilesIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB2XSYS As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2WJSX As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2LJWJ As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2Batch As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2FilesOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB3Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB3ToolBSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents texSource As dllLihe_cj.cjTextBox
    Friend WithEvents TB3DataClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB1WJJS As System.Windows.Forms.ToolStripButton
End Class
