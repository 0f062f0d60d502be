<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileProperty
    Inherits StudFiles.for_NewFile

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

        Me.butCopy = New dllLihe_cj.cjButton
        Me.butWjId = New dllLihe_cj.cjButton
        Me.SpliForm1.SuspendLayout()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliBottom.Panel1
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.butWjId)
        Me.SpliBottom.Panel1.Controls.Add(Me.butCopy)
        '
        'butCopy
        '
        Me.butCopy.Location = New System.Drawing.Point(275, 11)
        Me.butCopy.Margin = New System.Windows.Forms.Padding(0)
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(66, 23)
        Me.butCopy.TabIndex = 46
        Me.butCopy.Text = "另存文件"
        Me.butCopy.UseVisualStyleBackColor = True
        '
        'butWjId
        '
        Me.butWjId.Enabled = False
        Me.butWjId.Location = New System.Drawing.Point(341, 11)
        Me.butWjId.Margin = New System.Windows.Forms.Padding(0)
        Me.butWjId.Name = "butWjId"
        Me.butWjId.Size = New System.Drawing.Size(66, 23)
        Me.butWjId.TabIndex = 47
        Me.butWjId.Text = "文件标识"
        Me.butWjId.UseVisualStyleBackColor = True
        '
        'forFileProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(610, 446)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forFileProperty"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "forFileProperty"
        Me.SpliForm1.ResumeLayout(False)
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents butCopy As dllLihe_cj.cjButton
    Protected WithEvents butWjId As dllLihe_cj.cjButton
End Class
