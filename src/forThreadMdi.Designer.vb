<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forThreadMdi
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
        Me.components = New System.ComponentModel.Container
        Me.Split1 = New System.Windows.Forms.SplitContainer
        Me.ediNote = New dllLihe_cj.cjEditBox
        Me.progressBarPanel = New System.Windows.Forms.Panel
        Me.labProgress = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.labNum = New dllLihe_cj.cjLabel
        Me.panNum = New System.Windows.Forms.Panel
        Me.labSencond = New dllLihe_cj.cjLabel
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        Me.progressBarPanel.SuspendLayout()
        Me.panNum.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.Split1)
        Me.SpliForm.Size = New System.Drawing.Size(474, 344)
        Me.SpliForm.SplitterDistance = 294
        '
        'SpliBottom
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.panNum)
        Me.SpliBottom.Size = New System.Drawing.Size(474, 46)
        Me.SpliBottom.SplitterDistance = 292
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-22, 11)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'Split1
        '
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.Split1.IsSplitterFixed = True
        Me.Split1.Location = New System.Drawing.Point(0, 0)
        Me.Split1.Name = "Split1"
        Me.Split1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.ediNote)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.Controls.Add(Me.progressBarPanel)
        Me.Split1.Panel2MinSize = 22
        Me.Split1.Size = New System.Drawing.Size(474, 294)
        Me.Split1.SplitterDistance = 268
        Me.Split1.TabIndex = 0
        '
        'ediNote
        '
        Me.ediNote.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ediNote.DetectUrls = False
        Me.ediNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ediNote.Location = New System.Drawing.Point(0, 0)
        Me.ediNote.Name = "ediNote"
        Me.ediNote.ReadOnly = True
        Me.ediNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.ediNote.ShowSelectionMargin = True
        Me.ediNote.Size = New System.Drawing.Size(474, 268)
        Me.ediNote.TabIndex = 6
        Me.ediNote.Text = ""
        '
        'progressBarPanel
        '
        Me.progressBarPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.progressBarPanel.Controls.Add(Me.labProgress)
        Me.progressBarPanel.Controls.Add(Me.ProgressBar1)
        Me.progressBarPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressBarPanel.Location = New System.Drawing.Point(0, 0)
        Me.progressBarPanel.Name = "progressBarPanel"
        Me.progressBarPanel.Size = New System.Drawing.Size(474, 22)
        Me.progressBarPanel.TabIndex = 11
        '
        'labProgress
        '
        Me.labProgress.AutoSize = True
        Me.labProgress.Location = New System.Drawing.Point(442, 2)
        Me.labProgress.Name = "labProgress"
        Me.labProgress.Size = New System.Drawing.Size(17, 12)
        Me.labProgress.TabIndex = 1
        Me.labProgress.Text = "0%"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(436, 18)
        Me.ProgressBar1.TabIndex = 0
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(2, 5)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "数量"
        '
        'labNum
        '
        Me.labNum.AutoSize = True
        Me.labNum.BackColor = System.Drawing.Color.Transparent
        Me.labNum.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNum.ForeColor = System.Drawing.Color.Green
        Me.labNum.Location = New System.Drawing.Point(33, 4)
        Me.labNum.Name = "labNum"
        Me.labNum.Size = New System.Drawing.Size(15, 14)
        Me.labNum.TabIndex = 1
        Me.labNum.Text = "0"
        '
        'panNum
        '
        Me.panNum.Controls.Add(Me.labSencond)
        Me.panNum.Controls.Add(Me.CjLabel3)
        Me.panNum.Controls.Add(Me.labNum)
        Me.panNum.Controls.Add(Me.CjLabel1)
        Me.panNum.Location = New System.Drawing.Point(9, 11)
        Me.panNum.Name = "panNum"
        Me.panNum.Size = New System.Drawing.Size(259, 23)
        Me.panNum.TabIndex = 2
        Me.panNum.Visible = False
        '
        'labSencond
        '
        Me.labSencond.AutoSize = True
        Me.labSencond.BackColor = System.Drawing.Color.Transparent
        Me.labSencond.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSencond.ForeColor = System.Drawing.Color.Green
        Me.labSencond.Location = New System.Drawing.Point(127, 4)
        Me.labSencond.Name = "labSencond"
        Me.labSencond.Size = New System.Drawing.Size(15, 14)
        Me.labSencond.TabIndex = 3
        Me.labSencond.Text = "0"
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(72, 5)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 2
        Me.CjLabel3.Text = "用时(秒)"
        '
        'forThreadMdi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(474, 344)
        Me.HelpButton = False
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.IsMdiContainer = True
        Me.MinimizeBox = True
        Me.Name = "forThreadMdi"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "线程窗体"
        Me.Controls.SetChildIndex(Me.SpliForm, 0)
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        Me.Split1.ResumeLayout(False)
        Me.progressBarPanel.ResumeLayout(False)
        Me.progressBarPanel.PerformLayout()
        Me.panNum.ResumeLayout(False)
        Me.panNum.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents progressBarPanel As System.Windows.Forms.Panel
    Friend WithEvents labProgress As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ediNote As dllLihe_cj.cjEditBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents labNum As dllLihe_cj.cjLabel
    Friend WithEvents panNum As System.Windows.Forms.Panel
    Friend WithEvents labSencond As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
End Class
