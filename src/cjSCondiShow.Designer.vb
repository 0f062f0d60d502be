<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondiShow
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CjLabel3 = New dllLihe_cj.cjLabel
        Me.CjTextBox2 = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkRed
        Me.CjLabel3.Location = New System.Drawing.Point(154, 20)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel3.TabIndex = 4
        Me.CjLabel3.Text = "或"
        '
        'CjTextBox2
        '
        Me.CjTextBox2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.CjTextBox2.Location = New System.Drawing.Point(173, 15)
        Me.CjTextBox2.Name = "CjTextBox2"
        Me.CjTextBox2.Size = New System.Drawing.Size(150, 21)
        Me.CjTextBox2.TabIndex = 3
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(174, 0)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "CjLabel2"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.CjTextBox1.Location = New System.Drawing.Point(0, 15)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.Size = New System.Drawing.Size(150, 21)
        Me.CjTextBox1.TabIndex = 1
        Me.CjTextBox1.Text = "2007-01-02 ～ 2007-01-02"
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(1, 0)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "CjLabel1"
        '
        'cjSCondiShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.CjLabel3)
        Me.Controls.Add(Me.CjTextBox2)
        Me.Controls.Add(Me.CjLabel2)
        Me.Controls.Add(Me.CjTextBox1)
        Me.Controls.Add(Me.CjLabel1)
        Me.Name = "cjSCondiShow"
        Me.Size = New System.Drawing.Size(328, 39)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjTextBox2 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
