' Stand-in for the maker's library dllLihe_cj2: the base dialog forms for_Mod1, for_Model1 and for_Model2, written from their derived forms in StudFiles.
Namespace dllLihe_cj2

    ''' <summary>Frame shared by the three base forms: help (F1 / "?" button), dialog window, z_close.</summary>
    Public Class for_ModBase
        Inherits Form
        Protected Friend HelpProvider1 As New HelpProvider

        Public Sub New()
            HelpProvider1.HelpNamespace = "SlwlHelp.chm"
            AutoScaleDimensions = New SizeF(6.0!, 12.0!)
            AutoScaleMode = AutoScaleMode.Font
            HelpButton = True
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
        End Sub

        ''' <summary>1 closes with OK, any other value with Cancel.</summary>
        Public Sub z_close(ByVal nResult As Integer)
            DialogResult = If(nResult = 1, DialogResult.OK, DialogResult.Cancel)
            If Not Modal Then Close()
        End Sub
    End Class

    ''' <summary>Content in SpliForm.Panel1, button bar SpliBottom below it with 确定/取消 at the right; 取消 closes the form.</summary>
    Public Class for_Mod1
        Inherits for_ModBase
        Protected Friend WithEvents SpliForm As New SplitContainer
        Protected Friend WithEvents SpliBottom As New SplitContainer
        Public WithEvents butConfirm As New dllLihe_cj.cjButton
        Public WithEvents butCancel As New dllLihe_cj.cjButton

        Public Sub New()
            SpliForm.SuspendLayout() : SpliBottom.SuspendLayout() : SuspendLayout()
            With SpliForm
                .Dock = DockStyle.Fill : .Orientation = Orientation.Horizontal
                .FixedPanel = FixedPanel.Panel2 : .IsSplitterFixed = True
                .Name = "SpliForm" : .Size = New Size(610, 446) : .SplitterDistance = 396 : .TabIndex = 0
                .Panel2.Controls.Add(SpliBottom)
            End With
            With SpliBottom
                .Dock = DockStyle.Fill : .FixedPanel = FixedPanel.Panel2 : .IsSplitterFixed = True
                .Name = "SpliBottom" : .Size = New Size(610, 46) : .SplitterDistance = 420 : .TabIndex = 0
                .Panel2.Controls.Add(butConfirm) : .Panel2.Controls.Add(butCancel)
            End With
            z_SetButton(butConfirm, "butConfirm", "确定", 3, 0)
            z_SetButton(butCancel, "butCancel", "取消", 87, 1)
            ClientSize = New Size(610, 446)
            Controls.Add(SpliForm)
            SpliBottom.ResumeLayout(False) : SpliForm.ResumeLayout(False) : ResumeLayout(False)
        End Sub

        Private Shared Sub z_SetButton(ByVal oBut As Button, ByVal cName As String, ByVal cText As String, ByVal nLeft As Integer, ByVal nTab As Integer)
            oBut.Name = cName : oBut.Text = cText : oBut.TabIndex = nTab
            oBut.Location = New Point(nLeft, 8) : oBut.Size = New Size(80, 23) : oBut.UseVisualStyleBackColor = True
        End Sub

        Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
            z_close(0)
        End Sub
    End Class

    ''' <summary>Simple dialog: 确定/取消 and a separator line directly on the form; the derived forms handle both buttons.</summary>
    Public Class for_Model1
        Inherits for_ModBase
        Public WithEvents butConfirm As New dllLihe_cj.cjButton
        Public WithEvents butCancel As New dllLihe_cj.cjButton
        Protected Friend cjLine1 As New Label
        Protected Friend ToolTip_Model1 As New ToolTip

        Public Sub New()
            SuspendLayout()
            ' The size of the smallest derived dialogs (forToolStrip places nothing itself): Mono does not move anchored
            ' controls when a derived form shrinks its ClientSize inside InitializeComponent.
            ClientSize = New Size(292, 266)
            cjLine1.Name = "cjLine1" : cjLine1.BorderStyle = BorderStyle.Fixed3D : cjLine1.AutoSize = False
            cjLine1.Location = New Point(4, 222) : cjLine1.Size = New Size(284, 2)
            cjLine1.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            butConfirm.Name = "butConfirm" : butConfirm.Text = "确定" : butConfirm.TabIndex = 100
            butConfirm.Location = New Point(126, 232) : butConfirm.Size = New Size(75, 23)
            butCancel.Name = "butCancel" : butCancel.Text = "取消" : butCancel.TabIndex = 101
            butCancel.Location = New Point(207, 232) : butCancel.Size = New Size(75, 23)
            For Each oBut As Button In {butConfirm, butCancel}
                oBut.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom : oBut.UseVisualStyleBackColor = True
            Next
            Controls.Add(cjLine1) : Controls.Add(butConfirm) : Controls.Add(butCancel)
            ResumeLayout(False)
        End Sub
    End Class

    ''' <summary>Bare dialog frame: the derived form (forXxkXd) lays out its own splitters and buttons.</summary>
    Public Class for_Model2
        Inherits for_ModBase
    End Class
End Namespace
