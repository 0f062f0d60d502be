<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forStartPW
    Inherits dllLihe_cj2.for_Model1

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
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.CjLabel3 = New dllLihe_cj.cjLabel()
        Me.texMm = New dllLihe_cj.cjTextBox()
        Me.combSjj = New dllLihe_cj.cjComboBox()
        Me.butSjjSet = New dllLihe_cj.cjButton()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(199, 139)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(9, 124)
        Me.cjLine1.Size = New System.Drawing.Size(374, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(117, 139)
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(12, 16)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 12
        Me.CjLabel1.Text = "数据集名称"
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(12, 49)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 16
        Me.CjLabel3.Text = "启动密码"
        '
        'texMm
        '
        Me.texMm.Location = New System.Drawing.Point(81, 46)
        Me.texMm.Name = "texMm"
        Me.texMm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texMm.Size = New System.Drawing.Size(120, 21)
        Me.texMm.TabIndex = 17
        '
        'combSjj
        '
        Me.combSjj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSjj.FormattingEnabled = True
        Me.combSjj.Location = New System.Drawing.Point(81, 13)
        Me.combSjj.MaxDropDownItems = 12
        Me.combSjj.Name = "combSjj"
        Me.combSjj.Size = New System.Drawing.Size(240, 20)
        Me.combSjj.TabIndex = 18
        '
        'butSjjSet
        '
        Me.butSjjSet.Location = New System.Drawing.Point(327, 13)
        Me.butSjjSet.Name = "butSjjSet"
        Me.butSjjSet.Size = New System.Drawing.Size(55, 21)
        Me.butSjjSet.TabIndex = 19
        Me.butSjjSet.Text = "设置"
        Me.butSjjSet.UseVisualStyleBackColor = True
        '
        'forStartPW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(390, 176)
        Me.Controls.Add(Me.butSjjSet)
        Me.Controls.Add(Me.combSjj)
        Me.Controls.Add(Me.texMm)
        Me.Controls.Add(Me.CjLabel3)
        Me.Controls.Add(Me.CjLabel1)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forStartPW"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "数据集和启动密码"
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.CjLabel1, 0)
        Me.Controls.SetChildIndex(Me.CjLabel3, 0)
        Me.Controls.SetChildIndex(Me.texMm, 0)
        Me.Controls.SetChildIndex(Me.combSjj, 0)
        Me.Controls.SetChildIndex(Me.butSjjSet, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents texMm As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents combSjj As dllLihe_cj.cjComboBox
    Friend WithEvents butSjjSet As dllLihe_cj.cjButton

End Class
