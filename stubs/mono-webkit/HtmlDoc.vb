' Stand-in for the document of the browser engine (assembly mono-webkit), written from what Mono's WebBrowser control
' and StudFiles call on it, the latter through the mshtml interfaces: a held HTML text, no parser and no rendering.
Imports System.Net
Imports System.Text.RegularExpressions
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit
    ''' <summary>
    ''' The held page as three texts: up to and including the body's start tag, the body's content, and the rest.
    ''' The selection is always the whole body, so the editing commands act on all of it: formatting wraps the
    ''' body in a tag (or unwraps it), and what is inserted goes at its end.
    ''' </summary>
    Public Class HtmlDoc
        Inherits HtmlNode
        Implements IDocument, mshtml.IHTMLDocument2

        ''' <summary>A start tag; group 1 is its name.</summary>
        Friend Shared ReadOnly zo_TagRe As New Regex("<([A-Za-z][A-Za-z0-9]*)\b[^>]*>")
        ''' <summary>One attribute of a start tag; group 1 is its name, group 2 its value as written.</summary>
        Private Shared ReadOnly zo_AttrRe As New Regex("\s([^\s=/>""']+)(?:\s*=\s*(""[^""]*""|'[^']*'|[^\s>]*))?")

        Friend ReadOnly zo_Engine As WebBrowser
        Friend zc_Head As String = "", zc_Body As String = "", zc_Foot As String = ""
        Private ReadOnly zo_Root, zo_BodyElem As HtmlElem
        Private ReadOnly zo_Undo As New Stack(Of String), zo_Redo As New Stack(Of String)
        Private zc_Url As String = "about:blank"

        Friend Sub New(ByVal oEngine As WebBrowser)
            zo_Engine = oEngine
            zo_Root = New HtmlElem(Me, -2)
            zo_BodyElem = New HtmlElem(Me, -1)
            z_SetText("", zc_Url)
        End Sub

        ''' <summary>A text without a body tag is taken as the body's content; Nothing is an empty page.</summary>
        Friend Sub z_SetText(ByVal cHtml As String, ByVal cUrl As String)
            zc_Url = cUrl : designMode = "Inherit" : zo_Undo.Clear() : zo_Redo.Clear()
            cHtml = If(cHtml, "")
            Dim m As Match = Regex.Match(cHtml, "<body\b[^>]*>", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim nStart As Integer = m.Index + m.Length
                Dim nEnd As Integer = cHtml.IndexOf("</body", nStart, StringComparison.OrdinalIgnoreCase)
                If nEnd < 0 Then nEnd = cHtml.Length
                zc_Head = cHtml.Substring(0, nStart) : zc_Body = cHtml.Substring(nStart, nEnd - nStart) : zc_Foot = cHtml.Substring(nEnd)
            Else
                zc_Head = "<HTML><HEAD></HEAD><BODY>" : zc_Body = cHtml : zc_Foot = "</BODY></HTML>"
            End If
        End Sub
        Friend ReadOnly Property z_Text As String
            Get
                Return zc_Head & zc_Body & zc_Foot
            End Get
        End Property
        Friend ReadOnly Property z_BodyText As String
            Get
                Return WebUtility.HtmlDecode(Regex.Replace(zc_Body, "<[^>]*>", ""))
            End Get
        End Property

        Friend Shared Function z_TagName(ByVal cTag As String) As String
            Return zo_TagRe.Match(cTag).Groups(1).Value.ToUpperInvariant
        End Function
        ''' <summary>Nothing when the tag has no such attribute, "" when it has one without a value.</summary>
        Friend Shared Function z_GetAttr(ByVal cTag As String, ByVal cName As String) As String
            For Each m As Match In zo_AttrRe.Matches(cTag)
                If String.Equals(m.Groups(1).Value, cName, StringComparison.OrdinalIgnoreCase) Then Return WebUtility.HtmlDecode(m.Groups(2).Value.Trim(""""c, "'"c))
            Next
            Return Nothing
        End Function
        Friend Shared Function z_SetAttr(ByVal cTag As String, ByVal cName As String, ByVal cValue As String) As String
            Dim cNew As String = " " & cName & "=""" & WebUtility.HtmlEncode(cValue) & """"
            For Each m As Match In zo_AttrRe.Matches(cTag)
                If String.Equals(m.Groups(1).Value, cName, StringComparison.OrdinalIgnoreCase) Then Return cTag.Remove(m.Index, m.Length).Insert(m.Index, cNew)
            Next
            Return cTag.Insert(If(cTag.EndsWith("/>"), cTag.Length - 2, cTag.Length - 1), cNew)
        End Function

        ''' <summary>The start tags of the body with the given name (all when Nothing), in document order.</summary>
        Private Function z_Elems(ByVal cTag As String, ByVal cAttr As String) As HtmlElemList
            Dim oList As New HtmlElemList
            Dim n As Integer = 0
            For Each m As Match In zo_TagRe.Matches(zc_Body)
                If (cTag Is Nothing OrElse z_TagName(m.Value) = cTag) AndAlso (cAttr Is Nothing OrElse z_GetAttr(m.Value, cAttr) IsNot Nothing) Then oList.Add(New HtmlElem(Me, n))
                n += 1
            Next
            Return oList
        End Function

        ''' <summary>
        ''' The tags that wrap the whole body, outermost first, as their start tags; cCore gets what they wrap.
        ''' "&lt;FONT size=5&gt;&lt;STRONG&gt;x&lt;/STRONG&gt;&lt;/FONT&gt;" gives the FONT and STRONG tags and "x".
        ''' </summary>
        Private Function z_Wrappers(ByRef cCore As String) As List(Of String)
            Dim oTags As New List(Of String)
            cCore = zc_Body.Trim
            Do
                Dim m As Match = zo_TagRe.Match(cCore)
                If Not m.Success OrElse m.Index <> 0 Then Exit Do
                Dim cEnd As String = "</" & m.Groups(1).Value & ">"
                If cCore.Length < m.Length + cEnd.Length OrElse Not cCore.EndsWith(cEnd, StringComparison.OrdinalIgnoreCase) Then Exit Do
                Dim cInner As String = cCore.Substring(m.Length, cCore.Length - m.Length - cEnd.Length)
                ' The end tag must close this start tag and not a later one of the same name.
                Dim nDepth As Integer = 0
                For Each t As Match In Regex.Matches(cInner, "<(/?)" & m.Groups(1).Value & "\b[^>]*>", RegexOptions.IgnoreCase)
                    nDepth += If(t.Groups(1).Value = "", 1, -1)
                    If nDepth < 0 Then Exit For
                Next
                If nDepth <> 0 Then Exit Do
                oTags.Add(m.Value) : cCore = cInner
            Loop
            Return oTags
        End Function
        ''' <summary>The index of the first wrapper named in cNames (names between spaces), or -1.</summary>
        Private Shared Function z_Find(ByVal oTags As List(Of String), ByVal cNames As String) As Integer
            Return oTags.FindIndex(Function(c) (" " & cNames & " ").Contains(" " & z_TagName(c) & " "))
        End Function
        Private Function z_FontAttr(ByVal cAttr As String) As String
            Dim oTags As List(Of String) = z_Wrappers(Nothing)
            Dim i As Integer = oTags.FindLastIndex(Function(c) z_TagName(c) = "FONT" AndAlso z_GetAttr(c, cAttr) IsNot Nothing)
            Return If(i < 0, Nothing, z_GetAttr(oTags(i), cAttr))
        End Function

        Public Property designMode As String Implements mshtml.IHTMLDocument2.designMode

        Public Function queryCommandEnabled(ByVal cmdID As String) As Boolean Implements mshtml.IHTMLDocument2.queryCommandEnabled
            Select Case cmdID.ToUpperInvariant
                Case "UNDO" : Return zo_Undo.Count > 0
                Case "REDO" : Return zo_Redo.Count > 0
                Case "COPY" : Return z_BodyText <> ""
                Case "SELECTALL", "LIVERESIZE" : Return True
                Case "CUT", "DELETE" : Return designMode = "On" AndAlso zc_Body <> ""
                Case "PASTE" : Return designMode = "On" AndAlso Clipboard.ContainsText
                ' Printing needs a rendering, and IE asks for a link's or an image's address in a dialog of its own.
                Case "PRINT", "CREATELINK", "INSERTIMAGE" : Return False
                Case Else : Return designMode = "On"
            End Select
        End Function

        ''' <summary>BrowseMode is True while the document is not edited; text alignment is left unless a wrapper sets it.</summary>
        Public Function queryCommandState(ByVal cmdID As String) As Boolean Implements mshtml.IHTMLDocument2.queryCommandState
            Dim oTags As List(Of String) = z_Wrappers(Nothing)
            Select Case cmdID.ToUpperInvariant
                Case "BROWSEMODE" : Return designMode <> "On"
                Case "BOLD" : Return z_Find(oTags, "B STRONG") >= 0
                Case "ITALIC" : Return z_Find(oTags, "I EM") >= 0
                Case "UNDERLINE" : Return z_Find(oTags, "U") >= 0
                Case "INSERTORDEREDLIST" : Return z_Find(oTags, "OL") >= 0
                Case "INSERTUNORDEREDLIST" : Return z_Find(oTags, "UL") >= 0
                Case "JUSTIFYLEFT", "JUSTIFYCENTER", "JUSTIFYRIGHT", "JUSTIFYFULL"
                    Dim i As Integer = oTags.FindLastIndex(Function(c) z_GetAttr(c, "align") IsNot Nothing)
                    Dim cAlign As String = If(i < 0, "left", z_GetAttr(oTags(i), "align")).ToUpperInvariant.Replace("JUSTIFY", "FULL")
                    Return "JUSTIFY" & cAlign = cmdID.ToUpperInvariant
            End Select
            Return False
        End Function

        ''' <summary>FontName is "" and FontSize 3 (HTML's default size) when no FONT wrapper sets them; ForeColor is 0x00BBGGRR, black by default.</summary>
        Public Function queryCommandValue(ByVal cmdID As String) As Object Implements mshtml.IHTMLDocument2.queryCommandValue
            Select Case cmdID.ToUpperInvariant
                Case "FONTNAME" : Return If(z_FontAttr("face"), "")
                Case "FONTSIZE" : Return CInt(Val(If(z_FontAttr("size"), "3")))
                Case "FORECOLOR"
                    Dim cColor As String = z_FontAttr("color")
                    If cColor Is Nothing Then Return 0
                    Dim oColor As Color = ColorTranslator.FromHtml(cColor)
                    Return oColor.R Or (CInt(oColor.G) << 8) Or (CInt(oColor.B) << 16)
            End Select
            Return Nothing
        End Function

        ''' <summary>Runs an editing command on the whole body. False when the command is not enabled or does nothing here.</summary>
        Public Function execCommand(ByVal cmdID As String, ByVal showUI As Boolean, ByVal value As Object) As Boolean
            If Not queryCommandEnabled(cmdID) Then Return False
            Dim cOld As String = zc_Body
            Dim cName As String = cmdID.ToUpperInvariant
            Select Case cName
                Case "UNDO" : zo_Redo.Push(zc_Body) : zc_Body = zo_Undo.Pop : Return True
                Case "REDO" : zo_Undo.Push(zc_Body) : zc_Body = zo_Redo.Pop : Return True
                Case "SELECTALL", "LIVERESIZE" : Return True
                ' Copy puts only the body's plain text on the clipboard, while IE copies the
                ' selection as HTML as well.
                Case "COPY" : Clipboard.SetText(z_BodyText) : Return True
                Case "CUT" : If z_BodyText <> "" Then Clipboard.SetText(z_BodyText)
                    zc_Body = ""
                Case "DELETE" : zc_Body = ""
                ' Paste swaps the whole body, just as IE replaces a selection. Only the
                ' clipboard's plain text is used, encoded, so any HTML formatting on the clipboard
                ' is lost, where IE would paste it.
                Case "PASTE" : zc_Body = WebUtility.HtmlEncode(Clipboard.GetText)
                Case "INSERTHORIZONTALRULE" : zc_Body &= "<HR>"
                Case Else
                    Dim cCore As String = Nothing
                    Dim oTags As List(Of String) = z_Wrappers(cCore)
                    Dim lOn As Boolean = queryCommandState(cmdID)
                    Dim i As Integer
                    Select Case cName
                        Case "BOLD" : oTags.RemoveAll(Function(c) z_Find({c}.ToList, "B STRONG") = 0) : If Not lOn Then oTags.Add("<STRONG>")
                        Case "ITALIC" : oTags.RemoveAll(Function(c) z_Find({c}.ToList, "I EM") = 0) : If Not lOn Then oTags.Add("<EM>")
                        Case "UNDERLINE" : oTags.RemoveAll(Function(c) z_TagName(c) = "U") : If Not lOn Then oTags.Add("<U>")
                        Case "INSERTORDEREDLIST", "INSERTUNORDEREDLIST"
                            ' One list replaces the other; its item goes with it.
                            oTags.RemoveAll(Function(c) z_Find({c}.ToList, "OL UL LI") = 0)
                            If Not lOn Then oTags.Add(If(cName = "INSERTORDEREDLIST", "<OL>", "<UL>")) : oTags.Add("<LI>")
                        Case "JUSTIFYLEFT", "JUSTIFYCENTER", "JUSTIFYRIGHT", "JUSTIFYFULL"
                            i = z_Find(oTags, "P DIV")
                            If i < 0 Then oTags.Add("<P>") : i = oTags.Count - 1
                            oTags(i) = z_SetAttr(oTags(i), "align", cName.Substring(7).ToLowerInvariant.Replace("full", "justify"))
                        Case "INDENT" : oTags.Insert(0, "<BLOCKQUOTE dir=ltr style=""MARGIN-RIGHT: 0px"">")
                        Case "OUTDENT"
                            i = z_Find(oTags, "BLOCKQUOTE")
                            If i < 0 Then Return False
                            oTags.RemoveAt(i)
                        Case "FONTNAME", "FONTSIZE", "FORECOLOR"
                            i = z_Find(oTags, "FONT")
                            If i < 0 Then oTags.Add("<FONT>") : i = oTags.Count - 1
                            oTags(i) = z_SetAttr(oTags(i), If(cName = "FONTNAME", "face", If(cName = "FONTSIZE", "size", "color")), CStr(value))
                        Case Else : Return False
                    End Select
                    zc_Body = String.Concat(oTags) & cCore & String.Concat(Enumerable.Reverse(oTags).Select(Function(c) "</" & z_TagName(c) & ">"))
            End Select
            If zc_Body <> cOld Then zo_Undo.Push(cOld) : zo_Redo.Clear()
            Return True
        End Function

        Private ReadOnly Property z_Selection As mshtml.IHTMLSelectionObject Implements mshtml.IHTMLDocument2.selection
            Get
                Return New HtmlSelection(Me)
            End Get
        End Property
        Private ReadOnly Property z_HtmlBody As mshtml.IHTMLElement Implements mshtml.IHTMLDocument2.body
            Get
                Return zo_BodyElem
            End Get
        End Property
        ''' <summary>The body's A tags that have an href.</summary>
        Private ReadOnly Property z_Links As mshtml.IHTMLElementCollection Implements mshtml.IHTMLDocument2.links
            Get
                ' Only A tags are counted. The DOM's links collection also holds AREA elements
                ' that have an href.
                Return z_Elems("A", "href")
            End Get
        End Property
        ''' <summary>The body's start tags.</summary>
        Private ReadOnly Property z_All As mshtml.IHTMLElementCollection Implements mshtml.IHTMLDocument2.all
            Get
                ' Only the tags inside the body are listed. IE's all collection also holds the
                ' HTML, HEAD and BODY elements and what the head contains.
                Return z_Elems(Nothing, Nothing)
            End Get
        End Property

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return zo_Root
            End Get
        End Property
        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Return zo_BodyElem
            End Get
        End Property
        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return zc_Url
            End Get
        End Property
        ''' <summary>Text written into an open document goes at the end of its body.</summary>
        Public Sub Write(ByVal text As String) Implements IDocument.Write
            zc_Body &= text
        End Sub

        ' The rest of the page (frames, forms, scripts, styles, colours) is not held.
        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
        Public Property Background As String Implements IDocument.Background
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property Title As String Implements IDocument.Title
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        ''' <summary>
        ''' CreateAttribute, CreateElement, GetElementById, GetElement, GetElementsByTagName and
        ''' InvokeScript give Nothing whatever their arguments. A real document would create or find
        ''' the element, or run the script.
        ''' </summary>
        Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function
        Public Function CreateElement(ByVal tagName As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function
        Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
            Return Nothing
        End Function
        Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function
        Public Function GetElementsByTagName(ByVal id As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return Nothing
        End Function
        Public Function InvokeScript(ByVal script As String) As String Implements IDocument.InvokeScript
            Return Nothing
        End Function
        Private Function z_Hash() As Integer Implements IDocument.GetHashCode
            Return GetHashCode()
        End Function
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
    End Class

    ''' <summary>
    ''' An element of the held page: the root (-2), the body (-1) or the body's n-th start tag (0, 1, …). The root
    ''' and the body hold the page's text; a tag inside the body is only its start tag, whose attributes and style
    ''' can be read and set. The element is its own style.
    ''' </summary>
    Public Class HtmlElem
        Inherits HtmlNode
        Implements IElement, mshtml.IHTMLElement, mshtml.IHTMLStyle

        Private ReadOnly zo_Doc As HtmlDoc, zn_Index As Integer

        Friend Sub New(ByVal oDoc As HtmlDoc, ByVal nIndex As Integer)
            zo_Doc = oDoc : zn_Index = nIndex
        End Sub

        ''' <summary>The start tag, and whether it stands in the text before the body (root, body) or in the body.</summary>
        Private Function z_Tag(ByRef lHead As Boolean) As Match
            lHead = zn_Index < 0
            If zn_Index = -2 Then Return Regex.Match(zo_Doc.zc_Head, "<html\b[^>]*>", RegexOptions.IgnoreCase)
            If zn_Index = -1 Then Return Regex.Match(zo_Doc.zc_Head, "<body\b[^>]*>$", RegexOptions.IgnoreCase)
            Return HtmlDoc.zo_TagRe.Matches(zo_Doc.zc_Body)(zn_Index)
        End Function
        Private Property z_TagText As String
            Get
                Return z_Tag(Nothing).Value
            End Get
            Set(ByVal value As String)
                Dim lHead As Boolean
                Dim m As Match = z_Tag(lHead)
                If lHead Then
                    zo_Doc.zc_Head = zo_Doc.zc_Head.Remove(m.Index, m.Length).Insert(m.Index, value)
                Else
                    zo_Doc.zc_Body = zo_Doc.zc_Body.Remove(m.Index, m.Length).Insert(m.Index, value)
                End If
            End Set
        End Property

        ''' <summary>The whole page for the root; setting it loads a new page, as the control's DocumentText does.</summary>
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                ' For any element other than the root this gives Nothing and setting it does
                ' nothing. In the DOM an element's outerHTML is its own markup and can be
                ' replaced.
                Return If(zn_Index = -2, zo_Doc.z_Text, Nothing)
            End Get
            Set(ByVal value As String)
                If zn_Index = -2 Then zo_Doc.zo_Engine.z_Open(value, "about:blank")
            End Set
        End Property
        ''' <summary>The body's content; Nothing for an empty body, as IE gives.</summary>
        Public Property InnerHTML As String Implements IElement.InnerHTML, mshtml.IHTMLElement.innerHTML
            Get
                ' For any element other than the body this gives Nothing and setting it is
                ' ignored. The DOM would give or replace that element's content.
                Return If(zn_Index = -1 AndAlso zo_Doc.zc_Body <> "", zo_Doc.zc_Body, Nothing)
            End Get
            Set(ByVal value As String)
                If zn_Index = -1 Then zo_Doc.zc_Body = value
            End Set
        End Property
        Public Property InnerText As String Implements IElement.InnerText, mshtml.IHTMLElement.innerText
            Get
                ' Tags are dropped and nothing takes their place. IE's innerText turns BR tags and
                ' block ends into line breaks.
                Return If(zn_Index = -1, zo_Doc.z_BodyText, Nothing)
            End Get
            Set(ByVal value As String)
                If zn_Index = -1 Then zo_Doc.zc_Body = WebUtility.HtmlEncode(value)
            End Set
        End Property
        Public ReadOnly Property TagName As String Implements IElement.TagName, mshtml.IHTMLElement.tagName
            Get
                Return If(zn_Index = -2, "HTML", HtmlDoc.z_TagName(z_TagText))
            End Get
        End Property
        ''' <summary>
        ''' lFlags is ignored, so the name is always matched without regard to case and the value is
        ''' the attribute's text. In IE, flag 1 asks for a case-sensitive match.
        ''' </summary>
        Public Function GetAttribute(ByVal strAttributeName As String, ByVal lFlags As Integer) As Object Implements mshtml.IHTMLElement.getAttribute
            Return HtmlDoc.z_GetAttr(z_TagText, strAttributeName)
        End Function
        Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
            Return HtmlDoc.z_GetAttr(z_TagText, name)
        End Function
        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Return HtmlDoc.z_GetAttr(z_TagText, name) IsNot Nothing
        End Function
        Public Sub SetAttribute(ByVal strAttributeName As String, ByVal AttributeValue As Object) Implements mshtml.IHTMLElement.setAttribute
            z_TagText = HtmlDoc.z_SetAttr(z_TagText, strAttributeName, CStr(AttributeValue))
        End Sub
        Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
            z_TagText = HtmlDoc.z_SetAttr(z_TagText, name, value)
        End Sub
        ''' <summary>The style attribute as written.</summary>
        Public Property StyleText As String Implements IElement.Style
            Get
                Return HtmlDoc.z_GetAttr(z_TagText, "style")
            End Get
            Set(ByVal value As String)
                z_TagText = HtmlDoc.z_SetAttr(z_TagText, "style", value)
            End Set
        End Property
        Public ReadOnly Property HtmlStyle As mshtml.IHTMLStyle Implements mshtml.IHTMLElement.style
            Get
                Return Me
            End Get
        End Property
        ''' <summary>The style's line-height, Nothing when the style does not set one.</summary>
        Public Property lineHeight As Object Implements mshtml.IHTMLStyle.lineHeight
            Get
                Dim m As Match = Regex.Match(If(StyleText, ""), "(?:^|;)\s*line-height\s*:\s*([^;]*)", RegexOptions.IgnoreCase)
                Return If(m.Success, m.Groups(1).Value.Trim, Nothing)
            End Get
            Set(ByVal value As Object)
                Dim cStyle As String = Regex.Replace(If(StyleText, ""), "(?:^|;)\s*line-height\s*:[^;]*", "", RegexOptions.IgnoreCase).Trim(" "c, ";"c)
                StyleText = If(cStyle = "", "", cStyle & "; ") & "LINE-HEIGHT: " & CStr(value)
            End Set
        End Property

        ' Nothing is laid out, and the tags inside the body are not a tree.
        Public ReadOnly Property All As IElementCollection Implements IElement.All
        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public Property OuterText As String Implements IElement.OuterText
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
        ''' <summary>
        ''' Nothing is added and Nothing comes back. The DOM appends the child and returns it.
        ''' </summary>
        Public Overloads Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function
        Public Function GetElementsByTagName(ByVal id As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return Nothing
        End Function
        ''' <summary>
        ''' Blur, Focus and ScrollIntoView do nothing here, and no focus or blur events follow.
        ''' </summary>
        Public Sub Blur() Implements IElement.Blur
        End Sub
        Public Sub Focus() Implements IElement.Focus
        End Sub
        Public Sub ScrollIntoView(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
        Private Function z_Hash() As Integer Implements IElement.GetHashCode
            Return GetHashCode()
        End Function
    End Class

    ''' <summary>The selection: always the whole body, there being no caret to narrow it.</summary>
    Public Class HtmlSelection
        Implements mshtml.IHTMLSelectionObject
        Private ReadOnly zo_Doc As HtmlDoc
        Friend Sub New(ByVal oDoc As HtmlDoc)
            zo_Doc = oDoc
        End Sub
        Public ReadOnly Property type As String Implements mshtml.IHTMLSelectionObject.type
            Get
                Return If(zo_Doc.z_BodyText = "", "None", "Text")
            End Get
        End Property
        ''' <summary>
        ''' The range gives only the body's plain text through Text. IE's text range also offers
        ''' htmlText and methods to move, change or select it.
        ''' </summary>
        Public Function createRange() As Object Implements mshtml.IHTMLSelectionObject.createRange
            Return New HtmlTextRange(zo_Doc.z_BodyText)
        End Function
    End Class

    ''' <summary>A text range over the selection; callers read its Text late-bound.</summary>
    Public Class HtmlTextRange
        Public ReadOnly Property Text As String
        Friend Sub New(ByVal cText As String)
            Text = cText
        End Sub
    End Class

    Public Class HtmlElemList
        Inherits List(Of mshtml.IHTMLElement)
        Implements mshtml.IHTMLElementCollection
    End Class

    ''' <summary>Node members shared by the document and its elements. Nothing raises the events: nothing is shown to click.</summary>
    Public MustInherit Class HtmlNode
        Implements INode
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Parent As INode Implements INode.Parent
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        ''' <summary>
        ''' InsertBefore, ReplaceChild, RemoveChild and AppendChild leave the page unchanged and
        ''' give Nothing. The DOM changes the tree and returns the node it inserted or removed.
        ''' </summary>
        Public Function InsertBefore(ByVal newChild As INode, ByVal refChild As INode) As INode Implements INode.InsertBefore
            Return Nothing
        End Function
        Public Function ReplaceChild(ByVal newChild As INode, ByVal oldChild As INode) As INode Implements INode.ReplaceChild
            Return Nothing
        End Function
        Public Function RemoveChild(ByVal child As INode) As INode Implements INode.RemoveChild
            Return Nothing
        End Function
        Public Function AppendChild(ByVal child As INode) As INode Implements INode.AppendChild
            Return Nothing
        End Function
        Public Sub FireEvent(ByVal eventName As String) Implements INode.FireEvent
        End Sub
        Public Overrides Function Equals(ByVal obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function
        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        ''' <summary>
        ''' Handlers are not kept, so attaching one has no effect, and FireEvent runs nothing.
        ''' </summary>
        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.DetachEventHandler
        End Sub
        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub
        Public Event Click As NodeEventHandler Implements INode.Click
        Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
        Public Event OnFocus As NodeEventHandler Implements INode.OnFocus
        Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
    End Class
End Namespace
