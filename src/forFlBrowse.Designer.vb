<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFlBrowse
    Inherits System.Windows.Forms.Form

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
        Me.FlTreeView = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'FlTreeView
        '
        Me.FlTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlTreeView.HideSelection = False
        Me.FlTreeView.Name = "FlTreeView"
        Me.FlTreeView.TabIndex = 0
        '
        'forFlBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 360)
        Me.Controls.Add(Me.FlTreeView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "forFlBrowse"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "文件分类"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlTreeView As System.Windows.Forms.TreeView
End Class
