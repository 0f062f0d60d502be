<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forKeyFdGrid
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.SplCont1 = New System.Windows.Forms.SplitContainer
        Me.CjXxkFlCombo_b1 = New StudFiles.cjXxkFlCombo_b
        Me.CjWj1Grid1 = New dllLihe_cj.cjGridView
        Me.butNew = New dllLihe_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SplCont1.Panel1.SuspendLayout()
        Me.SplCont1.Panel2.SuspendLayout()
        Me.SplCont1.SuspendLayout()
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplCont1)
        Me.SpliForm.Size = New System.Drawing.Size(314, 446)
        Me.SpliForm.SplitterDistance = 396
        '
        'SpliBottom.Panel1
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.butNew)
        Me.SpliBottom.Size = New System.Drawing.Size(314, 46)
        Me.SpliBottom.SplitterDistance = 128
        '
        'SplCont1
        '
        Me.SplCont1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplCont1.IsSplitterFixed = True
        Me.SplCont1.Location = New System.Drawing.Point(0, 0)
        Me.SplCont1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplCont1.Name = "SplCont1"
        Me.SplCont1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplCont1.Panel1
        '
        Me.SplCont1.Panel1.Controls.Add(Me.CjXxkFlCombo_b1)
        '
        'SplCont1.Panel2
        '
        Me.SplCont1.Panel2.Controls.Add(Me.CjWj1Grid1)
        Me.SplCont1.Size = New System.Drawing.Size(314, 396)
        Me.SplCont1.SplitterDistance = 43
        Me.SplCont1.SplitterWidth = 1
        Me.SplCont1.TabIndex = 2
        '
        'CjXxkFlCombo_b1
        '
        Me.CjXxkFlCombo_b1.AutoScroll = True
        Me.CjXxkFlCombo_b1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkFlCombo_b1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxkFlCombo_b1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxkFlCombo_b1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxkFlCombo_b1.Name = "CjXxkFlCombo_b1"
        Me.CjXxkFlCombo_b1.Size = New System.Drawing.Size(314, 43)
        Me.CjXxkFlCombo_b1.TabIndex = 0
        Me.CjXxkFlCombo_b1.WjFl_CMStrip = Nothing
        Me.CjXxkFlCombo_b1.XmFl_CMStrip = Nothing
        Me.CjXxkFlCombo_b1.Xxk_Fl_CMStrip = Nothing
        '
        'CjWj1Grid1
        '
        Me.CjWj1Grid1.AllowUserToAddRows = False
        Me.CjWj1Grid1.AllowUserToDeleteRows = False
        Me.CjWj1Grid1.AllowUserToOrderColumns = True
        Me.CjWj1Grid1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Honeydew
        Me.CjWj1Grid1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.CjWj1Grid1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CjWj1Grid1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.CjWj1Grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.CjWj1Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CjWj1Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjWj1Grid1.Location = New System.Drawing.Point(0, 0)
        Me.CjWj1Grid1.Name = "CjWj1Grid1"
        Me.CjWj1Grid1.ReadOnly = True
        Me.CjWj1Grid1.RowHeadersWidth = 6
        Me.CjWj1Grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightYellow
        Me.CjWj1Grid1.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.CjWj1Grid1.RowTemplate.Height = 23
        Me.CjWj1Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjWj1Grid1.Size = New System.Drawing.Size(314, 352)
        Me.CjWj1Grid1.TabIndex = 2
        '
        'butNew
        '
        Me.butNew.Location = New System.Drawing.Point(9, 11)
        Me.butNew.Name = "butNew"
        Me.butNew.Size = New System.Drawing.Size(75, 23)
        Me.butNew.TabIndex = 0
        Me.butNew.Text = "新建"
        Me.butNew.UseVisualStyleBackColor = True
        '
        'forKeyFdGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(314, 446)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forKeyFdGrid"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "forKeyFdGrid"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SplCont1.Panel1.ResumeLayout(False)
        Me.SplCont1.Panel2.ResumeLayout(False)
        Me.SplCont1.ResumeLayout(False)
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents SplCont1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjWj1Grid1 As dllLihe_cj.cjGridView
    Friend WithEvents CjXxkFlCombo_b1 As StudFiles.cjXxkFlCombo_b
    Friend WithEvents butNew As dllLihe_cj.cjButton
End Class
