<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class for_NewFile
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
        Me.butSXMB = New dllLihe_cj.cjButton '字段字典
        Me.butAddLj = New dllLihe_cj.cjButton '附件管理
        Me.butZYS = New dllLihe_cj.cjButton '字颜色
        Me.butNext = New dllLihe_cj.cjButton
        Me.CjPanel1 = New dllLihe_cj.cjPanel
        Me.SpliXxkFl = New dllLihe_cj.cjSplitCont
        Me.butMultSel = New dllLihe_cj.cjButton
        Me.CjXxk_FlCombo1 = New cjXxkFlCombo
        Me.SpliForm1 = New dllLihe_cj.cjSplitCont
        Me.CjWjdj1 = New dllLihe_cj2.cjWjdj
        Me.Label1 = New System.Windows.Forms.Label
        Me.panBz = New dllLihe_cj.cjPanel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.SpliXxkFl.Panel1.SuspendLayout()
        Me.SpliXxkFl.Panel2.SuspendLayout()
        Me.SpliXxkFl.SuspendLayout()
        Me.SpliForm1.Panel1.SuspendLayout()
        Me.SpliForm1.Panel2.SuspendLayout()
        Me.SpliForm1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SpliForm.Panel1.Controls.Add(Me.SpliForm1)
        Me.SpliForm.Size = New System.Drawing.Size(610, 446)
        Me.SpliForm.SplitterDistance = 394
        Me.SpliForm.SplitterWidth = 5
        '
        'SpliBottom
        '
        Me.SpliBottom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SpliBottom.Panel1.Controls.Add(Me.butNext)
        Me.SpliBottom.Panel1.Controls.Add(Me.butSXMB)
        Me.SpliBottom.Panel1.Controls.Add(Me.butAddLj)
        Me.SpliBottom.Panel1.Controls.Add(Me.butZYS)
        Me.SpliBottom.Panel2MinSize = 166
        Me.SpliBottom.Size = New System.Drawing.Size(610, 47)
        Me.SpliBottom.SplitterDistance = 436
        Me.SpliBottom.SplitterWidth = 5
        '
        'butConfirm
        '
        Me.butConfirm.Enabled = False
        Me.butConfirm.Location = New System.Drawing.Point(0, 11)
        Me.butConfirm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butConfirm.Text = "保存关闭"
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(78, 11)
        Me.butCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        '
        'butSXMB
        '
        Me.butSXMB.Location = New System.Drawing.Point(11, 11)
        Me.butSXMB.Margin = New System.Windows.Forms.Padding(0)
        Me.butSXMB.Name = "butSXMB"
        Me.butSXMB.Size = New System.Drawing.Size(66, 23)
        Me.butSXMB.TabIndex = 45
        Me.butSXMB.Text = "字段字典"
        Me.butSXMB.UseVisualStyleBackColor = True
        '
        'butAddLj
        '
        Me.butAddLj.Location = New System.Drawing.Point(143, 11)
        Me.butAddLj.Margin = New System.Windows.Forms.Padding(0)
        Me.butAddLj.Name = "butAddLj"
        Me.butAddLj.Size = New System.Drawing.Size(66, 23)
        Me.butAddLj.TabIndex = 44
        Me.butAddLj.Text = "附件管理"
        Me.butAddLj.UseVisualStyleBackColor = True
        '
        'butZYS
        '
        Me.butZYS.Location = New System.Drawing.Point(77, 11)
        Me.butZYS.Margin = New System.Windows.Forms.Padding(0)
        Me.butZYS.Name = "butZYS"
        Me.butZYS.Size = New System.Drawing.Size(66, 23)
        Me.butZYS.TabIndex = 42
        Me.butZYS.Text = "字颜色"
        Me.butZYS.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(209, 11)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(66, 23)
        Me.butNext.TabIndex = 47
        Me.butNext.Text = "下一个"
        Me.butNext.UseVisualStyleBackColor = True
        '
        'CjPanel1
        '
        Me.CjPanel1.AutoScroll = True
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.panBz)
        Me.CjPanel1.Controls.Add(Me.Label1)
        Me.CjPanel1.Controls.Add(Me.CjWjdj1)
        Me.CjPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjPanel1.Location = New System.Drawing.Point(0, 0)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(610, 347)
        Me.CjPanel1.TabIndex = 2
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
        Me.SpliXxkFl.SplitterDistance = 553
        Me.SpliXxkFl.TabIndex = 0
        '
        'butMultSel
        '
        Me.butMultSel.Location = New System.Drawing.Point(-1, 18)
        Me.butMultSel.Name = "butMultSel"
        Me.butMultSel.Size = New System.Drawing.Size(48, 22)
        Me.butMultSel.TabIndex = 44
        Me.butMultSel.Text = "复选"
        Me.butMultSel.UseVisualStyleBackColor = True
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(553, 43)
        Me.CjXxk_FlCombo1.TabIndex = 43
        Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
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
        Me.SpliForm1.Panel2.Controls.Add(Me.CjPanel1)
        Me.SpliForm1.Size = New System.Drawing.Size(610, 394)
        Me.SpliForm1.SplitterDistance = 43
        Me.SpliForm1.TabIndex = 0
        '
        'CjWjdj1
        '
        Me.CjWjdj1.BackColor = System.Drawing.Color.Transparent
        Me.CjWjdj1.Location = New System.Drawing.Point(0, 12)
        Me.CjWjdj1.Margin = New System.Windows.Forms.Padding(4)
        Me.CjWjdj1.Name = "CjWjdj1"
        Me.CjWjdj1.Size = New System.Drawing.Size(223, 24)
        Me.CjWjdj1.TabIndex = 1
        Me.CjWjdj1.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 9)
        Me.Label1.TabIndex = 3
        '
        'panBz
        '
        Me.panBz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panBz.Location = New System.Drawing.Point(49, 192)
        Me.panBz.Margin = New System.Windows.Forms.Padding(0)
        Me.panBz.Name = "panBz"
        Me.panBz.Size = New System.Drawing.Size(520, 137)
        Me.panBz.TabIndex = 4
        '
        'for_NewFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(610, 446)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "for_NewFile"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "for_NewFil1"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.CjPanel1.ResumeLayout(False)
        Me.SpliXxkFl.Panel1.ResumeLayout(False)
        Me.SpliXxkFl.Panel2.ResumeLayout(False)
        Me.SpliXxkFl.ResumeLayout(False)
        Me.SpliForm1.Panel1.ResumeLayout(False)
        Me.SpliForm1.Panel2.ResumeLayout(False)
        Me.SpliForm1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents butSXMB As dllLihe_cj.cjButton '字段字典
    Protected WithEvents butAddLj As dllLihe_cj.cjButton '附件管理
    Protected WithEvents butZYS As dllLihe_cj.cjButton '字颜色
    Protected WithEvents butNext As dllLihe_cj.cjButton
    Protected WithEvents SpliForm1 As dllLihe_cj.cjSplitCont
    Friend WithEvents SpliXxkFl As dllLihe_cj.cjSplitCont
    Friend WithEvents CjXxk_FlCombo1 As cjXxkFlCombo
    Friend WithEvents butMultSel As dllLihe_cj.cjButton
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents panBz As dllLihe_cj.cjPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjWjdj1 As dllLihe_cj2.cjWjdj

End Class
