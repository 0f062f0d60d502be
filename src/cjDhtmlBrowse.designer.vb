Imports CommonBase.claEnum
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjDhtmlBrowse
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.butDataGrid = New dllLihe_cj.cjButton
        Me.butMax = New dllLihe_cj.cjButton
        Me.butBzEdit = New dllLihe_cj.cjButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CjTabCtrl1 = New dllLihe_cj.cjTabCtrl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CjWebBrowsEdit1 = New StudFiles.cjWebBrowsEdit
        Me.Panel1.SuspendLayout()
        Me.CjTabCtrl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'butDataGrid
        '
        Me.butDataGrid.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.butDataGrid.Image = My.Resources.Resources.Table16
        Me.butDataGrid.Location = New System.Drawing.Point(21, 1)
        Me.butDataGrid.Name = "butDataGrid"
        Me.butDataGrid.Size = New System.Drawing.Size(21, 21)
        Me.butDataGrid.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.butDataGrid, "数据表管理")
        Me.butDataGrid.UseVisualStyleBackColor = True
        Me.butDataGrid.Visible = False
        '
        'butMax
        '
        Me.butMax.Image = My.Resources.Resources.A005_2
        Me.butMax.Location = New System.Drawing.Point(42, 1)
        Me.butMax.Name = "butMax"
        Me.butMax.Size = New System.Drawing.Size(21, 21)
        Me.butMax.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.butMax, "最大化预览窗")
        Me.butMax.UseVisualStyleBackColor = True
        '
        'butBzEdit
        '
        Me.butBzEdit.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.butBzEdit.Image = My.Resources.Resources.BzEdit
        Me.butBzEdit.Location = New System.Drawing.Point(0, 1)
        Me.butBzEdit.Name = "butBzEdit"
        Me.butBzEdit.Size = New System.Drawing.Size(21, 21)
        Me.butBzEdit.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.butBzEdit, "打开备注编辑窗")
        Me.butBzEdit.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.butDataGrid)
        Me.Panel1.Controls.Add(Me.butMax)
        Me.Panel1.Controls.Add(Me.butBzEdit)
        Me.Panel1.Location = New System.Drawing.Point(154, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(66, 21)
        Me.Panel1.TabIndex = 4
        '
        'CjTabCtrl1
        '
        Me.CjTabCtrl1.Controls.Add(Me.TabPage1)
        Me.CjTabCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjTabCtrl1.ItemSize = New System.Drawing.Size(66, 20)
        Me.CjTabCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.CjTabCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjTabCtrl1.Name = "CjTabCtrl1"
        Me.CjTabCtrl1.Padding = New System.Drawing.Point(6, 4)
        Me.CjTabCtrl1.SelectedIndex = 0
        Me.CjTabCtrl1.Size = New System.Drawing.Size(221, 201)
        Me.CjTabCtrl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.CjWebBrowsEdit1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.TabPage1.Size = New System.Drawing.Size(213, 173)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "备注   "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CjWebBrowsEdit1
        '
        Me.CjWebBrowsEdit1.BackColor = System.Drawing.Color.Transparent
        Me.CjWebBrowsEdit1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjWebBrowsEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjWebBrowsEdit1.Location = New System.Drawing.Point(0, 2)
        Me.CjWebBrowsEdit1.Name = "CjWebBrowsEdit1"
        Me.CjWebBrowsEdit1.Size = New System.Drawing.Size(213, 171)
        Me.CjWebBrowsEdit1.TabIndex = 0
        '
        'cjDhtmlBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CjTabCtrl1)
        Me.Name = "cjDhtmlBrowse"
        Me.Size = New System.Drawing.Size(221, 201)
        Me.Panel1.ResumeLayout(False)
        Me.CjTabCtrl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butBzEdit As dllLihe_cj.cjButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butMax As dllLihe_cj.cjButton
    Friend WithEvents butDataGrid As dllLihe_cj.cjButton
    Friend WithEvents CjTabCtrl1 As dllLihe_cj.cjTabCtrl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CjWebBrowsEdit1 As StudFiles.cjWebBrowsEdit

End Class
