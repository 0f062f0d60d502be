' Stand-in for the browser engine that Mono's WebBrowser control loads with MONO_BROWSER_ENGINE=webkit (assembly
' mono-webkit, class Mono.WebKit.WebBrowser), written from what the control and StudFiles call: it holds the document
' it is given and renders nothing.
Imports System.Runtime.CompilerServices
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit
    ''' <summary>
    ''' The engine behind one WebBrowser control; it is its own navigation. Every load is finished at once, so the
    ''' control's IsBusy is False again when DocumentText or OpenNew returns.
    ''' </summary>
    Public Class WebBrowser
        Implements IWebBrowser, INavigation

        Private Shared ReadOnly zo_Engines As New ConditionalWeakTable(Of Control, WebBrowser)
        Friend ReadOnly zo_Doc As HtmlDoc

        Public Sub New()
            zo_Doc = New HtmlDoc(Me)
        End Sub

        Friend Shared Function FromControl(ByVal oControl As Control) As WebBrowser
            Dim oEngine As WebBrowser = Nothing
            zo_Engines.TryGetValue(oControl, oEngine)
            Return oEngine
        End Function

        ''' <summary>Replaces the document and reports the load as started, committed and finished.</summary>
        Friend Sub z_Open(ByVal cHtml As String, ByVal cUrl As String)
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(cUrl, ""))
            zo_Doc.z_SetText(cHtml, cUrl)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(cUrl))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(cUrl))
        End Sub

        ''' <summary>The control calls this from its constructor with its own handle.</summary>
        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean Implements IWebBrowser.Load
            zo_Engines.Add(Control.FromHandle(handle), Me)
            Return True
        End Function
        Public Sub Render(ByVal html As String) Implements IWebBrowser.Render
            z_Open(html, "about:blank")
        End Sub
        Public Sub Render(ByVal html As String, ByVal uri As String, ByVal contentType As String) Implements IWebBrowser.Render
            z_Open(html, uri)
        End Sub
        Public Sub Render(ByVal data() As Byte) Implements IWebBrowser.Render
            z_Open(Text.Encoding.UTF8.GetString(data), "about:blank")
        End Sub
        ''' <summary>Only blank pages are opened here (HtmlDocument.OpenNew); there is no network to load others from.</summary>
        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            z_Open("", url)
        End Sub
        Public Sub Go(ByVal url As String) Implements INavigation.Go
            z_Open("", url)
        End Sub

        Public ReadOnly Property Document As IDocument Implements IWebBrowser.Document
            Get
                Return zo_Doc
            End Get
        End Property
        Public ReadOnly Property Navigation As INavigation Implements IWebBrowser.Navigation
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Initialized As Boolean Implements IWebBrowser.Initialized
            Get
                Return True
            End Get
        End Property

        ' Nothing is shown, so focus, size, scripts and history have nothing to act on.
        Public ReadOnly Property Window As IWindow Implements IWebBrowser.Window
        Public Property Offline As Boolean Implements IWebBrowser.Offline
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        Public Sub Shutdown() Implements IWebBrowser.Shutdown
        End Sub
        Public Sub FocusIn(ByVal focus As FocusOption) Implements IWebBrowser.FocusIn
        End Sub
        Public Sub FocusOut() Implements IWebBrowser.FocusOut
        End Sub
        Public Sub Activate() Implements IWebBrowser.Activate
        End Sub
        Public Sub Deactivate() Implements IWebBrowser.Deactivate
        End Sub
        Public Sub Resize(ByVal width As Integer, ByVal height As Integer) Implements IWebBrowser.Resize
        End Sub
        Public Sub ExecuteScript(ByVal script As String) Implements IWebBrowser.ExecuteScript
        End Sub
        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function
        Public Sub Home() Implements INavigation.Home
        End Sub
        ''' <summary>Mono's control reloads on every Refresh, which it calls whenever the window is disabled (a modal dialog)
        ''' and which drops its document until a load finishes: the load is reported again, the document kept as it is.</summary>
        Public Sub Reload() Implements INavigation.Reload
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs("about:blank", ""))
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs("about:blank"))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs("about:blank"))
        End Sub
        Public Sub Reload(ByVal [option] As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub
        Public Sub [Stop]() Implements INavigation.Stop
        End Sub
        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
        End Sub
        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
        End Sub

        Public Event KeyDown As NodeEventHandler Implements IWebBrowser.KeyDown
        Public Event KeyPress As NodeEventHandler Implements IWebBrowser.KeyPress
        Public Event KeyUp As NodeEventHandler Implements IWebBrowser.KeyUp
        Public Event MouseClick As NodeEventHandler Implements IWebBrowser.MouseClick
        Public Event MouseDoubleClick As NodeEventHandler Implements IWebBrowser.MouseDoubleClick
        Public Event MouseDown As NodeEventHandler Implements IWebBrowser.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements IWebBrowser.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements IWebBrowser.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements IWebBrowser.MouseMove
        Public Event MouseUp As NodeEventHandler Implements IWebBrowser.MouseUp
        Public Event Focus As EventHandler Implements IWebBrowser.Focus
        Public Event CreateNewWindow As CreateNewWindowEventHandler Implements IWebBrowser.CreateNewWindow
        Public Event Alert As AlertEventHandler Implements IWebBrowser.Alert
        Public Event LoadStarted As LoadStartedEventHandler Implements IWebBrowser.LoadStarted
        Public Event LoadCommited As LoadCommitedEventHandler Implements IWebBrowser.LoadCommited
        Public Event ProgressChanged As ProgressChangedEventHandler Implements IWebBrowser.ProgressChanged
        Public Event LoadFinished As LoadFinishedEventHandler Implements IWebBrowser.LoadFinished
        Public Event StatusChanged As StatusChangedEventHandler Implements IWebBrowser.StatusChanged
        Public Event SecurityChanged As SecurityChangedEventHandler Implements IWebBrowser.SecurityChanged
        Public Event ContextMenuShown As ContextMenuEventHandler Implements IWebBrowser.ContextMenuShown
        Public Event NavigationRequested As NavigationRequestedEventHandler Implements IWebBrowser.NavigationRequested
    End Class

    ''' <summary>
    ''' What Mono's HtmlDocument does not hand on to the engine (DomDocument and ExecCommand throw there), for the
    ''' program to reach the held document through its WebBrowser control; under another engine they ask the control.
    ''' </summary>
    Public Module WebDom
        Public Function DomDocument(ByVal oBrowser As Global.System.Windows.Forms.WebBrowser) As mshtml.IHTMLDocument2
            Dim oEngine As WebBrowser = WebBrowser.FromControl(oBrowser)
            Return If(oEngine Is Nothing, DirectCast(oBrowser.Document.DomDocument, mshtml.IHTMLDocument2), oEngine.zo_Doc)
        End Function
        Public Function ExecCommand(ByVal oBrowser As Global.System.Windows.Forms.WebBrowser, ByVal cmdID As String, ByVal showUI As Boolean, ByVal value As Object) As Boolean
            Dim oEngine As WebBrowser = WebBrowser.FromControl(oBrowser)
            If oEngine IsNot Nothing Then Return oEngine.zo_Doc.execCommand(cmdID, showUI, value)
            oBrowser.Document.ExecCommand(cmdID, showUI, value)
            Return True
        End Function
    End Module
End Namespace
