Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MainMdiForm
    Inherits System.Windows.Forms.Form
#Region "Component Designer generated code "
	'本窗体重载 dispose 以清理组件列表。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer
	'注意: 以下过程是 Windows 窗体设计器所必需的，
	'可以用 Windows 窗体设计器修改。
	'不要用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainMdiForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TMFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.M1XXKXD = New System.Windows.Forms.ToolStripMenuItem()
        Me.M1WJJS = New System.Windows.Forms.ToolStripMenuItem()
        Me.M1WJGLQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M1XJWJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.M1FilesIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.M1WordTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.M1Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMDeal = New System.Windows.Forms.ToolStripMenuItem()
        Me.M2XSYS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.M2WJSX = New System.Windows.Forms.ToolStripMenuItem()
        Me.M2LJWJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.M2Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.M2Batch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.M2FilesOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.M2BookMark = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.M3Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.M3SystemSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.M3ToolBSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.M3BakAndRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.M3PackTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.M3XxkTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.M4ML = New System.Windows.Forms.ToolStripMenuItem()
        Me.M4Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.M4RJZC = New System.Windows.Forms.ToolStripMenuItem()
        Me.M4ChecUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.M4Report = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.M4About = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.butClose = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.TB1XXKXD = New System.Windows.Forms.ToolStripButton()
        Me.TB1WJJS = New System.Windows.Forms.ToolStripButton()
        Me.TD1WJGLQ = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TB1XJWJ = New System.Windows.Forms.ToolStripButton()
        Me.TB1FilesIn = New System.Windows.Forms.ToolStripButton()
        Me.TB1WordTest = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TB2XSYS = New System.Windows.Forms.ToolStripButton()
        Me.TB2WJSX = New System.Windows.Forms.ToolStripButton()
        Me.TB2LJWJ = New System.Windows.Forms.ToolStripButton()
        Me.TB2Delete = New System.Windows.Forms.ToolStripButton()
        Me.TB2Batch = New System.Windows.Forms.ToolStripButton()
        Me.TB2FilesOut = New System.Windows.Forms.ToolStripButton()
        Me.TB2BookMark = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TB3Refresh = New System.Windows.Forms.ToolStripButton()
        Me.TB3SystemSet = New System.Windows.Forms.ToolStripButton()
        Me.TB3ToolBSet = New System.Windows.Forms.ToolStripButton()
        Me.TB3BakAndRes = New System.Windows.Forms.ToolStripButton()
        Me.TB3PackTable = New System.Windows.Forms.ToolStripButton()
        Me.TB3XxkTools = New System.Windows.Forms.ToolStripButton()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.M4News = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TMFile, Me.TMDeal, Me.TMSystem, Me.TMHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(752, 25)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TMFile
        '
        Me.TMFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M1XXKXD, Me.M1WJJS, Me.M1WJGLQ, Me.ToolStripSeparator2, Me.M1XJWJ, Me.M1FilesIn, Me.M1WordTest, Me.ToolStripSeparator1, Me.M1Close})
        Me.TMFile.Name = "TMFile"
        Me.TMFile.Size = New System.Drawing.Size(58, 21)
        Me.TMFile.Text = "文件(&F)"
        '
        'M1XXKXD
        '
        Me.M1XXKXD.Name = "M1XXKXD"
        Me.M1XXKXD.Size = New System.Drawing.Size(136, 22)
        Me.M1XXKXD.Text = "信息库向导"
        '
        'M1WJJS
        '
        Me.M1WJJS.Name = "M1WJJS"
        Me.M1WJJS.Size = New System.Drawing.Size(136, 22)
        Me.M1WJJS.Text = "数据检索"
        '
        'M1WJGLQ
        '
        Me.M1WJGLQ.Name = "M1WJGLQ"
        Me.M1WJGLQ.Size = New System.Drawing.Size(136, 22)
        Me.M1WJGLQ.Text = "数据管理器"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'M1XJWJ
        '
        Me.M1XJWJ.Name = "M1XJWJ"
        Me.M1XJWJ.Size = New System.Drawing.Size(136, 22)
        Me.M1XJWJ.Text = "新增数据"
        '
        'M1FilesIn
        '
        Me.M1FilesIn.Name = "M1FilesIn"
        Me.M1FilesIn.Size = New System.Drawing.Size(136, 22)
        Me.M1FilesIn.Text = "输入文件"
        '
        'M1WordTest
        '
        Me.M1WordTest.Name = "M1WordTest"
        Me.M1WordTest.Size = New System.Drawing.Size(136, 22)
        Me.M1WordTest.Text = "试卷生成器"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'M1Close
        '
        Me.M1Close.Name = "M1Close"
        Me.M1Close.Size = New System.Drawing.Size(136, 22)
        Me.M1Close.Text = "关闭本软件"
        '
        'TMDeal
        '
        Me.TMDeal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M2XSYS, Me.ToolStripSeparator3, Me.M2WJSX, Me.M2LJWJ, Me.M2Delete, Me.M2Batch, Me.ToolStripSeparator4, Me.M2FilesOut, Me.M2BookMark})
        Me.TMDeal.Enabled = False
        Me.TMDeal.Name = "TMDeal"
        Me.TMDeal.Size = New System.Drawing.Size(61, 21)
        Me.TMDeal.Text = "处理(&D)"
        '
        'M2XSYS
        '
        Me.M2XSYS.Name = "M2XSYS"
        Me.M2XSYS.Size = New System.Drawing.Size(160, 22)
        Me.M2XSYS.Text = "数据管理器布局"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(157, 6)
        '
        'M2WJSX
        '
        Me.M2WJSX.Name = "M2WJSX"
        Me.M2WJSX.Size = New System.Drawing.Size(160, 22)
        Me.M2WJSX.Text = "修改数据"
        '
        'M2LJWJ
        '
        Me.M2LJWJ.Name = "M2LJWJ"
        Me.M2LJWJ.Size = New System.Drawing.Size(160, 22)
        Me.M2LJWJ.Text = "附件管理"
        '
        'M2Delete
        '
        Me.M2Delete.Name = "M2Delete"
        Me.M2Delete.Size = New System.Drawing.Size(160, 22)
        Me.M2Delete.Text = "删除数据"
        '
        'M2Batch
        '
        Me.M2Batch.Name = "M2Batch"
        Me.M2Batch.Size = New System.Drawing.Size(160, 22)
        Me.M2Batch.Text = "字段值批处理"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(157, 6)
        '
        'M2FilesOut
        '
        Me.M2FilesOut.Name = "M2FilesOut"
        Me.M2FilesOut.Size = New System.Drawing.Size(160, 22)
        Me.M2FilesOut.Text = "输出文件"
        '
        'M2BookMark
        '
        Me.M2BookMark.Name = "M2BookMark"
        Me.M2BookMark.Size = New System.Drawing.Size(160, 22)
        Me.M2BookMark.Text = "加入书签"
        '
        'TMSystem
        '
        Me.TMSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M3Refresh, Me.ToolStripSeparator9, Me.M3SystemSet, Me.M3ToolBSet, Me.M3BakAndRes, Me.M3PackTable, Me.M3XxkTools})
        Me.TMSystem.Name = "TMSystem"
        Me.TMSystem.Size = New System.Drawing.Size(59, 21)
        Me.TMSystem.Text = "系统(&S)"
        '
        'M3Refresh
        '
        Me.M3Refresh.Name = "M3Refresh"
        Me.M3Refresh.Size = New System.Drawing.Size(136, 22)
        Me.M3Refresh.Text = "刷新"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(133, 6)
        '
        'M3SystemSet
        '
        Me.M3SystemSet.Name = "M3SystemSet"
        Me.M3SystemSet.Size = New System.Drawing.Size(136, 22)
        Me.M3SystemSet.Text = "系统设置"
        '
        'M3ToolBSet
        '
        Me.M3ToolBSet.Name = "M3ToolBSet"
        Me.M3ToolBSet.Size = New System.Drawing.Size(136, 22)
        Me.M3ToolBSet.Text = "快捷工具条"
        '
        'M3BakAndRes
        '
        Me.M3BakAndRes.Name = "M3BakAndRes"
        Me.M3BakAndRes.Size = New System.Drawing.Size(136, 22)
        Me.M3BakAndRes.Text = "备份与恢复"
        '
        'M3PackTable
        '
        Me.M3PackTable.Name = "M3PackTable"
        Me.M3PackTable.Size = New System.Drawing.Size(136, 22)
        Me.M3PackTable.Text = "清理信息库"
        '
        'M3XxkTools
        '
        Me.M3XxkTools.Name = "M3XxkTools"
        Me.M3XxkTools.Size = New System.Drawing.Size(136, 22)
        Me.M3XxkTools.Text = "信息库工具"
        '
        'TMHelp
        '
        Me.TMHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M4ML, Me.M4Search, Me.M4RJZC, Me.M4ChecUpdate, Me.M4News, Me.ToolStripSeparator6, Me.M4Report, Me.ToolStripSeparator7, Me.M4About})
        Me.TMHelp.Name = "TMHelp"
        Me.TMHelp.Size = New System.Drawing.Size(61, 21)
        Me.TMHelp.Text = "帮助(&H)"
        '
        'M4ML
        '
        Me.M4ML.Name = "M4ML"
        Me.M4ML.Size = New System.Drawing.Size(169, 22)
        Me.M4ML.Text = "目录"
        '
        'M4Search
        '
        Me.M4Search.Enabled = False
        Me.M4Search.Name = "M4Search"
        Me.M4Search.Size = New System.Drawing.Size(169, 22)
        Me.M4Search.Text = "搜索有关...的帮助"
        '
        'M4RJZC
        '
        Me.M4RJZC.Name = "M4RJZC"
        Me.M4RJZC.Size = New System.Drawing.Size(169, 22)
        Me.M4RJZC.Text = "软件注册"
        '
        'M4ChecUpdate
        '
        Me.M4ChecUpdate.Name = "M4ChecUpdate"
        Me.M4ChecUpdate.Size = New System.Drawing.Size(169, 22)
        Me.M4ChecUpdate.Text = "检查更新"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(166, 6)
        '
        'M4Report
        '
        Me.M4Report.Name = "M4Report"
        Me.M4Report.Size = New System.Drawing.Size(169, 22)
        Me.M4Report.Text = "信息管理报告"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(166, 6)
        '
        'M4About
        '
        Me.M4About.Name = "M4About"
        Me.M4About.Size = New System.Drawing.Size(169, 22)
        Me.M4About.Text = "关于 ..."
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Image = My.Resources.Resources.close16
        Me.butClose.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.butClose.Location = New System.Drawing.Point(467, 250)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(30, 24)
        Me.butClose.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.butClose, "关闭本软件")
        Me.butClose.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator8, Me.TB1XXKXD, Me.TB1WJJS, Me.TD1WJGLQ, Me.TB1XJWJ, Me.TB1FilesIn, Me.TB1WordTest, Me.ToolStripSeparator11, Me.TB2XSYS, Me.TB2WJSX, Me.TB2LJWJ, Me.TB2Delete, Me.TB2Batch, Me.TB2FilesOut, Me.TB2BookMark, Me.ToolStripSeparator10, Me.TB3Refresh, Me.TB3SystemSet, Me.TB3ToolBSet, Me.TB3BakAndRes, Me.TB3PackTable, Me.TB3XxkTools})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(752, 26)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 26)
        '
        'TB1XXKXD
        '
        Me.TB1XXKXD.AutoSize = False
        Me.TB1XXKXD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB1XXKXD.Image = CType(resources.GetObject("TB1XXKXD.Image"), System.Drawing.Image)
        Me.TB1XXKXD.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB1XXKXD.Name = "TB1XXKXD"
        Me.TB1XXKXD.Size = New System.Drawing.Size(25, 23)
        Me.TB1XXKXD.Text = "信息库"
        Me.TB1XXKXD.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB1XXKXD.ToolTipText = "信息库向导"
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
        'TD1WJGLQ
        '
        Me.TD1WJGLQ.AutoSize = False
        Me.TD1WJGLQ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TD1WJGLQ.Image = CType(resources.GetObject("TD1WJGLQ.Image"), System.Drawing.Image)
        Me.TD1WJGLQ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TD1WJGLQ.Name = "TD1WJGLQ"
        Me.TD1WJGLQ.Size = New System.Drawing.Size(29, 23)
        Me.TD1WJGLQ.Text = "数据管理"
        Me.TD1WJGLQ.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TD1WJGLQ.ToolTipText = "数据管理器"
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
        'TB1WordTest
        '
        Me.TB1WordTest.AutoSize = False
        Me.TB1WordTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB1WordTest.Image = CType(resources.GetObject("TB1WordTest.Image"), System.Drawing.Image)
        Me.TB1WordTest.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB1WordTest.Name = "TB1WordTest"
        Me.TB1WordTest.Size = New System.Drawing.Size(25, 23)
        Me.TB1WordTest.Text = "试卷生成"
        Me.TB1WordTest.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB1WordTest.ToolTipText = "试卷生成器"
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
        Me.TB2XSYS.Enabled = False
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
        Me.TB2WJSX.Enabled = False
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
        Me.TB2LJWJ.Enabled = False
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
        Me.TB2Delete.Enabled = False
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
        Me.TB2Batch.Enabled = False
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
        Me.TB2FilesOut.Enabled = False
        Me.TB2FilesOut.Image = CType(resources.GetObject("TB2FilesOut.Image"), System.Drawing.Image)
        Me.TB2FilesOut.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2FilesOut.Name = "TB2FilesOut"
        Me.TB2FilesOut.Size = New System.Drawing.Size(25, 23)
        Me.TB2FilesOut.Text = "输出文件"
        Me.TB2FilesOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2FilesOut.ToolTipText = "输出文件"
        '
        'TB2BookMark
        '
        Me.TB2BookMark.AutoSize = False
        Me.TB2BookMark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB2BookMark.Enabled = False
        Me.TB2BookMark.Image = CType(resources.GetObject("TB2BookMark.Image"), System.Drawing.Image)
        Me.TB2BookMark.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB2BookMark.Name = "TB2BookMark"
        Me.TB2BookMark.Size = New System.Drawing.Size(25, 23)
        Me.TB2BookMark.Text = "加入书签"
        Me.TB2BookMark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB2BookMark.ToolTipText = "加入书签"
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
        'TB3SystemSet
        '
        Me.TB3SystemSet.AutoSize = False
        Me.TB3SystemSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3SystemSet.Image = CType(resources.GetObject("TB3SystemSet.Image"), System.Drawing.Image)
        Me.TB3SystemSet.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3SystemSet.Name = "TB3SystemSet"
        Me.TB3SystemSet.Size = New System.Drawing.Size(25, 23)
        Me.TB3SystemSet.Text = "系统设置"
        Me.TB3SystemSet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3SystemSet.ToolTipText = "系统设置"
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
        'TB3BakAndRes
        '
        Me.TB3BakAndRes.AutoSize = False
        Me.TB3BakAndRes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3BakAndRes.Image = CType(resources.GetObject("TB3BakAndRes.Image"), System.Drawing.Image)
        Me.TB3BakAndRes.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3BakAndRes.Name = "TB3BakAndRes"
        Me.TB3BakAndRes.Size = New System.Drawing.Size(25, 23)
        Me.TB3BakAndRes.Text = "备份恢复"
        Me.TB3BakAndRes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3BakAndRes.ToolTipText = "备份与恢复"
        '
        'TB3PackTable
        '
        Me.TB3PackTable.AutoSize = False
        Me.TB3PackTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3PackTable.Image = CType(resources.GetObject("TB3PackTable.Image"), System.Drawing.Image)
        Me.TB3PackTable.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3PackTable.Name = "TB3PackTable"
        Me.TB3PackTable.Size = New System.Drawing.Size(25, 23)
        Me.TB3PackTable.Text = "清理数据"
        Me.TB3PackTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3PackTable.ToolTipText = "清理信息库"
        '
        'TB3XxkTools
        '
        Me.TB3XxkTools.AutoSize = False
        Me.TB3XxkTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TB3XxkTools.Image = CType(resources.GetObject("TB3XxkTools.Image"), System.Drawing.Image)
        Me.TB3XxkTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TB3XxkTools.Name = "TB3XxkTools"
        Me.TB3XxkTools.Size = New System.Drawing.Size(23, 23)
        Me.TB3XxkTools.Text = "工具"
        Me.TB3XxkTools.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TB3XxkTools.ToolTipText = "信息库工具"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "SlwlHelp.chm"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.butClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 51)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(752, 475)
        Me.Panel1.TabIndex = 13
        '
        'Timer1
        '
        '
        'M4News
        '
        Me.M4News.Name = "M4News"
        Me.M4News.Size = New System.Drawing.Size(169, 22)
        Me.M4News.Text = "近期信息窗"
        '
        'MainMdiForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(752, 526)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpProvider1.SetHelpKeyword(Me, "00")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainMdiForm"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = " "
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TMFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMDeal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents M1XXKXD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1WJJS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1WJGLQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1XJWJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M1Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M2XSYS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M2WJSX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M2Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M2Batch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M2FilesOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M3SystemSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M3BakAndRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M3PackTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4ML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4RJZC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M4About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB1WJJS As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB2XSYS As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2WJSX As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2Batch As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB2FilesOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB1FilesIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB3Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB3SystemSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB3BakAndRes As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB3PackTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents M3ToolBSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TB3ToolBSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TB1XXKXD As System.Windows.Forms.ToolStripButton
    Private WithEvents M4Report As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TB1XJWJ As System.Windows.Forms.ToolStripButton
    Friend WithEvents M2LJWJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TB2LJWJ As System.Windows.Forms.ToolStripButton
    Friend WithEvents M3Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M1FilesIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M3XxkTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TB3XxkTools As System.Windows.Forms.ToolStripButton
    Friend WithEvents TD1WJGLQ As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TB2BookMark As System.Windows.Forms.ToolStripButton
    Friend WithEvents M2BookMark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents TB1WordTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents M1WordTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4ChecUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4News As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region
End Class
