<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forCheckUpdate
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labVersion = New dllLihe_cj.cjLabel()
        Me.labCheckDate = New dllLihe_cj.cjLabel()
        Me.labMess = New dllLihe_cj.cjLabel()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labMess)
        Me.SpliForm.Panel1.Controls.Add(Me.labCheckDate)
        Me.SpliForm.Panel1.Controls.Add(Me.labVersion)
        Me.SpliForm.Size = New System.Drawing.Size(400, 210)
        Me.SpliForm.SplitterDistance = 160
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(400, 46)
        Me.SpliBottom.SplitterDistance = 224
        '
        'butConfirm
        '
        Me.butConfirm.Text = "检查升级"
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'labVersion
        '
        Me.labVersion.AutoSize = True
        Me.labVersion.Location = New System.Drawing.Point(20, 20)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.TabIndex = 0
        '
        'labCheckDate
        '
        Me.labCheckDate.AutoSize = True
        Me.labCheckDate.Location = New System.Drawing.Point(20, 44)
        Me.labCheckDate.Name = "labCheckDate"
        Me.labCheckDate.TabIndex = 1
        '
        'labMess
        '
        Me.labMess.ForeColor = System.Drawing.Color.DarkRed
        Me.labMess.Location = New System.Drawing.Point(20, 76)
        Me.labMess.Name = "labMess"
        Me.labMess.Size = New System.Drawing.Size(360, 70)
        Me.labMess.TabIndex = 2
        Me.labMess.Text = "点击‘检查升级’，从升级网站检查本软件是否有新版本。"
        '
        'forCheckUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(400, 210)
        Me.Name = "forCheckUpdate"
        Me.Text = "检查升级"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labVersion As dllLihe_cj.cjLabel
    Friend WithEvents labCheckDate As dllLihe_cj.cjLabel
    Friend WithEvents labMess As dllLihe_cj.cjLabel
End Class
