<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFilesIn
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

    '注意：以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forFilesIn))
        Me.SpliForm1 = New dllLihe_cj.cjSplitCont
        Me.SpliXxkFl = New dllLihe_cj.cjSplitCont
        Me.CjXxk_FlCombo1 = New StudFiles.cjXxkFlCombo
        Me.butMultSel = New dllLihe_cj.cjButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.radi3Panel = New System.Windows.Forms.Panel
        Me.radi3Move = New dllLihe_cj.cjRadioButton
        Me.radi3Copy = New dllLihe_cj.cjRadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.tex3Dire = New dllLihe_cj.cjTextBox
        Me.but3Browse = New dllLihe_cj.cjButton
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CjEditBox3 = New dllLihe_cj.cjEditBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CjFileBrowser2 = New dllLihe_cj2.cjFileBrowser
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel21 = New dllLihe_cj.cjPanel
        Me.pan2RowNumber = New dllLihe_cj.cjPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.numRowStart = New dllLihe_cj.cjNumeric
        Me.numRowNumber = New dllLihe_cj.cjNumeric
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjLabel6 = New dllLihe_cj.cjLabel
        Me.CjCheckGrid2 = New dllLihe_cj2.cjCheckGrid
        Me.CjEditBox2 = New dllLihe_cj.cjEditBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CjFileBrowser1 = New dllLihe_cj2.cjFileBrowser
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        CType(Me.SpliForm1.Panel1, System.Windows.Forms.SplitterPanel).SuspendLayout()
        CType(Me.SpliForm1.Panel2, System.Windows.Forms.SplitterPanel).SuspendLayout()
        CType(Me.SpliForm1, System.Windows.Forms.SplitContainer).SuspendLayout()
        CType(Me.SpliXxkFl.Panel1, System.Windows.Forms.SplitterPanel).SuspendLayout()
        CType(Me.SpliXxkFl.Panel2, System.Windows.Forms.SplitterPanel).SuspendLayout()
        CType(Me.SpliXxkFl, System.Windows.Forms.SplitContainer).SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.radi3Panel.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.pan2RowNumber.SuspendLayout()
        CType(Me.numRowStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRowNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SpliForm1)
        Me.SpliForm.Size = New System.Drawing.Size(610, 446)
        Me.SpliForm.SplitterDistance = 396
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(610, 46)
        Me.SpliBottom.SplitterDistance = 428
        '
        'SpliForm1
        '
        Me.SpliForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1.IsSplitterFixed = True
        Me.SpliForm1.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1.Name = "SpliForm1"
        Me.SpliForm1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1.Panel1
        '
        Me.SpliForm1.Panel1.Controls.Add(Me.SpliXxkFl)
        '
        'SpliForm1.Panel2
        '
        Me.SpliForm1.Panel2.Controls.Add(Me.TabControl1)
        Me.SpliForm1.Size = New System.Drawing.Size(610, 396)
        Me.SpliForm1.SplitterDistance = 43
        Me.SpliForm1.TabIndex = 0
        Me.SpliForm1.TabStop = False
        '
        'SpliXxkFl
        '
        Me.SpliXxkFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXxkFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliXxkFl.IsSplitterFixed = True
        Me.SpliXxkFl.Location = New System.Drawing.Point(0, 0)
        Me.SpliXxkFl.Name = "SpliXxkFl"
        '
        'SpliXxkFl.Panel1
        '
        Me.SpliXxkFl.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        '
        'SpliXxkFl.Panel2
        '
        Me.SpliXxkFl.Panel2.Controls.Add(Me.butMultSel)
        Me.SpliXxkFl.Size = New System.Drawing.Size(610, 43)
        Me.SpliXxkFl.SplitterDistance = 554
        Me.SpliXxkFl.TabIndex = 0
        Me.SpliXxkFl.TabStop = False
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(554, 43)
        Me.CjXxk_FlCombo1.TabIndex = 21
        Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
        '
        'butMultSel
        '
        Me.butMultSel.Location = New System.Drawing.Point(0, 20)
        Me.butMultSel.Name = "butMultSel"
        Me.butMultSel.Size = New System.Drawing.Size(40, 22)
        Me.butMultSel.TabIndex = 45
        Me.butMultSel.Text = "复选"
        Me.butMultSel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ItemSize = New System.Drawing.Size(72, 20)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(610, 349)
        Me.TabControl1.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.radi3Panel)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.ListView3)
        Me.TabPage1.Controls.Add(Me.CjEditBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(602, 321)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "文件迁移  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'radi3Panel
        '
        Me.radi3Panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.radi3Panel.Controls.Add(Me.radi3Move)
        Me.radi3Panel.Controls.Add(Me.radi3Copy)
        Me.radi3Panel.Location = New System.Drawing.Point(9, 278)
        Me.radi3Panel.Name = "radi3Panel"
        Me.radi3Panel.Size = New System.Drawing.Size(171, 24)
        Me.radi3Panel.TabIndex = 14
        '
        'radi3Move
        '
        Me.radi3Move.AutoSize = True
        Me.radi3Move.Location = New System.Drawing.Point(90, 3)
        Me.radi3Move.Name = "radi3Move"
        Me.radi3Move.Size = New System.Drawing.Size(71, 16)
        Me.radi3Move.TabIndex = 1
        Me.radi3Move.TabStop = True
        Me.radi3Move.Text = "移动文件"
        Me.radi3Move.UseVisualStyleBackColor = True
        '
        'radi3Copy
        '
        Me.radi3Copy.AutoSize = True
        Me.radi3Copy.Location = New System.Drawing.Point(4, 3)
        Me.radi3Copy.Name = "radi3Copy"
        Me.radi3Copy.Size = New System.Drawing.Size(71, 16)
        Me.radi3Copy.TabIndex = 0
        Me.radi3Copy.TabStop = True
        Me.radi3Copy.Text = "复制文件"
        Me.radi3Copy.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tex3Dire)
        Me.GroupBox3.Controls.Add(Me.but3Browse)
        Me.GroupBox3.Location = New System.Drawing.Point(187, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(400, 49)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "文件列表路径"
        '
        'tex3Dire
        '
        Me.tex3Dire.Location = New System.Drawing.Point(7, 21)
        Me.tex3Dire.Name = "tex3Dire"
        Me.tex3Dire.Size = New System.Drawing.Size(309, 21)
        Me.tex3Dire.TabIndex = 2
        '
        'but3Browse
        '
        Me.but3Browse.Location = New System.Drawing.Point(320, 20)
        Me.but3Browse.Name = "but3Browse"
        Me.but3Browse.Size = New System.Drawing.Size(56, 23)
        Me.but3Browse.TabIndex = 1
        Me.but3Browse.Text = "浏览"
        Me.but3Browse.UseVisualStyleBackColor = True
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView3.Location = New System.Drawing.Point(193, 64)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(394, 238)
        Me.ListView3.SmallImageList = Me.ImageList1
        Me.ListView3.TabIndex = 3
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "名称"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "类型"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "修改日期"
        Me.ColumnHeader3.Width = 100
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CLSDFOLD.ICO")
        Me.ImageList1.Images.SetKeyName(1, "file.ico")
        '
        'CjEditBox3
        '
        Me.CjEditBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox3.DetectUrls = False
        Me.CjEditBox3.Location = New System.Drawing.Point(9, 9)
        Me.CjEditBox3.Name = "CjEditBox3"
        Me.CjEditBox3.ReadOnly = True
        Me.CjEditBox3.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox3.ShowSelectionMargin = True
        Me.CjEditBox3.Size = New System.Drawing.Size(171, 258)
        Me.CjEditBox3.TabIndex = 11
        Me.CjEditBox3.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    按【浏览】键选择指定文件夹后，在文件列表栏中选择文件（可以多选），每个选中的文件将作为一条新增记录的附件添加到信息库中，" & _
            "该记录包含了文件名称、创建日期、修改日期等字段。"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.CjEditBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(602, 321)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Excel表    "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CjFileBrowser2)
        Me.GroupBox2.Location = New System.Drawing.Point(186, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(389, 51)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "选择文件"
        '
        'CjFileBrowser2
        '
        Me.CjFileBrowser2.BackColor = System.Drawing.Color.Transparent
        Me.CjFileBrowser2.Location = New System.Drawing.Point(6, 20)
        Me.CjFileBrowser2.Name = "CjFileBrowser2"
        Me.CjFileBrowser2.Size = New System.Drawing.Size(377, 24)
        Me.CjFileBrowser2.TabIndex = 19
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Panel21)
        Me.Panel2.Controls.Add(Me.CjLabel6)
        Me.Panel2.Controls.Add(Me.CjCheckGrid2)
        Me.Panel2.Location = New System.Drawing.Point(192, 66)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(380, 236)
        Me.Panel2.TabIndex = 24
        '
        'Panel21
        '
        Me.Panel21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel21.Controls.Add(Me.pan2RowNumber)
        Me.Panel21.Controls.Add(Me.numRowStart)
        Me.Panel21.Controls.Add(Me.numRowNumber)
        Me.Panel21.Controls.Add(Me.CjLabel1)
        Me.Panel21.Controls.Add(Me.CjLabel2)
        Me.Panel21.Location = New System.Drawing.Point(1, 203)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(372, 27)
        Me.Panel21.TabIndex = 34
        '
        'pan2RowNumber
        '
        Me.pan2RowNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pan2RowNumber.Controls.Add(Me.Label1)
        Me.pan2RowNumber.Location = New System.Drawing.Point(234, 4)
        Me.pan2RowNumber.Name = "pan2RowNumber"
        Me.pan2RowNumber.Size = New System.Drawing.Size(130, 22)
        Me.pan2RowNumber.TabIndex = 34
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "＝0时表示行数不限"
        '
        'numRowStart
        '
        Me.numRowStart.Location = New System.Drawing.Point(47, 3)
        Me.numRowStart.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numRowStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRowStart.Name = "numRowStart"
        Me.numRowStart.Size = New System.Drawing.Size(60, 21)
        Me.numRowStart.TabIndex = 31
        Me.numRowStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRowNumber
        '
        Me.numRowNumber.Location = New System.Drawing.Point(171, 4)
        Me.numRowNumber.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numRowNumber.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.numRowNumber.Name = "numRowNumber"
        Me.numRowNumber.Size = New System.Drawing.Size(60, 21)
        Me.numRowNumber.TabIndex = 33
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(3, 6)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel1.TabIndex = 30
        Me.CjLabel1.Text = "起始行"
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(127, 7)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel2.TabIndex = 32
        Me.CjLabel2.Text = "行数量"
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(3, 3)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(233, 12)
        Me.CjLabel6.TabIndex = 5
        Me.CjLabel6.Text = " ↓ 选择与输出内容对应的字段和排列顺序"
        '
        'CjCheckGrid2
        '
        Me.CjCheckGrid2.BackColor = System.Drawing.Color.Transparent
        Me.CjCheckGrid2.Location = New System.Drawing.Point(1, 18)
        Me.CjCheckGrid2.Name = "CjCheckGrid2"
        Me.CjCheckGrid2.Size = New System.Drawing.Size(251, 184)
        Me.CjCheckGrid2.TabIndex = 0
        '
        'CjEditBox2
        '
        Me.CjEditBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox2.DetectUrls = False
        Me.CjEditBox2.Location = New System.Drawing.Point(9, 9)
        Me.CjEditBox2.Name = "CjEditBox2"
        Me.CjEditBox2.ReadOnly = True
        Me.CjEditBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox2.ShowSelectionMargin = True
        Me.CjEditBox2.Size = New System.Drawing.Size(171, 293)
        Me.CjEditBox2.TabIndex = 23
        Me.CjEditBox2.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    将Excel文件的表格内容输入到信息库中，每一行为一条记录，每一列与下面" & _
            "选中的字段依次对应。"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.CjEditBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(602, 321)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Lihe压缩包   "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CjFileBrowser1)
        Me.GroupBox1.Location = New System.Drawing.Point(186, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(389, 48)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "选择文件"
        '
        'CjFileBrowser1
        '
        Me.CjFileBrowser1.BackColor = System.Drawing.Color.Transparent
        Me.CjFileBrowser1.Location = New System.Drawing.Point(6, 20)
        Me.CjFileBrowser1.Name = "CjFileBrowser1"
        Me.CjFileBrowser1.Size = New System.Drawing.Size(377, 24)
        Me.CjFileBrowser1.TabIndex = 21
        '
        'CjEditBox1
        '
        Me.CjEditBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(9, 9)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(171, 293)
        Me.CjEditBox1.TabIndex = 26
        Me.CjEditBox1.Text = "说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    ‘Lihe压缩包’通常是以 .Lihe 为后缀名的文件，是由本软件的‘输出文" & _
            "件’生成的，已包含了标题、日期、附件等字段，输入操作会将其内容输入到上面指定的‘信息库 → 数据表 → 分类’中。" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'forFilesIn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(610, 446)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forFilesIn"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "输入文件"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        CType(Me.SpliForm1.Panel1, System.Windows.Forms.SplitterPanel).ResumeLayout(False)
        CType(Me.SpliForm1.Panel2, System.Windows.Forms.SplitterPanel).ResumeLayout(False)
        CType(Me.SpliForm1, System.Windows.Forms.SplitContainer).ResumeLayout(False)
        CType(Me.SpliXxkFl.Panel1, System.Windows.Forms.SplitterPanel).ResumeLayout(False)
        CType(Me.SpliXxkFl.Panel2, System.Windows.Forms.SplitterPanel).ResumeLayout(False)
        CType(Me.SpliXxkFl, System.Windows.Forms.SplitContainer).ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.radi3Panel.ResumeLayout(False)
        Me.radi3Panel.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.pan2RowNumber.ResumeLayout(False)
        Me.pan2RowNumber.PerformLayout()
        CType(Me.numRowStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRowNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpliForm1 As dllLihe_cj.cjSplitCont
    Friend WithEvents SpliXxkFl As dllLihe_cj.cjSplitCont
    Friend WithEvents CjXxk_FlCombo1 As StudFiles.cjXxkFlCombo
    Friend WithEvents butMultSel As dllLihe_cj.cjButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents radi3Panel As System.Windows.Forms.Panel
    Friend WithEvents radi3Move As dllLihe_cj.cjRadioButton
    Friend WithEvents radi3Copy As dllLihe_cj.cjRadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents tex3Dire As dllLihe_cj.cjTextBox
    Friend WithEvents but3Browse As dllLihe_cj.cjButton
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CjEditBox3 As dllLihe_cj.cjEditBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CjFileBrowser2 As dllLihe_cj2.cjFileBrowser
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents CjCheckGrid2 As dllLihe_cj2.cjCheckGrid
    Friend WithEvents CjEditBox2 As dllLihe_cj.cjEditBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CjFileBrowser1 As dllLihe_cj2.cjFileBrowser
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents numRowNumber As dllLihe_cj.cjNumeric
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents numRowStart As dllLihe_cj.cjNumeric
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents pan2RowNumber As dllLihe_cj.cjPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel21 As dllLihe_cj.cjPanel

End Class
