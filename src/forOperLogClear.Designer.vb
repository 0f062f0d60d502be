<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forOperLogClear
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
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox()
        Me.CjEditBox2 = New dllLihe_cj.cjEditBox()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjEditBox2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjEditBox1)
        Me.SpliForm.Size = New System.Drawing.Size(436, 307)
        Me.SpliForm.SplitterDistance = 257
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(436, 46)
        Me.SpliBottom.SplitterDistance = 254
        '
        'butConfirm
        '
        Me.butConfirm.Text = "清除"
        '
        'CjEditBox1
        '
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.ForeColor = System.Drawing.Color.Red
        Me.CjEditBox1.Location = New System.Drawing.Point(13, 12)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(411, 66)
        Me.CjEditBox1.TabIndex = 0
        Me.CjEditBox1.Text = "    当前信息库（）的‘试卷生成记录表’中共有 xxx 条记录，是否全部清除？" & Global.Microsoft.VisualBasic.ChrW(10) & _
                             "注： xxx 也是全部试卷中的考题数量之和。"
        '
        'CjEditBox2
        '
        Me.CjEditBox2.DetectUrls = False
        Me.CjEditBox2.Location = New System.Drawing.Point(13, 84)
        Me.CjEditBox2.Name = "CjEditBox2"
        Me.CjEditBox2.ReadOnly = True
        Me.CjEditBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox2.ShowSelectionMargin = True
        Me.CjEditBox2.Size = New System.Drawing.Size(411, 161)
        Me.CjEditBox2.TabIndex = 1
        Me.CjEditBox2.Text = "补充说明：" & Global.Microsoft.VisualBasic.ChrW(10) & "    使用‘试卷生成器’生成试卷文" & _
                             "件时，试卷文件是从信息库中选中的题文件合并而成的。在此操作过程中，会对每道选" & _
                             "中的题文件对应生成一条操作记录（记录了试卷标题、操作用户、生成日期等），组成" & _
                             "‘试卷生成记录表’，便于我们了解信息库中每道题的使用状态。据此，我们可以每次" & _
                             "生成没有重复题的试卷。" & Global.Microsoft.VisualBasic.ChrW(10) & "    新学年开始时，清除" & _
                             "信息库的‘试卷生成记录表’，就可周而复始重新应用信息库了。" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'forOperLogClear
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(436, 307)
        Me.Name = "forOperLogClear"
        Me.Text = "清除‘试卷生成记录表’"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents CjEditBox2 As dllLihe_cj.cjEditBox
End Class
