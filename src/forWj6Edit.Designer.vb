<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj6Edit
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
        Me.texXxkmc = New dllLihe_cj.cjTextBox()
        Me.texXxklj = New dllLihe_cj.cjTextBox()
        Me.texYhName = New dllLihe_cj.cjTextBox()
        Me.texXxkMm = New dllLihe_cj.cjTextBox()
        Me.texXmmc = New dllLihe_cj.cjTextBox()
        Me.texWjfl = New dllLihe_cj.cjTextBox()
        Me.numAcceDays = New dllLihe_cj.cjNumeric()
        Me.numModiDays = New dllLihe_cj.cjNumeric()
        Me.labPurpose = New dllLihe_cj.cjLabel()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.CjLabel2 = New dllLihe_cj.cjLabel()
        Me.CjLabel3 = New dllLihe_cj.cjLabel()
        Me.CjLabel4 = New dllLihe_cj.cjLabel()
        Me.CjLabel5 = New dllLihe_cj.cjLabel()
        Me.CjLabel6 = New dllLihe_cj.cjLabel()
        Me.CjLabel7 = New dllLihe_cj.cjLabel()
        Me.CjLabel8 = New dllLihe_cj.cjLabel()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        CType(Me.numAcceDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numModiDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.CjLabel1, Me.texXxkmc, Me.CjLabel2, Me.texXxklj, _
            Me.CjLabel3, Me.texYhName, Me.CjLabel4, Me.texXxkMm, Me.CjLabel5, Me.texXmmc, Me.CjLabel6, Me.texWjfl, _
            Me.CjLabel7, Me.numAcceDays, Me.CjLabel8, Me.numModiDays, Me.labPurpose})
        Me.SpliForm.Size = New System.Drawing.Size(460, 330)
        Me.SpliForm.SplitterDistance = 280
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(460, 46)
        Me.SpliBottom.SplitterDistance = 284
        '
        'CjLabel1 … CjLabel8: captions in front of the boxes, one row every 30 pixels
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(14, 16)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Text = "名称"
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.Location = New System.Drawing.Point(14, 46)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Text = "路径"
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.Location = New System.Drawing.Point(14, 76)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Text = "用户名称"
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.Location = New System.Drawing.Point(14, 106)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Text = "访问密码"
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.Location = New System.Drawing.Point(14, 136)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Text = "‘项目’称谓"
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.Location = New System.Drawing.Point(14, 166)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Text = "‘分类’称谓"
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.Location = New System.Drawing.Point(14, 196)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Text = "访问日志保留天数"
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.Location = New System.Drawing.Point(14, 226)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Text = "修改日志保留天数"
        '
        'texXxkmc, texXxklj, texYhName, texXxkMm, texXmmc, texWjfl
        '
        Me.texXxkmc.Location = New System.Drawing.Point(120, 12)
        Me.texXxkmc.Name = "texXxkmc"
        Me.texXxkmc.Size = New System.Drawing.Size(326, 21)
        Me.texXxkmc.TabIndex = 0
        Me.texXxklj.Location = New System.Drawing.Point(120, 42)
        Me.texXxklj.Name = "texXxklj"
        Me.texXxklj.Size = New System.Drawing.Size(326, 21)
        Me.texXxklj.TabIndex = 1
        Me.texYhName.Location = New System.Drawing.Point(120, 72)
        Me.texYhName.Name = "texYhName"
        Me.texYhName.Size = New System.Drawing.Size(160, 21)
        Me.texYhName.TabIndex = 2
        Me.texXxkMm.Location = New System.Drawing.Point(120, 102)
        Me.texXxkMm.Name = "texXxkMm"
        Me.texXxkMm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texXxkMm.Size = New System.Drawing.Size(160, 21)
        Me.texXxkMm.TabIndex = 3
        Me.texXmmc.Location = New System.Drawing.Point(120, 132)
        Me.texXmmc.Name = "texXmmc"
        Me.texXmmc.Size = New System.Drawing.Size(160, 21)
        Me.texXmmc.TabIndex = 4
        Me.texWjfl.Location = New System.Drawing.Point(120, 162)
        Me.texWjfl.Name = "texWjfl"
        Me.texWjfl.Size = New System.Drawing.Size(160, 21)
        Me.texWjfl.TabIndex = 5
        '
        'numAcceDays, numModiDays
        '
        Me.numAcceDays.Location = New System.Drawing.Point(120, 192)
        Me.numAcceDays.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numAcceDays.Name = "numAcceDays"
        Me.numAcceDays.Size = New System.Drawing.Size(80, 21)
        Me.numAcceDays.TabIndex = 6
        Me.numModiDays.Location = New System.Drawing.Point(120, 222)
        Me.numModiDays.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numModiDays.Name = "numModiDays"
        Me.numModiDays.Size = New System.Drawing.Size(80, 21)
        Me.numModiDays.TabIndex = 7
        '
        'labPurpose
        '
        Me.labPurpose.AutoSize = True
        Me.labPurpose.ForeColor = System.Drawing.Color.DarkGreen
        Me.labPurpose.Location = New System.Drawing.Point(296, 76)
        Me.labPurpose.Name = "labPurpose"
        '
        'forWj6Edit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(460, 330)
        Me.Name = "forWj6Edit"
        Me.Text = "信息库属性"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        CType(Me.numAcceDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numModiDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents texXxkmc As dllLihe_cj.cjTextBox
    Friend WithEvents texXxklj As dllLihe_cj.cjTextBox
    Friend WithEvents texYhName As dllLihe_cj.cjTextBox
    Friend WithEvents texXxkMm As dllLihe_cj.cjTextBox
    Friend WithEvents texXmmc As dllLihe_cj.cjTextBox
    Friend WithEvents texWjfl As dllLihe_cj.cjTextBox
    Friend WithEvents numAcceDays As dllLihe_cj.cjNumeric
    Friend WithEvents numModiDays As dllLihe_cj.cjNumeric
    Friend WithEvents labPurpose As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel3 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel4 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel5 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel6 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel7 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel8 As dllLihe_cj.cjLabel
End Class
