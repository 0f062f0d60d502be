<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXxkFlCombo_b
    Inherits cjXxkFlCombo

    'Control 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cjXxkFlCombo_b))
        Me.butXxkFl = New dllLihe_cj.cjButton
        Me.SplCont_XxkFl.Panel1.SuspendLayout()
        Me.SplCont_XxkFl.Panel2.SuspendLayout()
        Me.SplCont_XxkFl.SuspendLayout()
        Me.SplCont_XmFl.Panel1.SuspendLayout()
        Me.SplCont_XmFl.Panel2.SuspendLayout()
        Me.SplCont_XmFl.SuspendLayout()
        Me.SuspendLayout()
        '
        'CjComboBox2
        '
        Me.CjComboBox2.Size = New System.Drawing.Size(216, 20)
        '
        'SplCont_XxkFl
        '
        Me.SplCont_XxkFl.Dock = System.Windows.Forms.DockStyle.None
        Me.SplCont_XxkFl.Location = New System.Drawing.Point(23, 0)
        Me.SplCont_XxkFl.Panel1Collapsed = True
        Me.SplCont_XxkFl.Size = New System.Drawing.Size(220, 43)
        '
        'SplCont_XmFl
        '
        Me.SplCont_XmFl.Panel1Collapsed = True
        Me.SplCont_XmFl.Size = New System.Drawing.Size(220, 43)
        '
        'butXxkFl
        '
        Me.butXxkFl.Dock = System.Windows.Forms.DockStyle.Left
        Me.butXxkFl.Image = CType(resources.GetObject("butXxkFl.Image"), System.Drawing.Image)
        Me.butXxkFl.Location = New System.Drawing.Point(0, 0)
        Me.butXxkFl.Name = "butXxkFl"
        Me.butXxkFl.Size = New System.Drawing.Size(23, 43)
        Me.butXxkFl.TabIndex = 2
        Me.butXxkFl.UseVisualStyleBackColor = True
        '
        'cjXxkFlCombo_b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScroll = True
        Me.Controls.Add(Me.butXxkFl)
        Me.Name = "cjXxkFlCombo_b"
        Me.Size = New System.Drawing.Size(244, 43)
        Me.Controls.SetChildIndex(Me.SplCont_XxkFl, 0)
        Me.Controls.SetChildIndex(Me.butXxkFl, 0)
        Me.SplCont_XxkFl.Panel1.ResumeLayout(False)
        Me.SplCont_XxkFl.Panel1.PerformLayout()
        Me.SplCont_XxkFl.Panel2.ResumeLayout(False)
        Me.SplCont_XxkFl.ResumeLayout(False)
        Me.SplCont_XmFl.Panel1.ResumeLayout(False)
        Me.SplCont_XmFl.Panel1.PerformLayout()
        Me.SplCont_XmFl.Panel2.ResumeLayout(False)
        Me.SplCont_XmFl.Panel2.PerformLayout()
        Me.SplCont_XmFl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butXxkFl As dllLihe_cj.cjButton


End Class
