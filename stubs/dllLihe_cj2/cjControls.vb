' Stand-in for the maker's library dllLihe_cj2: the controls cjCheckGrid, cjWjdj, cjPageOper, cjFolderBrowser and cjFileBrowser, written from their callers in StudFiles.
Imports dllLihe_cj

Namespace dllLihe_cj2

    ''' <summary>Tickable list of the fields of a table (rows of a wj1b view: sx_mc shown, sx_zd and sx_cd kept).</summary>
    Public Class cjCheckGrid
        Inherits UserControl
        Private ReadOnly zo_Grid As New DataGridView

        Public Sub New()
            With zo_Grid
                .Dock = DockStyle.Fill : .AllowUserToAddRows = False : .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False : .RowHeadersVisible = False : .BackgroundColor = SystemColors.Window
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect : .MultiSelect = False
                .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "check", .HeaderText = "选择", .FillWeight = 25})
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "sx_mc", .HeaderText = "字段名称", .ReadOnly = True})
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "sx_zd", .Visible = False})
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "sx_cd", .Visible = False})
            End With
            Controls.Add(zo_Grid)
        End Sub

        Public Sub z_Load(ByVal oWj1bView As DataView)
            zo_Grid.Rows.Clear()
            For Each oRowV As DataRowView In oWj1bView
                zo_Grid.Rows.Add(False, oRowV("sx_mc").ToString.Trim, oRowV("sx_zd").ToString.Trim, oRowV("sx_cd").ToString)
            Next
        End Sub

        ''' <summary>Ticks exactly the fields named in aZdmc (any case).</summary>
        Public Sub z_CheckSet(ByVal aZdmc() As String)
            For Each oRow As DataGridViewRow In zo_Grid.Rows
                oRow.Cells("check").Value = aZdmc IsNot Nothing AndAlso aZdmc.Any(Function(c) String.Equals(c, CStr(oRow.Cells("sx_zd").Value), StringComparison.OrdinalIgnoreCase))
            Next
        End Sub

        Private Function z_Checked() As DataGridViewRow()
            zo_Grid.EndEdit()
            Return zo_Grid.Rows.Cast(Of DataGridViewRow).Where(Function(o) CBool(o.Cells("check").Value)).ToArray
        End Function

        Private Function z_CheckedCol(ByVal cCol As String) As String()
            Dim aRows() As DataGridViewRow = z_Checked()
            If aRows.Length = 0 Then Return Nothing
            Return aRows.Select(Function(o) CStr(o.Cells(cCol).Value)).ToArray
        End Function

        ''' <summary>Field names (sx_zd) ticked, in list order; Nothing when none.</summary>
        Public Function z_CheckedZdmc() As String()
            Return z_CheckedCol("sx_zd")
        End Function

        ''' <summary>Captions (sx_mc) ticked, in list order; Nothing when none.</summary>
        Public Function z_CheckedSxmc() As String()
            Return z_CheckedCol("sx_mc")
        End Function

        ''' <summary>True when the ticked fields are the same set as aZdmc.</summary>
        Public Function z_CheckedCompare(ByVal aZdmc() As String) As Boolean
            Dim aNow() As String = If(z_CheckedZdmc(), New String() {})
            Dim aOld() As String = If(aZdmc, New String() {})
            Return aNow.Length = aOld.Length AndAlso aNow.All(Function(c) aOld.Any(Function(d) String.Equals(c, d, StringComparison.OrdinalIgnoreCase)))
        End Function

        ''' <summary>Ticked fields as rows (caption, field name, length); Nothing when none.</summary>
        Public Function z_GetSxZdmc() As String(,)
            Dim aRows() As DataGridViewRow = z_Checked()
            If aRows.Length = 0 Then Return Nothing
            Dim aResult(aRows.Length - 1, 2) As String
            For i As Integer = 0 To aRows.Length - 1
                aResult(i, 0) = CStr(aRows(i).Cells("sx_mc").Value)
                aResult(i, 1) = CStr(aRows(i).Cells("sx_zd").Value)
                aResult(i, 2) = CStr(aRows(i).Cells("sx_cd").Value)
            Next
            Return aResult
        End Function
    End Class

    ''' <summary>Security level (文件等级) of a record: CjComboBox1.SelectedIndex is the Wjdj level, up to the user's allowed level.</summary>
    Public Class cjWjdj
        Inherits UserControl
        Public CjComboBox1 As New cjComboBox
        Private ReadOnly zo_Label As New cjLabel

        Public Sub New()
            BackColor = Color.Transparent
            zo_Label.Text = "文件等级" : zo_Label.AutoSize = False : zo_Label.TextAlign = ContentAlignment.TopRight
            zo_Label.Location = New Point(0, 4) : zo_Label.Size = New Size(96, 15)
            CjComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
            CjComboBox1.Location = New Point(100, 0) : CjComboBox1.Width = 120
            Controls.Add(CjComboBox1) : Controls.Add(zo_Label)
            Size = New Size(223, 24)
        End Sub

        ''' <summary>nWjdjAllow = highest level the user may set (wjdjallow_i); nMaxLevel = the table's level switch (bylms, 0 = no levels, control hidden).</summary>
        Public Sub z_Load(ByVal nWjdjAllow As Integer, ByVal nMaxLevel As Integer)
            CjComboBox1.Items.Clear()
            For Each cName As String In [Enum].GetNames(GetType(Enums.Wjdj))
                Dim nLevel As Integer = CInt([Enum].Parse(GetType(Enums.Wjdj), cName))
                If cName <> NameOf(Enums.Wjdj.lvmax) AndAlso nLevel = CjComboBox1.Items.Count AndAlso nLevel <= nWjdjAllow Then CjComboBox1.Items.Add(cName)
            Next
            If CjComboBox1.Items.Count > 0 Then CjComboBox1.SelectedIndex = 0
            Visible = nMaxLevel > 0
        End Sub
    End Class

    ''' <summary>Pager of the record grid: links 首页/上页, the page list, 下页/末页; zo_Deleg1 loads the chosen page.</summary>
    Public Class cjPageOper
        Inherits UserControl
        Public Delegate Sub Delegate1(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
        Public zo_Deleg1 As Delegate1
        Private ReadOnly zo_Pages As New cjComboBox
        Private ReadOnly zo_Count As New cjLabel
        Private zn_PageRecCount As Integer
        Private zo_Owner As Form
        Private zl_Loading As Boolean

        Public Sub New()
            Dim nLeft As Integer = 0
            For Each oPair In {Tuple.Create("首页", -2), Tuple.Create("上页", -1), Tuple.Create("", 0), Tuple.Create("下页", 1), Tuple.Create("末页", 2)}
                If oPair.Item2 = 0 Then
                    zo_Pages.DropDownStyle = ComboBoxStyle.DropDownList
                    zo_Pages.Location = New Point(nLeft, 0) : zo_Pages.Width = 96
                    Controls.Add(zo_Pages) : nLeft += 100
                Else
                    Dim nStep As Integer = oPair.Item2
                    Dim oLink As New LinkLabel With {.Text = oPair.Item1, .AutoSize = True, .Location = New Point(nLeft, 4)}
                    AddHandler oLink.LinkClicked, Sub() z_Go(nStep)
                    Controls.Add(oLink) : nLeft += 34
                End If
            Next
            zo_Count.AutoSize = True : zo_Count.Location = New Point(nLeft + 4, 4)
            Controls.Add(zo_Count)
            AddHandler zo_Pages.SelectedIndexChanged, AddressOf z_PageChanged
            Size = New Size(327, 21)
        End Sub

        ''' <summary>Sets the totals and shows page 1 as current (the caller has loaded it).</summary>
        Public Sub z_Load(ByVal nAllRecCount As Integer, ByVal nPageRecCount As Integer, ByVal oOwner As Form)
            zn_PageRecCount = nPageRecCount
            zo_Owner = oOwner
            Dim nPages As Integer = Math.Max(1, CInt(Math.Ceiling(nAllRecCount / Math.Max(1, nPageRecCount))))
            zl_Loading = True
            zo_Pages.Items.Clear()
            For i As Integer = 1 To nPages
                zo_Pages.Items.Add("第 " & i & " / " & nPages & " 页")
            Next
            zo_Pages.SelectedIndex = 0
            zl_Loading = False
            zo_Count.Text = "共 " & nAllRecCount & " 条"
        End Sub

        ''' <summary>nStep: -2 first, -1 previous, 1 next, 2 last.</summary>
        Private Sub z_Go(ByVal nStep As Integer)
            Dim nLast As Integer = zo_Pages.Items.Count - 1
            If nLast < 0 Then Return
            Dim nIndex As Integer = If(nStep = -2, 0, If(nStep = 2, nLast, zo_Pages.SelectedIndex + nStep))
            zo_Pages.SelectedIndex = Math.Max(0, Math.Min(nLast, nIndex))
        End Sub

        Private Sub z_PageChanged(ByVal sender As Object, ByVal e As EventArgs)
            If zl_Loading OrElse zo_Deleg1 Is Nothing OrElse zo_Pages.SelectedIndex < 0 Then Return
            If zo_Owner IsNot Nothing Then zo_Owner.Cursor = Cursors.WaitCursor
            Try
                zo_Deleg1(zo_Pages.SelectedIndex + 1, zn_PageRecCount)
            Finally
                If zo_Owner IsNot Nothing Then zo_Owner.Cursor = Cursors.Default
            End Try
        End Sub
    End Class

    ''' <summary>Folder picker: texDirectory and a browse button.</summary>
    Public Class cjFolderBrowser
        Inherits UserControl
        Public texDirectory As New cjTextBox

        Public Sub New()
            cjFileBrowser.z_Layout(Me, texDirectory, AddressOf z_Browse)
        End Sub

        Private Sub z_Browse(ByVal sender As Object, ByVal e As EventArgs)
            Using oDlg As New FolderBrowserDialog With {.SelectedPath = texDirectory.Text.Trim}
                If oDlg.ShowDialog(FindForm) = DialogResult.OK Then texDirectory.Text = oDlg.SelectedPath
            End Using
            texDirectory.Focus()
        End Sub
    End Class

    ''' <summary>File picker: texFile and a browse button (an open-file dialog when zl_IsOpenFile, else a save-file dialog).</summary>
    Public Class cjFileBrowser
        Inherits UserControl
        Public texFile As New cjTextBox
        Public zl_IsOpenFile As Boolean = False

        Public Sub New()
            z_Layout(Me, texFile, AddressOf z_Browse)
        End Sub

        ''' <summary>Text box filling the width, "…" button at the right (shared with cjFolderBrowser).</summary>
        Friend Shared Sub z_Layout(ByVal oHost As UserControl, ByVal oTex As TextBox, ByVal oClick As EventHandler)
            oHost.BackColor = Color.Transparent
            oHost.Size = New Size(300, 24)
            oTex.Location = New Point(0, 1) : oTex.Width = 266
            oTex.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            Dim oBut As New cjButton With {.Text = "…", .Location = New Point(270, 0), .Size = New Size(30, 23), .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
            AddHandler oBut.Click, oClick
            oHost.Controls.Add(oTex) : oHost.Controls.Add(oBut)
        End Sub

        Private Sub z_Browse(ByVal sender As Object, ByVal e As EventArgs)
            Using oDlg As FileDialog = If(zl_IsOpenFile, CType(New OpenFileDialog, FileDialog), New SaveFileDialog)
                oDlg.FileName = texFile.Text.Trim
                If oDlg.ShowDialog(FindForm) = DialogResult.OK Then texFile.Text = oDlg.FileName
            End Using
            texFile.Focus()
        End Sub
    End Class
End Namespace
