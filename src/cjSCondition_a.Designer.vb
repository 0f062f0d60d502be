Imports dllCommon_cj

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition_a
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
        Me.CjSCondition1 = New StudFiles.cjSCondition
        Me.CjSCondition2 = New StudFiles.cjSCondition
        Me.combCondiRela2 = New dllLihe_cj.cjComboBox
        Me.CjSCondition3 = New StudFiles.cjSCondition
        Me.combCondiRela3 = New dllLihe_cj.cjComboBox
        Me.CjSCondition4 = New StudFiles.cjSCondition
        Me.combCondiRela4 = New dllLihe_cj.cjComboBox
        Me.CjSCondition5 = New StudFiles.cjSCondition
        Me.combCondiRela5 = New dllLihe_cj.cjComboBox
        Me.SuspendLayout()
        '
        'CjSCondition1
        '
        Me.CjSCondition1.BackColor = System.Drawing.Color.Transparent
        Me.CjSCondition1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition1.Location = New System.Drawing.Point(0, 0)
        Me.CjSCondition1.Name = "CjSCondition1"
        Me.CjSCondition1.Size = New System.Drawing.Size(515, 58)
        Me.CjSCondition1.TabIndex = 17
        '
        'CjSCondition2
        '
        Me.CjSCondition2.BackColor = System.Drawing.Color.Transparent
        Me.CjSCondition2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition2.Location = New System.Drawing.Point(0, 87)
        Me.CjSCondition2.Name = "CjSCondition2"
        Me.CjSCondition2.Size = New System.Drawing.Size(515, 58)
        Me.CjSCondition2.TabIndex = 19
        Me.CjSCondition2.Visible = False
        '
        'combCondiRela2
        '
        Me.combCondiRela2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combCondiRela2.FormattingEnabled = True
        Me.combCondiRela2.Location = New System.Drawing.Point(3, 64)
        Me.combCondiRela2.MaxDropDownItems = 12
        Me.combCondiRela2.Name = "combCondiRela2"
        Me.combCondiRela2.Size = New System.Drawing.Size(53, 20)
        Me.combCondiRela2.TabIndex = 18
        '
        'CjSCondition3
        '
        Me.CjSCondition3.BackColor = System.Drawing.Color.Transparent
        Me.CjSCondition3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition3.Location = New System.Drawing.Point(0, 174)
        Me.CjSCondition3.Name = "CjSCondition3"
        Me.CjSCondition3.Size = New System.Drawing.Size(515, 58)
        Me.CjSCondition3.TabIndex = 21
        Me.CjSCondition3.Visible = False
        '
        'combCondiRela3
        '
        Me.combCondiRela3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combCondiRela3.FormattingEnabled = True
        Me.combCondiRela3.Location = New System.Drawing.Point(3, 151)
        Me.combCondiRela3.MaxDropDownItems = 12
        Me.combCondiRela3.Name = "combCondiRela3"
        Me.combCondiRela3.Size = New System.Drawing.Size(53, 20)
        Me.combCondiRela3.TabIndex = 20
        '
        'CjSCondition4
        '
        Me.CjSCondition4.BackColor = System.Drawing.Color.Transparent
        Me.CjSCondition4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition4.Location = New System.Drawing.Point(0, 261)
        Me.CjSCondition4.Name = "CjSCondition4"
        Me.CjSCondition4.Size = New System.Drawing.Size(515, 58)
        Me.CjSCondition4.TabIndex = 23
        Me.CjSCondition4.Visible = False
        '
        'combCondiRela4
        '
        Me.combCondiRela4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combCondiRela4.FormattingEnabled = True
        Me.combCondiRela4.Location = New System.Drawing.Point(3, 238)
        Me.combCondiRela4.MaxDropDownItems = 12
        Me.combCondiRela4.Name = "combCondiRela4"
        Me.combCondiRela4.Size = New System.Drawing.Size(53, 20)
        Me.combCondiRela4.TabIndex = 22
        '
        'CjSCondition5
        '
        Me.CjSCondition5.BackColor = System.Drawing.Color.Transparent
        Me.CjSCondition5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition5.Location = New System.Drawing.Point(0, 348)
        Me.CjSCondition5.Name = "CjSCondition5"
        Me.CjSCondition5.Size = New System.Drawing.Size(515, 58)
        Me.CjSCondition5.TabIndex = 25
        Me.CjSCondition5.Visible = False
        '
        'combCondiRela5
        '
        Me.combCondiRela5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combCondiRela5.FormattingEnabled = True
        Me.combCondiRela5.Location = New System.Drawing.Point(3, 325)
        Me.combCondiRela5.MaxDropDownItems = 12
        Me.combCondiRela5.Name = "combCondiRela5"
        Me.combCondiRela5.Size = New System.Drawing.Size(53, 20)
        Me.combCondiRela5.TabIndex = 24
        '
        'cjSCondition_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjSCondition1)
        Me.Controls.Add(Me.combCondiRela2)
        Me.Controls.Add(Me.CjSCondition2)
        Me.Controls.Add(Me.combCondiRela3)
        Me.Controls.Add(Me.CjSCondition3)
        Me.Controls.Add(Me.combCondiRela4)
        Me.Controls.Add(Me.CjSCondition4)
        Me.Controls.Add(Me.combCondiRela5)
        Me.Controls.Add(Me.CjSCondition5)
        Me.Name = "cjSCondition_a"
        Me.Size = New System.Drawing.Size(517, 432)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjSCondition1 As StudFiles.cjSCondition
    Friend WithEvents CjSCondition2 As StudFiles.cjSCondition
    Friend WithEvents combCondiRela2 As dllLihe_cj.cjComboBox
    Friend WithEvents CjSCondition3 As StudFiles.cjSCondition
    Friend WithEvents combCondiRela3 As dllLihe_cj.cjComboBox
    Friend WithEvents CjSCondition4 As StudFiles.cjSCondition
    Friend WithEvents combCondiRela4 As dllLihe_cj.cjComboBox
    Friend WithEvents CjSCondition5 As StudFiles.cjSCondition
    Friend WithEvents combCondiRela5 As dllLihe_cj.cjComboBox

End Class
