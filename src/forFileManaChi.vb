' Runs a child file-management window built on the base forFileMana_ form, opened from a parent
' window for one row. The caller passes the parent's wj1 row and form to z_Load. z_Load resolves
' the library row Wj8RowV, the project row wj5RowV, the field view wj1bView, and a
' search-condition view preset to that row's rqsj. The Load handler builds the toolbar, preview
' and grid, and the toolbar buttons open modal dialogs that receive this form. A search replaces
' the conditions and drops the parent link. On closing, wj1View is written back into the parent
' row, the parent's preview is refreshed, and a changed window size is saved.
Option Explicit On


Imports dllLihe_cj
Imports dllLihe_cj2
Public Class forFileManaChi
    Inherits forFileMana_

    ''' <summary>
    ''' Parent's wj1 row. FormClosing writes wj1View into it. z_search sets it to Nothing, which
    ''' turns that write-back off.
    ''' </summary>
    Private zo_Wj1Row_p As DataRow = Nothing
    ''' <summary>
    ''' Parent form whose preview is refreshed on close. z_search also clears it.
    ''' </summary>
    Private zo_forFileMana_p As forFileMana_ = Nothing
    ''' <summary>
    ''' Window size taken at construction, either restored from saved settings or read from the
    ''' form. FormClosed compares it with the current size to decide whether to save.
    ''' </summary>
    Private zn_Width As Integer = 0
    Private zn_Height As Integer = 0

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        z_IntWinSize()
    End Sub
    Private Sub forFileManaChi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ContextMenuStrip1 = New claFileManaStrip(Me, claPubunit.cjFontSize)

        With Me
            .CjWj1Grid1.ContextMenuStrip = ContextMenuStrip1
        End With
        Me.z_AddPreViewCtrl()  '*************************************************************
        zo_DhtmlBrowse.z_Load2(Me, cjDhtmlBrowse.enuPareForm.forFileMana_)   '*******************


        ' Marks this form as the child variant for code in the base class that reads zn_IsChiMana.
        Me.zn_IsChiMana = 1

        ' Toolbar mode is capped. A MainToolStrip value of 2 passes through as 2, while 3 or more
        ' (for example 5) falls back to 1.
        Dim nNumMax As Integer
        If claPubuni2.MainToolStrip >= 3 Then
            nNumMax = 1
        Else
            nNumMax = claPubuni2.MainToolStrip
        End If
        modToolStrip.ToolStripSet1(ToolStrip1, nNumMax)

        ' This child window hides the toolbar-settings and linked-file buttons. Their click
        ' handlers stay wired but cannot be reached from the toolbar.
        Me.TB3ToolBSet.Visible = False
        Me.TB2LJWJ.Visible = False


        '************************************************************************************
        Me.z_PreViewWinSet()
        Me.z_ChiXmSet()

        Me.NewGridView()
        Me.z_CtrlsBuju_bc2()

    End Sub
    Private Sub z_IntWinSize()

        Dim zcaWinSize() As String
        zcaWinSize = claPriPara.z_GetFileManaChi

        ' When z_GetFormSize fails, the designer size becomes the baseline. An unchanged window is
        ' then not written back on close.
        If claPriPara.z_GetFormSize(zcaWinSize, Me.zn_Width, Me.zn_Height) = True Then
            Me.Width = Me.zn_Width
            Me.Height = Me.zn_Height
        Else
            Me.zn_Width = Me.Width
            Me.zn_Height = Me.Height
        End If

    End Sub

    Public Sub z_Load(ByVal cTitle As String, ByVal nXxkbh As Integer, ByVal cBmc As String, _
    ByVal oWj1Row_p As DataRow, ByVal oForFileMana As forFileMana_)

        Me.texSource.Text = cTitle

        ' bmc and rqsj come from the parent row, not from cBmc. rqsj later seeds the search
        ' condition.
        Me.zc_Bmc_p = oWj1Row_p.Item("bmc").Trim
        Me.zc_Rqsj_p = oWj1Row_p.Item("rqsj").Trim
        Me.zo_Wj1Row_p = oWj1Row_p
        Me.zo_forFileMana_p = oForFileMana

        '附件 —表 Wj8RowV
        Me.Wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        ' Each of the three lookups below closes the form and stops z_Load on Nothing, so the
        ' later steps can rely on the earlier rows.
        If Me.Wj8RowV Is Nothing Then
            MessageBox.Show("赋值到 Me.Wj8RowV 有误！", "forFileManaChi --提示", _
            MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.Close()
            Exit Sub
        Else
            ' The purpose code decides whether the data-clear button is shown and whether
            ' FormClosing writes back to the parent.
            Me.zn_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CType(Wj8RowV("xxkbh"), Integer))

        End If


        '项目 —表 wj5RowV
        wj5RowV = claDatumBusi.GetWj5RowV(Me.Wj8RowV, cBmc)
        If Me.wj5RowV Is Nothing Then
            MessageBox.Show("赋值到 Me.Wj5RowV 有误！", "forFileManaChi --提示", _
            MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.Close()
            Exit Sub
        Else

            ' bmc "997" marks a multi-table project and gets no XmQx_i. Any other project gets its
            ' access value from the library number and the parent row's bmc.
            If wj5RowV.Item("bmc") = "997" Then
                '多表
            Else
                wj5RowV.Item("XmQx_i") = modXxkCMStripAcce.GetXmQx(Wj8RowV.Item("xxkbh"), _
                zo_Wj1Row_p.Item("bmc"))
            End If
        End If


        zc_Wjfl = ""

        '从后台获取---------------------------------
        Dim zc_Where As String
        Dim zc_FiledClass As String

        zc_FiledClass = Me.wj5RowV.Item("Zdfw_m").Trim

        ' Single quotes in cBmc are doubled, so a value O'B becomes 'O''B' inside the SQL literal.
        zc_Where = "Select * From wj1b Where bmc='" & Replace(cBmc, "'", "''") & "'"

        '字段 —视图 wj1bView
        Me.wj1bView = claDatumBusi.GetWj1bView("wj1b", Me.Wj8RowV, zc_Where, zc_FiledClass)
        If Me.wj1bView Is Nothing Then
            MessageBox.Show("赋值到 Me.Wj1bView 有误！", "forFileManaChi --提示", _
            MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.Close()
            Exit Sub
        End If

        Me.Text = Me.wj5RowV.Item("bxm").trim
        ' The data-clear button is visible only when the purpose is 其它.
        If Me.zn_XxkPurpose <> Enums.XxkPurpose.其它 Then
            Me.TB3DataClear.Visible = False
        End If

        '******************************************************
        Me.zo_SCondiView = Me.z_GetSCondiView(zc_Rqsj_p)


    End Sub
    ''' <summary>
    ''' Builds a fresh condition view holding exactly one entry. It is field rqsj_p at position 1,
    ''' type 0, with cRqsj as the begin value and the other three values empty.
    ''' </summary>
    Private Function z_GetSCondiView(ByVal cRqsj As String) As System.Data.DataView

        '类似于WinEFile.vb内的z_GetSCondiView

        Dim zo_SCondiView_e As System.Data.DataView
        zo_SCondiView_e = modSearCondi.CreaSCondiView()

        Dim nAddPosi As Integer
        Dim cFiledName_f As String
        Dim nFiledType_f As Integer

        Dim cValueBegin_f As String
        Dim cValueEnd_f As String
        Dim cValueA_f As String
        Dim cValueB_f As String


        nAddPosi = 1
        cFiledName_f = "rqsj_p"
        nFiledType_f = 0

        cValueBegin_f = cRqsj
        cValueEnd_f = ""

        cValueA_f = ""
        cValueB_f = ""


        modSearCondi.AddSCondiTable(zo_SCondiView_e.Table, nAddPosi, cFiledName_f, nFiledType_f, _
                       cValueBegin_f, cValueEnd_f, cValueA_f, cValueB_f)


        Return zo_SCondiView_e

    End Function

    ''' <summary>
    ''' Opens the search dialog modally. Only on OK does it take over the dialog's search row and
    ''' both condition views, read before Dispose.
    ''' </summary>
    Private Sub z_search(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)

        Dim zo_forSearchFile As forSearchFile = New forSearchFile("--NO", nXxkbh, cBmc, cWjfl, 2)

        zo_forSearchFile.ShowDialog()

        If zo_forSearchFile.DialogResult = DialogResult.OK Then

            Me.zo_SearRow = zo_forSearchFile.zo_SearRow
            Me.zo_SCondiView = zo_forSearchFile.zo_SCondiView
            Me.zo_SCondiVie_c = zo_forSearchFile.zo_SCondiVie_c

            zo_forSearchFile.Dispose()

            '********************************************************

            Me.zc_Bmc_p = ""
            Me.zc_Rqsj_p = ""
            Me.zo_Wj1Row_p = Nothing
            Me.zo_forFileMana_p = Nothing

            '******************************************************

            Dim zc_Title, zc_Jstjms As String


            ' Example: a library xxkmc of A, a project bxm of B and a jstjms of C give
            ' 检索范围：（A→B）→C. An empty jstjms leaves out the last arrow and part.
            zc_Title = "检索范围：（" + Me.Wj8RowV.Item("xxkmc").Trim + "→" + Me.wj5RowV.Item("bxm").trim + "）"

            zc_Jstjms = Me.zo_SearRow.Item("jstjms").ToString.Trim
            If zc_Jstjms <> "" Then
                zc_Title = zc_Title & "→" & zc_Jstjms
            End If

            Me.texSource.Text = zc_Title


            ' Rebuilds the preview, project setup and grid with the new conditions, in the same
            ' order as Load.
            Me.z_PreViewWinSet()
            Me.z_ChiXmSet()

            Me.NewGridView()

        Else
            zo_forSearchFile.Dispose()
        End If

    End Sub

    Private Sub z_CtrlsBuju_bc2()   '********************************************************
        ' Applies only when shaSysSizeLarge is 110 or more. The toolbar font then shrinks by one
        ' point, for example from 9 to 8; CType rounds a fractional size first.
        If modGlobal.shaSysSizeLarge < 110 Then
            Exit Sub
        End If

        Dim nSize As Integer
        Dim cFontName As String

        nSize = CType(Me.ToolStrip1.Font.Size, Integer)
        cFontName = Me.ToolStrip1.Font.Name


        Me.ToolStrip1.Font = New Font(cFontName, nSize - 1)
    End Sub

    Private Sub TB1WJJS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB1WJJS.Click

        ' A search needs both the library row and the project row, because z_search reads xxkmc
        ' and bxm from them.
        If Wj8RowV Is Nothing OrElse wj5RowV Is Nothing Then
            MessageBox.Show("没有选择信息库或项目！", "提示", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim nXxkbh As Integer = -1
        Dim zc_Bmc As String

        nXxkbh = CType(Wj8RowV.Item("xxkbh"), Integer)

        zc_Bmc = ""
        zc_Bmc = Me.wj5RowV.Item("bmc").Trim

        ' An empty file-class argument is passed to the search dialog.
        Me.z_search(nXxkbh, zc_Bmc, "")


    End Sub
    Private Sub TB1XJWJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB1XJWJ.Click
        Dim zo_forFileNew As forFileNew = New forFileNew(Me)
        zo_forFileNew.ShowDialog()
        zo_forFileNew.Dispose()
    End Sub
    Private Sub TB1FilesIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB1FilesIn.Click
        Dim zo_forFilesIn As forFilesIn = New forFilesIn(Me)
        zo_forFilesIn.ShowDialog()
        zo_forFilesIn.Dispose()
    End Sub


    Private Sub TB2XSYS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2XSYS.Click
        Dim zo_forXsys As New forXsys(Me)
        zo_forXsys.ShowDialog()
        zo_forXsys.Dispose()
    End Sub

    Private Sub TB2WJSX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2WJSX.Click
        Dim zo_forFileProperty As New forFileProperty(Me)
        zo_forFileProperty.ShowDialog()
        zo_forFileProperty.Dispose()
    End Sub


    Private Sub TB2LJWJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2LJWJ.Click
        Dim zo_forLjwjManager As forLjwjManager
        zo_forLjwjManager = New forLjwjManager(Me)
        zo_forLjwjManager.ShowDialog()
        zo_forLjwjManager.Dispose()
    End Sub

    Public Sub TB2Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2Delete.Click

        Dim zo_forDeleteFile As forDeleteFile
        zo_forDeleteFile = New forDeleteFile(Me)
        zo_forDeleteFile.ShowDialog()
        zo_forDeleteFile.Dispose()

    End Sub
    Private Sub TB2Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2Batch.Click
        Dim zo_forSxBatch As New forSxBatch(Me)
        zo_forSxBatch.ShowDialog()
        zo_forSxBatch.Dispose()
    End Sub
    Private Sub TB2FilesOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB2FilesOut.Click

        Dim zo_forFilesOut As New forFilesOut(Me)
        zo_forFilesOut.ShowDialog()
        zo_forFilesOut.Dispose()

    End Sub

    Private Sub TB3Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB3Refresh.Click
        '3.刷新
        '--------------------------------------------------------------------------------
        If Not Me.wj5RowV Is Nothing AndAlso Me.wj5RowV.Item("bmc") IsNot DBNull.Value Then

            ' Project bmc "998" refreshes through z_FrashSq; every other non-null bmc rebuilds the
            ' grid.
            If Me.wj5RowV.Item("bmc").ToString.Trim = "998" Then
                Me.z_FrashSq()
            Else
                Me.NewGridView()
            End If

        End If


    End Sub

    Private Sub TB3ToolBSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB3ToolBSet.Click
        modToolStrip.ShowTooSetForm1(ToolStrip1)
    End Sub
    Private Sub TB3DataClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB3DataClear.Click

        Dim zo_forOperLogClear As forOperLogClear = New forOperLogClear(Me)
        zo_forOperLogClear.ShowDialog()

        ' The grid is reloaded only when the clear dialog returns OK, by calling the refresh
        ' handler directly with placeholder arguments.
        If zo_forOperLogClear.DialogResult = Windows.Forms.DialogResult.OK Then

            TB3Refresh_Click(New Object, New EventArgs)

        End If

        zo_forOperLogClear.Dispose()

    End Sub


    Private Sub forFileManaChi_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The shared current-form pointer follows whichever file-management window was activated
        ' last.
        forFileMana_.zo_FileMana_cur = Me

    End Sub


    '********************************************************************
    Private Sub forFileManaChi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '--------------------------------------------------------------------------------
        If Me.zn_XxkPurpose <> Enums.XxkPurpose.其它 Then

            ' The child's wj1View is stored in the parent row's Tmp_ChiXm column. AcceptChanges
            ' then keeps that write from leaving the row in a modified state.
            If Me.zo_Wj1Row_p Is Nothing = False Then

                Me.zo_Wj1Row_p.Item("Tmp_ChiXm") = Me.wj1View
                Me.zo_Wj1Row_p.AcceptChanges()
            End If

            If Not Me.zo_forFileMana_p Is Nothing AndAlso _
                            Me.zo_Wj1Row_p Is Nothing = False Then

                ' The parent preview is refreshed only if the parent still has a library row. The
                ' value 2 is passed through to z_FrashPreVie_1 as given.
                If Me.zo_forFileMana_p.Wj8RowV Is Nothing = False Then
                    Me.zo_forFileMana_p.z_FrashPreVie_1(Me.zo_Wj1Row_p, 2)
                End If

            End If

        End If

        ' Cleared whenever this form closes, whatever the purpose code.
        forFileMana_.zo_FileMana_cur = Nothing

    End Sub


    '********************************************************************
    Private Sub forFileManaChi_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '--------------------------------------------------------------------------------


        If Me.zn_Width <> Me.Width OrElse _
                        Me.zn_Height <> Me.Height Then

            ' Width and height are saved as strings in a two-element array for the next
            ' construction to restore.
            Dim caWinSize(1) As String
            caWinSize(0) = Me.Width.ToString
            caWinSize(1) = Me.Height.ToString
            claPriPara.z_PutFileManaChi(caWinSize)
        End If

    End Sub

End Class
