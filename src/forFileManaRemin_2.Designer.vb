<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaRemin_2
#Region "Windows 窗体设计器生成的代码 "
    Inherits dllLihe_cj2.for_Model1
    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程为 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.comSxmc_rq = New dllLihe_cj.cjComboBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjXxkXmCombo1 = New StudFiles.cjXxkXmCombo
        Me.labTitle = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(197, 220)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(2, 204)
        Me.cjLine1.Size = New System.Drawing.Size(385, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(116, 220)
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.comSxmc_rq)
        Me.Panel1.Controls.Add(Me.CjLabel1)
        Me.Panel1.Controls.Add(Me.CjXxkXmCombo1)
        Me.Panel1.Location = New System.Drawing.Point(12, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(364, 147)
        Me.Panel1.TabIndex = 9
        '
        'comSxmc_rq
        '
        Me.comSxmc_rq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comSxmc_rq.FormattingEnabled = True
        Me.comSxmc_rq.Location = New System.Drawing.Point(97, 69)
        Me.comSxmc_rq.MaxDropDownItems = 18
        Me.comSxmc_rq.Name = "comSxmc_rq"
        Me.comSxmc_rq.Size = New System.Drawing.Size(163, 20)
        Me.comSxmc_rq.TabIndex = 64
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(35, 73)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 65
        Me.CjLabel1.Text = "日期字段"
        '
        'CjXxkXmCombo1
        '
        Me.CjXxkXmCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkXmCombo1.Location = New System.Drawing.Point(0, 12)
        Me.CjXxkXmCombo1.Name = "CjXxkXmCombo1"
        Me.CjXxkXmCombo1.Size = New System.Drawing.Size(280, 51)
        Me.CjXxkXmCombo1.TabIndex = 2
        Me.CjXxkXmCombo1.XmFl_CMStrip = Nothing
        '
        'labTitle
        '
        Me.labTitle.AutoSize = True
        Me.labTitle.Font = New System.Drawing.Font("宋体", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTitle.ForeColor = System.Drawing.Color.DarkRed
        Me.labTitle.Location = New System.Drawing.Point(14, 13)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(79, 15)
        Me.labTitle.TabIndex = 10
        Me.labTitle.Text = "labTitle"
        '
        'forFileManaRemin_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(389, 254)
        Me.Controls.Add(Me.labTitle)
        Me.Controls.Add(Me.Panel1)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forFileManaRemin_2"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "选择数据源"
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.labTitle, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CjXxkXmCombo1 As cjXxkXmCombo
    Friend WithEvents comSxmc_rq As dllLihe_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents labTitle As System.Windows.Forms.Label

#End Region

End Class
