<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjFjTextView
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panTop = New dllLihe_cj.cjPanel()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.combFj = New dllLihe_cj.cjComboBox()
        Me.butOpen = New dllLihe_cj.cjButton()
        Me.butText = New dllLihe_cj.cjButton()
        Me.butAdd = New dllLihe_cj.cjButton()
        Me.butEnlarge = New dllLihe_cj.cjButton()
        Me.picPrev = New System.Windows.Forms.PictureBox()
        Me.texPrev = New dllLihe_cj.cjTextBox()
        Me.panTop.SuspendLayout()
        CType(Me.picPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjLabel1, Me.combFj, Me.butOpen, Me.butText, Me.butAdd, Me.butEnlarge})
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(420, 28)
        Me.panTop.TabIndex = 0
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(3, 8)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "附件"
        '
        'combFj
        '
        Me.combFj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combFj.Location = New System.Drawing.Point(36, 4)
        Me.combFj.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.combFj.Name = "combFj"
        Me.combFj.Size = New System.Drawing.Size(176, 20)
        Me.combFj.TabIndex = 0
        '
        'butOpen, butText, butAdd, butEnlarge
        '
        Me.butOpen.Location = New System.Drawing.Point(216, 3)
        Me.butOpen.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(48, 23)
        Me.butOpen.TabIndex = 1
        Me.butOpen.Text = "打开"
        Me.butText.Location = New System.Drawing.Point(266, 3)
        Me.butText.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.butText.Name = "butText"
        Me.butText.Size = New System.Drawing.Size(48, 23)
        Me.butText.TabIndex = 2
        Me.butText.Text = "文本"
        Me.butAdd.Location = New System.Drawing.Point(316, 3)
        Me.butAdd.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(48, 23)
        Me.butAdd.TabIndex = 3
        Me.butAdd.Text = "添加"
        Me.butEnlarge.Location = New System.Drawing.Point(366, 3)
        Me.butEnlarge.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.butEnlarge.Name = "butEnlarge"
        Me.butEnlarge.Size = New System.Drawing.Size(48, 23)
        Me.butEnlarge.TabIndex = 4
        Me.butEnlarge.Text = "放大"
        '
        'picPrev
        '
        Me.picPrev.BackColor = System.Drawing.Color.White
        Me.picPrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPrev.Name = "picPrev"
        Me.picPrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPrev.TabStop = False
        '
        'texPrev
        '
        Me.texPrev.BackColor = System.Drawing.Color.White
        Me.texPrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.texPrev.Multiline = True
        Me.texPrev.Name = "texPrev"
        Me.texPrev.ReadOnly = True
        Me.texPrev.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.texPrev.TabIndex = 1
        Me.texPrev.Visible = False
        '
        'cjFjTextView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picPrev)
        Me.Controls.Add(Me.texPrev)
        Me.Controls.Add(Me.panTop)
        Me.Name = "cjFjTextView"
        Me.Size = New System.Drawing.Size(420, 240)
        Me.panTop.ResumeLayout(False)
        Me.panTop.PerformLayout()
        CType(Me.picPrev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As dllLihe_cj.cjPanel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents combFj As dllLihe_cj.cjComboBox
    Friend WithEvents butOpen As dllLihe_cj.cjButton
    Friend WithEvents butText As dllLihe_cj.cjButton
    Friend WithEvents butAdd As dllLihe_cj.cjButton
    Friend WithEvents butEnlarge As dllLihe_cj.cjButton
    Friend WithEvents picPrev As System.Windows.Forms.PictureBox
    Friend WithEvents texPrev As dllLihe_cj.cjTextBox
End Class
