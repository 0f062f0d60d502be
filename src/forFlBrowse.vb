' The program's own window forFlBrowse (missing from the tree), written from its callers
' (modFlBrowse, cjXxkFlCombo, cjLabel_a): a modeless tree of the categories (wj2) of one table.
' Node names are "FL" & wjfl, node texts flsm; a click on a node sets zc_State = "IsNodeSelect"
' and closes the window, and the callers read FlTreeView.SelectedNode in FormClosing.
Public Class forFlBrowse

    Public zc_State As String = Nothing
    Private zc_NodName As String = ""

    Public Sub New(ByVal cTitle As String)
        InitializeComponent()
        Me.Text = cTitle
    End Sub

    ''' <summary>Fills the tree. A code's parent is the nearest code before it that is a proper
    ''' prefix of it ("01" holds "0101"); the empty code (不分类型) is nobody's parent.</summary>
    ''' <param name="nExpand">0 = 全部展开；n = 展开到第 n 级</param>
    ''' <param name="nFlag">modFlBrowse passes 0; no other mode is used</param>
    ''' <param name="cNodName">要定位的节点名（"FL" &amp; wjfl），可为空</param>
    Public Sub z_New(ByVal oWj2View As DataView, ByVal nExpand As Integer, ByVal nFlag As Integer, ByVal cNodName As String)
        zc_State = Nothing
        zc_NodName = cNodName
        FlTreeView.BeginUpdate()
        FlTreeView.Nodes.Clear()
        Dim aPath As New List(Of TreeNode)
        If oWj2View IsNot Nothing Then
            For Each oRowV As DataRowView In oWj2View
                Dim cWjfl As String = oRowV("wjfl").ToString.Trim
                Dim oNode As New TreeNode(oRowV("flsm").ToString.Trim)
                oNode.Name = modXxkCMStripCrea.z_FlItemName(cWjfl)
                Do While aPath.Count > 0
                    Dim cUp As String = aPath(aPath.Count - 1).Name.Substring(2)
                    If cUp <> "" AndAlso cWjfl.Length > cUp.Length AndAlso cWjfl.StartsWith(cUp) Then Exit Do
                    aPath.RemoveAt(aPath.Count - 1)
                Loop
                If aPath.Count = 0 Then
                    FlTreeView.Nodes.Add(oNode)
                Else
                    aPath(aPath.Count - 1).Nodes.Add(oNode)
                End If
                aPath.Add(oNode)
            Next
        End If
        If nExpand <= 0 Then
            FlTreeView.ExpandAll()
        Else
            z_ExpandTo(FlTreeView.Nodes, nExpand - 1)
        End If
        Dim aFind() As TreeNode = Nothing
        If cNodName <> "" Then aFind = FlTreeView.Nodes.Find(cNodName, True)
        If aFind IsNot Nothing AndAlso aFind.Length > 0 Then
            FlTreeView.SelectedNode = aFind(0)
            aFind(0).EnsureVisible()
        End If
        FlTreeView.EndUpdate()
    End Sub

    Private Sub z_ExpandTo(ByVal oNodes As TreeNodeCollection, ByVal nLevels As Integer)
        If nLevels <= 0 Then Return
        For Each oNode As TreeNode In oNodes
            oNode.Expand()
            z_ExpandTo(oNode.Nodes, nLevels - 1)
        Next
    End Sub

    ''' <summary>The tree selects its first node when it gets the focus; without a node to
    ''' locate, that selection is cleared so that no category looks chosen.</summary>
    Public Sub z_NoSeleNode()
        If zc_NodName = "" OrElse FlTreeView.SelectedNode Is Nothing _
                OrElse FlTreeView.SelectedNode.Name <> zc_NodName Then
            FlTreeView.SelectedNode = Nothing
        End If
    End Sub

    Private Sub z_NodeSelect(ByVal oNode As TreeNode)
        If oNode Is Nothing Then Return
        FlTreeView.SelectedNode = oNode
        zc_State = "IsNodeSelect"
        Me.Close()
    End Sub

    Private Sub FlTreeView_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles FlTreeView.NodeMouseClick
        ' A click on the plus sign only expands; a click on the text picks the category.
        If e.Button = MouseButtons.Left AndAlso e.Node.Bounds.Contains(e.Location) Then z_NodeSelect(e.Node)
    End Sub

    Private Sub FlTreeView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles FlTreeView.KeyDown
        If e.KeyCode = Keys.Enter Then
            z_NodeSelect(FlTreeView.SelectedNode)
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' The callers see FormClosing; a closing by the user then only hides the window, so that
        ' a caller that keeps it (cjLabel_a) can show it again. cjXxkFlCombo disposes it itself.
        MyBase.OnFormClosing(e)
        If Not e.Cancel AndAlso Not IsDisposed AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
