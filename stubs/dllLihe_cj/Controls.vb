' Stand-in for the maker's library dllLihe_cj: the cj* controls (WinForms controls under the library's names), written from their callers in StudFiles.
Imports System.ComponentModel

Namespace dllLihe_cj

    Public Class cjButton
        Inherits Button

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' Mono's room for a button's text: 4 pixels inside the padding, at least Font.Height high (which misses the
            ' fallback font's taller line).
            Dim oRoom As Rectangle = Rectangle.Inflate(Rectangle.FromLTRB(Me.Padding.Left, Me.Padding.Top, Me.ClientSize.Width - Me.Padding.Right,
                                                                          Me.ClientSize.Height - Me.Padding.Bottom), -4, -4)
            cjLabel.z_DrawCutText(Me, e, New Rectangle(oRoom.X, oRoom.Y, oRoom.Width, Math.Max(oRoom.Height, Me.Font.Height)), Me.TextAlign)
        End Sub
    End Class

    Public Class cjLabel
        Inherits Label

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            z_DrawCutText(Me, e, Rectangle.FromLTRB(Me.Padding.Left, Me.Padding.Top, Me.ClientSize.Width - Me.Padding.Right, Me.ClientSize.Height - Me.Padding.Bottom), Me.TextAlign)
        End Sub

        ''' <summary>
        ''' Mono lays a label's or button's text out in its room with StringFormatFlags.LineLimit, and so draws none of it when
        ''' one line is taller than the room: as here, where the designers sized the boxes for 宋体 9pt (12 pixels) and the line
        ''' is taller (the Chinese is drawn with a fallback font). Text that Mono left out is drawn here, on one line, centred
        ''' on the box's height and cut at its edges.
        ''' </summary>
        Friend Shared Sub z_DrawCutText(ByVal oCtrl As Control, ByVal e As PaintEventArgs, ByVal oRoom As Rectangle, ByVal nAlign As ContentAlignment)
            If oCtrl.Text = "" Then Return
            Dim nLines As Integer
            Using oLimit As New StringFormat(StringFormatFlags.LineLimit)
                e.Graphics.MeasureString(oCtrl.Text, oCtrl.Font, New SizeF(oRoom.Width, oRoom.Height), oLimit, 0, nLines)
            End Using
            If nLines > 0 Then Return
            Dim nFlags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter
            If (nAlign And (ContentAlignment.TopCenter Or ContentAlignment.MiddleCenter Or ContentAlignment.BottomCenter)) <> 0 Then nFlags = nFlags Or TextFormatFlags.HorizontalCenter
            If (nAlign And (ContentAlignment.TopRight Or ContentAlignment.MiddleRight Or ContentAlignment.BottomRight)) <> 0 Then nFlags = nFlags Or TextFormatFlags.Right
            TextRenderer.DrawText(e.Graphics, oCtrl.Text, oCtrl.Font, New Rectangle(oRoom.X, 0, oRoom.Width, oCtrl.ClientSize.Height),
                                  If(oCtrl.Enabled, oCtrl.ForeColor, SystemColors.GrayText), nFlags)
        End Sub
    End Class

    Public Class cjTextBox : Inherits TextBox : End Class
    Public Class cjEditBox : Inherits RichTextBox : End Class
    Public Class cjPanel : Inherits Panel : End Class
    Public Class cjSplitCont : Inherits SplitContainer : End Class
    Public Class cjNumeric : Inherits NumericUpDown : End Class
    Public Class cjRadioButton : Inherits RadioButton : End Class
    Public Class cjCheckBox : Inherits CheckBox : End Class
    Public Class cjTabCtrl : Inherits TabControl : End Class
    Public Class cjListBox : Inherits ListBox : End Class
    Public Class cjToolStripMenu : Inherits ContextMenuStrip : End Class
    Public Class cjToolStripMenuItem : Inherits ToolStripMenuItem : End Class

    Public Class cjComboBox
        Inherits ComboBox

        ''' <summary>Adds the text now in the box (e.g. a file just made) to the list unless it is there already, and selects it.</summary>
        Public Sub z_ItemAdd()
            Dim cText As String = Me.Text.Trim
            If cText = "" Then Return
            Dim nIndex As Integer = Me.FindStringExact(cText)
            If nIndex < 0 Then nIndex = Me.Items.Add(cText)
            Me.SelectedIndex = nIndex
        End Sub
    End Class

    ''' <summary>The record grid of the file managers.</summary>
    Public Class cjGridView
        Inherits DataGridView

        ''' <summary>
        ''' Rebuilds the columns from a field dictionary (wj1b rows, in the view's order): column sx_zd with
        ''' caption sx_mc and width sx_kd (0 = hidden), widened with the display scaling. nFlag 9 is the
        ''' child-record grid, a display: no new row, and its rows are not resized by the user either.
        ''' </summary>
        Public Sub FrashGridView(ByVal oWj1bView As DataView, Optional ByVal nFlag As Integer = 0)
            Me.DataSource = Nothing
            Me.AutoGenerateColumns = False
            Me.Columns.Clear()
            If oWj1bView Is Nothing Then Return
            For Each oRowV As DataRowView In oWj1bView
                Dim cZdmc As String = oRowV("sx_zd").ToString.Trim
                Dim nWidth As Integer = If(oWj1bView.Table.Columns.Contains("sx_kd") AndAlso Not IsDBNull(oRowV("sx_kd")), CInt(oRowV("sx_kd")), 100)
                Dim oCol As New DataGridViewTextBoxColumn With {.Name = cZdmc, .DataPropertyName = cZdmc, .HeaderText = oRowV("sx_mc").ToString.Trim,
                                                               .ReadOnly = True, .Visible = nWidth > 0, .SortMode = DataGridViewColumnSortMode.Automatic}
                If nWidth > 0 Then oCol.Width = Math.Max(CInt(nWidth * Math.Max(modGlobal.shaSysSizeLarge, 100) / 100), 5)
                If cZdmc.StartsWith("WJ1_T", StringComparison.OrdinalIgnoreCase) Then oCol.DefaultCellStyle.Format = "yyyy-MM-dd HH:mm"
                Me.Columns.Add(oCol)
            Next
            If nFlag = 9 Then Me.AllowUserToResizeRows = False : Me.AllowUserToAddRows = False
        End Sub

        ''' <summary>Binds the grid to oView sorted by the sort spec ("field_ASC"/"field_DES") when that field is in it.</summary>
        Public Sub FrashData(ByVal oView As DataView, ByVal cSortSpec As String)
            Me.AutoGenerateColumns = (Me.Columns.Count = 0)
            If oView IsNot Nothing Then
                Dim oSort As modSortField.struGridSort = modSortField.BpxzdToSort(cSortSpec)
                If oSort.cColName <> "" AndAlso oView.Table.Columns.Contains(oSort.cColName) Then
                    oView.Sort = "[" & oSort.cColName & "]" & If(oSort.nSortDirection = ListSortDirection.Descending, " DESC", " ASC")
                End If
            End If
            Me.DataSource = oView
        End Sub

        ''' <summary>Unbinds the grid, so it shows no rows (the columns stay).</summary>
        Public Sub ClearGridView()
            Me.DataSource = Nothing
            Me.Rows.Clear()
        End Sub
    End Class

    ''' <summary>Category tree of a table: one node per wj2 row, named "FL" &amp; wjfl, under the category whose code begins it.</summary>
    Public Class cjTreeEdit
        Inherits TreeView

        ''' <summary>Builds the tree from a wj2 view (Nothing empties it), all expanded.</summary>
        Public Sub z_New(ByVal oWj2View As DataView, ByVal nTop As Integer, ByVal nFlag As Integer)
            z_FillTree(Me, oWj2View, Nothing)
            Me.ExpandAll()
            If Me.Nodes.Count > 0 Then Me.Nodes(0).EnsureVisible()
        End Sub

        ''' <summary>Selects the node named cNodeName ("FL" &amp; wjfl), if there is one.</summary>
        Public Sub z_SetSeleNode(ByVal cNodeName As String)
            Dim aFound As TreeNode() = Me.Nodes.Find(cNodeName, True)
            If aFound.Length > 0 Then Me.SelectedNode = aFound(0)
        End Sub

        ''' <summary>Category code of the selected node ("" when none is selected).</summary>
        Public ReadOnly Property zc_wjfl As String
            Get
                Return If(Me.SelectedNode Is Nothing, "", Me.SelectedNode.Name.Substring(2))
            End Get
        End Property

        ''' <summary>Fills oTree from wj2 rows (parents come before their children in the view); returns the nodes by code.</summary>
        Friend Shared Function z_FillTree(ByVal oTree As TreeView, ByVal oWj2View As DataView, ByVal aChecked As String()) As Dictionary(Of String, TreeNode)
            Dim oNodes As New Dictionary(Of String, TreeNode)
            oTree.BeginUpdate()
            oTree.Nodes.Clear()
            If oWj2View IsNot Nothing Then
                For Each oRowV As DataRowView In oWj2View
                    Dim cWjfl As String = oRowV("wjfl").ToString.Trim
                    Dim oNode As New TreeNode(oRowV("flsm").ToString.Trim) With {.Name = "FL" & cWjfl}
                    oNode.Checked = aChecked IsNot Nothing AndAlso aChecked.Contains(cWjfl)
                    Dim cParent As String = oNodes.Keys.Where(Function(c) c <> "" AndAlso c.Length < cWjfl.Length AndAlso cWjfl.StartsWith(c)) _
                                                       .OrderByDescending(Function(c) c.Length).FirstOrDefault
                    If cParent Is Nothing OrElse cWjfl = "zzzzzz" Then oTree.Nodes.Add(oNode) Else oNodes(cParent).Nodes.Add(oNode)
                    oNodes(cWjfl) = oNode
                Next
            End If
            oTree.EndUpdate()
            Return oNodes
        End Function
    End Class

    ''' <summary>Category tree with check boxes, for choosing the categories records are moved to.</summary>
    Public Class cjTreeMult
        Inherits TreeView

        Public Sub New()
            Me.CheckBoxes = True
        End Sub

        ''' <summary>
        ''' Builds the tree from a wj2 view, ticking the codes in cChecked (comma separated). Levels are
        ''' expanded down to nFlExpand (0 = all), or to nZdExpand when that is deeper.
        ''' </summary>
        Public Sub z_New(ByVal oWj2View As DataView, ByVal nFlExpand As Integer, ByVal cChecked As String, ByVal nZdExpand As Integer)
            cjTreeEdit.z_FillTree(Me, oWj2View, If(cChecked, "").Split(","c).Select(Function(c) c.Trim).Where(Function(c) c <> "").ToArray)
            If nFlExpand = 0 Then
                Me.ExpandAll()
            Else
                z_Expand(Me.Nodes, Math.Max(nFlExpand, nZdExpand))
            End If
        End Sub

        Private Sub z_Expand(ByVal oNodes As TreeNodeCollection, ByVal nLevels As Integer)
            If nLevels <= 0 Then Return
            For Each oNode As TreeNode In oNodes
                oNode.Expand()
                z_Expand(oNode.Nodes, nLevels - 1)
            Next
        End Sub

        ''' <summary>
        ''' The ticked categories: (0) their names joined by "; ", (1) the value for a record's wjfl: the one
        ''' code, or ",code1,code2," for several ("" when none is ticked).
        ''' </summary>
        Public Function z_GetCheckedWjfl() As String()
            Dim aNodes As New List(Of TreeNode)
            z_Checked(Me.Nodes, aNodes)
            Dim aCodes As String() = aNodes.Select(Function(n) n.Name.Substring(2)).ToArray
            Dim cWjfl As String = If(aCodes.Length = 1, aCodes(0), If(aCodes.Length = 0, "", "," & String.Join(",", aCodes) & ","))
            Return {String.Join("; ", aNodes.Select(Function(n) n.Text)), cWjfl}
        End Function

        Private Sub z_Checked(ByVal oNodes As TreeNodeCollection, ByVal aNodes As List(Of TreeNode))
            For Each oNode As TreeNode In oNodes
                If oNode.Checked Then aNodes.Add(oNode)
                z_Checked(oNode.Nodes, aNodes)
            Next
        End Sub
    End Class

End Namespace
