<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forLjwj_yb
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
        Me.lstYb = New dllLihe_cj.cjListBox()
        Me.butAdd = New dllLihe_cj.cjButton()
        Me.butDele = New dllLihe_cj.cjButton()
        Me.butOpen = New dllLihe_cj.cjButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.butOpen)
        Me.SpliForm.Panel1.Controls.Add(Me.butDele)
        Me.SpliForm.Panel1.Controls.Add(Me.butAdd)
        Me.SpliForm.Panel1.Controls.Add(Me.lstYb)
        Me.SpliForm.Size = New System.Drawing.Size(400, 300)
        Me.SpliForm.SplitterDistance = 250
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(400, 46)
        Me.SpliBottom.SplitterDistance = 224
        '
        'butConfirm
        '
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'lstYb
        '
        Me.lstYb.IntegralHeight = False
        Me.lstYb.Location = New System.Drawing.Point(12, 12)
        Me.lstYb.Name = "lstYb"
        Me.lstYb.Size = New System.Drawing.Size(280, 226)
        Me.lstYb.TabIndex = 0
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(304, 12)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(84, 23)
        Me.butAdd.TabIndex = 1
        Me.butAdd.Text = "添加样板"
        '
        'butDele
        '
        Me.butDele.Location = New System.Drawing.Point(304, 44)
        Me.butDele.Name = "butDele"
        Me.butDele.Size = New System.Drawing.Size(84, 23)
        Me.butDele.TabIndex = 2
        Me.butDele.Text = "删除样板"
        '
        'butOpen
        '
        Me.butOpen.Location = New System.Drawing.Point(304, 76)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(84, 23)
        Me.butOpen.TabIndex = 3
        Me.butOpen.Text = "打开样板"
        '
        'forLjwj_yb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.Name = "forLjwj_yb"
        Me.Text = "附件样板"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstYb As dllLihe_cj.cjListBox
    Friend WithEvents butAdd As dllLihe_cj.cjButton
    Friend WithEvents butDele As dllLihe_cj.cjButton
    Friend WithEvents butOpen As dllLihe_cj.cjButton
End Class
