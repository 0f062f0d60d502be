<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forAbout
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
        Me.SpliForm1 = New System.Windows.Forms.SplitContainer
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Label5 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.texId = New System.Windows.Forms.TextBox
        Me.LabId = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.labVerDate = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.labVerNumb = New System.Windows.Forms.Label
        Me.labMainCaption = New System.Windows.Forms.Label
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SpliForm1.Panel1.SuspendLayout()
        Me.SpliForm1.Panel2.SuspendLayout()
        Me.SpliForm1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Margin = New System.Windows.Forms.Padding(4)
        Me.SpliForm.Panel1.Controls.Add(Me.SpliForm1)
        Me.SpliForm.Size = New System.Drawing.Size(518, 339)
        Me.SpliForm.SplitterDistance = 289
        Me.SpliForm.SplitterWidth = 5
        '
        'SpliBottom
        '
        Me.SpliBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.SpliBottom.Size = New System.Drawing.Size(518, 45)
        Me.SpliBottom.SplitterDistance = 335
        Me.SpliBottom.SplitterWidth = 5
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-22, 11)
        Me.butConfirm.Margin = New System.Windows.Forms.Padding(4)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'SpliForm1
        '
        Me.SpliForm1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SpliForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1.IsSplitterFixed = True
        Me.SpliForm1.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1.Name = "SpliForm1"
        '
        'SpliForm1.Panel1
        '
        Me.SpliForm1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SpliForm1.Panel2
        '
        Me.SpliForm1.Panel2.Controls.Add(Me.Panel1)
        Me.SpliForm1.Size = New System.Drawing.Size(518, 289)
        Me.SpliForm1.SplitterDistance = 138
        Me.SpliForm1.TabIndex = 0
        Me.SpliForm1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(20, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 242)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.texId)
        Me.Panel1.Controls.Add(Me.LabId)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.labVerDate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.labVerNumb)
        Me.Panel1.Controls.Add(Me.labMainCaption)
        Me.Panel1.Location = New System.Drawing.Point(7, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 242)
        Me.Panel1.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(174, 227)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "版权所有：示例软件工作室"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(3, 187)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(77, 12)
        Me.LinkLabel2.TabIndex = 10
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "support@mail.example"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 171)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(203, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "若有问题或要求，请给我们发 E-mail"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(3, 146)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(95, 12)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://software.example"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(185, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "软件升级及更多说明，请连接网站"
        '
        'texId
        '
        Me.texId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.texId.Location = New System.Drawing.Point(3, 67)
        Me.texId.Multiline = True
        Me.texId.Name = "texId"
        Me.texId.ReadOnly = True
        Me.texId.Size = New System.Drawing.Size(340, 47)
        Me.texId.TabIndex = 6
        '
        'LabId
        '
        Me.LabId.AutoSize = True
        Me.LabId.Location = New System.Drawing.Point(3, 51)
        Me.LabId.Name = "LabId"
        Me.LabId.Size = New System.Drawing.Size(65, 12)
        Me.LabId.TabIndex = 5
        Me.LabId.Text = "软件识别码"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(185, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "版本日期"
        '
        'labVerDate
        '
        Me.labVerDate.AutoSize = True
        Me.labVerDate.Location = New System.Drawing.Point(244, 25)
        Me.labVerDate.Name = "labVerDate"
        Me.labVerDate.Size = New System.Drawing.Size(65, 12)
        Me.labVerDate.TabIndex = 3
        Me.labVerDate.Text = "YYYY-MM-DD"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "版本号"
        '
        'labVerNumb
        '
        Me.labVerNumb.AutoSize = True
        Me.labVerNumb.Location = New System.Drawing.Point(50, 25)
        Me.labVerNumb.Name = "labVerNumb"
        Me.labVerNumb.Size = New System.Drawing.Size(35, 12)
        Me.labVerNumb.TabIndex = 1
        Me.labVerNumb.Text = "xx.xx"
        '
        'labMainCaption
        '
        Me.labMainCaption.AutoSize = True
        Me.labMainCaption.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMainCaption.ForeColor = System.Drawing.Color.Maroon
        Me.labMainCaption.Location = New System.Drawing.Point(3, 0)
        Me.labMainCaption.Name = "labMainCaption"
        Me.labMainCaption.Size = New System.Drawing.Size(159, 12)
        Me.labMainCaption.TabIndex = 0
        Me.labMainCaption.Text = "claPubuni2-MainCaption"
        '
        'forAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(518, 339)
        Me.HelpButton = False
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "forAbout"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "关于《claPubuni2-MainCaption》"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SpliForm1.Panel1.ResumeLayout(False)
        Me.SpliForm1.Panel2.ResumeLayout(False)
        Me.SpliForm1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpliForm1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents texId As System.Windows.Forms.TextBox
    Friend WithEvents LabId As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents labVerDate As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labVerNumb As System.Windows.Forms.Label
    Friend WithEvents labMainCaption As System.Windows.Forms.Label
End Class
