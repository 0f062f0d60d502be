<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjXxkXmCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjComboBox0 = New dllLihe_cj.cjComboBox
        Me.labXmmc = New dllLihe_cj.cjLabel
        Me.CjComboBox1 = New dllLihe_cj.cjComboBox
        Me.labXxkmc = New dllLihe_cj.cjLabel
        Me.SuspendLayout()
        '
        'CjComboBox0
        '
        Me.CjComboBox0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox0.FormattingEnabled = True
        Me.CjComboBox0.Location = New System.Drawing.Point(96, 0)
        Me.CjComboBox0.MaxDropDownItems = 12
        Me.CjComboBox0.Name = "CjComboBox0"
        Me.CjComboBox0.Size = New System.Drawing.Size(176, 20)
        Me.CjComboBox0.TabIndex = 27
        '
        'labXmmc
        '
        Me.labXmmc.BackColor = System.Drawing.Color.Transparent
        Me.labXmmc.Location = New System.Drawing.Point(0, 30)
        Me.labXmmc.Name = "labXmmc"
        Me.labXmmc.Size = New System.Drawing.Size(90, 12)
        Me.labXmmc.TabIndex = 26
        Me.labXmmc.Text = "数据表名称"
        Me.labXmmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(96, 26)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(176, 20)
        Me.CjComboBox1.TabIndex = 25
        '
        'labXxkmc
        '
        Me.labXxkmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxkmc.Location = New System.Drawing.Point(0, 4)
        Me.labXxkmc.Name = "labXxkmc"
        Me.labXxkmc.Size = New System.Drawing.Size(90, 12)
        Me.labXxkmc.TabIndex = 28
        Me.labXxkmc.Text = "信息库名称"
        Me.labXxkmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cjXxkXmCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjComboBox0)
        Me.Controls.Add(Me.labXmmc)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.labXxkmc)
        Me.Name = "cjXxkXmCombo"
        Me.Size = New System.Drawing.Size(280, 51)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CjComboBox0 As dllLihe_cj.cjComboBox
    Public WithEvents labXmmc As dllLihe_cj.cjLabel
    Public WithEvents CjComboBox1 As dllLihe_cj.cjComboBox
    Public WithEvents labXxkmc As dllLihe_cj.cjLabel

End Class
