<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkXd
    Inherits dllLihe_cj2.for_Model2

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
        Me.SpliForm = New System.Windows.Forms.SplitContainer()
        Me.SpliXxkFl = New System.Windows.Forms.SplitContainer()
        Me.butRefresh = New dllLihe_cj.cjButton()
        Me.butXxkSet = New dllLihe_cj.cjButton()
        Me.CjXxkCombo1 = New StudFiles.cjXxkCombo()
        Me.SpliXmFl = New System.Windows.Forms.SplitContainer()
        Me.SpliXm = New System.Windows.Forms.SplitContainer()
        Me.labXxkXm = New dllLihe_cj.cjLabel()
        Me.SpliXm2 = New System.Windows.Forms.SplitContainer()
        Me.XmListBox = New dllLihe_cj.cjListBox()
        Me.butXmSet = New dllLihe_cj.cjButton()
        Me.SpliFl = New System.Windows.Forms.SplitContainer()
        Me.labXxkFl = New dllLihe_cj.cjLabel()
        Me.SpliFl2 = New System.Windows.Forms.SplitContainer()
        Me.FlTreeView = New dllLihe_cj.cjTreeEdit()
        Me.butFlSet = New dllLihe_cj.cjButton()
        Me.SpliBottom = New System.Windows.Forms.SplitContainer()
        Me.butCancel = New dllLihe_cj.cjButton()
        Me.butConfirm = New dllLihe_cj.cjButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliXxkFl.Panel1.SuspendLayout()
        Me.SpliXxkFl.Panel2.SuspendLayout()
        Me.SpliXxkFl.SuspendLayout()
        Me.SpliXmFl.Panel1.SuspendLayout()
        Me.SpliXmFl.Panel2.SuspendLayout()
        Me.SpliXmFl.SuspendLayout()
        Me.SpliXm.Panel1.SuspendLayout()
        Me.SpliXm.Panel2.SuspendLayout()
        Me.SpliXm.SuspendLayout()
        Me.SpliXm2.Panel1.SuspendLayout()
        Me.SpliXm2.Panel2.SuspendLayout()
        Me.SpliXm2.SuspendLayout()
        Me.SpliFl.Panel1.SuspendLayout()
        Me.SpliFl.Panel2.SuspendLayout()
        Me.SpliFl.SuspendLayout()
        Me.SpliFl2.Panel1.SuspendLayout()
        Me.SpliFl2.Panel2.SuspendLayout()
        Me.SpliFl2.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.BackColor = System.Drawing.Color.Transparent
        Me.SpliForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliForm.IsSplitterFixed = True
        Me.SpliForm.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm.Name = "SpliForm"
        Me.SpliForm.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SpliXxkFl)
        '
        'SpliForm.Panel2
        '
        Me.SpliForm.Panel2.Controls.Add(Me.SpliBottom)
        Me.SpliForm.Size = New System.Drawing.Size(610, 446)
        Me.SpliForm.SplitterDistance = 396
        Me.SpliForm.TabIndex = 0
        '
        'SpliXxkFl
        '
        Me.SpliXxkFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXxkFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliXxkFl.IsSplitterFixed = True
        Me.SpliXxkFl.Location = New System.Drawing.Point(0, 0)
        Me.SpliXxkFl.Name = "SpliXxkFl"
        Me.SpliXxkFl.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliXxkFl.Panel1
        '
        Me.SpliXxkFl.Panel1.Controls.Add(Me.butRefresh)
        Me.SpliXxkFl.Panel1.Controls.Add(Me.butXxkSet)
        Me.SpliXxkFl.Panel1.Controls.Add(Me.CjXxkCombo1)
        '
        'SpliXxkFl.Panel2
        '
        Me.SpliXxkFl.Panel2.Controls.Add(Me.SpliXmFl)
        Me.SpliXxkFl.Size = New System.Drawing.Size(610, 396)
        Me.SpliXxkFl.SplitterDistance = 36
        Me.SpliXxkFl.TabIndex = 0
        '
        'butRefresh
        '
        Me.butRefresh.Location = New System.Drawing.Point(405, 8)
        Me.butRefresh.Name = "butRefresh"
        Me.butRefresh.Size = New System.Drawing.Size(60, 23)
        Me.butRefresh.TabIndex = 10
        Me.butRefresh.Text = "刷新"
        Me.butRefresh.UseVisualStyleBackColor = True
        Me.butRefresh.Visible = False
        '
        'butXxkSet
        '
        Me.butXxkSet.Location = New System.Drawing.Point(317, 8)
        Me.butXxkSet.Name = "butXxkSet"
        Me.butXxkSet.Size = New System.Drawing.Size(85, 23)
        Me.butXxkSet.TabIndex = 9
        Me.butXxkSet.Text = "信息库设置"
        Me.butXxkSet.UseVisualStyleBackColor = True
        '
        'CjXxkCombo1
        '
        Me.CjXxkCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo1.Location = New System.Drawing.Point(12, 9)
        Me.CjXxkCombo1.Name = "CjXxkCombo1"
        Me.CjXxkCombo1.Size = New System.Drawing.Size(298, 24)
        Me.CjXxkCombo1.TabIndex = 8
        '
        'SpliXmFl
        '
        Me.SpliXmFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SpliXmFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXmFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliXmFl.Location = New System.Drawing.Point(0, 0)
        Me.SpliXmFl.Name = "SpliXmFl"
        '
        'SpliXmFl.Panel1
        '
        Me.SpliXmFl.Panel1.Controls.Add(Me.SpliXm)
        '
        'SpliXmFl.Panel2
        '
        Me.SpliXmFl.Panel2.Controls.Add(Me.SpliFl)
        Me.SpliXmFl.Size = New System.Drawing.Size(610, 356)
        Me.SpliXmFl.SplitterDistance = 260
        Me.SpliXmFl.TabIndex = 0
        '
        'SpliXm
        '
        Me.SpliXm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXm.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliXm.IsSplitterFixed = True
        Me.SpliXm.Location = New System.Drawing.Point(0, 0)
        Me.SpliXm.Name = "SpliXm"
        Me.SpliXm.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliXm.Panel1
        '
        Me.SpliXm.Panel1.Controls.Add(Me.labXxkXm)
        Me.SpliXm.Panel1MinSize = 20
        '
        'SpliXm.Panel2
        '
        Me.SpliXm.Panel2.Controls.Add(Me.SpliXm2)
        Me.SpliXm.Size = New System.Drawing.Size(256, 352)
        Me.SpliXm.SplitterDistance = 20
        Me.SpliXm.TabIndex = 0
        '
        'labXxkXm
        '
        Me.labXxkXm.AutoSize = True
        Me.labXxkXm.BackColor = System.Drawing.Color.Transparent
        Me.labXxkXm.Location = New System.Drawing.Point(3, 6)
        Me.labXxkXm.Name = "labXxkXm"
        Me.labXxkXm.Size = New System.Drawing.Size(53, 12)
        Me.labXxkXm.TabIndex = 3
        Me.labXxkXm.Text = "CjLabel1"
        '
        'SpliXm2
        '
        Me.SpliXm2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXm2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliXm2.IsSplitterFixed = True
        Me.SpliXm2.Location = New System.Drawing.Point(0, 0)
        Me.SpliXm2.Name = "SpliXm2"
        Me.SpliXm2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliXm2.Panel1
        '
        Me.SpliXm2.Panel1.Controls.Add(Me.XmListBox)
        '
        'SpliXm2.Panel2
        '
        Me.SpliXm2.Panel2.Controls.Add(Me.butXmSet)
        Me.SpliXm2.Panel2MinSize = 20
        Me.SpliXm2.Size = New System.Drawing.Size(256, 328)
        Me.SpliXm2.SplitterDistance = 293
        Me.SpliXm2.TabIndex = 0
        '
        'XmListBox
        '
        Me.XmListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XmListBox.FormattingEnabled = True
        Me.XmListBox.IntegralHeight = False
        Me.XmListBox.ItemHeight = 12
        Me.XmListBox.Location = New System.Drawing.Point(0, 0)
        Me.XmListBox.Name = "XmListBox"
        Me.XmListBox.Size = New System.Drawing.Size(256, 293)
        Me.XmListBox.TabIndex = 4
        '
        'butXmSet
        '
        Me.butXmSet.Location = New System.Drawing.Point(86, 3)
        Me.butXmSet.Name = "butXmSet"
        Me.butXmSet.Size = New System.Drawing.Size(85, 21)
        Me.butXmSet.TabIndex = 2
        Me.butXmSet.Text = "设置"
        Me.butXmSet.UseVisualStyleBackColor = True
        '
        'SpliFl
        '
        Me.SpliFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliFl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliFl.IsSplitterFixed = True
        Me.SpliFl.Location = New System.Drawing.Point(0, 0)
        Me.SpliFl.Name = "SpliFl"
        Me.SpliFl.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliFl.Panel1
        '
        Me.SpliFl.Panel1.Controls.Add(Me.labXxkFl)
        Me.SpliFl.Panel1MinSize = 20
        '
        'SpliFl.Panel2
        '
        Me.SpliFl.Panel2.Controls.Add(Me.SpliFl2)
        Me.SpliFl.Size = New System.Drawing.Size(342, 352)
        Me.SpliFl.SplitterDistance = 20
        Me.SpliFl.TabIndex = 0
        '
        'labXxkFl
        '
        Me.labXxkFl.AutoSize = True
        Me.labXxkFl.BackColor = System.Drawing.Color.Transparent
        Me.labXxkFl.Location = New System.Drawing.Point(3, 6)
        Me.labXxkFl.Name = "labXxkFl"
        Me.labXxkFl.Size = New System.Drawing.Size(53, 12)
        Me.labXxkFl.TabIndex = 3
        Me.labXxkFl.Text = "CjLabel2"
        '
        'SpliFl2
        '
        Me.SpliFl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliFl2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliFl2.IsSplitterFixed = True
        Me.SpliFl2.Location = New System.Drawing.Point(0, 0)
        Me.SpliFl2.Name = "SpliFl2"
        Me.SpliFl2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliFl2.Panel1
        '
        Me.SpliFl2.Panel1.Controls.Add(Me.FlTreeView)
        '
        'SpliFl2.Panel2
        '
        Me.SpliFl2.Panel2.Controls.Add(Me.butFlSet)
        Me.SpliFl2.Panel2MinSize = 20
        Me.SpliFl2.Size = New System.Drawing.Size(342, 328)
        Me.SpliFl2.SplitterDistance = 293
        Me.SpliFl2.TabIndex = 0
        '
        'FlTreeView
        '
        Me.FlTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlTreeView.Location = New System.Drawing.Point(0, 0)
        Me.FlTreeView.Name = "FlTreeView"
        Me.FlTreeView.Size = New System.Drawing.Size(342, 293)
        Me.FlTreeView.TabIndex = 4
        '
        'butFlSet
        '
        Me.butFlSet.Location = New System.Drawing.Point(129, 3)
        Me.butFlSet.Name = "butFlSet"
        Me.butFlSet.Size = New System.Drawing.Size(85, 21)
        Me.butFlSet.TabIndex = 2
        Me.butFlSet.Text = "设置"
        Me.butFlSet.UseVisualStyleBackColor = True
        '
        'SpliBottom
        '
        Me.SpliBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliBottom.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliBottom.IsSplitterFixed = True
        Me.SpliBottom.Location = New System.Drawing.Point(0, 0)
        Me.SpliBottom.Name = "SpliBottom"
        '
        'SpliBottom.Panel2
        '
        Me.SpliBottom.Panel2.Controls.Add(Me.butCancel)
        Me.SpliBottom.Panel2.Controls.Add(Me.butConfirm)
        Me.SpliBottom.Size = New System.Drawing.Size(610, 46)
        Me.SpliBottom.SplitterDistance = 420
        Me.SpliBottom.TabIndex = 0
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(87, 8)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(80, 23)
        Me.butCancel.TabIndex = 1
        Me.butCancel.Text = "关闭"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(3, 8)
        Me.butConfirm.Name = "butConfirm"
        Me.butConfirm.Size = New System.Drawing.Size(80, 23)
        Me.butConfirm.TabIndex = 0
        Me.butConfirm.Text = "数据检索"
        Me.butConfirm.UseVisualStyleBackColor = True
        '
        'forXxkXd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(610, 446)
        Me.Controls.Add(Me.SpliForm)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXxkXd"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "信息库向导"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliXxkFl.Panel1.ResumeLayout(False)
        Me.SpliXxkFl.Panel2.ResumeLayout(False)
        Me.SpliXxkFl.ResumeLayout(False)
        Me.SpliXmFl.Panel1.ResumeLayout(False)
        Me.SpliXmFl.Panel2.ResumeLayout(False)
        Me.SpliXmFl.ResumeLayout(False)
        Me.SpliXm.Panel1.ResumeLayout(False)
        Me.SpliXm.Panel1.PerformLayout()
        Me.SpliXm.Panel2.ResumeLayout(False)
        Me.SpliXm.ResumeLayout(False)
        Me.SpliXm2.Panel1.ResumeLayout(False)
        Me.SpliXm2.Panel2.ResumeLayout(False)
        Me.SpliXm2.ResumeLayout(False)
        Me.SpliFl.Panel1.ResumeLayout(False)
        Me.SpliFl.Panel1.PerformLayout()
        Me.SpliFl.Panel2.ResumeLayout(False)
        Me.SpliFl.ResumeLayout(False)
        Me.SpliFl2.Panel1.ResumeLayout(False)
        Me.SpliFl2.Panel2.ResumeLayout(False)
        Me.SpliFl2.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpliForm As System.Windows.Forms.SplitContainer
    Friend WithEvents SpliXxkFl As System.Windows.Forms.SplitContainer
    Friend WithEvents butXxkSet As dllLihe_cj.cjButton
    Friend WithEvents CjXxkCombo1 As StudFiles.cjXxkCombo
    Friend WithEvents SpliXmFl As System.Windows.Forms.SplitContainer
    Friend WithEvents SpliXm As System.Windows.Forms.SplitContainer
    Friend WithEvents labXxkXm As dllLihe_cj.cjLabel
    Friend WithEvents SpliXm2 As System.Windows.Forms.SplitContainer
    Friend WithEvents XmListBox As dllLihe_cj.cjListBox
    Friend WithEvents butXmSet As dllLihe_cj.cjButton
    Friend WithEvents SpliFl As System.Windows.Forms.SplitContainer
    Friend WithEvents labXxkFl As dllLihe_cj.cjLabel
    Friend WithEvents SpliFl2 As System.Windows.Forms.SplitContainer
    Friend WithEvents butFlSet As dllLihe_cj.cjButton
    Friend WithEvents FlTreeView As dllLihe_cj.cjTreeEdit
    Friend WithEvents SpliBottom As System.Windows.Forms.SplitContainer
    Friend WithEvents butCancel As dllLihe_cj.cjButton
    Friend WithEvents butConfirm As dllLihe_cj.cjButton
    Friend WithEvents butRefresh As dllLihe_cj.cjButton
End Class
