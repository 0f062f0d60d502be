' Hosts several rich-text editor children (forWebBrowsEdit) inside one MDI window, driving them
' from a shared formatting toolbar, a Close menu and save, export, print and source-view commands.
' z_ActivWindow opens or reuses a child keyed by the trimmed "rqsj" value of a DataRow, and
' z_CloseItemAdd registers that same key as a Close-menu item. Toolbar clicks send editing
' commands to the active child's browser document; RefreshToolBar reads the document state back
' into the toolbar. z_Save writes the child's HTML through claDatumBusi and mirrors it into the
' child's DataRow. The dataUpdate counter stops toolbar handlers from firing while code fills the
' toolbar, and zn_Flag switches between the default multi-note mode (0) and a single-note mode
' (1).
Imports System.IO
Imports System.Runtime.InteropServices
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class forWebBrowsMdi

    ''' <summary>
    ''' Cached answer to the save prompt, with -1 meaning none yet; once z_CloseItemDel sets it,
    ''' each later z_CloseItemDel call reuses it without asking, until FormClosing puts it back to
    ''' -1.
    ''' </summary>
    Public zn_CloseDia As DialogResult = -1
    ''' <summary>
    ''' Mode switch: 1 disables Save, hides the minimize box and the children's caption buttons,
    ''' makes every Close-menu item close the whole window and moves the save prompt into
    ''' FormClosing; 0 keeps one close item per child.
    ''' </summary>
    Public zn_Flag As Integer = 0
    'nFlag=0,默认功能
    Private WithEvents zo_RowDistanceStrip As ContextMenuStrip = modCMStripCrea.RowDistanceStrip()

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化。
    End Sub
    ''' <summary>
    ''' Same as the default constructor but fixes the mode before Load runs, because Load and Shown
    ''' branch on zn_Flag.
    ''' </summary>
    Public Sub New(ByVal nFlag As Integer)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化。

        zn_Flag = nFlag
    End Sub
    ''' <summary>
    ''' With zn_Flag = 1 a child must already be attached before the form is first shown.
    ''' </summary>
    Private Sub forWebBrowsMdi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keyword "73" matches the topic id that HelpButtonClicked opens, so F1 and the help
        ' button lead to the same page.
        HelpProvider1.SetHelpKeyword(Me, "73")

        If zn_Flag = 1 Then
            M1Save.Enabled = False
            Me.MinimizeBox = False

        End If

        ' Resetting the counter first leaves Updating False once InitializeControls finishes its
        ' own balanced Begin/EndUpdate pair.
        dataUpdate = 0
        InitializeControls()
    End Sub

    ' The single-note window's mode is set once it shows: Mono loads its child (and the child's document) only after
    ' this window's Load.
    Private Sub forWebBrowsMdi_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Setting SelectedIndex raises TScomMode_SelectedIndexChanged, which applies the edit mode
        ' to the child and enables or disables the toolbar to match.
        If zn_Flag = 1 Then
            Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
            If Not oForm.zl_ReadOnly Then  '可编辑状态
                TScomMode.SelectedIndex = 0
            Else                           '只读状态
                TScomMode.SelectedIndex = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the child for oWj1Row or brings the existing one forward. The trimmed "rqsj" value is
    ''' the key: z_GetForm compares it with each child's Name, and z_CloseItemAdd uses it as the
    ''' menu item's Name, so the menu item and the child stay paired by that value.
    ''' </summary>
    Public Sub z_ActivWindow(ByVal cTittle As String, ByVal nXxkbh As Integer _
        , ByVal lReadOnly As Boolean, ByVal nUpdaPara As Integer, _
        ByVal oWj1Row As DataRow _
        , ByVal oForFileMana As forFileMana_)

        Dim cRqsj As String = oWj1Row.Item("rqsj").Trim

        Dim oForm As forWebBrowsEdit = z_GetForm(cRqsj)

        If oForm Is Nothing Then
            ' The Close-menu item is added only when no child matched, so the same key is not
            ' listed twice.
            z_CloseItemAdd(cTittle, cRqsj)

            oForm = New forWebBrowsEdit(cTittle, nXxkbh, lReadOnly, nUpdaPara, oWj1Row, oForFileMana)

            oForm.MdiParent = Me
            oForm.WindowState = FormWindowState.Maximized
            ' In single-note mode the child's own caption buttons are hidden, so closing goes
            ' through this window.
            If zn_Flag = 1 Then oForm.ControlBox = False

            oForm.Show()
        Else
            Me.Activate()
            oForm.Activate()
        End If

        ' Restores a minimized parent, otherwise activating a child would leave nothing visible.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        ' Only the default mode syncs the combo here; single-note mode does it in Shown.
        ' SelectedIndexChanged fires only when the index actually changes, so reselecting the same
        ' mode does not reapply the toolbar state.
        If zn_Flag = 0 Then
            If Not oForm.zl_ReadOnly Then  '可编辑状态
                TScomMode.SelectedIndex = 0
            Else                           '只读状态
                TScomMode.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search of MdiChildren by Name; returns Nothing when no child matches. The typed loop
    ''' variable casts every child, so each MDI child must be a forWebBrowsEdit.
    ''' </summary>
    Private Function z_GetForm(ByVal cRqsj As String) As forWebBrowsEdit

        Dim oForm As forWebBrowsEdit = Nothing
        Dim oForm1 As forWebBrowsEdit
        For Each oForm1 In Me.MdiChildren
            If oForm1.Name = cRqsj Then
                oForm = oForm1
                Exit For
            End If
        Next

        Return oForm

    End Function

    ''' <summary>
    ''' Enables every toolbar item except TScomMode when the document is not in BrowseMode, and
    ''' disables them otherwise. The mode combo is skipped so the user can always switch back. The
    ''' name check ignores case, and the late-bound .name/.Enabled calls rely on Option Strict being
    ''' off.
    ''' </summary>
    Private Sub z_TStripEnabled()
        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
        Dim oDocument As mshtml.IHTMLDocument2 = DirectCast(Mono.WebKit.WebDom.DomDocument(oForm.zo_WebBrowsEdit1.WebBrowser1), mshtml.IHTMLDocument2)
        Dim lflag As Boolean = Not oDocument.queryCommandState("BrowseMode")

        For Each oTScontrol As Object In ToolStrip1.Items

            If oTScontrol.name.ToUpper <> "TScomMode".ToUpper Then
                oTScontrol.Enabled = lflag
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps the document items ahead of a separator and an "全部" item. Example: first add gives
    ''' [A]; the second gives [A, B, separator, 全部]; the third has nCount = 4 and inserts at index
    ''' 2, giving [A, B, C, separator, 全部].
    ''' </summary>
    Private Sub z_CloseItemAdd(ByVal cTittle As String, ByVal cRqsj As String)

        Dim nCount As Integer

        Dim oMenuItem As New ToolStripMenuItem

        oMenuItem.Name = cRqsj
        oMenuItem.Text = cTittle

        nCount = Me.M1Close.DropDownItems.Count

        If nCount = 0 Then
            ' A new dropdown and handler are created only when the menu is empty, so the handler
            ' is attached once per dropdown instance.
            Me.M1Close.DropDown = New claXxkCMStrip(0, claPubunit.cjFontSize)
            AddHandler Me.M1Close.DropDown.ItemClicked, AddressOf M1Close_DropDownItemClicked  ' Mono relays no DropDownItemClicked from a dropdown set here
            Me.M1Close.DropDownItems.Add(oMenuItem)
        ElseIf nCount = 1 Then
            Me.M1Close.DropDownItems.Add(oMenuItem)
            Me.M1Close.DropDownItems.Add(New ToolStripSeparator)

            Dim oItem1 As New ToolStripMenuItem
            ' The name "_0" is the marker M1Close_DropDownItemClicked uses to close the whole
            ' window.
            oItem1.Name = "_0"
            oItem1.Text = "全部"

            Me.M1Close.DropDownItems.Add(oItem1)
        Else
            Me.M1Close.DropDownItems.Insert(nCount - 2, oMenuItem)
        End If

    End Sub

    ''' <summary>
    ''' Asks to save only if the child changed and no answer is cached. Cancel is returned right
    ''' away so the caller can stop the close; Yes saves before the menu item is removed.
    ''' </summary>
    Public Function z_CloseItemDel(ByRef oForm As forWebBrowsEdit) As DialogResult

        If oForm.zo_WebBrowsEdit1.z_ChangeCheck Then
            If zn_CloseDia = -1 Then
                zn_CloseDia = MessageBox.Show("是否保存当前编辑内容？", "提示", MessageBoxButtons.YesNoCancel)
            End If
        End If

        If zn_CloseDia = Windows.Forms.DialogResult.Cancel Then Return zn_CloseDia

        If zn_CloseDia = Windows.Forms.DialogResult.Yes Then
            z_Save(oForm)
        End If

        Dim nCount As Integer = Me.M1Close.DropDownItems.Count
        ' Undoes the layout built by z_CloseItemAdd. Example: [A, B, sep, 全部] minus B leaves count
        ' 3; removing A then drops index 2 (全部) and index 1 (sep) before A itself, leaving an
        ' empty menu.
        If nCount = 3 Then
            Me.M1Close.DropDownItems.RemoveAt(nCount - 1)
            Me.M1Close.DropDownItems.RemoveAt(nCount - 2)
        End If

        ' Exit For right after Remove stops the enumeration of the collection just modified.
        For Each oItem As Object In Me.M1Close.DropDownItems
            If oItem.Name = oForm.Name Then
                Me.M1Close.DropDownItems.Remove(oItem)
                Exit For
            End If
        Next

        Return zn_CloseDia
    End Function
    ''' <summary>
    ''' Does nothing when the editor reports no change. On every failure path it exits before
    ''' z_ChangeChecInit, so the editor still counts as changed and a later close asks again.
    ''' </summary>
    Private Sub z_Save(ByRef oForm As forWebBrowsEdit)

        If Not oForm.zo_WebBrowsEdit1.z_ChangeCheck Then Exit Sub

        Dim oWj8Row As DataRowView = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, oForm.zn_Xxkbh)
        ' Single quotes in the key are doubled because the key is pasted into the SQL text.
        Dim cRqsj As String = oForm.Name.Replace("'", "''")
        Dim cTable As String = "wj1_" & oForm.zc_Bmc

        Dim cHtml As String
        If oForm.zo_WebBrowsEdit1.z_empty Then
            cHtml = ""
        Else
            cHtml = oForm.zo_WebBrowsEdit1.z_GetValue
            CheckChar(cHtml, 1)
        End If

        Dim nResult As Integer = 0
        Dim cSqlEx As String = ""
        ' The time written comes from the server, not the local clock; Nothing is treated as
        ' unreachable, and the save stops with no change made.
        Dim cServDate As String = CType(claDatumBusi.GetServPara(oWj8Row.Item("xxklj").ToString.Trim, Enums.ServerPara.DateTime), String)
        If cServDate Is Nothing Then
            MessageBox.Show("网络不通！", "提示")
            Exit Sub
        End If
        Dim dMtime As Date = cServDate

        ' -1 and 1900-01-01 mark "not written", so the DataRow update below touches wj1_i01 and
        ' wj1_t02 only when this save wrote them.
        Dim nI01 As Integer = -1 '不更新
        Dim dT02 As Date = #1/1/1900# '不更新
        ' zn_UpdaPara picks extra columns. Example: 3 gives "wj1_t02='…', wj1mtime='…'" with dT02
        ' set to the server time and nI01 left at -1. Any value outside 1–4 leaves cSqlEx empty
        ' and writes wjzy alone.
        Select Case oForm.zn_UpdaPara
            Case 1 ' 更新修改时间
                cSqlEx = "wj1mtime='" & DateToStr_s(dMtime) & "'"
            Case 2 '更新关键字
                nI01 = 0
                cSqlEx = "wj1_i01=" & nI01.ToString & ", wj1mtime='" & DateToStr_s(dMtime) & "'"
            Case 3 '更新时间
                dT02 = dMtime
                cSqlEx = "wj1_t02='" & DateToStr_s(dT02) & "', wj1mtime='" & DateToStr_s(dMtime) & "'"
            Case 4 '更新关键字，时间
                dT02 = dMtime
                nI01 = 0
                cSqlEx = "wj1_i01=" & nI01.ToString & ", wj1_t02='" & DateToStr_s(dT02) _
                    & "', wj1mtime='" & DateToStr_s(dMtime) & "'"
        End Select


        If cSqlEx.Length > 0 Then
            Dim cSql, cSql1 As String
            cSql = "Update " & cTable & " set " & cSqlEx & " Where rqsj='" & cRqsj & "'"
            ' Two statements run together; tPara holds one entry per statement in the same order,
            ' so the HTML fills the ? placeholder of the second.
            Dim tSql1() As String = {cSql, "Update " & cTable & " Set wjzy= ? Where rqsj='" & cRqsj & "'"}
            Dim tPara() As String = {"--NO--NO", cHtml}
            cSql1 = claDatumBusi.ChangeTable(oWj8Row, tSql1, tPara, Enums.DatumOperDetail.Update)
            ' This overload is treated as succeeding when it returns an empty string; the
            ' single-statement overload below counts a result of 0 or less as failure.
            If cSql1 = "" Then
                nResult = 1
            Else
                nResult = -1001
                MessageBox.Show(oForm.Text & vbCrLf & vbCrLf & "不能连接数据源，更新操作无效！" & _
                    vbCrLf & vbCrLf & "能是网络不通，或在数据源中该行记录已被删除。", "提示")
                Exit Sub
            End If
        Else
            Dim cSql As String
            cSql = "Update " & cTable & " Set wjzy= ? Where rqsj='" & cRqsj & "'"
            nResult = claDatumBusi.ChangeTable(oWj8Row, cSql, cHtml)

            If nResult <= 0 Then
                MessageBox.Show(oForm.Text & vbCrLf & vbCrLf & "不能连接数据源，更新操作无效！" & _
                    vbCrLf & vbCrLf & "能是网络不通，或在数据源中该行记录已被删除。", "提示")
                Exit Sub
            End If

        End If

        ' Copies the written values into the in-memory row, then AcceptChanges marks the row
        ' unchanged so it no longer shows as a pending edit.
        If Not (oForm.zo_Wj1Row Is Nothing) Then  '更新文件列表中的行
            oForm.zo_Wj1Row.Item("wjzy") = cHtml
            oForm.zo_Wj1Row.Item("wj1mtime") = dMtime
            If dT02 <> #1/1/1900# Then
                oForm.zo_Wj1Row.Item("wj1_t02") = dT02
            End If
            If nI01 <> -1 Then
                oForm.zo_Wj1Row.Item("wj1_i01") = nI01
            End If
            oForm.zo_Wj1Row.AcceptChanges()
        End If
        oForm.zo_WebBrowsEdit1.z_ChangeChecInit()
    End Sub

    ''' <summary>
    ''' Reloads the editor with new HTML; this changes only the editor, and the database is written
    ''' by a later z_Save.
    ''' </summary>
    Private Sub z_FrashEdit(ByVal cHtml As String, ByVal oForm As forWebBrowsEdit)

        oForm.zo_WebBrowsEdit1.z_init(cHtml, True, 1)

    End Sub

    ''' <summary>
    ''' Swaps paragraph tags in two passes, openings then closings: nFlag 0 turns P into DIV, any
    ''' other value turns DIV into P. Whitespace-only input returns "". Example with nFlag 0: "&lt;p
    ''' class=x&gt;a&lt;/p&gt;" becomes "&lt;DIV class=x&gt;a&lt;/p&gt;", then "&lt;DIV
    ''' class=x&gt;a&lt;/DIV&gt;". Attributes are kept, and the new tag is written in uppercase.
    ''' </summary>
    Private Function z_PtoDIV(ByVal cHtml As String, ByVal nFlag As Integer) As String

        If cHtml.Trim.Length = 0 Then Return ""

        Dim ii As Integer
        Dim iC As Char

        Dim cTag_P1, cTag_P2, cTag_D1, cTag_D2 As String

        Dim cHtml1 As String = ""

        Dim cUnresolve_1 As String

        If nFlag = 0 Then
            cTag_P1 = "<P"
            cTag_P2 = "</P"
            cTag_D1 = "<DIV"
            cTag_D2 = "</DIV"
        Else
            cTag_P1 = "<DIV"
            cTag_P2 = "</DIV"
            cTag_D1 = "<P"
            cTag_D2 = "</P"
        End If

        Dim cPart1, cPart2 As String
        Dim cHtml_n As String = cHtml
        Dim nLenP1, nLenP2 As Integer

#Region "'区分<p ...>与其他如<PINGFANG..."
        nLenP1 = cTag_P1.Length
        cHtml1 = ""
        Do While (True)

            ' Each search starts at 0 of the unconsumed remainder. Consumed text moves into
            ' cHtml1, so the loop always advances and ends when no match remains.
            ii = cHtml_n.IndexOf(cTag_P1, 0, StringComparison.CurrentCultureIgnoreCase)

            If ii < 0 Then Exit Do

            iC = CType(cHtml_n.Substring(ii + nLenP1, 1), Char)
            ' A tag counts only if the next character is a space or ">". For "<PRE>", the text up
            ' to and including "<P" is copied unchanged and the search resumes after it.
            If iC = " " OrElse iC = ">" Then
                cPart1 = cHtml_n.Substring(0, ii)
                cPart2 = cHtml_n.Substring(ii + nLenP1)

                cHtml1 = cHtml1 & cPart1 & cTag_D1

                cHtml_n = cPart2
            Else
                cPart1 = cHtml_n.Substring(0, ii + nLenP1)
                cPart2 = cHtml_n.Substring(ii + nLenP1)

                cHtml1 = cHtml1 & cPart1

                cHtml_n = cPart2

            End If
        Loop

        cHtml1 = cHtml1 & cHtml_n
#End Region

        cUnresolve_1 = cHtml1
        '############################################################################################

#Region "'区分</p ...>与其他如</PINGFANG..."
        nLenP2 = cTag_P2.Length
        cHtml1 = ""

        Do While (True)

            ii = cUnresolve_1.IndexOf(cTag_P2, 0, StringComparison.CurrentCultureIgnoreCase)

            If ii < 0 Then Exit Do

            ' Same boundary test as the opening pass, applied to closing tags such as "</P>"
            ' versus "</PRE>".
            iC = CType(cUnresolve_1.Substring(ii + nLenP2, 1), Char)
            If iC = " " OrElse iC = ">" Then
                cPart1 = cUnresolve_1.Substring(0, ii)
                cPart2 = cUnresolve_1.Substring(ii + nLenP2)

                cHtml1 = cHtml1 & cPart1 & cTag_D2

                cUnresolve_1 = cPart2
            Else
                cPart1 = cUnresolve_1.Substring(0, ii + nLenP2)
                cPart2 = cUnresolve_1.Substring(ii + nLenP2)

                cHtml1 = cHtml1 & cPart1

                cUnresolve_1 = cPart2

            End If
        Loop

        cHtml1 = cHtml1 & cUnresolve_1
#End Region
        Return cHtml1
    End Function

   
    Private Sub M1Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1Save.Click
        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        ' Shows a wait label on the child during the save and removes it afterward.
        Dim oLabel As Label = modNoWaitMess.ShowMess("正在保存 ...", oForm)

        If oForm.zo_WebBrowsEdit1.z_ChangeCheck Then
            z_Save(oForm)
        End If

        oForm.Controls.Remove(oLabel)

    End Sub

    ''' <summary>
    ''' Exports the active child's HTML to a file of the user's choice: the dialog starts in the
    ''' Documents folder with .htm as the default extension, the user confirms before an existing
    ''' file is replaced, and the text is written as Unicode. An empty editor produces an empty
    ''' file.
    ''' </summary>
    Private Sub M1SaveOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1SaveOther.Click
        Dim oDia As New SaveFileDialog
        oDia.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        oDia.DefaultExt = "htm"

        Dim result As DialogResult = oDia.ShowDialog

        If result = Windows.Forms.DialogResult.OK Then
            Dim c_file As String = oDia.FileName

            Dim answer As DialogResult = DialogResult.Yes

            If IO.File.Exists(c_file) Then
                answer = System.Windows.Forms.MessageBox.Show(c_file & vbCrLf & vbCrLf & "发现同名文件，是否覆盖该文件？", "提示", MessageBoxButtons.YesNo)
            End If

            If answer = Windows.Forms.DialogResult.Yes Then
                Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
                Dim c_value As String

                If oForm.zo_WebBrowsEdit1.z_empty Then
                    c_value = ""
                Else
                    c_value = oForm.zo_WebBrowsEdit1.z_GetValue
                End If
                namStrings.StrToFile(c_value, c_file, False, System.Text.Encoding.Unicode)
            End If
        End If
    End Sub

    Private Sub M1Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1Print.Click
        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
        ' Passing True for the UI flag lets the browser show its own print dialog.
        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Print", True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the raw HTML in a modal text editor, read-only when the child is read-only. Edits are
    ''' applied to the editor only if the user confirms, after trimming.
    ''' </summary>
    Private Sub M1SCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1SCode.Click

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Dim cHtml As String = oForm.zo_WebBrowsEdit1.Z_GetValue


        Dim oForTxtEdit As New forTxtEdit(cHtml)
        oForTxtEdit.Text = "源代码"

        If oForm.zl_ReadOnly Then
            oForTxtEdit.TexStrEdit.ReadOnly = True
            oForTxtEdit.Text = oForTxtEdit.Text & "（只读）"
        End If

        oForTxtEdit.ShowDialog()

        If oForTxtEdit.zl_Changed Then

            Dim result As DialogResult = MessageBox.Show("是否保存对""源代码""的修改？", "提示", MessageBoxButtons.YesNo)

            If result = Windows.Forms.DialogResult.Yes Then

                z_FrashEdit(oForTxtEdit.TexStrEdit.Text.Trim, oForm)
            End If
        End If
    End Sub

    Private Sub M1Close_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

        ' In single-note mode any item closes the whole window; otherwise only "_0" does, and
        ' every other item closes the child whose Name equals the item's Name.
        If e.ClickedItem.Name = "_0" OrElse zn_Flag = 1 Then

            Me.Close()

        Else
            Dim oFomr As forWebBrowsEdit = z_GetForm(e.ClickedItem.Name)

            oFomr.Close()
        End If
    End Sub

    Private Sub TM2Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TM2Edit.Click
        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
        oForm.zo_WebBrowsEdit1.z_ShowEditCMStrip(1)
    End Sub

    Private Sub forWebBrowsMdi_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "73")
    End Sub

    ''' <summary>
    ''' In single-note mode the save prompt happens here; its answer is kept in DialogResult for
    ''' whoever reads it after the window closes, and Cancel stops the close. zn_CloseDia is reset
    ''' in every case, even a cancelled close, so the next close asks again.
    ''' </summary>
    Private Sub forWebBrowsMdi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If zn_Flag = 1 Then
            Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
            If oForm.zo_WebBrowsEdit1.z_ChangeCheck Then
                Me.DialogResult = MessageBox.Show("是否保存当前编辑内容？", "提示_1", MessageBoxButtons.YesNoCancel)
                If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        End If
        Me.zn_CloseDia = -1
    End Sub


    Private Sub zo_RowDistanceStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_RowDistanceStrip.Closing

        Dim n As Integer = -1
        ' Acts only when a menu item was clicked; dismissing the strip in any other way changes
        ' nothing.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oItem As Object In CType(sender, Windows.Forms.ContextMenuStrip).Items
            If oItem.Selected Then
                ' "单倍行距" selects P→DIV (n = 0); any other item selects DIV→P (n = 1).
                If CType(oItem, Windows.Forms.ToolStripMenuItem).Text = "单倍行距" Then
                    n = 0
                Else
                    n = 1
                End If
                Exit For
            End If
        Next

        If n >= 0 Then
            Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
            Dim cHtml As String = oForm.zo_WebBrowsEdit1.z_GetValue
            Dim cHtml_n As String = z_PtoDIV(cHtml, n)
            ' The editor is reloaded only when the conversion changed the text, which skips a
            ' needless reload.
            If cHtml <> cHtml_n Then
                z_FrashEdit(cHtml_n, oForm)
            End If
        End If

    End Sub

    ''' <summary>
    ''' 当前字体面板字尺寸的磅值
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FontSize

        Private valueSize, displaySize As Integer
        ''' <summary>
        ''' Built once on first use: seven pairs that map each display size (8…36) to the editor's
        ''' FontSize command value 1…7, stored so that index = value − 1.
        ''' </summary>
        Private Shared allFontSize As List(Of FontSize) = Nothing

        Public Sub New(ByVal Display As Integer, ByVal value As Integer)
            displaySize = Display
            valueSize = value
        End Sub

        Public Shared ReadOnly Property All() As List(Of FontSize)
            Get
                If allFontSize Is Nothing Then
                    allFontSize = New List(Of FontSize)
                    allFontSize.Add(New FontSize(8, 1))
                    allFontSize.Add(New FontSize(10, 2))
                    allFontSize.Add(New FontSize(12, 3))
                    allFontSize.Add(New FontSize(14, 4))
                    allFontSize.Add(New FontSize(18, 5))
                    allFontSize.Add(New FontSize(24, 6))
                    allFontSize.Add(New FontSize(36, 7))
                End If
                Return allFontSize
            End Get

        End Property

        ''' <summary>
        ''' Clamps out-of-range values. Example: 0 or less gives the 8 entry, 9 gives the 36 entry,
        ''' and 3 gives All(2), shown as 12.
        ''' </summary>
        Public Shared Function Find(ByVal Value As Integer) As FontSize

            If Value < 1 Then

                Return All(0)
            ElseIf Value > All.Count Then

                Return All(All.Count - 1)
            Else

                Return All(Value - 1)
            End If

        End Function

        Public ReadOnly Property Value() As Integer

            Get
                Return valueSize
            End Get

        End Property

        Public ReadOnly Property Display() As Integer

            Get
                Return displaySize
            End Get

        End Property

        ''' <summary>
        ''' The combo box shows items through ToString, so the list displays the sizes 8…36 rather
        ''' than 1…7.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return displaySize.ToString
        End Function
    End Class
    Private Class ToolStripComboBoxEx
        Inherits ToolStripComboBox

        ''' <summary>
        ''' Returns the base size unchanged, so this class sizes exactly like ToolStripComboBox.
        ''' </summary>
        Public Overrides Function GetPreferredSize(ByVal constrainingSize As System.Drawing.Size) As System.Drawing.Size
            Dim s As Size = MyBase.GetPreferredSize(constrainingSize)

            Return s
        End Function

    End Class

#Region "实现工具栏快捷键和菜单工具"
    ''' <summary>
    ''' Nesting counter. While it is above 0, Updating is True and the toolbar handlers return
    ''' early, so code that sets Checked or SelectedItem does not send commands back to the
    ''' document.
    ''' </summary>
    Private dataUpdate As Integer

    Private ReadOnly Property Updating() As Boolean

        Get

            If dataUpdate = 0 Then

                Return False
            Else

                Return True
            End If

        End Get

    End Property

    Private Sub BeginUpdate()

        dataUpdate = dataUpdate + 1

    End Sub

    Private Sub EndUpdate()

        dataUpdate = dataUpdate - 1

    End Sub

    ''' <summary>
    ''' Fills the font name and size lists inside an update bracket so the filling does not fire the
    ''' SelectedIndexChanged handlers.
    ''' </summary>
    Private Sub InitializeControls()

        BeginUpdate()

        For Each oFam As FontFamily In FontFamily.Families
            TScomType.Items.Add(oFam.Name)
        Next

        TScomSize.Items.AddRange(FontSize.All.ToArray)

        EndUpdate()

    End Sub

    ''' <summary>
    ''' Copies the formatting at the current selection into the toolbar. Example: a FontSize value
    ''' of 4 selects the entry shown as 14. Any exception, such as a value that cannot be converted,
    ''' skips the remaining updates but still reaches EndUpdate; with no active child nothing
    ''' changes.
    ''' </summary>
    Public Sub RefreshToolBar()

        BeginUpdate()

        Try
            Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

            If oForm Is Nothing Then

            Else


                Dim oDocument As mshtml.IHTMLDocument2 = DirectCast(Mono.WebKit.WebDom.DomDocument(oForm.zo_WebBrowsEdit1.WebBrowser1), mshtml.IHTMLDocument2)

                TScomType.Text = CType(oDocument.queryCommandValue("FontName"), Object).ToString
                TScomSize.SelectedItem = FontSize.Find(CType(oDocument.queryCommandValue("FontSize"), Integer))
                TSbutBold.Checked = oDocument.queryCommandState("Bold")
                TSbutItalic.Checked = oDocument.queryCommandState("Italic")
                TSbutUnderline.Checked = oDocument.queryCommandState("Underline")
                TSbutNumbers.Checked = oDocument.queryCommandState("InsertOrderedList")
                TSbutBullets.Checked = oDocument.queryCommandState("InsertUnorderedList")

                TSbutLeft.Checked = oDocument.queryCommandState("JustifyLeft")
                TSbutCenter.Checked = oDocument.queryCommandState("JustifyCenter")
                TSbutRight.Checked = oDocument.queryCommandState("JustifyRight")
                TSbutFull.Checked = oDocument.queryCommandState("JustifyFull")
            End If
        Catch ex As Exception

        End Try

        EndUpdate()

    End Sub

    ''' <summary>
    ''' Index 0 turns editing on, any other index turns it off. For a read-only child, choosing edit
    ''' sets the index back to 1, which re-enters this handler, applies read-only mode and updates
    ''' the toolbar before the outer Return.
    ''' </summary>
    Private Sub TScomMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TScomMode.SelectedIndexChanged

        If Updating Then Return

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        If Me.TScomMode.SelectedIndex = 0 Then  '可编辑状态

            If oForm.zl_ReadOnly Then
                MessageBox.Show("当前""备注""是只读权限，不能选择""编辑""！", "提示")
                Me.TScomMode.SelectedIndex = 1
                Return
            End If

            oForm.zo_WebBrowsEdit1.z_SetEditMode(True)

        Else                           '只读状态
            oForm.zo_WebBrowsEdit1.z_AddAttribute_blank()
            oForm.zo_WebBrowsEdit1.z_SetEditMode(False)
        End If

        z_TStripEnabled()

    End Sub

    Private Sub TScomType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TScomType.SelectedIndexChanged

        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "FontName", False, TScomType.Text)

    End Sub
    ''' <summary>
    ''' An empty selection falls back to command value 1; after the size changes, z_SetLineHeight is
    ''' called on the editor.
    ''' </summary>
    Private Sub TScomSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TScomSize.SelectedIndexChanged

        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
        Dim nFontSize As Integer

        If TScomSize.SelectedItem Is Nothing Then
            nFontSize = 1
        Else
            nFontSize = CType(TScomSize.SelectedItem, FontSize).Value
        End If

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "FontSize", False, nFontSize)
        oForm.zo_WebBrowsEdit1.z_SetLineHeight()

    End Sub

    Private Sub TSbutBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutBold.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Bold", False, Nothing)

        ' Re-reads the document so the button's checked state follows the real selection rather
        ' than the click.
        RefreshToolBar()
    End Sub

    Private Sub TSbutItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutItalic.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Italic", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutUnderline.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Underline", False, Nothing)

        RefreshToolBar()
    End Sub

    Private Sub TSbutColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutColor.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)
        Dim oDocument As mshtml.IHTMLDocument2 = DirectCast(Mono.WebKit.WebDom.DomDocument(oForm.zo_WebBrowsEdit1.WebBrowser1), mshtml.IHTMLDocument2)

        Dim oDia As New ColorDialog

        ' Preloads the dialog with the current color only when the document returns one and not
        ' DBNull.
        If Not oDocument.queryCommandValue("ForeColor") Is System.DBNull.Value Then
            Dim nRGB As Integer = CType(oDocument.queryCommandValue("ForeColor"), Integer)
            Dim struRGB As struRGB = RGBSplit(nRGB)
            oDia.Color = System.Drawing.Color.FromArgb(CInt(struRGB.RGB_r), CInt(struRGB.RGB_g), CInt(struRGB.RGB_b))
        End If

        Dim result As Windows.Forms.DialogResult = oDia.ShowDialog()

        If result = DialogResult.OK Then
            Dim c_hex As String = oDia.Color.Name

            ' Named colors are passed by name. Otherwise Color.Name is 8-digit ARGB hex, e.g.
            ' "ff1a2b3c"; dropping the first two characters and adding "#" gives "#1a2b3c".
            If Not oDia.Color.IsNamedColor Then
                c_hex = "#" & c_hex.Remove(0, 2)
            End If

            Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "ForeColor", False, c_hex)
        End If
    End Sub

    Private Sub TSbutNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutNumbers.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "InsertOrderedList", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutBullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutBullets.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "InsertUnorderedList", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutDeIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutDeIndent.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Outdent", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutIndent.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "Indent", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutLeft.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "JustifyLeft", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutCenter.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "JustifyCenter", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutRight.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "JustifyRight", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutFull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutFull.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "JustifyFull", False, Nothing)

        RefreshToolBar()

    End Sub

    Private Sub TSbutRowSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutRowSpace.Click

        ' Opens the line-spacing menu just below and right of the cursor; the choice is applied in
        ' zo_RowDistanceStrip_Closing.
        Dim x As Integer = Cursor.Position.X + 1
        Dim y As Integer = Cursor.Position.Y + 1

        zo_RowDistanceStrip.Show(New Point(x, y))
        zo_RowDistanceStrip.Focus()

    End Sub

    Private Sub TSbutLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutLine.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "InsertHorizontalRule", False, Nothing)

    End Sub

    Private Sub TSbutLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutLink.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        ' True lets the browser show its own dialog to ask for the link target; InsertImage below
        ' does the same for the image source.
        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "CreateLink", True, Nothing)

    End Sub

    Private Sub TSbutImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSbutImage.Click
        If Updating Then Exit Sub

        Dim oForm As forWebBrowsEdit = CType(Me.ActiveMdiChild, forWebBrowsEdit)

        Mono.WebKit.WebDom.ExecCommand(oForm.zo_WebBrowsEdit1.WebBrowser1, "InsertImage", True, Nothing)

    End Sub
#End Region
End Class
