<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXmEdit_a
    Inherits dllLihe_cj2.for_Model1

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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CjXxkXmCombo1 = New StudFiles.cjXxkXmCombo
        Me.radiOther = New dllLihe_cj.cjRadioButton
        Me.radiCurr = New dllLihe_cj.cjRadioButton
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(197, 204)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(2, 188)
        Me.cjLine1.Size = New System.Drawing.Size(385, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(116, 204)
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.CjXxkXmCombo1)
        Me.Panel1.Controls.Add(Me.radiOther)
        Me.Panel1.Controls.Add(Me.radiCurr)
        Me.Panel1.Location = New System.Drawing.Point(12, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(364, 147)
        Me.Panel1.TabIndex = 9
        '
        'CjXxkXmCombo1
        '
        Me.CjXxkXmCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkXmCombo1.Location = New System.Drawing.Point(0, 69)
        Me.CjXxkXmCombo1.Name = "CjXxkXmCombo1"
        Me.CjXxkXmCombo1.Size = New System.Drawing.Size(280, 51)
        Me.CjXxkXmCombo1.TabIndex = 2
        Me.CjXxkXmCombo1.XmFl_CMStrip = Nothing
        '
        'radiOther
        '
        Me.radiOther.AutoSize = True
        Me.radiOther.Location = New System.Drawing.Point(14, 38)
        Me.radiOther.Name = "radiOther"
        Me.radiOther.Size = New System.Drawing.Size(197, 16)
        Me.radiOther.TabIndex = 1
        Me.radiOther.TabStop = True
        Me.radiOther.Text = "选择其它‘信息库-项目’为模板"
        Me.radiOther.UseVisualStyleBackColor = True
        '
        'radiCurr
        '
        Me.radiCurr.AutoSize = True
        Me.radiCurr.Location = New System.Drawing.Point(14, 16)
        Me.radiCurr.Name = "radiCurr"
        Me.radiCurr.Size = New System.Drawing.Size(203, 16)
        Me.radiCurr.TabIndex = 0
        Me.radiCurr.TabStop = True
        Me.radiCurr.Text = "以当前项目为模板，创建新项目。"
        Me.radiCurr.UseVisualStyleBackColor = True
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.Gray
        Me.CjLabel1.Location = New System.Drawing.Point(20, 22)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(113, 12)
        Me.CjLabel1.TabIndex = 10
        Me.CjLabel1.Text = "选择新建项目的模板"
        '
        'forXmEdit_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(389, 242)
        Me.Controls.Add(Me.CjLabel1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "forXmEdit_a"
        Me.Text = "新建" & dllLihe_cj2.claPubuni2.cMc_Xm
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.CjLabel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents radiOther As dllLihe_cj.cjRadioButton
    Friend WithEvents radiCurr As dllLihe_cj.cjRadioButton
    Friend WithEvents CjXxkXmCombo1 As StudFiles.cjXxkXmCombo
End Class
