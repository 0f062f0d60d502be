' Turns a WebBrowser control into an HTML editor with edit, query and browse modes. z_Load must
' run first: it stores the mode and the parent MDI form, builds the right-click menu, attaches the
' document mouse and focus handlers, and resets the zoom. z_init then loads the given HTML or the
' blank template, can switch on design mode, and records a baseline copy. z_ChangeCheck compares
' the current output of z_GetValue with that baseline. Because z_GetValue adds target attributes
' to links first, the output and the baseline are normalized the same way. Mouse, focus and key
' activity in the document refreshes the parent form's toolbar.
Imports mshtml
Imports System.IO
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.modWinApi
Imports dllLihe_cj.modGlobal
Public Class cjWebBrowsEdit
    ''' <summary>
    ''' Once set by z_ChangeCheck, this flag stays True until z_ChangeChecInit clears it, so later
    ''' checks skip the comparison.
    ''' </summary>
    Private zl_chenged As Boolean = False
    ''' <summary>
    ''' Holds the baseline HTML from z_ChangeChecInit. Nothing here means change tracking is off,
    ''' which is always the case in browse mode.
    ''' </summary>
    Private zc_Html As String = Nothing
    Private zn_type As Integer = 0 '类型：0 编辑状态，1 查询状态，2 浏览状态

    Private z_oLocation As Object = Nothing
    ''' <summary>
    ''' Records whether the whole text was selected when the context menu was last opened.
    ''' </summary>
    Private zl_SselAll As Boolean = False

    Private zo_CMStrip As claWebBrowsCMStrip '右键菜单
    Private zo_FormWebBrowsMdi As forWebBrowsMdi '父窗体

    ''' <summary>
    ''' Points to the template file that supplies the HTML for an empty document and for an empty
    ''' body after design mode is switched on.
    ''' </summary>
    Private zc_HtmModelFile As String = shaDefaultPath & "/HtmlBlankModel.ini"
    ''' <summary>
    ''' Counts nested BeginUpdate/EndUpdate calls. Updating reports True while the count is nonzero.
    ''' </summary>
    Private dataUpdate As Integer

    Private Sub cjWebBrowsEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Public Sub z_Load(ByVal nType As Integer, ByVal oFormWebBrowsMdi As forWebBrowsMdi)
        zn_type = nType
        zo_FormWebBrowsMdi = oFormWebBrowsMdi
        zo_CMStrip = New claWebBrowsCMStrip(WebBrowser1)
        zo_CMStrip.DelegDeliver = AddressOf z_delegSub

        dataUpdate = 0
        InitializeControls()

        '设置文字缩放100%
        z_FontRelaSize()
    End Sub
    Private Sub z_delegSub(ByVal nIndex As Integer)
    End Sub
    ''' <summary>
    ''' Waits until the browser is no longer busy, so the DOM exists before design mode is switched
    ''' on or the baseline is captured. An nFlag of 0 resets the change baseline to the freshly
    ''' loaded content.
    ''' </summary>
    Public Sub z_init(ByVal cHtml As String, ByVal IsEditMode As Boolean, ByVal nFlag As Integer)
        '初始化编辑区信息
        Try
            If cHtml <> "" Then
                WebBrowser1.Document.OpenNew(True)
                WebBrowser1.DocumentText = cHtml
            Else
                z_EmptySet()
            End If
            Application.DoEvents()

            While WebBrowser1.IsBusy
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            End While
            If IsEditMode = True Then '是否置成编辑状态
                z_SetEditMode(IsEditMode)
            End If
            If nFlag = 0 Then
                z_ChangeChecInit()
            End If

            WebBrowser1.Document.Focus()
        Catch ex As Exception
            Dim D_msg As String = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Treats the body as empty when its text is blank and its HTML holds only opening P, DIV or
    ''' FONT tags and closing tags. For example, "&lt;P&gt;&amp;nbsp;&lt;/P&gt;" with
    ''' whitespace-only text gives True, while "&lt;P&gt;&lt;IMG src=a.png&gt;&lt;/P&gt;" gives
    ''' False because of the IMG tag. If an exception occurs, the result stays True.
    ''' </summary>
    Public Function z_empty() As Boolean
        'true 为空,适用于s_jljlb
        z_empty = True
        Try
            Dim D_Text As String = WebBrowser1.Document.Body.InnerText
            If D_Text IsNot Nothing AndAlso D_Text.Trim.Length > 0 Then
                Return False
            End If

            Dim D_HtmlText As String = WebBrowser1.Document.Body.InnerHtml
            If D_HtmlText Is Nothing OrElse D_HtmlText = "" Then
                Return True
            End If
            Dim x = 0, y = 0
            ' Asks AtC for successive positions of "<" by raising the counter x, and stops when it
            ' returns a negative value. Any tag other than the skipped ones marks the content as
            ' non-empty.
            Do
                x = x + 1
                y = AtC("<", D_HtmlText, x)
                If y < 0 Then Exit Do
                If D_HtmlText.Length >= y + 2 AndAlso D_HtmlText.Substring(y, 2).ToUpper = "<P" Then Continue Do
                If D_HtmlText.Length >= y + 4 AndAlso D_HtmlText.Substring(y, 4).ToUpper = "<DIV" Then Continue Do
                If D_HtmlText.Length >= y + 5 AndAlso D_HtmlText.Substring(y, 5).ToUpper = "<FONT" Then Continue Do '段落样式"<font", "<FONT"
                If D_HtmlText.Substring(y, 2).ToUpper = "</" Then Continue Do
                z_empty = False
                Exit Do
            Loop
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Compares the length of the selected text with the length of the body text. A text selection
    ''' that covers every character counts as select-all, and so does a body with no text.
    ''' </summary>
    Private Function z_AllSelected() As Boolean
        Dim D_select As IHTMLSelectionObject
        Dim D_DomDocument As IHTMLDocument2
        Dim D_htmlTextRange As Object
        Dim D_text_select, D_text_all As String

        z_AllSelected = False
        D_DomDocument = Mono.WebKit.WebDom.DomDocument(WebBrowser1)
        D_select = D_DomDocument.selection
        If D_select.type <> "Text" Then Exit Function

        D_htmlTextRange = D_select.createRange '选择部分
        D_text_select = D_htmlTextRange.Text
        D_text_all = D_DomDocument.body.innerText
        If D_text_all Is Nothing OrElse D_text_select.Length = D_text_all.Length Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Starts a new document and loads the template file if it exists; otherwise it loads an empty
    ''' document.
    ''' </summary>
    Private Sub z_EmptySet()
        WebBrowser1.Document.OpenNew(True)
        If File.Exists(zc_HtmModelFile) = True Then
            WebBrowser1.DocumentText = FileToStr(zc_HtmModelFile)
        Else
            WebBrowser1.DocumentText = ""
        End If
    End Sub
    ''' <summary>
    ''' With nFlag 0, shows the menu at the mouse pointer. Otherwise it shows the menu under the
    ''' parent MDI form's menu strip, at x 66 and one pixel below the TM2Edit bar.
    ''' </summary>
    Public Sub z_ShowEditCMStrip(ByVal nFlag As Integer)
        Dim D_mdi As forWebBrowsMdi
        zl_SselAll = z_AllSelected()
        If nFlag = 0 Then
            zo_CMStrip.Show(Cursor.Position) '右键菜单
        Else
            D_mdi = CType(Me.ParentForm, forWebBrowsEdit).MdiParent
            zo_CMStrip.Show(D_mdi.MenuStrip1, New System.Drawing.Point(66, CType(CType(Me.ParentForm, forWebBrowsEdit).MdiParent, forWebBrowsMdi).TM2Edit.Height + 1))
        End If

    End Sub
    ''' <summary>
    ''' Has a side effect: every read sets target="_blank" on links first, so the returned text can
    ''' differ from what was loaded.
    ''' </summary>
    Public Function z_GetValue() As String
        '输出内容,设置背景色(重要信息加黄背景,单独的句子加下划线)
        z_AddAttribute_blank()
        Return WebBrowser1.DocumentText
    End Function
    Public Function z_ChangeCheck() As Boolean
        Dim D_Html As String
        Dim D_ich As Integer
        If zn_type = 2 OrElse zc_Html Is Nothing Then Return False
        If zl_chenged = True Then Return True

        D_Html = z_GetValue()
        ' Treats a Nothing result, or a baseline and a result that are both blank after trimming,
        ' as unchanged. Otherwise an ordinal-style compare of the trimmed strings decides the
        ' result.
        If D_Html Is Nothing OrElse zc_Html.Trim = "" AndAlso D_Html.Trim = "" Then
            D_ich = 0
        Else
            D_ich = String.Compare(D_Html.Trim, zc_Html.Trim)
        End If
        If D_ich <> 0 Then
            zl_chenged = True
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub z_ChangeChecInit()
        zl_chenged = False
        If zn_type = 2 Then
            zc_Html = Nothing
        Else
            zc_Html = z_GetValue()
        End If
    End Sub
    ''' <summary>
    ''' Saves the body HTML before switching on design mode. If the body then reads as Nothing, the
    ''' saved HTML is put back, or the template body is used when the saved HTML was empty. Calling
    ''' it for a mode already in effect does nothing.
    ''' </summary>
    Public Sub z_SetEditMode(ByVal IsEditMode As Boolean)
        Dim D_DomDocument As IHTMLDocument2
        Dim D_Html As String
        Application.DoEvents()

        While WebBrowser1.IsBusy
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        End While

        If WebBrowser1.Document Is Nothing Then Exit Sub
        If Mono.WebKit.WebDom.DomDocument(WebBrowser1) Is Nothing Then Exit Sub

        D_DomDocument = Mono.WebKit.WebDom.DomDocument(WebBrowser1)
        If IsEditMode = True Then
            If D_DomDocument.designMode = "On" Then Exit Sub
            D_Html = WebBrowser1.Document.Body.InnerHtml
            D_DomDocument.designMode = "On"

            Application.DoEvents()
            If D_DomDocument.body.innerHTML Is Nothing Then
                If D_Html = "" Then
                    D_DomDocument.body.innerHTML = z_BodyHtmInit()
                Else
                    D_DomDocument.body.innerHTML = D_Html
                End If
            End If
            Application.DoEvents()
            While WebBrowser1.IsBusy
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            End While
        Else
            If D_DomDocument.designMode <> "On" Then Exit Sub
            D_DomDocument.designMode = "Off"
        End If
    End Sub

    ''' <summary>
    ''' Returns the text between the first &lt;BODY&gt; and &lt;/BODY&gt; in the template, ignoring
    ''' case. For example, "&lt;html&gt;&lt;BODY&gt;&lt;p&gt;&lt;/p&gt;&lt;/BODY&gt;&lt;/html&gt;"
    ''' finds the head at 6, moves to 12, finds the foot at 19 and returns Substring(12, 7), which
    ''' is "&lt;p&gt;&lt;/p&gt;". If the file is missing or the tags are out of order, it returns
    ''' "".
    ''' </summary>
    Private Function z_BodyHtmInit() As Object
        If File.Exists(zc_HtmModelFile) = True Then
            Dim D_HtmlText As String = FileToStr(zc_HtmModelFile)
            Dim D_HtmlText_head As String
            Dim D_HtmlText_foot As String
            D_HtmlText_head = "<BODY>"
            D_HtmlText_foot = "</BODY>"
            Dim nHeadAt As Integer = D_HtmlText.IndexOf(D_HtmlText_head, StringComparison.CurrentCultureIgnoreCase)
            Dim nFootAt As Integer = D_HtmlText.IndexOf(D_HtmlText_foot, StringComparison.CurrentCultureIgnoreCase)
            If nHeadAt >= 0 AndAlso nFootAt > nHeadAt Then
                nHeadAt = nHeadAt + D_HtmlText_head.Length
                Return D_HtmlText.Substring(nHeadAt, nFootAt - nHeadAt)
            End If
        End If
        Return ""
    End Function
    Public Sub z_AddAttribute_blank()
        '加入target="_blank"的属性
        Dim D_DomDocument As IHTMLDocument2
        Dim D_Elem As IHTMLElement
        Dim D_att, D_att_value As String
        If WebBrowser1.Document Is Nothing Then Exit Sub
        If Mono.WebKit.WebDom.DomDocument(WebBrowser1) Is Nothing Then Exit Sub

        D_DomDocument = Mono.WebKit.WebDom.DomDocument(WebBrowser1)

        D_att = "target"
        D_att_value = "_blank"

        ' Skips mailto links and links without an href. A failure on one link does not stop
        ' processing of the others.
        For Each D_Elem In D_DomDocument.links
            Try
                If D_Elem IsNot Nothing AndAlso D_Elem.getAttribute("href", 0) IsNot Nothing AndAlso _
                    D_Elem.getAttribute("href", 0).ToString.StartsWith("mailto:", StringComparison.CurrentCultureIgnoreCase) = False Then
                    If D_Elem.getAttribute(D_att, 0) Is Nothing OrElse D_Elem.getAttribute(D_att, 0).ToString <> D_att_value Then
                        D_Elem.setAttribute(D_att, D_att_value)
                    End If
                End If
            Catch ex As Exception
            End Try
        Next D_Elem

    End Sub
    ''' <summary>
    ''' Takes the line height from the first FONT element that has a non-empty value and copies it
    ''' to later FONT elements that lack one. If the first FONT element that reports a value reports
    ''' an empty string, nothing is changed.
    ''' </summary>
    Public Sub z_SetLineHeight()
        Dim D_DomDocument As IHTMLDocument2
        Dim D_Elem As IHTMLElement
        Dim D_lineHeight As String = ""
        If WebBrowser1.Document Is Nothing Then Exit Sub
        If Mono.WebKit.WebDom.DomDocument(WebBrowser1) Is Nothing Then Exit Sub

        D_DomDocument = Mono.WebKit.WebDom.DomDocument(WebBrowser1)

        For Each D_Elem In D_DomDocument.all
            If D_Elem IsNot Nothing AndAlso D_Elem.tagName.ToUpper = "FONT" Then
                If D_lineHeight = "" Then
                    If D_Elem.style.lineHeight IsNot Nothing Then
                        If D_Elem.style.lineHeight = "" Then
                            Exit For
                        Else
                            D_lineHeight = D_Elem.style.lineHeight
                        End If
                    End If
                Else
                    If D_Elem.style.lineHeight Is Nothing OrElse D_Elem.style.lineHeight = "" Then
                        D_Elem.style.lineHeight = D_lineHeight
                    End If
                End If
            End If
        Next D_Elem
    End Sub

    ''' <summary>
    ''' Loads an empty document so that WebBrowser1.Document exists before the handlers are
    ''' attached. Removing each handler before adding it keeps it from being attached twice.
    ''' </summary>
    Private Sub InitializeControls()

        BeginUpdate()
        WebBrowser1.DocumentText = String.Empty
        Application.DoEvents()
        RemoveHandler WebBrowser1.Document.MouseDown, AddressOf WebBrowser1_DocumentMouseDown
        RemoveHandler WebBrowser1.Document.Focusing, AddressOf WebBrowser1_DocumentFocusing
        AddHandler WebBrowser1.Document.MouseDown, AddressOf WebBrowser1_DocumentMouseDown
        AddHandler WebBrowser1.Document.Focusing, AddressOf WebBrowser1_DocumentFocusing
        Mono.WebKit.WebDom.ExecCommand(WebBrowser1, "LiveResize", False, Nothing)  '编辑时调整图片
        EndUpdate()

    End Sub
    Private ReadOnly Property Updating() As Boolean
        Get
            Return Not dataUpdate = 0
        End Get
    End Property

    Private Sub BeginUpdate()
        dataUpdate = dataUpdate + 1
    End Sub
    Private Sub EndUpdate()
        dataUpdate = dataUpdate - 1
    End Sub
    ''' <summary>
    ''' Attaches the handlers again after each load, because assigning DocumentText can produce a
    ''' new Document object. The remove-then-add order again prevents duplicate calls.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If WebBrowser1.Document IsNot Nothing Then
            RemoveHandler WebBrowser1.Document.MouseDown, AddressOf WebBrowser1_DocumentMouseDown
            RemoveHandler WebBrowser1.Document.Focusing, AddressOf WebBrowser1_DocumentFocusing
            AddHandler WebBrowser1.Document.MouseDown, AddressOf WebBrowser1_DocumentMouseDown
            AddHandler WebBrowser1.Document.Focusing, AddressOf WebBrowser1_DocumentFocusing
        End If
    End Sub
    Private Sub WebBrowser1_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles WebBrowser1.PreviewKeyDown
        ' Input keys leave the toolbar as it is. Every other key refreshes it, whatever the key
        ' code.
        If e.IsInputKey = True Then Exit Sub
        If zo_FormWebBrowsMdi IsNot Nothing Then zo_FormWebBrowsMdi.RefreshToolBar()
        Select Case e.KeyCode
            Case Keys.Delete, Keys.Back
            Case Keys.F1
            Case Keys.Tab

        End Select
    End Sub

    Private Sub WebBrowser1_DocumentMouseDown(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        '右键菜单
        If zo_FormWebBrowsMdi IsNot Nothing Then zo_FormWebBrowsMdi.RefreshToolBar()
        If e.MouseButtonsPressed = MouseButtons.Right Then
            Call z_ShowEditCMStrip(0)
        End If
    End Sub

    Private Sub WebBrowser1_DocumentFocusing(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        If zo_FormWebBrowsMdi IsNot Nothing Then zo_FormWebBrowsMdi.RefreshToolBar()

    End Sub

    ''' <summary>
    ''' Reads the current zoom into i and sets the 100% level only when the browser reports a
    ''' different level. Errors are ignored, so the zoom stays unchanged if the ActiveX call fails.
    ''' </summary>
    Private Sub z_FontRelaSize()
        Dim OIE As Object
        Dim i As Object
        Try
            OIE = WebBrowser1.ActiveXInstance
            i = Nothing
            OIE.ExecWB(OLECMDID.OLECMDID_ZOOM, ExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, Nothing, i)
            '0 自定义，1尚未使用，2 100%，3 120%，4 150%，5 200%
            If CInt(i) <> 2 Then
                OIE.ExecWB(OLECMDID.OLECMDID_ZOOM, ExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, 2, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies a 125 optical zoom through the ActiveX browser and shows any error in a message box.
    ''' </summary>
    Private Sub z_FontPercent()
        Dim OIE As Object
        Dim Zoom As Object

        Try
            OIE = WebBrowser1.ActiveXInstance
            Zoom = 125 '缩放倍数
            OIE.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, ExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, Zoom, Nothing)
            Exit Sub
        Catch ex As Exception
            MsgBox("Error:" & ex.Message, , "cjWebBrowsEdit.z_FontPercent")
        End Try
    End Sub
    Private Enum Exec As Integer
        OLECMDID_OPTICAL_ZOOM = &H3F
    End Enum
    Private Enum ExecOpt As Integer
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum
    Private Enum OLECMDID As Integer
        OLECMDID_ZOOM = &H13
    End Enum
End Class
