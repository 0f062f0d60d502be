<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWjnrQx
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
        Me.labTitle = New dllLihe_cj.cjLabel()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.texWjId = New dllLihe_cj.cjTextBox()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.texWjId)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Panel1.Controls.Add(Me.labTitle)
        Me.SpliForm.Size = New System.Drawing.Size(380, 170)
        Me.SpliForm.SplitterDistance = 120
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(380, 46)
        Me.SpliBottom.SplitterDistance = 204
        '
        'labTitle
        '
        Me.labTitle.ForeColor = System.Drawing.Color.DarkGreen
        Me.labTitle.Location = New System.Drawing.Point(14, 12)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(352, 36)
        Me.labTitle.TabIndex = 0
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(14, 62)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.TabIndex = 1
        Me.CjLabel1.Text = "记录标识（访问码）"
        '
        'texWjId
        '
        Me.texWjId.Location = New System.Drawing.Point(14, 82)
        Me.texWjId.Name = "texWjId"
        Me.texWjId.Size = New System.Drawing.Size(352, 21)
        Me.texWjId.TabIndex = 2
        '
        'forWjnrQx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(380, 170)
        Me.Name = "forWjnrQx"
        Me.Text = "记录访问码"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labTitle As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents texWjId As dllLihe_cj.cjTextBox
End Class
