' Stand-in for the interop assembly mshtml (the HTML document interfaces of the browser's editor), written from its
' callers in StudFiles: interfaces only, with the members the program uses; a document engine implements them.
Namespace mshtml
    Public Interface IHTMLDocument2
        ReadOnly Property selection As IHTMLSelectionObject
        ReadOnly Property body As IHTMLElement
        ''' <summary>"On" while the document is edited in place, "Off" otherwise.</summary>
        Property designMode As String
        ReadOnly Property links As IHTMLElementCollection
        ReadOnly Property all As IHTMLElementCollection
        Function queryCommandEnabled(ByVal cmdID As String) As Boolean
        Function queryCommandState(ByVal cmdID As String) As Boolean
        ''' <summary>FontName gives a String, FontSize an Integer, ForeColor an Integer (0x00BBGGRR) or DBNull.Value.</summary>
        Function queryCommandValue(ByVal cmdID As String) As Object
    End Interface

    Public Interface IHTMLSelectionObject
        ''' <summary>"None", "Text" or "Control".</summary>
        ReadOnly Property [type] As String
        ''' <summary>A text range over the selection; callers read its Text late-bound.</summary>
        Function createRange() As Object
    End Interface

    Public Interface IHTMLElement
        Function getAttribute(ByVal strAttributeName As String, ByVal lFlags As Integer) As Object
        Sub setAttribute(ByVal strAttributeName As String, ByVal AttributeValue As Object)
        ReadOnly Property tagName As String
        ReadOnly Property style As IHTMLStyle
        Property innerText As String
        Property innerHTML As String
    End Interface

    Public Interface IHTMLStyle
        Property lineHeight As Object
    End Interface

    ''' <summary>The elements of links and all, in document order, as IHTMLElement.</summary>
    Public Interface IHTMLElementCollection
        Inherits IEnumerable
    End Interface
End Namespace
