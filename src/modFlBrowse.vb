' Sets up and shows a tree-browsing form. z_FlBrowseShow first applies font, caption and screen
' position through z_FlTreeSet, then loads the data view and displays the form through
' z_FlTreeShow, always with flag 0.
Imports dllLihe_cj.Enums
Module modFlBrowse
    Friend Sub z_FlBrowseShow(ByVal zo_forFlBrowse As forFlBrowse, _
        ByVal oWj2View As DataView, ByVal nExpand As Integer, _
        ByVal oFont As Drawing.Font, ByVal nX As Integer, ByVal nY As Integer, _
        ByVal cNodName As String, ByVal cTitle As String)
        z_FlTreeSet(zo_forFlBrowse, oFont, nX, nY, cTitle)
        z_FlTreeShow(zo_forFlBrowse, oWj2View, nExpand, 0, cNodName)
    End Sub
    Private Sub z_FlTreeSet(ByVal zo_forFlBrowse As forFlBrowse, _
        ByVal oFont As Font, ByVal nX As Integer, ByVal nY As Integer, ByVal cTitle As String)
        Dim fSize As Single
        ' The tree font is kept at 10 points or more, so a 9pt oFont gives 10 and a 12pt one stays
        ' 12. A new Font is built only when the tree's current size differs from that value.
        If oFont.Size < 10 Then
            fSize = 10
        Else
            fSize = oFont.Size
        End If
        If zo_forFlBrowse.FlTreeView.Font.Size <> fSize Then
            zo_forFlBrowse.FlTreeView.Font = New System.Drawing.Font(oFont.FontFamily, fSize)
        End If
        If zo_forFlBrowse.Text <> cTitle Then
            zo_forFlBrowse.Text = cTitle
        End If
        dllLihe_cj2.claPriPara.z_GetFormLocation(zo_forFlBrowse.Width, zo_forFlBrowse.Height, nX, nY)
        zo_forFlBrowse.Location = New Point(nX, nY)
    End Sub
    Private Sub z_FlTreeShow(ByVal zo_forFlBrowse As forFlBrowse, ByVal oWj2View As DataView, _
        ByVal nExpand As Integer, ByVal nFlag As Integer, ByVal cNodName As String)
        ' The data is loaded with z_New before Show, and z_NoSeleNode runs only after the form is
        ' visible.
        zo_forFlBrowse.z_New(oWj2View, nExpand, nFlag, cNodName)
        zo_forFlBrowse.Show()
        zo_forFlBrowse.z_NoSeleNode()
    End Sub
End Module
