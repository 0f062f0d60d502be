<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forDataConll_1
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
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.CjFolderBrowser1 = New dllLihe_cj2.cjFolderBrowser()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjFolderBrowser1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Size = New System.Drawing.Size(460, 150)
        Me.SpliForm.SplitterDistance = 100
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(460, 46)
        Me.SpliBottom.SplitterDistance = 284
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(14, 20)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "数据集名称"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Location = New System.Drawing.Point(90, 16)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.Size = New System.Drawing.Size(200, 21)
        Me.CjTextBox1.TabIndex = 1
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.Location = New System.Drawing.Point(14, 56)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "数据集路径"
        '
        'CjFolderBrowser1
        '
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(90, 50)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(356, 26)
        Me.CjFolderBrowser1.TabIndex = 3
        '
        'forDataConll_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(460, 150)
        Me.Name = "forDataConll_1"
        Me.Text = "数据集"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjFolderBrowser1 As dllLihe_cj2.cjFolderBrowser
End Class
