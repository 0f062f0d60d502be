' Edit context menu for a WebBrowser offering undo, redo, cut, copy, paste, delete and select-all.
' Each item is enabled when the browser document reports its command as available, and the chosen
' command runs through Mono.WebKit.WebDom. Items are identified purely by position, so the order
' added in the constructor must match the indexes used in Opening and Closed. Closing records the
' clicked index, and Closed runs the command and then reports the index to DelegDeliver.
Imports mshtml

''' <summary>
''' Receives the position of the clicked item in the strip.
''' </summary>
Public Delegate Sub claWebBrowsCMStrip_Deleg(ByVal nIndex As Integer)
Public Class claWebBrowsCMStrip
    Inherits System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' -1 means no click is pending; Closed acts only on values of 0 or more.
    ''' </summary>
    Private zn_SelIndex As Integer = -1
    Public zo_WebBrows As WebBrowser
    ''' <summary>
    ''' Invoked after each handled click. It must be assigned before the menu is used, because
    ''' z_DelegSub calls Invoke on it directly and a Nothing delegate would throw.
    ''' </summary>
    Public DelegDeliver As claWebBrowsCMStrip_Deleg
    Protected Sub z_DelegSub(ByVal oDelegDeliver As claWebBrowsCMStrip_Deleg, ByVal nIndex As Integer)
        oDelegDeliver.Invoke(nIndex)
    End Sub
    Public Sub New(ByVal oWebBrows As System.Windows.Forms.WebBrowser)
        MyBase.New() : zo_WebBrows = oWebBrows
        Me.ShowImageMargin = False
        ' The shortcut hints are only part of the text; no shortcut keys are bound to these items.
        Me.Items.Add("撤消        Ctrl+Z")
        Me.Items.Add("重作        Ctrl+Y")
        Me.Items.Add("剪切        Ctrl+X")
        Me.Items.Add("复制        Ctrl+C")
        Me.Items.Add("粘贴        Ctrl+V")
        Me.Items.Add("清除        Delete")
        ' The separator takes index 6, which is why select-all is item 7 in every handler.
        Me.Items.Add(New ToolStripSeparator) : Me.Items.Add("全部选定    Ctrl+A")
    End Sub
    Private Sub claWebBrowsCMStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening
        Dim oIHTMLDocument2 As IHTMLDocument2
        ' Queried on every opening, so the enabled states follow the document's current state
        ' rather than the state when the strip was built.
        oIHTMLDocument2 = Mono.WebKit.WebDom.DomDocument(zo_WebBrows)
        If oIHTMLDocument2.queryCommandEnabled("Undo") Then Me.Items.Item(0).Enabled = True Else Me.Items.Item(0).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("Redo") Then Me.Items.Item(1).Enabled = True Else Me.Items.Item(1).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("Cut") Then Me.Items.Item(2).Enabled = True Else Me.Items.Item(2).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("Copy") Then Me.Items.Item(3).Enabled = True Else Me.Items.Item(3).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("Paste") Then Me.Items.Item(4).Enabled = True Else Me.Items.Item(4).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("Delete") Then Me.Items.Item(5).Enabled = True Else Me.Items.Item(5).Enabled = False
        If oIHTMLDocument2.queryCommandEnabled("SelectAll") Then Me.Items.Item(7).Enabled = True Else Me.Items.Item(7).Enabled = False
    End Sub
    Private Sub claWebBrowsCMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Me.Closing
        Dim oSender As Object
        If e.CloseReason <> System.Windows.Forms.ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        ' There is no Exit For, so the last selected item found sets the index.
        For Each oSender In Me.Items
            If oSender.Selected Then
                zn_SelIndex = Me.Items.IndexOf(oSender)
            End If
        Next
    End Sub
    Private Sub claWebBrowsCMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Me.Closed
        If zn_SelIndex >= 0 Then
            Dim cEmpty As Object = Nothing
            Select Case zn_SelIndex
                Case 0
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Undo", False, cEmpty)
                Case 1
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Redo", False, cEmpty)
                Case 2
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Cut", False, cEmpty)
                Case 3
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Copy", False, cEmpty)
                Case 4
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Paste", False, cEmpty)
                Case 5
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "Delete", False, cEmpty)
                Case 7
                    Mono.WebKit.WebDom.ExecCommand(zo_WebBrows, "SelectAll", False, cEmpty)
            End Select
            ' The delegate receives the index even when no Case matched.
            z_DelegSub(DelegDeliver, zn_SelIndex)
            ' Resetting stops a later close that is not an item click from repeating the command.
            zn_SelIndex = -1
        End If
    End Sub
End Class
