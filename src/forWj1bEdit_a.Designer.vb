<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj1bEdit_a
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
        Me.combSxmc = New dllLihe_cj.cjComboBox()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliForm.Panel1.Controls.Add(Me.combSxmc)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Size = New System.Drawing.Size(380, 340)
        Me.SpliForm.SplitterDistance = 290
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(380, 46)
        Me.SpliBottom.SplitterDistance = 204
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(14, 16)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "字段名称"
        '
        'combSxmc
        '
        Me.combSxmc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSxmc.Location = New System.Drawing.Point(80, 12)
        Me.combSxmc.MaxDropDownItems = 12
        Me.combSxmc.Name = "combSxmc"
        Me.combSxmc.Size = New System.Drawing.Size(200, 20)
        Me.combSxmc.TabIndex = 1
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(14, 44)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "每行一项：第一行为初始值，其余各行为可选项"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.AcceptsReturn = True
        Me.CjTextBox1.Location = New System.Drawing.Point(14, 64)
        Me.CjTextBox1.Multiline = True
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.CjTextBox1.Size = New System.Drawing.Size(352, 212)
        Me.CjTextBox1.TabIndex = 3
        Me.CjTextBox1.WordWrap = False
        '
        'forWj1bEdit_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(380, 340)
        Me.Name = "forWj1bEdit_a"
        Me.Text = "初始值及可选项"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents combSxmc As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
End Class
