<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFlEdit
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
        Me.lstFl = New dllLihe_cj.cjListBox()
        Me.panEdit = New dllLihe_cj.cjPanel()
        Me.CjLabel1 = New dllLihe_cj.cjLabel()
        Me.texFlsm = New dllLihe_cj.cjTextBox()
        Me.butAddSame = New dllLihe_cj.cjButton()
        Me.butAddChild = New dllLihe_cj.cjButton()
        Me.butRename = New dllLihe_cj.cjButton()
        Me.butDelete = New dllLihe_cj.cjButton()
        Me.butUp = New dllLihe_cj.cjButton()
        Me.butDown = New dllLihe_cj.cjButton()
        Me.CjCheckBox1 = New dllLihe_cj.cjCheckBox()
        Me.labNote = New dllLihe_cj.cjLabel()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.panEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.CjCheckBox1)
        Me.SpliForm.Panel1.Controls.Add(Me.panEdit)
        Me.SpliForm.Panel1.Controls.Add(Me.lstFl)
        Me.SpliForm.Size = New System.Drawing.Size(440, 380)
        Me.SpliForm.SplitterDistance = 330
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(440, 46)
        Me.SpliBottom.SplitterDistance = 264
        '
        'lstFl
        '
        Me.lstFl.IntegralHeight = False
        Me.lstFl.Location = New System.Drawing.Point(12, 12)
        Me.lstFl.Name = "lstFl"
        Me.lstFl.Size = New System.Drawing.Size(230, 260)
        Me.lstFl.TabIndex = 0
        '
        'panEdit
        '
        Me.panEdit.Controls.Add(Me.butDown)
        Me.panEdit.Controls.Add(Me.butUp)
        Me.panEdit.Controls.Add(Me.butDelete)
        Me.panEdit.Controls.Add(Me.butRename)
        Me.panEdit.Controls.Add(Me.butAddChild)
        Me.panEdit.Controls.Add(Me.butAddSame)
        Me.panEdit.Controls.Add(Me.texFlsm)
        Me.panEdit.Controls.Add(Me.CjLabel1)
        Me.panEdit.Location = New System.Drawing.Point(250, 12)
        Me.panEdit.Name = "panEdit"
        Me.panEdit.Size = New System.Drawing.Size(178, 180)
        Me.panEdit.TabIndex = 1
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "分类名称"
        '
        'texFlsm
        '
        Me.texFlsm.Location = New System.Drawing.Point(4, 22)
        Me.texFlsm.Name = "texFlsm"
        Me.texFlsm.Size = New System.Drawing.Size(168, 21)
        Me.texFlsm.TabIndex = 1
        '
        'butAddSame
        '
        Me.butAddSame.Location = New System.Drawing.Point(4, 54)
        Me.butAddSame.Name = "butAddSame"
        Me.butAddSame.Size = New System.Drawing.Size(110, 23)
        Me.butAddSame.TabIndex = 2
        Me.butAddSame.Text = "添加同级分类"
        '
        'butAddChild
        '
        Me.butAddChild.Location = New System.Drawing.Point(4, 84)
        Me.butAddChild.Name = "butAddChild"
        Me.butAddChild.Size = New System.Drawing.Size(110, 23)
        Me.butAddChild.TabIndex = 3
        Me.butAddChild.Text = "添加下级分类"
        '
        'butRename
        '
        Me.butRename.Location = New System.Drawing.Point(4, 114)
        Me.butRename.Name = "butRename"
        Me.butRename.Size = New System.Drawing.Size(110, 23)
        Me.butRename.TabIndex = 4
        Me.butRename.Text = "改名"
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(4, 144)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(110, 23)
        Me.butDelete.TabIndex = 5
        Me.butDelete.Text = "删除分类"
        '
        'butUp
        '
        Me.butUp.Location = New System.Drawing.Point(120, 114)
        Me.butUp.Name = "butUp"
        Me.butUp.Size = New System.Drawing.Size(52, 23)
        Me.butUp.TabIndex = 6
        Me.butUp.Text = "上移"
        '
        'butDown
        '
        Me.butDown.Location = New System.Drawing.Point(120, 144)
        Me.butDown.Name = "butDown"
        Me.butDown.Size = New System.Drawing.Size(52, 23)
        Me.butDown.TabIndex = 7
        Me.butDown.Text = "下移"
        '
        'CjCheckBox1
        '
        Me.CjCheckBox1.AutoSize = True
        Me.CjCheckBox1.Location = New System.Drawing.Point(12, 284)
        Me.CjCheckBox1.Name = "CjCheckBox1"
        Me.CjCheckBox1.TabIndex = 2
        Me.CjCheckBox1.Text = "确定时，将本分类应用到本信息库的所有项目"
        '
        'labNote
        '
        Me.labNote.ForeColor = System.Drawing.Color.DarkRed
        Me.labNote.Location = New System.Drawing.Point(250, 200)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(178, 72)
        Me.labNote.TabIndex = 3
        Me.labNote.Text = "选中一个分类，输入名称后，可添加同级或下级分类，或为它改名。"
        '
        'forFlEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(440, 380)
        Me.Name = "forFlEdit"
        Me.Text = "文件分类设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.panEdit.ResumeLayout(False)
        Me.panEdit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFl As dllLihe_cj.cjListBox
    Friend WithEvents panEdit As dllLihe_cj.cjPanel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents texFlsm As dllLihe_cj.cjTextBox
    Friend WithEvents butAddSame As dllLihe_cj.cjButton
    Friend WithEvents butAddChild As dllLihe_cj.cjButton
    Friend WithEvents butRename As dllLihe_cj.cjButton
    Friend WithEvents butDelete As dllLihe_cj.cjButton
    Friend WithEvents butUp As dllLihe_cj.cjButton
    Friend WithEvents butDown As dllLihe_cj.cjButton
    Friend WithEvents CjCheckBox1 As dllLihe_cj.cjCheckBox
    Friend WithEvents labNote As dllLihe_cj.cjLabel
End Class
