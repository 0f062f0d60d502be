' Stand-in for the maker's library dllLihe_cj2: the common dialogs (forCommMess, forCommRadio, forGetFName/2, forNoWaitMess, forPassWord, forMsgBox, forTxtEdit), written from their callers in StudFiles.
Imports dllLihe_cj

Namespace dllLihe_cj2

    ''' <summary>Only named in Imports by the program; the dialogs themselves are the classes below.</summary>
    Public Module forComm
    End Module

    ''' <summary>Layout shared by the dialogs: a fixed window with 确定/取消 at the bottom right.</summary>
    Public Class forCommBase
        Inherits Form
        Protected zo_butOK As New cjButton
        Protected zo_butCancel As New cjButton

        Protected Sub New(ByVal cTitle As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal lCancel As Boolean)
            Text = cTitle
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(nWidth, nHeight)
            zo_butOK.Text = "确定" : zo_butOK.Size = New Size(75, 23)
            zo_butCancel.Text = "取消" : zo_butCancel.Size = New Size(75, 23)
            zo_butCancel.DialogResult = DialogResult.Cancel
            zo_butCancel.Location = New Point(nWidth - 85, nHeight - 33)
            zo_butOK.Location = If(lCancel, New Point(nWidth - 166, nHeight - 33), zo_butCancel.Location)
            zo_butCancel.Visible = lCancel
            Controls.Add(zo_butOK) : Controls.Add(zo_butCancel)
            AcceptButton = zo_butOK
            CancelButton = If(lCancel, zo_butCancel, zo_butOK)
            AddHandler zo_butOK.Click, AddressOf z_OkClick
        End Sub

        ''' <summary>Closes with OK when z_Check allows it.</summary>
        Private Sub z_OkClick(ByVal sender As Object, ByVal e As EventArgs)
            If z_Check() Then DialogResult = DialogResult.OK
        End Sub

        Protected Overridable Function z_Check() As Boolean
            Return True
        End Function

        Protected Function z_AddLabel(ByVal cText As String, ByVal nLeft As Integer, ByVal nTop As Integer) As Label
            Dim oLab As New cjLabel With {.Text = cText, .AutoSize = True, .Location = New Point(nLeft, nTop)}
            Controls.Add(oLab)
            Return oLab
        End Function

        Protected Function z_AddTextBox(ByVal oTex As TextBox, ByVal cText As String, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer) As TextBox
            oTex.Text = cText : oTex.Location = New Point(nLeft, nTop) : oTex.Width = nWidth
            Controls.Add(oTex)
            Return oTex
        End Function

        Protected Sub z_Tip(ByVal cMess As String, ByVal oFocus As Control)
            MessageBox.Show(cMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            oFocus.Focus()
        End Sub
    End Class

    ''' <summary>Message box: nMode 0 asks (确定/取消), 1 informs (确定); cCheckText shows CjCheckBox1 with that caption.</summary>
    Public Class forCommMess
        Inherits forCommBase
        Public CjCheckBox1 As New cjCheckBox

        Public Sub New(ByVal cTitle As String, ByVal cMessage As String, ByVal nMode As Integer, Optional ByVal cCheckText As String = "")
            MyBase.New(cTitle, 420, 220, nMode = 0)
            Dim oTex As New cjTextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical,
                .BorderStyle = BorderStyle.None, .BackColor = SystemColors.Control, .TabStop = False,
                .Location = New Point(14, 14), .Size = New Size(392, 148), .Text = If(cMessage, "").Replace(vbCr & vbLf, vbLf).Replace(vbLf, vbCrLf)}
            Controls.Add(oTex)
            CjCheckBox1.Text = cCheckText : CjCheckBox1.AutoSize = True
            CjCheckBox1.Location = New Point(14, 191) : CjCheckBox1.Visible = (cCheckText <> "")
            Controls.Add(CjCheckBox1)
        End Sub
    End Class

    ''' <summary>Choice of one item (radio buttons); zn_Index is the chosen index after 确定, -1 otherwise.</summary>
    Public Class forCommRadio
        Inherits forCommBase
        Public zn_Index As Integer = -1
        Private ReadOnly zo_Radios As New List(Of RadioButton)

        Public Sub New(ByVal aItems() As String, ByVal cTitle As String, ByVal cPrompt As String, ByVal nDefault As Integer)
            MyBase.New(cTitle, 320, If(cPrompt = "", 60, 84) + 26 * aItems.Length, True)
            Dim nTop As Integer = 16
            If cPrompt <> "" Then z_AddLabel(cPrompt, 16, nTop) : nTop += 24
            For i As Integer = 0 To aItems.Length - 1
                Dim oRadio As New cjRadioButton With {.Text = aItems(i), .AutoSize = True, .Location = New Point(28, nTop), .Checked = (i = nDefault)}
                zo_Radios.Add(oRadio) : Controls.Add(oRadio)
                nTop += 26
            Next
        End Sub

        Protected Overrides Function z_Check() As Boolean
            zn_Index = zo_Radios.FindIndex(Function(o) o.Checked)
            Return True
        End Function
    End Class

    ''' <summary>Target for moving/copying attachments: a file path for one file, a folder for several.</summary>
    Public Class forGetFName
        Inherits forCommBase
        Public texTarget As New cjTextBox
        Private ReadOnly za_FileNames() As String

        Public Sub New(ByVal aFileNames() As String, ByVal cTitle As String)
            MyBase.New(cTitle, 420, 250, True)
            za_FileNames = aFileNames
            z_AddLabel("文件：", 12, 12)
            Dim oList As New ListBox With {.Location = New Point(12, 30), .Size = New Size(396, 112), .TabStop = False}
            oList.Items.AddRange(aFileNames)
            Controls.Add(oList)
            z_AddLabel(If(aFileNames.Length = 1, "目标文件：", "目标文件夹："), 12, 156)
            z_AddTextBox(texTarget, "", 12, 176, 360)
            Dim oBrowse As New cjButton With {.Text = "…", .Location = New Point(378, 175), .Size = New Size(30, 23)}
            AddHandler oBrowse.Click, AddressOf z_Browse
            Controls.Add(oBrowse)
        End Sub

        Private Sub z_Browse(ByVal sender As Object, ByVal e As EventArgs)
            If za_FileNames.Length = 1 Then
                Using oDlg As New SaveFileDialog With {.FileName = za_FileNames(0)}
                    If oDlg.ShowDialog(Me) = DialogResult.OK Then texTarget.Text = oDlg.FileName
                End Using
            Else
                Using oDlg As New FolderBrowserDialog With {.SelectedPath = texTarget.Text.Trim}
                    If oDlg.ShowDialog(Me) = DialogResult.OK Then texTarget.Text = oDlg.SelectedPath
                End Using
            End If
        End Sub

        Protected Overrides Function z_Check() As Boolean
            If texTarget.Text.Trim <> "" Then Return True
            z_Tip("请指定目标！", texTarget)
            Return False
        End Function
    End Class

    ''' <summary>New name for one attachment.</summary>
    Public Class forGetFName2
        Inherits forCommBase
        Public texTarget As New cjTextBox

        Public Sub New(ByVal cFileName As String, ByVal cTitle As String)
            MyBase.New(cTitle, 360, 110, True)
            z_AddLabel("文件名：", 12, 18)
            z_AddTextBox(texTarget, cFileName, 72, 14, 276)
        End Sub

        Protected Overrides Function z_Check() As Boolean
            Dim cName As String = texTarget.Text.Trim
            If cName <> "" AndAlso cName.IndexOfAny(IO.Path.GetInvalidFileNameChars) < 0 AndAlso cName.IndexOfAny("\/:*?""<>|".ToCharArray) < 0 Then Return True
            z_Tip("文件名不能为空，也不能含有 \ / : * ? "" < > | 等字符！", texTarget)
            Return False
        End Function
    End Class

    ''' <summary>Modeless "please wait" window over oOwner; the caller Shows and Closes it.</summary>
    Public Class forNoWaitMess
        Inherits Form

        Public Sub New(ByVal cMessage As String, ByVal oOwner As Form)
            FormBorderStyle = FormBorderStyle.FixedSingle
            ControlBox = False : ShowInTaskbar = False : Text = ""
            ClientSize = New Size(300, 60)
            Owner = oOwner
            StartPosition = If(oOwner Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.Manual)
            Controls.Add(New cjLabel With {.Text = cMessage, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Centred on the owner (CenterParent only applies to dialogs).
            If Owner IsNot Nothing Then Location = New Point(Owner.Left + (Owner.Width - Width) \ 2, Owner.Top + (Owner.Height - Height) \ 2)
            MyBase.OnLoad(e)
        End Sub
    End Class

    ''' <summary>Change of a data set's password: old password (when one is set), new password in texPassWord, repeated.</summary>
    Public Class forPassWord
        Inherits forCommBase
        Public texPassWord As New cjTextBox
        Private ReadOnly zo_texOld As New cjTextBox
        Private ReadOnly zo_texAgain As New cjTextBox
        Private ReadOnly zc_Old As String

        Public Sub New(ByVal cOldPassWord As String, ByVal cTitle As String, ByVal nMode As Integer)
            MyBase.New(If(cTitle = "", "修改密码", cTitle), 300, 150, True)
            zc_Old = If(cOldPassWord, "")
            Dim nTop As Integer = 16
            For Each oPair In {Tuple.Create("旧密码：", zo_texOld), Tuple.Create("新密码：", texPassWord), Tuple.Create("确认新密码：", zo_texAgain)}
                oPair.Item2.PasswordChar = "*"c
                If oPair.Item2 Is zo_texOld AndAlso zc_Old = "" Then Continue For
                z_AddLabel(oPair.Item1, 16, nTop + 4)
                z_AddTextBox(oPair.Item2, "", 100, nTop, 180)
                nTop += 30
            Next
        End Sub

        Protected Overrides Function z_Check() As Boolean
            If zc_Old <> "" AndAlso zo_texOld.Text.Trim <> zc_Old Then
                z_Tip("旧密码不正确！", zo_texOld)
            ElseIf texPassWord.Text <> zo_texAgain.Text Then
                z_Tip("两次输入的新密码不一致！", zo_texAgain)
            Else
                Return True
            End If
            Return False
        End Function
    End Class

    ''' <summary>Tip dialog of modMsgBox: checTsSet1 = not again this run, checTsSet2 = never again (shown when lFlag).</summary>
    Public Class forMsgBox
        Inherits forCommBase
        Public checTsSet1 As New cjCheckBox
        Public checTsSet2 As New cjCheckBox

        Public Sub New(ByVal cText As String, ByVal lFlag As Boolean)
            MyBase.New("提示", 400, 210, False)
            Controls.Add(New cjLabel With {.Text = cText, .AutoSize = False, .Location = New Point(16, 16), .Size = New Size(368, 110)})
            checTsSet1.Text = "本次运行期间不再显示此提示" : checTsSet1.Location = New Point(16, 132)
            checTsSet2.Text = "以后不再显示此提示" : checTsSet2.Location = New Point(16, 154)
            For Each oChe As CheckBox In {checTsSet1, checTsSet2}
                oChe.AutoSize = True : oChe.Visible = lFlag : Controls.Add(oChe)
            Next
        End Sub
    End Class

    ''' <summary>Plain-text editor of a source text; zl_Changed tells whether it was changed and confirmed with 确定.</summary>
    Public Class forTxtEdit
        Inherits forCommBase
        Public TexStrEdit As New cjTextBox
        Public zl_Changed As Boolean = False
        Private ReadOnly zc_Source As String

        Public Sub New(ByVal cText As String)
            MyBase.New("", 640, 480, True)
            zc_Source = If(cText, "")
            FormBorderStyle = FormBorderStyle.Sizable
            AcceptButton = Nothing
            With TexStrEdit
                .Multiline = True : .ScrollBars = ScrollBars.Both : .WordWrap = False : .AcceptsTab = True
                .MaxLength = 0 : .Location = New Point(8, 8) : .Size = New Size(624, 424) : .Text = zc_Source
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With
            Controls.Add(TexStrEdit)
            zo_butOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            zo_butCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End Sub

        Protected Overrides Function z_Check() As Boolean
            zl_Changed = Not TexStrEdit.ReadOnly AndAlso TexStrEdit.Text <> zc_Source
            Return True
        End Function
    End Class
End Namespace
