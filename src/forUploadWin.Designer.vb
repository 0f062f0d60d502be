<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forUploadWin
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forUploadWin))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.texSource = New System.Windows.Forms.TextBox()
        Me.labSource = New System.Windows.Forms.Label()
        Me.progressBarPanel = New System.Windows.Forms.Panel()
        Me.labProgress = New System.Windows.Forms.Label()
        Me.UploadProgressBar = New System.Windows.Forms.ProgressBar()
        Me.texUrl = New System.Windows.Forms.TextBox()
        Me.labDownloadUrl = New System.Windows.Forms.Label()
        Me.WebClient1 = New System.Net.WebClient()
        Me.labFSiz_up = New dllLihe_cj.cjLabel()
        Me.labFsize = New dllLihe_cj.cjLabel()
        Me.labFoldMess = New dllLihe_cj.cjLabel()
        Me.labNote = New dllLihe_cj.cjLabel()
        Me.checAutoClose = New dllLihe_cj.cjCheckBox()
        Me.butCancel = New dllLihe_cj.cjButton()
        Me.progressBarPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(4, 215)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(460, 2)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Label1"
        '
        'texSource
        '
        Me.texSource.Location = New System.Drawing.Point(77, 39)
        Me.texSource.Name = "texSource"
        Me.texSource.ReadOnly = True
        Me.texSource.Size = New System.Drawing.Size(374, 21)
        Me.texSource.TabIndex = 12
        '
        'labSource
        '
        Me.labSource.AutoSize = True
        Me.labSource.Location = New System.Drawing.Point(12, 42)
        Me.labSource.Name = "labSource"
        Me.labSource.Size = New System.Drawing.Size(47, 12)
        Me.labSource.TabIndex = 11
        Me.labSource.Text = "源文件:"
        '
        'progressBarPanel
        '
        Me.progressBarPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.progressBarPanel.Controls.Add(Me.labProgress)
        Me.progressBarPanel.Controls.Add(Me.UploadProgressBar)
        Me.progressBarPanel.Location = New System.Drawing.Point(11, 143)
        Me.progressBarPanel.Name = "progressBarPanel"
        Me.progressBarPanel.Size = New System.Drawing.Size(443, 20)
        Me.progressBarPanel.TabIndex = 10
        '
        'labProgress
        '
        Me.labProgress.AutoSize = True
        Me.labProgress.Location = New System.Drawing.Point(408, 2)
        Me.labProgress.Name = "labProgress"
        Me.labProgress.Size = New System.Drawing.Size(17, 12)
        Me.labProgress.TabIndex = 1
        Me.labProgress.Text = "0%"
        '
        'UploadProgressBar
        '
        Me.UploadProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.UploadProgressBar.Name = "UploadProgressBar"
        Me.UploadProgressBar.Size = New System.Drawing.Size(402, 16)
        Me.UploadProgressBar.TabIndex = 0
        '
        'texUrl
        '
        Me.texUrl.Location = New System.Drawing.Point(77, 12)
        Me.texUrl.Name = "texUrl"
        Me.texUrl.ReadOnly = True
        Me.texUrl.Size = New System.Drawing.Size(374, 21)
        Me.texUrl.TabIndex = 8
        '
        'labDownloadUrl
        '
        Me.labDownloadUrl.AutoSize = True
        Me.labDownloadUrl.Location = New System.Drawing.Point(12, 15)
        Me.labDownloadUrl.Name = "labDownloadUrl"
        Me.labDownloadUrl.Size = New System.Drawing.Size(59, 12)
        Me.labDownloadUrl.TabIndex = 7
        Me.labDownloadUrl.Text = "上传地址:"
        '
        'WebClient1
        '
        Me.WebClient1.BaseAddress = ""
        Me.WebClient1.CachePolicy = Nothing
        Me.WebClient1.Credentials = Nothing
        Me.WebClient1.Encoding = CType(resources.GetObject("WebClient1.Encoding"), System.Text.Encoding)
        Me.WebClient1.Headers = CType(resources.GetObject("WebClient1.Headers"), System.Net.WebHeaderCollection)
        Me.WebClient1.QueryString = CType(resources.GetObject("WebClient1.QueryString"), System.Collections.Specialized.NameValueCollection)
        Me.WebClient1.UseDefaultCredentials = False
        '
        'labFSiz_up
        '
        Me.labFSiz_up.AutoSize = True
        Me.labFSiz_up.BackColor = System.Drawing.Color.Transparent
        Me.labFSiz_up.ForeColor = System.Drawing.Color.DarkGreen
        Me.labFSiz_up.Location = New System.Drawing.Point(129, 124)
        Me.labFSiz_up.Name = "labFSiz_up"
        Me.labFSiz_up.Size = New System.Drawing.Size(83, 12)
        Me.labFSiz_up.TabIndex = 19
        Me.labFSiz_up.Text = "速度: ?? KB/s"
        '
        'labFsize
        '
        Me.labFsize.AutoSize = True
        Me.labFsize.BackColor = System.Drawing.Color.Transparent
        Me.labFsize.ForeColor = System.Drawing.Color.DarkGreen
        Me.labFsize.Location = New System.Drawing.Point(12, 124)
        Me.labFsize.Name = "labFsize"
        Me.labFsize.Size = New System.Drawing.Size(101, 12)
        Me.labFsize.TabIndex = 18
        Me.labFsize.Text = "文件尺寸: ??? KB"
        '
        'labFoldMess
        '
        Me.labFoldMess.AutoSize = True
        Me.labFoldMess.BackColor = System.Drawing.Color.Transparent
        Me.labFoldMess.ForeColor = System.Drawing.Color.DarkGreen
        Me.labFoldMess.Location = New System.Drawing.Point(12, 107)
        Me.labFoldMess.Name = "labFoldMess"
        Me.labFoldMess.Size = New System.Drawing.Size(245, 12)
        Me.labFoldMess.TabIndex = 17
        Me.labFoldMess.Text = "注释：正在上传该文件的子文件夹及文件 ..."
        Me.labFoldMess.Visible = False
        '
        'labNote
        '
        Me.labNote.BackColor = System.Drawing.Color.Transparent
        Me.labNote.ForeColor = System.Drawing.Color.DarkGreen
        Me.labNote.Location = New System.Drawing.Point(11, 173)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(442, 37)
        Me.labNote.TabIndex = 16
        Me.labNote.Text = "labNote"
        Me.labNote.Visible = False
        '
        'checAutoClose
        '
        Me.checAutoClose.AutoSize = True
        Me.checAutoClose.Location = New System.Drawing.Point(77, 75)
        Me.checAutoClose.Name = "checAutoClose"
        Me.checAutoClose.Size = New System.Drawing.Size(144, 16)
        Me.checAutoClose.TabIndex = 15
        Me.checAutoClose.Text = "上传完毕后关闭本窗口"
        Me.checAutoClose.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(197, 227)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 0
        Me.butCancel.Text = "取消"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'forUploadWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(468, 262)
        Me.Controls.Add(Me.labFSiz_up)
        Me.Controls.Add(Me.labFsize)
        Me.Controls.Add(Me.labFoldMess)
        Me.Controls.Add(Me.labNote)
        Me.Controls.Add(Me.checAutoClose)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.texSource)
        Me.Controls.Add(Me.labSource)
        Me.Controls.Add(Me.progressBarPanel)
        Me.Controls.Add(Me.texUrl)
        Me.Controls.Add(Me.labDownloadUrl)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "forUploadWin"
        Me.Text = "上传: "
        Me.progressBarPanel.ResumeLayout(False)
        Me.progressBarPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents texSource As System.Windows.Forms.TextBox
    Friend WithEvents labSource As System.Windows.Forms.Label
    Friend WithEvents progressBarPanel As System.Windows.Forms.Panel
    Friend WithEvents labProgress As System.Windows.Forms.Label
    Friend WithEvents UploadProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents texUrl As System.Windows.Forms.TextBox
    Friend WithEvents labDownloadUrl As System.Windows.Forms.Label
    Friend WithEvents butCancel As dllLihe_cj.cjButton
    Friend WithEvents WebClient1 As System.Net.WebClient
    Friend WithEvents checAutoClose As dllLihe_cj.cjCheckBox
    Friend WithEvents labNote As dllLihe_cj.cjLabel
    Friend WithEvents labFoldMess As dllLihe_cj.cjLabel
    Friend WithEvents labFsize As dllLihe_cj.cjLabel
    Friend WithEvents labFSiz_up As dllLihe_cj.cjLabel

End Class
