<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forRegPrompt
    Inherits dllLihe_cj2.for_Model1

    '重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.butRegi = New System.Windows.Forms.Button
        Me.butRegMess = New dllLihe_cj.cjButton
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjEditBox1 = New dllLihe_cj.cjEditBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(171, 291)
        Me.butCancel.Text = "关闭"
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(3, 277)
        Me.cjLine1.Size = New System.Drawing.Size(410, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-19, 291)
        Me.butConfirm.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(72, 21)
        Me.TabControl1.Location = New System.Drawing.Point(3, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(412, 272)
        Me.TabControl1.TabIndex = 13
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RichTextBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(404, 243)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "注册提示  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RichTextBox1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.DarkRed
        Me.RichTextBox1.Location = New System.Drawing.Point(6, 6)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(392, 231)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butRegi)
        Me.TabPage2.Controls.Add(Me.butRegMess)
        Me.TabPage2.Controls.Add(Me.CjTextBox1)
        Me.TabPage2.Controls.Add(Me.CjLabel1)
        Me.TabPage2.Controls.Add(Me.CjEditBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(404, 243)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "注册方法  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butRegi
        '
        Me.butRegi.Location = New System.Drawing.Point(351, 210)
        Me.butRegi.Name = "butRegi"
        Me.butRegi.Size = New System.Drawing.Size(75, 23)
        Me.butRegi.TabIndex = 18
        Me.butRegi.Text = "注册"
        Me.butRegi.UseVisualStyleBackColor = True
        Me.butRegi.Visible = False
        '
        'butRegMess
        '
        Me.butRegMess.Location = New System.Drawing.Point(165, 210)
        Me.butRegMess.Name = "butRegMess"
        Me.butRegMess.Size = New System.Drawing.Size(75, 23)
        Me.butRegMess.TabIndex = 17
        Me.butRegMess.Text = "注册说明"
        Me.butRegMess.UseVisualStyleBackColor = True
        '
        'CjTextBox1
        '
        Me.CjTextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjTextBox1.Location = New System.Drawing.Point(77, 14)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.ReadOnly = True
        Me.CjTextBox1.Size = New System.Drawing.Size(243, 21)
        Me.CjTextBox1.TabIndex = 15
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(6, 18)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 14
        Me.CjLabel1.Text = "软件识别码"
        '
        'CjEditBox1
        '
        Me.CjEditBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjEditBox1.DetectUrls = False
        Me.CjEditBox1.Location = New System.Drawing.Point(8, 50)
        Me.CjEditBox1.Name = "CjEditBox1"
        Me.CjEditBox1.ReadOnly = True
        Me.CjEditBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.CjEditBox1.ShowSelectionMargin = True
        Me.CjEditBox1.Size = New System.Drawing.Size(387, 154)
        Me.CjEditBox1.TabIndex = 16
        Me.CjEditBox1.Text = "    本软件采用每台电脑单独注册的方式：" & Global.Microsoft.VisualBasic.ChrW(10) & "    软件安装完毕后，自动生成唯一的识别码（如上所示），将该识别码提供给供应商后，由供应商据" & _
            "此提供注册号码。" & Global.Microsoft.VisualBasic.ChrW(10) & "    若要了解更多注册信息，按［注册说明］键。" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "    若已有注册号码，关闭本对话框后，在""帮助""下拉菜单中选择""软件注册""。"
        '
        'forRegPrompt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(417, 322)
        Me.Controls.Add(Me.TabControl1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forRegPrompt"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "注册提示"
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjEditBox1 As dllLihe_cj.cjEditBox
    Friend WithEvents butRegi As System.Windows.Forms.Button
    Friend WithEvents butRegMess As dllLihe_cj.cjButton
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox

End Class
