<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forRegistWeb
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
        Me.texSbm = New dllLihe_cj.cjTextBox()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.texRjmm = New dllLihe_cj.cjTextBox()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.combZcwz = New dllLihe_cj.cjComboBox()
        Me.CjLabel4 = New dllLihe_cj.cjLabel()
        Me.SuspendLayout()
        '
        'cjline1
        '
        Me.cjLine1.Location = New System.Drawing.Point(7, 258)
        Me.cjLine1.Size = New System.Drawing.Size(400, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(129, 273)
        Me.butConfirm.Text = "联网注册"
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(210, 273)
        '
        'texSbm
        '
        Me.texSbm.Location = New System.Drawing.Point(78, 12)
        Me.texSbm.Name = "texSbm"
        Me.texSbm.ReadOnly = True
        Me.texSbm.Size = New System.Drawing.Size(216, 21)
        Me.texSbm.TabIndex = 13
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(34, 15)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel1.TabIndex = 12
        Me.CjLabel1.Text = "识别码"
        '
        'texRjmm
        '
        Me.texRjmm.Location = New System.Drawing.Point(78, 66)
        Me.texRjmm.Name = "texRjmm"
        Me.texRjmm.Size = New System.Drawing.Size(216, 21)
        Me.texRjmm.TabIndex = 15
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(22, 69)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 14
        Me.CjLabel2.Text = "软件密码"
        '
        'combZcwz
        '
        Me.combZcwz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combZcwz.FormattingEnabled = True
        Me.combZcwz.Location = New System.Drawing.Point(78, 40)
        Me.combZcwz.MaxDropDownItems = 12
        Me.combZcwz.Name = "combZcwz"
        Me.combZcwz.Size = New System.Drawing.Size(216, 20)
        Me.combZcwz.TabIndex = 18
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.Location = New System.Drawing.Point(22, 43)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 19
        Me.CjLabel4.Text = "注册网站"
        '
        'forRegistWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(414, 308)
        Me.Controls.Add(Me.CjLabel4)
        Me.Controls.Add(Me.combZcwz)
        Me.Controls.Add(Me.texRjmm)
        Me.Controls.Add(Me.CjLabel2)
        Me.Controls.Add(Me.texSbm)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "forRegistWeb"
        Me.Text = "联网注册"
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.CjLabel1, 0)
        Me.Controls.SetChildIndex(Me.texSbm, 0)
        Me.Controls.SetChildIndex(Me.CjLabel2, 0)
        Me.Controls.SetChildIndex(Me.texRjmm, 0)
        Me.Controls.SetChildIndex(Me.combZcwz, 0)
        Me.Controls.SetChildIndex(Me.CjLabel4, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents texSbm As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents texRjmm As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents combZcwz As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
End Class
