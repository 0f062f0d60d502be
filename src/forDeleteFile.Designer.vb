<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forDeleteFile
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
        Me.labNote = New dllLihe_cj.cjLabel()
        Me.panScope = New dllLihe_cj.cjPanel()
        Me.radiSelF = New dllLihe_cj.cjRadioButton()
        Me.radiAllF = New dllLihe_cj.cjRadioButton()
        Me.panMode = New dllLihe_cj.cjPanel()
        Me.radiWaste = New dllLihe_cj.cjRadioButton()
        Me.radiDelete = New dllLihe_cj.cjRadioButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.panScope.SuspendLayout()
        Me.panMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.panMode)
        Me.SpliForm.Panel1.Controls.Add(Me.panScope)
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Size = New System.Drawing.Size(400, 250)
        Me.SpliForm.SplitterDistance = 200
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(400, 46)
        Me.SpliBottom.SplitterDistance = 224
        '
        'butConfirm
        '
        Me.butConfirm.Text = "删除"
        '
        'labNote
        '
        Me.labNote.ForeColor = System.Drawing.Color.DarkRed
        Me.labNote.Location = New System.Drawing.Point(14, 12)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(372, 36)
        Me.labNote.TabIndex = 0
        '
        'panScope
        '
        Me.panScope.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panScope.Controls.Add(Me.radiAllF)
        Me.panScope.Controls.Add(Me.radiSelF)
        Me.panScope.Location = New System.Drawing.Point(14, 56)
        Me.panScope.Name = "panScope"
        Me.panScope.Size = New System.Drawing.Size(372, 56)
        Me.panScope.TabIndex = 1
        '
        'radiSelF
        '
        Me.radiSelF.AutoSize = True
        Me.radiSelF.Location = New System.Drawing.Point(10, 8)
        Me.radiSelF.Name = "radiSelF"
        Me.radiSelF.TabIndex = 0
        Me.radiSelF.Text = "选中的记录"
        '
        'radiAllF
        '
        Me.radiAllF.AutoSize = True
        Me.radiAllF.Location = New System.Drawing.Point(10, 30)
        Me.radiAllF.Name = "radiAllF"
        Me.radiAllF.TabIndex = 1
        Me.radiAllF.Text = "列表中的全部记录"
        '
        'panMode
        '
        Me.panMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panMode.Controls.Add(Me.radiDelete)
        Me.panMode.Controls.Add(Me.radiWaste)
        Me.panMode.Location = New System.Drawing.Point(14, 122)
        Me.panMode.Name = "panMode"
        Me.panMode.Size = New System.Drawing.Size(372, 56)
        Me.panMode.TabIndex = 2
        '
        'radiWaste
        '
        Me.radiWaste.AutoSize = True
        Me.radiWaste.Location = New System.Drawing.Point(10, 8)
        Me.radiWaste.Name = "radiWaste"
        Me.radiWaste.TabIndex = 0
        Me.radiWaste.Text = "移入‘废纸篓’"
        '
        'radiDelete
        '
        Me.radiDelete.AutoSize = True
        Me.radiDelete.ForeColor = System.Drawing.Color.Red
        Me.radiDelete.Location = New System.Drawing.Point(10, 30)
        Me.radiDelete.Name = "radiDelete"
        Me.radiDelete.TabIndex = 1
        Me.radiDelete.Text = "删除记录（附件一并删除，不可恢复）"
        '
        'forDeleteFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(400, 250)
        Me.Name = "forDeleteFile"
        Me.Text = "删除数据"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.panScope.ResumeLayout(False)
        Me.panScope.PerformLayout()
        Me.panMode.ResumeLayout(False)
        Me.panMode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labNote As dllLihe_cj.cjLabel
    Friend WithEvents panScope As dllLihe_cj.cjPanel
    Friend WithEvents radiSelF As dllLihe_cj.cjRadioButton
    Friend WithEvents radiAllF As dllLihe_cj.cjRadioButton
    Friend WithEvents panMode As dllLihe_cj.cjPanel
    Friend WithEvents radiWaste As dllLihe_cj.cjRadioButton
    Friend WithEvents radiDelete As dllLihe_cj.cjRadioButton
End Class
