' A preview control that shows HTML through CjWebBrowsEdit1 on the first tab and, when a child
' record view is supplied, a grid on a second tab. z_Load2 must run before z_init and the button
' handlers, because they cast zo_PareForm to the form type that zen_Form names. z_TabPagesAdd,
' z_FrashChiXmGrid and z_TabPagesRemove create, fill and drop the child tab. A suffix of
' conEmptyStr on a tab title marks a page with no content, and z_TabPageShow reads those suffixes
' to choose which page to select.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Environment
Imports System.Windows.Forms
Imports CommonBase.claEnum
Imports CommonBase.claInterface
Imports CommonBase.claGlobalDatum
Public Class cjDhtmlBrowse

    ''' <summary>
    ''' 0 means the preview is at normal size and 1 means it is maximized, matching the tooltips set
    ''' in butMax_Click.
    ''' </summary>
    Private zn_WinState As Integer = 0
    ''' <summary>
    ''' Exists only while the second tab page exists; z_TabPagesRemove sets it back to Nothing.
    ''' </summary>
    Private zo_ChiGrid As dllLihe_cj.cjGridView
    Public Enum enuPareForm
        for_NewFile = 0
        forFileMana_ = 1
        forWordTest = 2
    End Enum
    Private zen_Form As enuPareForm = enuPareForm.for_NewFile
    Private zo_PareForm As Form = Nothing
    ''' <summary>
    ''' Suffix appended to a tab title to mark an empty page; it is three characters long, so every
    ''' suffix check below takes the last three characters of the trimmed title.
    ''' </summary>
    Private Const conEmptyStr As String = "（空）"

    Private Sub cjDhtmlBrowse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Public Sub z_Load(ByVal nFlag As Integer)
        'nFlag=0 正常初始化,=1 只初始化TlbMenu菜单栏。
        Dim oForWebBrowsMdi As forWebBrowsMdi
        z_ButtVisible() '根据数据表引入状态隐藏、显示纲目表管理按钮。
        If nFlag = 0 Then
            ' With nFlag 0 the parent must be a forWebBrowsMdi, or CType throws.
            oForWebBrowsMdi = CType(Me.ParentForm, forWebBrowsMdi)
        Else
            oForWebBrowsMdi = Nothing
        End If
        Me.CjWebBrowsEdit1.z_Load(nFlag, oForWebBrowsMdi)
    End Sub
    Public Sub z_Load2(ByVal oForm As Form, ByVal nPareForm As enuPareForm)
        '事件委托成员赋值，
        zen_Form = nPareForm
        zo_PareForm = oForm
    End Sub
    Private Sub z_delegSub(ByVal nIndex As Integer)
    End Sub
    Public Sub z_init(ByVal cHtml As String)
        Dim IsNewF As Boolean
        If zen_Form = enuPareForm.forFileMana_ Then
            ' Locks the parent's grid while the page loads and unlocks it once loading finishes.
            CType(zo_PareForm, forFileMana_).CjWj1Grid1.Enabled = False
        End If
        If zen_Form = enuPareForm.for_NewFile Then
            IsNewF = 1
        Else
            IsNewF = 0
        End If
        Me.CjWebBrowsEdit1.z_init(cHtml, IsNewF, 0)

        'cjGrid grid、tlbMenu、toolbar，等可用性
        If zen_Form = enuPareForm.forFileMana_ Then
            ' When the HTML is this no-permission text, the first tab is selected and the whole
            ' control is disabled.
            If cHtml = "无预览权限！" Then
                CjTabCtrl1.SelectedIndex = 0
                Me.Enabled = False              '预览窗主要状态
            Else
                Me.Enabled = True
            End If
            CType(zo_PareForm, forFileMana_).CjWj1Grid1.Enabled = True
        End If
        ' With only one tab page, z_TitleName returns without changing anything, so the empty
        ' marker appears only while the child tab exists.
        z_TitleName(CjTabCtrl1.TabPages(0), IIf(cHtml = "", True, False))
    End Sub
    Public Sub z_TabPagesAdd(ByVal oWj1bView As DataView, ByVal cXmmc As String)
        If oWj1bView Is Nothing Then
            z_TabPagesRemove()
            Exit Sub
        End If

        If CjTabCtrl1.TabPages.Count = 1 Then
            ' The trailing space is trimmed off again before titles are compared below.
            CjTabCtrl1.TabPages.Add(cXmmc & " ")
            zo_ChiGrid = New dllLihe_cj.cjGridView
            CjTabCtrl1.TabPages(1).Controls.Add(zo_ChiGrid)
            zo_ChiGrid.Dock = DockStyle.Fill
            ToolTip1.SetToolTip(butDataGrid, cXmmc + "－管理器")
            z_ButtVisible()
        Else
            If CjTabCtrl1.TabPages(1).Text.Trim <> cXmmc Then
                CjTabCtrl1.TabPages(1).Text = cXmmc & " "
                ToolTip1.SetToolTip(butDataGrid, cXmmc + "－管理器")
            End If
        End If
        ' Both the first-call path and the rename path end here, so the grid is always refilled
        ' with the new view.
        zo_ChiGrid.FrashGridView(oWj1bView, 9)
    End Sub
    Public Sub z_TabPagesRemove()
        Dim nLen As Integer = conEmptyStr.Length
        Dim cText As String

        If CjTabCtrl1.TabPages.Count = 2 Then
            CjTabCtrl1.TabPages.RemoveAt(1)
            z_ButtVisible()
            zo_ChiGrid = Nothing
        End If
        ' Strips the empty marker from the first tab, because once one page remains z_TitleName no
        ' longer maintains it.
        cText = CjTabCtrl1.TabPages(0).Text.Trim
        If cText.Length > nLen Then
            If cText.Substring(cText.Length - nLen) = conEmptyStr Then
                CjTabCtrl1.TabPages(0).Text = cText.Substring(0, cText.Length - nLen)
            End If
        End If
    End Sub
    Private Sub z_ButtVisible()

        Dim nLeft As Integer
        If CjTabCtrl1.TabPages.Count >= 2 Then
            butDataGrid.Visible = True
        Else
            butDataGrid.Visible = False
        End If
        ' Lays the buttons out right to left from the right edge of butMax. Example: butMax at
        ' Left 100 and Width 20 gives 120, then 100 while butMax is visible; a 20-wide butDataGrid
        ' goes to 80 and a 20-wide butBzEdit to 60.
        nLeft = butMax.Left + butMax.Width
        If butMax.Visible Then nLeft = nLeft - butMax.Width
        If butDataGrid.Visible Then
            nLeft = nLeft - butDataGrid.Width
            If butDataGrid.Left <> nLeft Then butDataGrid.Left = nLeft
        End If
        nLeft = nLeft - butBzEdit.Width
        If butBzEdit.Left <> nLeft Then butBzEdit.Left = nLeft

    End Sub
    Public Function z_GetChiWj1View(ByVal oWj8RowV As DataRowView, ByVal cBmc_c As String, ByVal cBmc_p As String, ByVal cRqsj_p As String _
                                    , ByVal cChiFieldList As String, ByVal cBpxzd As String) As DataView

        '取得子项档案记录集视图，
        Dim cFilter, cTableName As String
        Dim nFlag2 As Integer
        Dim nFlag1 As Integer = 1
        nFlag2 = 0
        ' The child table name is "wj1_" followed by cBmc_c. Single quotes in the filter values
        ' are doubled so they stay inside the filter's string literals.
        cTableName = "wj1_" & cBmc_c
        If cRqsj_p = "" Then
            ' An empty date gives a filter that is never true, so the view has no rows.
            cFilter = "1=2"
        Else
            cFilter = "rqsj_p='" & Replace(cRqsj_p, "'", "''") & "' AND bmc_p='" & Replace(cBmc_p, "'", "''") & "'"
        End If
        Return claDatumBusi.GetWj1View(oWj8RowV, cTableName, cChiFieldList, cFilter, cBpxzd, nFlag1, nFlag2)
    End Function
    Public Sub z_FrashChiXmGrid(ByVal oWj1View As DataView, ByVal cBpxzd As String)
        Dim IsEmpty As Boolean
        If zo_ChiGrid IsNot Nothing Then
            zo_ChiGrid.FrashData(oWj1View, cBpxzd)
            ' A view that is Nothing counts as empty, just as one with zero rows does.
            If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
                IsEmpty = True
            Else
                IsEmpty = False
            End If
            z_TitleName(CjTabCtrl1.TabPages(1), IsEmpty)
        End If
    End Sub
    Private Sub z_TitleName(ByVal oTabPage As TabPage, ByVal IsEmpty As Boolean)
        Dim nLen As Integer = conEmptyStr.Length
        Dim cText As String
        cText = oTabPage.Text.Trim
        If CjTabCtrl1.TabPages.Count <= 1 Then Exit Sub
        If IsEmpty Then
            ' Appends the marker only when it is not already present, so repeated calls never
            ' stack it.
            If cText.Length <= nLen OrElse cText.Substring(cText.Length - nLen) <> conEmptyStr Then
                oTabPage.Text = cText & conEmptyStr
            End If
        Else
            If cText.Length > nLen AndAlso cText.Substring(cText.Length - nLen) = conEmptyStr Then
                oTabPage.Text = cText.Substring(0, cText.Length - nLen)
                ' Example: "Doc（空）" becomes "Doc"; that is three characters or fewer, so two
                ' spaces are added to pad the title.
                If oTabPage.Text.Length <= 3 Then oTabPage.Text &= "  "
            End If
        End If

    End Sub
    Public Sub z_TabPageShow()
        Dim nLen As Integer = conEmptyStr.Length
        Dim cText1, cText2 As String, i As Integer
        If CjTabCtrl1.TabPages.Count <= 1 Then Exit Sub

        cText1 = CjTabCtrl1.TabPages(0).Text.Trim
        cText2 = CjTabCtrl1.TabPages(1).Text.Trim
        ' Returns when neither page carries the marker.
        If cText1.Length <= nLen OrElse cText1.Substring(cText1.Length - nLen) <> conEmptyStr Then
            If cText2.Length <= nLen OrElse cText2.Substring(cText2.Length - nLen) <> conEmptyStr Then
                Exit Sub
            End If
        End If
        ' Returns when both pages carry the marker, so a page is chosen only when exactly one of
        ' them is empty.
        If cText1.Length > nLen AndAlso cText1.Substring(cText1.Length - nLen) = conEmptyStr AndAlso cText2.Length > nLen AndAlso cText2.Substring(cText2.Length - nLen) = conEmptyStr Then Exit Sub

        ' Selects whichever page is not marked empty: page 0 if its title lacks the marker,
        ' otherwise page 1.
        If cText1.Length <= nLen OrElse cText1.Substring(cText1.Length - nLen) <> conEmptyStr Then
            i = 0
        Else
            i = 1
        End If
        z_TabPageShow(i)
    End Sub
    Public Sub z_TabPageShow(ByVal nPageIndex As Integer)


        ' An index beyond the last page is ignored.
        If CjTabCtrl1.TabPages.Count - 1 < nPageIndex Then Exit Sub
        CjTabCtrl1.SelectedIndex = nPageIndex

    End Sub
    Private Sub cjDhtmlBrowse_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps Panel1 flush with the right edge whenever the control is resized.
        Panel1.Left = Me.Width - Panel1.Width
    End Sub

    Private Sub butDataGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDataGrid.Click
        If zen_Form = enuPareForm.forFileMana_ Then
            CType(zo_PareForm, forFileMana_).OpenChiFileMana()
        ElseIf zen_Form = enuPareForm.for_NewFile Then
            CType(zo_PareForm, for_NewFile).z_OpenChiFileMana()
        End If
    End Sub
    Private Sub butBzEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBzEdit.Click
        If zen_Form = enuPareForm.forFileMana_ Then
            CType(zo_PareForm, forFileMana_).OpenWjzyEdit()
        ElseIf zen_Form = enuPareForm.for_NewFile Then
            CType(zo_PareForm, for_NewFile).z_OpenWjzyEdit()
        End If
    End Sub
    Private Sub butMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMax.Click
        ' Toggles between the two states. Only a forFileMana_ parent is told to resize the
        ' preview; for other parents only the icon and tooltip change.
        If zn_WinState = 0 Then
            zn_WinState = 1
            butMax.Image = My.Resources.A005_1
            ToolTip1.SetToolTip(butMax, "复原预览窗")
        Else
            zn_WinState = 0
            butMax.Image = My.Resources.A005_2
            ToolTip1.SetToolTip(butMax, "最大化预览窗")
        End If
        If zen_Form = enuPareForm.forFileMana_ Then
            CType(zo_PareForm, forFileMana_).PreWinChange(1, zn_WinState)
        End If
    End Sub

End Class
