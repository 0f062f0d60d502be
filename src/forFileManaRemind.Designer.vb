<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaRemind
    Inherits StudFiles.forFileMana_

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
        Me.butSet = New dllLihe_cj.cjButton
        Me.butRefresh = New dllLihe_cj.cjButton
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.SplCont1.Panel1.SuspendLayout()
        Me.SplCont1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplCont1.Panel1
        '
        Me.SplCont1.Panel1.Controls.Add(Me.butSet)
        Me.SplCont1.Panel1.Controls.Add(Me.butRefresh)
        Me.SplCont1.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.SplCont1.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplCont1
        '
        Me.SplCont1.Size = New System.Drawing.Size(784, 440)
        Me.SplCont1.SplitterDistance = 40
        '
        'butSet
        '
        Me.butSet.Location = New System.Drawing.Point(321, 9)
        Me.butSet.Name = "butSet"
        Me.butSet.Size = New System.Drawing.Size(60, 23)
        Me.butSet.TabIndex = 7
        Me.butSet.Text = "设置"
        Me.butSet.UseVisualStyleBackColor = True
        '
        'butRefresh
        '
        Me.butRefresh.Location = New System.Drawing.Point(255, 9)
        Me.butRefresh.Name = "butRefresh"
        Me.butRefresh.Size = New System.Drawing.Size(60, 23)
        Me.butRefresh.TabIndex = 6
        Me.butRefresh.Text = "刷新"
        Me.butRefresh.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.DateTimePicker1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(65, 8)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(180, 23)
        Me.DateTimePicker1.TabIndex = 5
        Me.DateTimePicker1.TabStop = False
        Me.DateTimePicker1.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(9, 14)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 4
        Me.CjLabel1.Text = "日期 ≥ "
        '
        'forFileManaRemind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(784, 462)
        Me.HelpProvider1.SetHelpKeyword(Me, "")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MinimizeBox = True
        Me.Name = "forFileManaRemind"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "近期信息窗"
        Me.Controls.SetChildIndex(Me.SplCont1, 0)
        Me.SplCont1.Panel1.ResumeLayout(False)
        Me.SplCont1.Panel1.PerformLayout()
        Me.SplCont1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents butSet As dllLihe_cj.cjButton
    Friend WithEvents butRefresh As dllLihe_cj.cjButton
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
End Class
