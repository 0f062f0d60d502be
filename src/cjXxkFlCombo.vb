'控件 cjXxkFlCombo
'
'设计描述：
'   本控件是 信息库、类别 的DropDown模式 的ComboBox 的组合。本控件也直接控制和管理 Xxkbh , Bmc , Wjfl 
'   共3个 System.Windows.Forms.ToolStripMenuItem ，可支持 信息库、数据表 相连动DropDown模式 的 ComboBox（类型为 dllLihe_cj.cjComboBox ），
'
Imports dllCommon_cj.claPubun
Imports dllCommon_cj.claComFun
Imports dllLihe_cj
Imports dllLihe_cj.claPubunit
Imports dllLihe_cj2.claPubuni2
Imports dllLihe_cj2.claControlBas
Imports dllLihe_cj2.claLocaPath
Imports dllLihe_cj2.claDatabPath
Imports dllLihe_cj2.claBrowPath
Imports dllLihe_cj2.claRecClas
Imports dllLihe_cj2.claDataBas_dg
Imports dllLihe_cj2.claDataBasCode
Imports dllLihe_cj2.claChkLimit
Imports dllLihe_cj2.modGloba2
Imports dllCommon_cj.claComTable
Imports dllCommon_cj

''' <summary>
''' Three drop-down combo boxes let the user choose an Xxkbh, then a Bmc, then a Wjfl. Each choice
''' comes from a context menu strip shown under its combo, not from the combo's own list.
''' Xxk_Fl_CMStrip holds the top items, whose submenus are claXmFlCMStrip strips, whose items may in
''' turn carry claFlCMStrip submenus; the current second- and third-level strips are kept in
''' XmFl_CMStrip and WjFl_CMStrip. A caller runs z_Load2, or z_Load0 and then z_Change, and each
''' finished choice is reported through DelegDeliver. Closing handlers record the clicked item and
''' set flags that a later Closed handler consumes, and a parallel set of *_dd strips does the same
''' for drag-and-drop onto the combos.
''' </summary>
Public Delegate Sub cjXmFlCombo_Deleg(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
Partial Public Class cjXxkFlCombo

    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    ''' <summary>
    ''' Items remembered from the last click so that later Closed handlers, the tree form's close
    ''' handler and FrashXxk_flCMStrip act on the path the user took; z_OpenCMStrip resets both to
    ''' Nothing on every opening.
    ''' </summary>
    Dim zo_XxkItem As ToolStripMenuItem = Nothing
    Dim zo_XmItem As ToolStripMenuItem = Nothing
    ''' <summary>
    ''' Widths last applied by z_CombWidthInit; z_GetCombWidthArr compares them with the live layout
    ''' to report whether anything moved.
    ''' </summary>
    Dim zn_Width As Integer
    Dim zn_XxkWidth As Integer
    Dim zn_XmWidth As Integer

    ''' <summary>
    ''' The second-level strip for the current Xxkbh and the Wjfl strip for the current Bmc. A
    ''' Nothing XmFl_CMStrip disables CjComboBox1 and CjComboBox2, and a Nothing or empty
    ''' WjFl_CMStrip makes clicks on CjComboBox2 open a chooser instead of a menu.
    ''' </summary>
    Public WithEvents XmFl_CMStrip As claXmFlCMStrip
    Public WithEvents WjFl_CMStrip As claFlCMStrip

    ''' <summary>
    ''' Current selection, written by z_Change and by the selection handlers and passed unchanged to
    ''' DelegDeliver.
    ''' </summary>
    Public Xxkbh As Integer = 0
    Public Bmc As String = ""
    Public Wjfl As String = ""
    ''' <summary>
    ''' Callback for every finished choice; z_DelegSub invokes it directly, so it must be assigned
    ''' before the user can pick anything.
    ''' </summary>
    Public DelegDeliver As cjXmFlCombo_Deleg = Nothing
    ''' <summary>
    ''' Set by the Closing handlers of XmFl_CMStrip and WjFl_CMStrip when a Wjfl item was clicked;
    ''' WjFl_CMStrip_Closed reads it, clears it and reports the choice.
    ''' </summary>
    Dim lSelected As Boolean = False
    ''' <summary>
    ''' zl_SeleXxk marks a Wjfl chosen through Xxk_Fl_CMStrip, zl_SeleXm_tmp one chosen through
    ''' zo_XmFlCMStrip_tmp, and zl_SeleFl_tmp a Wjfl strip just built and shown by z_FlCMStripShow;
    ''' all are consumed by the WjFl_CMStrip handlers.
    ''' </summary>
    Protected zl_SeleXxk As Boolean = False
    Protected zl_SeleXm_tmp As Boolean = False
    Protected zl_SeleFl_tmp As Boolean = False

    ''' <summary>
    ''' Xxk_Fl_CMStrip is either the shared strip or a private copy (see z_Load0).
    ''' zo_XmFlCMStrip_tmp is a second-level strip built on demand for a struck-out top item and
    ''' shown at the cursor.
    ''' </summary>
    Public WithEvents Xxk_Fl_CMStrip As claXxkCMStrip
    Private WithEvents zo_XmFlCMStrip_tmp As claXmFlCMStrip

    ''' <summary>
    ''' z_Disposed2 runs first, so the top-level strips are closed before the lower ones and the
    ''' tree form.
    ''' </summary>
    Private Sub cjXxkFlCombo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        z_Disposed2()
        z_Disposed()
    End Sub

    ''' <summary>
    ''' A strip that is still on screen is closed before its reference is dropped. Setting a
    ''' WithEvents field to Nothing also detaches this control's handlers from that strip.
    ''' </summary>
    Public Sub z_Disposed2()
        If Xxk_Fl_CMStrip IsNot Nothing AndAlso Xxk_Fl_CMStrip.Visible Then
            Xxk_Fl_CMStrip.Close()
        End If
        Xxk_Fl_CMStrip = Nothing

        If zo_XmFlCMStrip_tmp IsNot Nothing AndAlso zo_XmFlCMStrip_tmp.Visible() Then
            zo_XmFlCMStrip_tmp.Close()
        End If
        zo_XmFlCMStrip_tmp = Nothing
    End Sub

    ''' <summary>
    ''' The callback is cleared before the second-level strip, the Wjfl strip and the tree form are
    ''' closed and released.
    ''' </summary>
    Public Sub z_Disposed()
        DelegDeliver = Nothing
        If XmFl_CMStrip IsNot Nothing AndAlso XmFl_CMStrip.Visible Then
            XmFl_CMStrip.Close()
        End If
        XmFl_CMStrip = Nothing

        z_Dispose_fl()
    End Sub

    ''' <summary>
    ''' Closing zo_forFlBrowse raises its FormClosing handler, which disposes the form and sets the
    ''' field to Nothing.
    ''' </summary>
    Public Sub z_Dispose_fl()
        If WjFl_CMStrip IsNot Nothing AndAlso WjFl_CMStrip.Visible Then
            WjFl_CMStrip.Close()
        End If
        WjFl_CMStrip = Nothing

        If zo_forFlBrowse IsNot Nothing Then
            zo_forFlBrowse.Close()
        End If
    End Sub

    Private Sub cjXxkFlCombo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combos get their tooltips later from their TextChanged handlers; here each split
        ' panel gets a one-space tooltip.
        ttipXxkFl.SetToolTip(SplCont_XxkFl.Panel1, " ")
        ttipXxkFl.SetToolTip(SplCont_XmFl.Panel1, " ")
        ttipXxkFl.SetToolTip(SplCont_XmFl.Panel2, " ")
    End Sub

    ''' <summary>
    ''' z_Load0 chooses the top strip and z_Change applies the starting values; that order is
    ''' required because FrashXmFlCMStrip walks Xxk_Fl_CMStrip. An nXmqx of -2 also disables the
    ''' first two combos and drops Xxk_Fl_CMStrip, which leaves only the Wjfl choice active;
    ''' z_OpenCMStrip ignores a Nothing strip.
    ''' </summary>
    Public Sub z_Load2(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nXmqx As Integer)
        z_Load0(nXmqx)

        z_Change(nXxkbh, cBmc, cWjfl)

        If nXmqx = -2 Then  '在调用器中已决定不使用 CMStrip 方式了
            ' With nXxkFlCMStrip 0, a Wjfl menu is kept: it is built from the Bmc's data view if
            ' none exists yet, or else replaced by a copy sized to CjComboBox2. With any other
            ' value the menu is dropped, so CjComboBox2 clicks open the tree form, and the combo
            ' text is computed from the data view instead.
            If nXxkFlCMStrip = 0.0# Then
                If WjFl_CMStrip Is Nothing Then
                    Dim WjView As DataView = GetWj2View(Me.XmFl_CMStrip, cBmc)

                    WjFl_CMStrip = CreaFl_CMStrip(cjFontSize, cBmc, WjView)
                Else
                    WjFl_CMStrip = CopyFlCMStrip(WjFl_CMStrip, CjComboBox2.Width, cjFontSize)
                End If
            Else
                WjFl_CMStrip = Nothing

                Dim dv As DataView = GetWj2View(XmFl_CMStrip, Me.Bmc)
                Me.CjComboBox2.Items(0) = Me.z_Combo2Text(GetFlsm_jh(dv, Me.Wjfl), Wjfl)
            End If

            Me.CjComboBox0.Enabled = False
            Me.CjComboBox1.Enabled = False

            Me.Xxk_Fl_CMStrip = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Enable level passed to XmFlCMStripEnableSet when z_ConnXxkItem builds a struck-out item's
    ''' strip: 1 with the shared strip, otherwise the nXmqx given to z_Load0.
    ''' </summary>
    Dim zn_MinXmQx As Integer
    ''' <summary>
    ''' Set in a Closing handler when a struck-out top item was clicked; the matching Closed handler
    ''' clears it and builds and shows that item's second-level strip.
    ''' </summary>
    Dim zl_Selec_tmp As Boolean = False

    ''' <summary>
    ''' Any nXmqx of -1 or below uses the shared shaXxkFlCMStrip. Zero or above gets a private copy
    ''' made at CjComboBox0's width and font size with that value.
    ''' </summary>
    Public Sub z_Load0(ByVal nXmqx As Integer)
        Me.labXxkmc.Text = cMc_Xxk

        z_Load1()

        If nXmqx <= -1 Then
            zn_MinXmQx = 1

            Xxk_Fl_CMStrip = shaXxkFlCMStrip
        Else
            Xxk_Fl_CMStrip = modXxkCMStripCrea.CopyXxkXmCMStrip(Me.CjComboBox0.Width, CjComboBox0.Font.Size, nXmqx)
            zn_MinXmQx = nXmqx
        End If
    End Sub

    ''' <summary>
    ''' Each combo is left with exactly one empty item at index 0 and selected. The rest of the
    ''' control shows a choice by overwriting Items(0), never by adding items.
    ''' </summary>
    Private Sub z_Load1()
        CjComboBox0.Font = New Font(cjFontType, cjFontSize)
        CjComboBox1.Font = New Font(cjFontType, cjFontSize)
        CjComboBox2.Font = New Font(cjFontType, cjFontSize)

        CjComboBox1.Items.Clear()
        CjComboBox1.Items.Add("")
        CjComboBox1.SelectedIndex = 0
        CjComboBox2.Items.Clear()
        CjComboBox2.Items.Add("")
        CjComboBox2.SelectedIndex = 0

        CjComboBox0.Items.Clear()
        CjComboBox0.Items.Add("")
        CjComboBox0.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The values are stored without checks and the combos are rebuilt from them. If the Xxkbh is
    ''' not found in Xxk_Fl_CMStrip, z_XmEnableSet then clears Bmc and Wjfl.
    ''' </summary>
    Public Sub z_Change(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        Xxkbh = nXxkbh
        Bmc = cBmc
        Wjfl = cWjfl

        FrashXmFlCMStrip()
    End Sub

    ''' <summary>
    ''' Finds the top item for Xxkbh, shows its text in CjComboBox0 and loads its second-level
    ''' strip. XmFlComboValue then restores Bmc and Wjfl, and z_XmEnableSet sets the enabled state
    ''' of the combos.
    ''' </summary>
    Private Sub FrashXmFlCMStrip()
        Dim lXxkExist As Boolean = False

        ' All three texts are blanked first, so an Xxkbh that is not found leaves every combo
        ' empty.
        CjComboBox0.Items(0) = ""
        CjComboBox1.Items(0) = ""
        CjComboBox2.Items(0) = ""

        For Each drp As ToolStripMenuItem In Xxk_Fl_CMStrip.Items
            ' A top item's name is a three-letter prefix, compared case-insensitively with XXK,
            ' followed by its number. For example, an item named "xxk12" matches Xxkbh 12 because
            ' Val("12") = 12.
            If drp.Name.Length > 3 AndAlso Val(drp.Name.Substring(3)) = Xxkbh AndAlso drp.Name.Substring(0, 3).ToUpper = "XXK" Then
                ' SelectedIndex can be -1 after z_DisEnableSet; it is returned to 0 so the
                ' overwritten Items(0) is the displayed text.
                If CjComboBox0.SelectedIndex <> 0 Then
                    CjComboBox0.SelectedIndex = 0
                End If

                CjComboBox0.Items(0) = drp.Text

                lXxkExist = True
                Exit For
            End If
        Next

        ' Without a matching item the labels fall back to the default captions cMc_Xm and cMc_Fl.
        If Not lXxkExist Then
            XmFl_CMStrip = Nothing
            Me.labXmmc.Text = cMc_Xm
            Me.labFlmc.Text = cMc_Fl
        Else
            ' GetXmFlCMStrip looks up the second-level strip for this Xxkbh in the top strip; its
            ' zc_xmmc and zc_wjfl become the two labels.
            XmFl_CMStrip = GetXmFlCMStrip(Xxk_Fl_CMStrip, Xxkbh)

            If XmFl_CMStrip IsNot Nothing Then
                Me.labXmmc.Text = XmFl_CMStrip.zc_xmmc
                Me.labFlmc.Text = XmFl_CMStrip.zc_wjfl
            End If

            XmFlComboValue()
        End If

        z_XmEnableSet()
    End Sub

    ''' <summary>
    ''' The selection handlers treat a struck-out top item as one whose second-level strip must be
    ''' obtained through z_ConnXxkItem rather than used from its DropDown.
    ''' </summary>
    Private Function z_ChecXxkStrikeout(ByVal oXxkItem0 As ToolStripMenuItem) As Boolean
        Dim lStrikeout As Boolean = False

        If oXxkItem0.Font.Strikeout Then
            lStrikeout = True
        End If
        Return lStrikeout
    End Function

    ''' <summary>
    ''' Takes the item's number from the name after its three-letter prefix and gets a strip from
    ''' MainMdiForm.z_AddXmFlLink. A normal item gets that strip back as it is. A struck-out item
    ''' gets a copy sized to CjComboBox1, with items enabled by nMinXmQx1, and z_XxkItemSet attaches
    ''' that result, even Nothing, to the item.
    ''' </summary>
    Private Function z_ConnXxkItem(ByVal oXxkItem0 As ToolStripMenuItem, ByVal nMinXmQx1 As Integer) As claXmFlCMStrip
        Dim oXmFlCMStrip0 As claXmFlCMStrip = Nothing

        Dim nXxkbh0 As Integer = Val(oXxkItem0.Name.Substring(3))
        Dim oLabel_a As cjLabel_a = GetLabel_a(nXxkbh0)
        Dim oXmFlCMStrip1 As claXmFlCMStrip = MainMdiForm.z_AddXmFlLink(oLabel_a, 1)

        If Not oXxkItem0.Font.Strikeout Then
            oXmFlCMStrip0 = oXmFlCMStrip1
        Else
            If oXmFlCMStrip1 IsNot Nothing Then
                oXmFlCMStrip0 = modXxkCMStripCrea.CopyXmFlCMStrip(oXmFlCMStrip1, CjComboBox1.Width, CjComboBox1.Font.Size)
                modXxkCMStripCrea.XmFlCMStripEnableSet(oXmFlCMStrip0, nMinXmQx1)
            Else
                oXmFlCMStrip0 = Nothing
            End If

            MainMdiForm.z_XxkItemSet(oXxkItem0, oXmFlCMStrip0, 1)
        End If

        Return oXmFlCMStrip0
    End Function

    ''' <summary>
    ''' Applies a clicked top item and/or second-level item, and skips whichever is Nothing. A top
    ''' item's DropDown must be a claXmFlCMStrip, because it becomes XmFl_CMStrip and supplies both
    ''' labels. Bmc and Wjfl are not reset here when only the top item changes.
    ''' </summary>
    Private Sub FrashXxk_XmCMStrip(ByVal oXxkItem As ToolStripMenuItem, ByVal oXmItem As ToolStripMenuItem)
        If oXxkItem IsNot Nothing Then
            Xxkbh = Val(oXxkItem.Name.Substring(3))
            If CjComboBox0.SelectedIndex <> 0 Then
                CjComboBox0.SelectedIndex = 0
            End If

            CjComboBox0.Items(0) = oXxkItem.Text
            labXmmc.Text = DirectCast(oXxkItem.DropDown, modXxkCMStripCrea.claXmFlCMStrip).zc_xmmc
            labFlmc.Text = DirectCast(oXxkItem.DropDown, modXxkCMStripCrea.claXmFlCMStrip).zc_wjfl

            XmFl_CMStrip = DirectCast(oXxkItem.DropDown, modXxkCMStripCrea.claXmFlCMStrip)
            z_XmEnableSet()
        End If

        If oXmItem IsNot Nothing Then
            ' The first two characters of a second-level item's name are a prefix; the rest is the
            ' Bmc.
            Bmc = oXmItem.Name.Substring(2)
            CjComboBox1.Items(0) = Me.z_Combo1Text(oXmItem.Text)
        End If
    End Sub

    ''' <summary>
    ''' Completes a Wjfl choice after FrashXxk_XmCMStrip. The second-level item's own non-empty
    ''' submenu becomes WjFl_CMStrip, which moves this control's WithEvents handlers onto it.
    ''' Without such a submenu, WjFl_CMStrip is cleared so CjComboBox2 falls back to the chooser.
    ''' </summary>
    Private Sub FrashXxk_flCMStrip(ByVal oXxkItem As ToolStripMenuItem, _
                                   ByVal oXmItem As ToolStripMenuItem, _
                                   ByVal cItemName_fl As String, _
                                   ByVal cItemText_fl As String)
        FrashXxk_XmCMStrip(oXxkItem, oXmItem)

        If oXmItem IsNot Nothing Then
            If oXmItem.DropDown IsNot Nothing AndAlso _
                oXmItem.DropDownItems.Count > 0 Then
                Me.WjFl_CMStrip = DirectCast(oXmItem.DropDown, modXxkCMStripCrea.claFlCMStrip)
            ElseIf Me.WjFl_CMStrip IsNot Nothing Then
                Me.WjFl_CMStrip = Nothing

            End If
        End If

        ' Like the other item names, cItemName_fl carries a two-character prefix. Wjfl must be
        ' stored before z_Combo2Text runs, because that function reads Me.Wjfl and not its
        ' argument.
        Me.Wjfl = cItemName_fl.Substring(2)
        Me.CjComboBox2.Items(0) = Me.z_Combo2Text(cItemText_fl, Me.Wjfl)

        If Not Me.CjComboBox2.Enabled Then
            Me.CjComboBox2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' aPara1 holds, in order, the total width, the top combo width and the second combo width;
    ''' with fewer than three entries nothing changes. Each width is clamped to leave 4 px per
    ''' splitter, and -1 collapses a panel. Example: oSplitCont.Width 300 and values 250, 100, 80
    ''' give zn_Width 250 (296 &gt; 250) and outer SplitterDistance 254, zn_XxkWidth 100, and
    ''' nXmWidth0 = 250-100-4 = 146, so zn_XmWidth is 80.
    ''' </summary>
    Public Sub z_CombWidthInit(ByVal aPara1() As String, ByRef oSplitCont As SplitContainer)
        '布宽：（信息库、小组） ComboBox 之间的布宽
        If aPara1 IsNot Nothing AndAlso aPara1.Length >= 3 Then
            ' Any exception, for example a SplitterDistance the container rejects, is swallowed;
            ' widths not yet reached keep their old values.
            Try
                If oSplitCont IsNot Nothing Then
                    If oSplitCont.Width - 4 > Val(aPara1(0)) Then
                        zn_Width = Val(aPara1(0))
                    Else
                        zn_Width = oSplitCont.Width - 4
                    End If

                    oSplitCont.SplitterDistance = zn_Width + 4
                Else
                    ' Without an outer container the whole control width is the budget for the
                    ' inner splitters.
                    zn_Width = Me.Width
                End If

                If Val(aPara1(1)) = -1 Then
                    ' When the top panel is collapsed, zn_XxkWidth keeps its previous value, which
                    ' still enters the second combo's budget below.
                    SplCont_XxkFl.Panel1Collapsed = True
                Else
                    If zn_Width - 4 - 4 > Val(aPara1(1)) Then
                        zn_XxkWidth = Val(aPara1(1))
                    Else
                        zn_XxkWidth = zn_Width - 4 - 4
                    End If
                    SplCont_XxkFl.SplitterDistance = zn_XxkWidth
                End If

                If Val(aPara1(2)) = -1 Then
                    SplCont_XmFl.Panel1Collapsed = True
                Else
                    Dim nXmWidth0 As Integer = zn_Width - zn_XxkWidth - 4
                    If nXmWidth0 - 4 > Val(aPara1(2)) Then
                        zn_XmWidth = Val(aPara1(2))
                    Else
                        zn_XmWidth = nXmWidth0 - 4
                    End If
                    SplCont_XmFl.SplitterDistance = zn_XmWidth
                End If
            Catch oExp1 As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the live total width and both splitter distances as strings, in the order
    ''' z_CombWidthInit reads them. IsChanged is False only when all three equal the stored values.
    ''' </summary>
    Public Function z_GetCombWidthArr(ByRef IsChanged As Boolean) As String()
        If zn_Width = Me.Width AndAlso zn_XxkWidth = SplCont_XxkFl.SplitterDistance AndAlso zn_XmWidth = SplCont_XmFl.SplitterDistance Then
            IsChanged = False
        Else
            IsChanged = True
        End If

        Dim aCombWidthArr As String() = New String(2) {}
        aCombWidthArr(0) = Me.Width.ToString
        aCombWidthArr(1) = SplCont_XxkFl.SplitterDistance.ToString
        aCombWidthArr(2) = SplCont_XmFl.SplitterDistance.ToString

        Return aCombWidthArr
    End Function

    ''' <summary>
    ''' Without a second-level strip the Bmc and Wjfl are meaningless, so they are cleared along
    ''' with both combos, which are then disabled. Otherwise both combos are enabled only when
    ''' CjComboBox1 is disabled, so a CjComboBox2 disabled by XmFlComboValue stays disabled.
    ''' </summary>
    Private Sub z_XmEnableSet()
        If XmFl_CMStrip Is Nothing Then
            Me.Bmc = ""
            Me.Wjfl = ""
            WjFl_CMStrip = Nothing
            CjComboBox1.Items(0) = ""
            CjComboBox2.Items(0) = ""
            CjComboBox1.Enabled = False
            CjComboBox2.Enabled = False
        Else
            If Not CjComboBox1.Enabled Then
                CjComboBox1.Enabled = True
                CjComboBox2.Enabled = True
            End If
        End If
    End Sub

    '如果返回的 nXxkbh < 0 ，就是 Xxk_Fl_CMStrip 全为 dispose 状态。否则是 Xxk_Fl_CMStrip 中 item.Visible=false 已存在的最小 Xxkbh.
    ''' <summary>
    ''' 使相当部分信息库不可选，也可使所有信息库不可选，排列其它查询类别，或独立查询功能
    ''' </summary>
    ''' <param name="aXxkPurpose">表示 xxkbh 对应的排列查询类别</param>
    Public Function z_DisEnableSet(ByVal aXxkPurpose() As Integer) As Integer

        ' XxkEnablSet applies aXxkPurpose to the top items. If GetXxPurpose for the current Xxkbh
        ' is not in aXxkPurpose, the selection is cleared: Xxkbh becomes -1, CjComboBox0 shows
        ' nothing, and z_XmEnableSet clears Bmc and Wjfl and disables the other combos.
        modXxkCMStripAcce.XxkEnablSet(Xxk_Fl_CMStrip, aXxkPurpose)

        Dim nXxkbh_PurposeVal As Integer = GetXxPurpose(Xxkbh)
        If Array.IndexOf(aXxkPurpose, nXxkbh_PurposeVal) < 0 Then
            Xxkbh = -1
            CjComboBox0.SelectedIndex = -1
            XmFl_CMStrip = Nothing
            z_XmEnableSet()
        End If

        Return Xxkbh
    End Function

    Public Sub z_CtrlsBuju_bc()
    End Sub

    Private Sub CjComboBox0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox0.Click
        ' A normal click starts a non-drag action, so the effect left by an earlier drop must not
        ' reach z_OpenFlMult.
        zn_DDEffect = DragDropEffects.None  '清空拖放动作标志  '新动作
        z_OpenCMStrip(Me.Xxk_Fl_CMStrip, CjComboBox0)
    End Sub

    ''' <summary>
    ''' Only item clicks carry a choice. The top items are walked and the clicked path is found from
    ''' the items' Selected state. A struck-out item sets zl_Selec_tmp for the Closed handler; the
    ''' current strip's own item, or an item with no submenu, ends the walk. Otherwise the
    ''' second-level items are searched for a selected Wjfl item, which is applied, or for a
    ''' selected item without Wjfl submenu, which opens a chooser.
    ''' </summary>
    Private Sub Xxk_Fl_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Xxk_Fl_CMStrip.Closing
        Dim lSeleExist As Boolean = False

        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each Xxk_Fl_CMStripItem As Object In DirectCast(sender, claXxkCMStrip).Items
            ' zo_XxkItem is overwritten on every pass, so after the loop it names the item the
            ' walk stopped at; the Closed handler and FrashXxk_flCMStrip use it.
            zo_XxkItem = DirectCast(Xxk_Fl_CMStripItem, ToolStripMenuItem)
            If z_ChecXxkStrikeout(zo_XxkItem) Then
                If Not Xxk_Fl_CMStripItem.Selected Then Continue For

                zl_Selec_tmp = True
                Exit For
            ElseIf zo_XxkItem.DropDown.Equals(XmFl_CMStrip) AndAlso _
                Xxk_Fl_CMStripItem.Selected Then
                Exit For

            ElseIf zo_XxkItem.DropDown Is Nothing OrElse zo_XxkItem.DropDownItems.Count = 0 Then
                If Not Xxk_Fl_CMStripItem.Selected Then Continue For
                Exit For

            Else
                Dim oXmFlCMStrip As claXmFlCMStrip = DirectCast(zo_XxkItem.DropDown, claXmFlCMStrip)

                Dim XmFl_CMStrip_item As Object
                For Each XmFl_CMStrip_item In oXmFlCMStrip.Items
                    ' Only menu items are searched; separators and other item types are skipped by
                    ' comparing type names.
                    If XmFl_CMStrip_item.GetType.Name = GetType(ToolStripMenuItem).Name Then

                        zo_XmItem = DirectCast(XmFl_CMStrip_item, ToolStripMenuItem)

                        If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then
                            Dim Wjfl_XmFl_CMStrip_Item As Object
                            For Each Wjfl_XmFl_CMStrip_Item In zo_XmItem.DropDownItems
                                If Not Wjfl_XmFl_CMStrip_Item.Selected Then Continue For

                                Dim zo_WjflItem As ToolStripMenuItem = Wjfl_XmFl_CMStrip_Item
                                FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem, zo_WjflItem.Name, zo_WjflItem.Text)

                                ' FrashXxk_flCMStrip has just made this Wjfl submenu the current
                                ' WjFl_CMStrip, so its Closed event reaches WjFl_CMStrip_Closed,
                                ' which reports the choice because of this flag.
                                zl_SeleXxk = True

                                lSeleExist = True
                                Exit For
                            Next

                        ElseIf zo_XmItem.Selected Then
                            ' The chooser opens one pixel right of and below the mouse pointer.
                            Dim nX As Integer = Windows.Forms.Cursor.Position.X + 1
                            Dim nY As Integer = Windows.Forms.Cursor.Position.Y + 1

                            z_FlBrowseShow(zo_XxkItem, zo_XmItem, nX, nY, "")

                            lSeleExist = True
                        End If

                        If lSeleExist Then
                            Exit For
                        End If
                    End If
                Next

                ' If no path was found under this top item, the walk continues with the next one.
                If lSeleExist Then
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the second-level strip for the struck-out item remembered by the Closing handler,
    ''' using zn_MinXmQx. It is shown at the cursor after the top strip has gone, and storing it in
    ''' zo_XmFlCMStrip_tmp attaches its handlers.
    ''' </summary>
    Private Sub Xxk_Fl_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Xxk_Fl_CMStrip.Closed
        If zl_Selec_tmp Then
            zl_Selec_tmp = False
            zo_XmFlCMStrip_tmp = z_ConnXxkItem(zo_XxkItem, zn_MinXmQx)

            If zo_XmFlCMStrip_tmp IsNot Nothing Then
                Dim oPoint1 As Point = _
                    New Point(Windows.Forms.Cursor.Position)
                zo_XmFlCMStrip_tmp.Show(oPoint1)
                zo_XmFlCMStrip_tmp.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a click in the on-demand strip. zo_XxkItem still holds the struck-out top item, so a
    ''' Wjfl choice applies the whole path and sets zl_SeleXm_tmp for WjFl_CMStrip_Closed. An item
    ''' without Wjfl submenu opens the chooser at the cursor.
    ''' </summary>
    Private Sub zo_XmFlCMStrip_tmp_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_XmFlCMStrip_tmp.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each zo_XmItem_tmp As Object In zo_XmFlCMStrip_tmp.Items
            If zo_XmItem_tmp.Selected Then

                zo_XmItem = DirectCast(zo_XmItem_tmp, ToolStripMenuItem)
                If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then
                    Dim Wjfl_XmFl_CMStrip_Item As Object
                    For Each Wjfl_XmFl_CMStrip_Item In zo_XmItem.DropDownItems
                        If Wjfl_XmFl_CMStrip_Item.Selected Then
                            Dim zo_WjflItem As ToolStripMenuItem = Wjfl_XmFl_CMStrip_Item
                            FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem, zo_WjflItem.Name, zo_WjflItem.Text)
                            zl_SeleXm_tmp = True

                            Exit For
                        End If
                    Next

                    Exit Sub
                Else
                    Dim nX As Integer = Windows.Forms.Cursor.Position.X + 1
                    Dim nY As Integer = Windows.Forms.Cursor.Position.Y + 1

                    z_FlBrowseShow(zo_XxkItem, zo_XmItem, nX, nY, "")

                    Exit Sub
                End If

            End If
        Next
    End Sub

    Private Sub zo_XmFlCMStrip_tmp_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_XmFlCMStrip_tmp.Closed
        ' Closed follows Closing, so the reference is dropped only after the click was handled;
        ' this also detaches its handlers.
        zo_XmFlCMStrip_tmp = Nothing
    End Sub

    Private Sub CjComboBox0_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles CjComboBox0.TextChanged
        ' The tooltip repeats the full text, which a narrow combo may cut off.
        ttipXxkFl.SetToolTip(Me.CjComboBox0, Me.CjComboBox0.Text)
    End Sub

    Protected Sub CjComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        zn_DDEffect = DragDropEffects.None  '新动作

        ' XmFl_CMStrip is Nothing exactly when z_XmEnableSet has disabled this combo;
        ' z_OpenCMStrip then shows nothing.
        z_OpenCMStrip(Me.XmFl_CMStrip, CjComboBox1)
    End Sub


    ''' <summary>
    ''' A non-empty Wjfl strip opens as a menu. Otherwise z_FlBrowseShow is called at the combo's
    ''' lower-left corner in screen coordinates, with the current Wjfl behind an "FL" prefix as the
    ''' node name. With no items given, it uses XmFl_CMStrip and Bmc.
    ''' </summary>
    Protected Sub CjComboBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox2.Click
        zn_DDEffect = DragDropEffects.None  '新动作
        If WjFl_CMStrip IsNot Nothing AndAlso WjFl_CMStrip.Items.Count > 0 Then
            z_OpenCMStrip(Me.WjFl_CMStrip, CjComboBox2)
        Else
            Dim nX As Integer
            Dim nY As Integer
            With CjComboBox2.PointToScreen(New Point(0, 0))
                nX = .X
                nY = .Y + CjComboBox2.Height
            End With

            Dim cName As String = "FL" & Me.Wjfl
            z_FlBrowseShow(Nothing, Nothing, nX, nY, cName)
        End If
    End Sub

    ''' <summary>
    ''' If the clicked item's submenu already is WjFl_CMStrip, that strip's own Closing handler
    ''' applies the Wjfl, so this one stops. zo_XxkItem is Nothing here because z_OpenCMStrip
    ''' cleared it, so FrashXxk_XmCMStrip changes only the Bmc. An item without Wjfl submenu opens
    ''' the chooser at the cursor.
    ''' </summary>
    Protected Sub XmFl_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles XmFl_CMStrip.Closing
        Dim tmp As Object
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each tmp In DirectCast(sender, claXmFlCMStrip).Items
            If tmp.Selected Then

                zo_XmItem = DirectCast(tmp, ToolStripMenuItem)
                If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDown.Equals(Me.WjFl_CMStrip) Then
                    Exit Sub
                End If

                If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then

                    Dim tmp1 As Object
                    For Each tmp1 In zo_XmItem.DropDownItems
                        If tmp1.Selected Then
                            Dim zo_WjflItem As ToolStripMenuItem = tmp1
                            FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem, zo_WjflItem.Name, zo_WjflItem.Text)
                            Me.lSelected = True
                            Exit For
                        End If
                    Next
                Else
                    Dim nX As Integer = Windows.Forms.Cursor.Position.X + 1
                    Dim nY As Integer = Windows.Forms.Cursor.Position.Y + 1
                    z_FlBrowseShow(zo_XxkItem, zo_XmItem, nX, nY, "")
                End If

                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles a click in the current Wjfl strip. When zl_SeleFl_tmp marks a strip just built by
    ''' z_FlCMStripShow, the remembered top and second-level items are applied first, because that
    ''' strip was shown apart from their menus. The Wjfl is the item name after its two-character
    ''' prefix, and lSelected asks the Closed handler to report it.
    ''' </summary>
    Protected Sub WjFl_CMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles WjFl_CMStrip.Closing
        Dim tmp As Object
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each tmp In DirectCast(sender, modXxkCMStripCrea.claFlCMStrip).Items
            If tmp.Selected Then
                If zl_SeleFl_tmp Then
                    zl_SeleFl_tmp = False
                    Call FrashXxk_XmCMStrip(zo_XxkItem, zo_XmItem)
                    If Not Me.CjComboBox2.Enabled Then
                        Me.CjComboBox2.Enabled = True
                    End If
                End If

                Me.Wjfl = tmp.name.ToString.Substring(2)

                Me.CjComboBox2.Items(0) = Me.z_Combo2Text(tmp.text, Me.Wjfl)

                Me.lSelected = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' If zl_SeleFl_tmp is still set, the freshly built strip closed without a choice, so it is
    ''' dropped and nothing is reported. Otherwise the three flags are checked in order; only the
    ''' first one set is cleared, and it causes one report with flag 0.
    ''' </summary>
    Protected Sub WjFl_CMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles WjFl_CMStrip.Closed
        If zl_SeleFl_tmp Then     '在有下拉框的 ToolStripMenuItem 再点一次后，会引发最后 WjFl_CMStrip( on the Parent.Panel2 )。 ( 面板2对联的站关闭）。
            zl_SeleFl_tmp = False

            Me.WjFl_CMStrip = Nothing

            Exit Sub
        End If

        If Me.lSelected Then
            Me.lSelected = False

            z_DelegSub(Me.DelegDeliver, Me.Xxkbh, Me.Bmc, Me.Wjfl, 0)
        ElseIf zl_SeleXxk Then
            zl_SeleXxk = False

            z_DelegSub(Me.DelegDeliver, Me.Xxkbh, Me.Bmc, Me.Wjfl, 0)
        ElseIf zl_SeleXm_tmp Then
            zl_SeleXm_tmp = False
            z_DelegSub(Me.DelegDeliver, Me.Xxkbh, Me.Bmc, Me.Wjfl, 0)
        End If
    End Sub

    ''' <summary>
    ''' A freshly built Wjfl strip that loses focus before any choice is closed and dropped, just as
    ''' the Closed handler drops it.
    ''' </summary>
    Private Sub WjFl_CMStrip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WjFl_CMStrip.LostFocus
        If zl_SeleFl_tmp Then     '在有下拉框的 ToolStripMenuItem 再点一次后，会引发最后 WjFl_CMStrip( on the Parent.Panel2 )。 ( 面板2对联的站关闭）。
            zl_SeleFl_tmp = False
            WjFl_CMStrip.Close()

            Me.WjFl_CMStrip = Nothing
        End If
    End Sub

    Private Sub CjComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.TextChanged
        ttipXxkFl.SetToolTip(Me.CjComboBox1, Me.CjComboBox1.Text)
    End Sub

    Private Sub CjComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox2.TextChanged
        Dim CjCombo2Tolltip0 As String = ""

        ' A Wjfl with no comma, or with a comma only at index 0, gets its path from GetWjflPath as
        ' the tooltip. Otherwise the text itself is used: "a,b" has its comma at index 1. An empty
        ' combo text also uses the text itself.
        If Me.Wjfl.IndexOf(",") <= 0 AndAlso Me.CjComboBox2.Text <> "" Then
            CjCombo2Tolltip0 = modXxkCMStripAcce.GetWjflPath(XmFl_CMStrip, Me.Bmc, Me.Wjfl)
        Else
            CjCombo2Tolltip0 = Me.CjComboBox2.Text
        End If

        ttipXxkFl.SetToolTip(Me.CjComboBox2, CjCombo2Tolltip0)
    End Sub

    ''' <summary>
    ''' Every report goes through here and runs synchronously. Normal choices pass flag 0, while
    ''' drag targets pass the DragDropEffects value.
    ''' </summary>
    Protected Sub z_DelegSub(ByVal oDelegDeliver As cjXmFlCombo_Deleg, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        oDelegDeliver.Invoke(nXxkbh, cBmc, cWjfl, nFlag)
    End Sub

    ''' <summary>
    ''' Replaces the second-level strip with a private copy for the current Xxkbh at CjComboBox1's
    ''' size, then refreshes labels, enabled state and combo texts from it.
    ''' </summary>
    Protected Sub NewXmFlCMStrip()
        XmFl_CMStrip = modXxkCMStripCrea.CopyXmFlCMStrip(Xxkbh, CjComboBox1.Width, CjComboBox1.Font.Size)

        If XmFl_CMStrip IsNot Nothing Then
            labXmmc.Text = XmFl_CMStrip.zc_xmmc
            labFlmc.Text = XmFl_CMStrip.zc_wjfl
        End If

        z_XmEnableSet()
        XmFlComboValue()
    End Sub

    ''' <summary>
    ''' Shows the current Bmc and Wjfl from XmFl_CMStrip: the item whose name after its
    ''' two-character prefix equals Bmc supplies the CjComboBox1 text. If that item is enabled, its
    ''' submenu becomes WjFl_CMStrip and the Wjfl text is computed from the data view; if it is
    ''' disabled, CjComboBox2 is disabled. With no match, both texts stay empty and WjFl_CMStrip
    ''' stays Nothing.
    ''' </summary>
    Protected Sub XmFlComboValue()
        CjComboBox1.Items(0) = ""
        CjComboBox2.Items(0) = ""
        WjFl_CMStrip = Nothing

        If XmFl_CMStrip IsNot Nothing Then
            labXmmc.Text = XmFl_CMStrip.zc_xmmc
            labFlmc.Text = XmFl_CMStrip.zc_wjfl

            Dim Xmfl_CMStrip_Item As Object
            For Each Xmfl_CMStrip_Item In XmFl_CMStrip.Items
                If Xmfl_CMStrip_Item.name.ToString.Length >= 2 AndAlso Xmfl_CMStrip_Item.name.ToString.Substring(2) = Me.Bmc Then
                    ' This local shadows the zo_XmItem field, so the remembered click path is left
                    ' alone.
                    Dim zo_XmItem As ToolStripMenuItem = Xmfl_CMStrip_Item
                    Me.CjComboBox1.Items(0) = Me.z_Combo1Text(zo_XmItem.Text)

                    If zo_XmItem.Enabled Then
                        If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then
                            WjFl_CMStrip = DirectCast(zo_XmItem.DropDown, modXxkCMStripCrea.claFlCMStrip)
                        End If
                        Dim dv As DataView = GetWj2View(XmFl_CMStrip, Bmc)
                        Me.CjComboBox2.Items(0) = Me.z_Combo2Text(GetFlsm_jh(dv, Me.Wjfl), Me.Wjfl)

                        If Not CjComboBox2.Enabled Then
                            CjComboBox2.Enabled = True
                        End If
                    ElseIf CjComboBox2.Enabled Then
                        CjComboBox2.Enabled = False
                    End If

                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Text starting with two spaces becomes "." plus the trimmed text; for example "  abc " gives
    ''' ".abc". Any other text is only trimmed.
    ''' </summary>
    Protected Function z_Combo1Text(ByVal cText As String) As String
        If cText.StartsWith("  ") Then
            Return "." & cText.Trim()
        Else
            Return cText.Trim()
        End If
    End Function

    ''' <summary>
    ''' A Wjfl containing a comma shows "." plus the trimmed cText. Otherwise cText is ignored and
    ''' the text is the path from GetWjflPath, built from the fields XmFl_CMStrip, Bmc and Wjfl, so
    ''' callers must store those fields first.
    ''' </summary>
    Public Function z_Combo2Text(ByVal cText As String, ByVal cWjfl As String) As String
        If cWjfl.IndexOf(",") >= 0 Then
            Return "." & cText.Trim()
        Else
            Return modXxkCMStripAcce.GetWjflPath(XmFl_CMStrip, Me.Bmc, Me.Wjfl)
        End If
    End Function

    '20080218 1) 以前：仅用于打开 CMStrip 是调用！这是不完善的。或者是用于 cjComboBox 控件的 Click 的函数。
    '          2) Now： 作为 CMStrip 和 cjComboBox 的 click （或 drowDown ） 事件通用函数。支持 拖放至 cjComboBox 控件的拖放支持。
    Protected Sub z_OpenCMStrip(ByVal oCMStrip As ContextMenuStrip, ByVal oComboBox As ComboBox)
        ' Clearing the remembered items keeps a new opening from acting on items clicked in an
        ' earlier one; handlers then fall back to Xxkbh, Bmc and XmFl_CMStrip.
        zo_XxkItem = Nothing
        zo_XmItem = Nothing

        If oCMStrip IsNot Nothing Then
            ' The combo's own list is closed first: Mono can leave it open under the strip, holding the mouse.
            oComboBox.DroppedDown = False
            ' The strip opens just under the combo, placed relative to it; Focus gives it keyboard
            ' input.
            oCMStrip.Show(oComboBox, New Point(0, oComboBox.Height))
            oCMStrip.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Tree-form Wjfl chooser, created on first need and disposed in its own FormClosing handler.
    ''' </summary>
    Private WithEvents zo_forFlBrowse As forFlBrowse = Nothing
    ''' <summary>
    ''' Takes the strip and Bmc from the given items, or from XmFl_CMStrip and Bmc when they are
    ''' Nothing. The title joins the item texts with "＼", so top " A " and second "B" give "A＼B".
    ''' With nXxkFlCMStrip 0 a Wjfl menu is shown; otherwise the tree form is shown, and an existing
    ''' form keeps the title from its first creation.
    ''' </summary>
    Private Sub z_FlBrowseShow(ByVal oXxkItem As ToolStripMenuItem, _
                               ByVal oXmItem As ToolStripMenuItem, _
                               ByVal nX As Integer, _
                               ByVal nY As Integer, _
                               ByVal cNodName As String)
        Dim cXxkName As String = ""
        Dim cBmc As String
        Dim oXmFlCMStrip As claXmFlCMStrip
        If oXxkItem Is Nothing Then
            oXmFlCMStrip = XmFl_CMStrip
        Else
            oXmFlCMStrip = DirectCast(oXxkItem.DropDown, claXmFlCMStrip)
            cXxkName = oXxkItem.Text.Trim
        End If

        If oXmItem Is Nothing Then
            cBmc = Me.Bmc
        Else
            cBmc = oXmItem.Name.Substring(2)
            If cXxkName = "" Then
                cXxkName = oXmItem.Text.Trim
            Else
                cXxkName &= "＼" & oXmItem.Text.Trim
            End If
        End If

        Dim Wj2View1 As DataView = GetWj2View(oXmFlCMStrip, cBmc)
        Dim WjflFont As New Font(cjFontType, cjFontSize)

        ' The items are remembered so that the menu's Closing handler or the form's close handler
        ' can apply the whole path.
        zo_XxkItem = oXxkItem
        zo_XmItem = oXmItem
        If nXxkFlCMStrip = 0.0# Then
            z_FlCMStripShow(oXmFlCMStrip, cBmc, Wj2View1, nX, nY)
        Else
            If zo_forFlBrowse Is Nothing Then
                zo_forFlBrowse = New forFlBrowse(cXxkName)

                zo_forFlBrowse.FlTreeView.Font = WjflFont
            End If

            modFlBrowse.z_FlBrowseShow(zo_forFlBrowse, Wj2View1, nFlExpand, WjflFont, nX, nY, cNodName, cXxkName)
        End If
    End Sub

    Private Sub z_FlCMStripShow(ByVal oXmFlCMStrip As claXmFlCMStrip, _
                                ByVal cBmc As String, _
                                ByVal oWj2View1 As DataView, _
                                ByVal nX As Integer, _
                                ByVal nY As Integer)
        ' Nothing is shown if the strip, the Bmc or the data view is missing, or if the view has
        ' no rows.
        If oXmFlCMStrip Is Nothing OrElse cBmc Is Nothing OrElse cBmc = "" OrElse oWj2View1 Is Nothing OrElse oWj2View1.Count <= 0 Then
            Exit Sub
        End If

        Dim cXmName As String
        Dim drp As ToolStripMenuItem
        ' Without a remembered item, GetXmName gives the name of the second-level item for cBmc,
        ' which is then looked up by name in the strip.
        If zo_XmItem IsNot Nothing Then
            drp = zo_XmItem
        Else
            cXmName = GetXmName(oXmFlCMStrip, cBmc, 0)
            If cXmName Is Nothing Then
                Exit Sub
            ElseIf cXmName = "" Then
                Exit Sub
            End If

            drp = DirectCast(oXmFlCMStrip.Items(cXmName), ToolStripMenuItem)
        End If

        Dim oFlCMStrip As claFlCMStrip = CreaFl_CMStrip(cjFontSize, cBmc, oWj2View1)

        If oFlCMStrip IsNot Nothing AndAlso oFlCMStrip.Items.Count > 0 Then
            ' The new strip becomes the item's submenu, so later lookups through the item find it,
            ' and becomes WjFl_CMStrip so this control's handlers are attached to it.
            drp.DropDown = oFlCMStrip
            Me.WjFl_CMStrip = oFlCMStrip
            ' Shown once the menu the table was chosen from has closed: Mono closes the table
            ' item's new submenu along with that menu.
            BeginInvoke(New MethodInvoker(Sub()
                                              oFlCMStrip.Show(New Point(nX, nY))
                                              oFlCMStrip.Focus()
                                          End Sub))
            ' The flag is set at once, before the deferred Show runs, so it is in place when the
            ' strip's Closing, Closed or LostFocus events arrive.
            zl_SeleFl_tmp = True
        End If
    End Sub

    Private Sub zo_forFlBrowse_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles zo_forFlBrowse.FormClosing
        ' When the form reports a node selection, the node's name and text are applied like a Wjfl
        ' menu item, with its two-character prefix stripped, and reported with flag 0.
        If zo_forFlBrowse.zc_State IsNot Nothing AndAlso zo_forFlBrowse.zc_State = "IsNodeSelect" Then
            FrashXxk_flCMStrip(zo_XxkItem, zo_XmItem, zo_forFlBrowse.FlTreeView.SelectedNode.Name, zo_forFlBrowse.FlTreeView.SelectedNode.Text)
            z_DelegSub(Me.DelegDeliver, Me.Xxkbh, Me.Bmc, Me.Wjfl, 0)
        End If

        ' The form is disposed on every close, so the next z_FlBrowseShow creates a new one with
        ' the current title.
        If zo_forFlBrowse IsNot Nothing Then
            zo_forFlBrowse.Dispose()
            zo_forFlBrowse = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Drag-and-drop works on fresh copies, so the title items and enable levels added for a drop
    ''' never reach the normal strips.
    ''' </summary>
    Private WithEvents XxkFlCMStrip_dd As claXxkCMStrip
    Protected WithEvents XmFlCMStrip_dd As claXmFlCMStrip
    Protected WithEvents WjFlCMStrip_dd As claFlCMStrip

    ''' <summary>
    ''' zl_Select_dd marks a complete target (Xxkbh, Bmc, Wjfl) and zl_Selec2_dd a second-level item
    ''' without Wjfl submenu, which opens the multi-choice form. The *_dd values hold the target,
    ''' and zn_DDEffect holds the effect of the current drop; every normal click resets it to None.
    ''' </summary>
    Protected zl_Select_dd As Boolean = False
    Protected zl_Selec2_dd As Boolean = False
    Protected zn_Xxkbh_dd As Integer
    Protected zc_Bmc_dd As String
    Protected zc_Wjfl_dd As String
    Protected zn_DDEffect As DragDropEffects = DragDropEffects.None

    Private Sub CjComboBox0_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox0.DragOver
        ' All three combos use the same effect rules.
        z_CtroDragOver(sender, e)
    End Sub

    Private Sub CjComboBox1_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox1.DragOver
        z_CtroDragOver(sender, e)
    End Sub

    Private Sub CjComboBox2_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox2.DragOver
        z_CtroDragOver(sender, e)
    End Sub

    Private Sub CjComboBox0_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox0.DragDrop
        ' Only a drop whose "Text" data is the marker "ci_Wj1GridDragDrop" is accepted. A fresh
        ' top-level copy is made with level 2, and the lower drag strips are cleared so no target
        ' from a previous drop remains.
        If e.Data.GetDataPresent("Text") AndAlso e.Data.GetData("Text") = "ci_Wj1GridDragDrop" Then
            XmFlCMStrip_dd = Nothing
            WjFlCMStrip_dd = Nothing

            XxkFlCMStrip_dd = modXxkCMStripCrea.CopyXxkXmCMStrip(CjComboBox0.Width, CjComboBox0.Font.Size, 2)

            z_OpenCMStri_dd(XxkFlCMStrip_dd, CjComboBox0, e.Effect)
        End If
    End Sub

    Private Sub CjComboBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox1.DragDrop
        If e.Data.GetDataPresent("Text") AndAlso e.Data.GetData("Text") = "ci_Wj1GridDragDrop" Then
            WjFlCMStrip_dd = Nothing

            ' The copy is taken from the current XmFl_CMStrip; its own zn_xxkbh later gives the
            ' target's Xxkbh.
            XmFlCMStrip_dd = modXxkCMStripCrea.CopyXmFlCMStrip(XmFl_CMStrip, CjComboBox1.Width, CjComboBox1.Font.Size)
            modXxkCMStripCrea.XmFlCMStripEnableSet(XmFlCMStrip_dd, 2)

            z_OpenCMStri_dd(XmFlCMStrip_dd, CjComboBox1, e.Effect)
        End If
    End Sub

    Private Sub CjComboBox2_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CjComboBox2.DragDrop
        If e.Data.GetDataPresent("Text") AndAlso e.Data.GetData("Text") = "ci_Wj1GridDragDrop" Then
            ' A non-empty Wjfl strip is copied and opened. Otherwise the multi-choice form opens
            ' at the combo's lower-left corner for the current Xxkbh and Bmc, and z_OpenFlMult
            ' uses Move there.
            If WjFl_CMStrip IsNot Nothing AndAlso WjFl_CMStrip.Items.Count > 0 Then
                WjFlCMStrip_dd = modXxkCMStripCrea.CopyFlCMStrip(WjFl_CMStrip, CjComboBox2.Width, CjComboBox2.Font.Size)
                z_OpenCMStri_dd(WjFlCMStrip_dd, CjComboBox2, e.Effect)
            Else
                Dim nX As Integer
                Dim nY As Integer
                With CjComboBox2.PointToScreen(New Point(0, 0))
                    nX = .X
                    nY = .Y + CjComboBox2.Height
                End With

                z_OpenFlMult(Nothing, Nothing, nX, nY)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Like the normal top handler, but it only records a target. Just the selected top item is
    ''' examined, and its number goes to zn_Xxkbh_dd. A chosen Wjfl sets the target fields and
    ''' zl_Select_dd, and a second-level item without Wjfl sets zl_Selec2_dd; a struck-out item sets
    ''' the zl_Selec_tmp flag that the normal path also uses.
    ''' </summary>
    Private Sub XxkFlCMStrip_dd_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles XxkFlCMStrip_dd.Closing
        Dim lSeleExist As Boolean = False

        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each xxkfl_CMStrip_Item As Object In DirectCast(sender, claXxkCMStrip).Items
            If Not xxkfl_CMStrip_Item.Selected Then Continue For

            zo_XxkItem = DirectCast(xxkfl_CMStrip_Item, ToolStripMenuItem)
            zn_Xxkbh_dd = Val(zo_XxkItem.Name.Substring(3))

            If z_ChecXxkStrikeout(zo_XxkItem) Then
                If Not xxkfl_CMStrip_Item.Selected Then Continue For

                zl_Selec_tmp = True
                Exit For
            ElseIf zo_XxkItem.DropDown Is Nothing OrElse zo_XxkItem.DropDownItems.Count = 0 Then
                If Not xxkfl_CMStrip_Item.Selected Then Continue For
                Exit For
            Else
                Dim xmfl_CMStrip_Item As Object
                For Each xmfl_CMStrip_Item In zo_XxkItem.DropDownItems
                    If xmfl_CMStrip_Item.GetType.Name = GetType(ToolStripMenuItem).Name Then

                        zo_XmItem = DirectCast(xmfl_CMStrip_Item, ToolStripMenuItem)

                        If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then
                            Dim wjfl_XmFl_CMStrip_Item As Object
                            For Each wjfl_XmFl_CMStrip_Item In zo_XmItem.DropDownItems
                                If Not wjfl_XmFl_CMStrip_Item.Selected Then Continue For

                                Dim zo_WjflItem As ToolStripMenuItem = wjfl_XmFl_CMStrip_Item
                                zc_Bmc_dd = zo_XmItem.Name.Substring(2)
                                zc_Wjfl_dd = zo_WjflItem.Name.Substring(2)
                                zl_Select_dd = True

                                lSeleExist = True

                                ' Pointing the drag fields at the clicked submenus attaches their
                                ' handlers, so the Closed handler of the Wjfl submenu reports the
                                ' target.
                                XmFlCMStrip_dd = DirectCast(zo_XxkItem.DropDown, claXmFlCMStrip)
                                WjFlCMStrip_dd = DirectCast(zo_XmItem.DropDown, claFlCMStrip)

                                Exit For
                            Next

                        ElseIf zo_XmItem.Selected Then
                            ' The clicked item's parent strip becomes XmFlCMStrip_dd, so its
                            ' Closed handler opens the multi-choice form.
                            XmFlCMStrip_dd = zo_XxkItem.DropDown
                            zl_Selec2_dd = True

                            lSeleExist = True
                        End If

                        If lSeleExist Then
                            Exit For
                        End If
                    End If
                Next

                If lSeleExist Then
                    Exit Sub
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Handles a click in the second-level drag strip. A Wjfl choice takes its Xxkbh from the
    ''' strip's zn_xxkbh and its Bmc and Wjfl from the two-character-prefixed names. An item without
    ''' Wjfl submenu sets zl_Selec2_dd.
    ''' </summary>
    Private Sub XmFlCMStrip_dd_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles XmFlCMStrip_dd.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each xmfl_cmstrip_item_dd As Object In DirectCast(sender, claXmFlCMStrip).Items
            If xmfl_cmstrip_item_dd.Selected Then

                zo_XmItem = DirectCast(xmfl_cmstrip_item_dd, ToolStripMenuItem)
                If zo_XmItem.DropDown IsNot Nothing AndAlso zo_XmItem.DropDownItems.Count > 0 Then
                    Dim wjfl_XmFl_CMStrip_Item As Object
                    For Each wjfl_XmFl_CMStrip_Item In zo_XmItem.DropDownItems
                        If wjfl_XmFl_CMStrip_Item.Selected Then
                            zn_Xxkbh_dd = XmFlCMStrip_dd.zn_xxkbh
                            zc_Bmc_dd = zo_XmItem.Name.Substring(2)
                            zc_Wjfl_dd = wjfl_XmFl_CMStrip_Item.name.ToString.Substring(2)

                            zl_Select_dd = True

                            WjFlCMStrip_dd = DirectCast(zo_XmItem.DropDown, claFlCMStrip)

                            Exit For
                        End If
                    Next
                Else
                    zl_Selec2_dd = True
                End If

                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' A Wjfl clicked in the Wjfl drag copy. Reached directly from CjComboBox2, no earlier handler
    ''' set a target, so the Xxkbh falls back to the current one. Reached through a nested path,
    ''' zl_Select_dd is already set and the recorded Xxkbh is kept; the Bmc always comes from the
    ''' strip's zc_bmc.
    ''' </summary>
    Private Sub WjFlCMStrip_dd_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles WjFlCMStrip_dd.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each wjfl_cmstrip_item_dd As Object In DirectCast(sender, claFlCMStrip).Items
            If wjfl_cmstrip_item_dd.Selected Then
                If Not zl_Select_dd Then
                    zn_Xxkbh_dd = Xxkbh
                End If
                zc_Bmc_dd = WjFlCMStrip_dd.zc_bmc
                zc_Wjfl_dd = wjfl_cmstrip_item_dd.name.ToString.Substring(2)
                zl_Select_dd = True

                Exit For
            End If
        Next

    End Sub

    Private Sub XxkFlCMStrip_dd_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles XxkFlCMStrip_dd.Closed
        If zl_Selec_tmp Then
            zl_Selec_tmp = False
            ' A struck-out top item gets its second-level strip built with level 2 and shown at
            ' the cursor as XmFlCMStrip_dd, whose handlers continue the drop.
            XmFlCMStrip_dd = z_ConnXxkItem(zo_XxkItem, 2)

            If XmFlCMStrip_dd IsNot Nothing Then
                Dim oPoint1 As Point = _
                    New Point(Windows.Forms.Cursor.Position)
                XmFlCMStrip_dd.Show(oPoint1)
                XmFlCMStrip_dd.Focus()
            End If
        End If

        ' Clearing the field detaches the handlers and drops the copy, so the next drop builds a
        ' new one.
        XxkFlCMStrip_dd = Nothing
    End Sub

    Private Sub XmFlCMStrip_dd_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles XmFlCMStrip_dd.Closed
        If zl_Selec2_dd Then
            zl_Selec2_dd = False

            Dim nX As Integer = Windows.Forms.Cursor.Position.X + 1
            Dim nY As Integer = Windows.Forms.Cursor.Position.Y + 1

            ' The form opens one pixel off the pointer for the remembered top and second-level
            ' items.
            z_OpenFlMult(zo_XxkItem, zo_XmItem, nX, nY)

        End If

        XmFlCMStrip_dd = Nothing
    End Sub

    Private Sub WjFlCMStrip_dd_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles WjFlCMStrip_dd.Closed
        If zl_Select_dd Then
            zl_Select_dd = False

            ' The only place a strip drop is reported: the recorded target is passed with the drop
            ' effect as the flag.
            z_DelegSub(Me.DelegDeliver, zn_Xxkbh_dd, zc_Bmc_dd, zc_Wjfl_dd, zn_DDEffect)
        End If

        WjFlCMStrip_dd = Nothing
    End Sub

    Protected Function z_DDTTName(ByVal nDDEffect As DragDropEffects) As String
        ' Copy gets the copy wording; Move, and any other effect, gets the move wording.
        If nDDEffect = DragDropEffects.Copy Then
            Return "复制选中记录到 …"
        Else
            Return "移动选中记录到 …"
        End If
    End Function

    ''' <summary>
    ''' Data must carry a String. KeyState bits are 4 Shift, 8 Ctrl and 32 Alt, so 40 is Ctrl+Alt.
    ''' Ctrl+Alt or Alt, when Link is allowed, leaves the effect unchanged. Otherwise Shift picks
    ''' Move and Ctrl picks Copy when allowed, and with no keys the effect is Move if allowed, else
    ''' None. Example: Ctrl held with Move and Copy allowed gives Copy.
    ''' </summary>
    Protected Sub z_CtroDragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(GetType(String)) Then
            If (e.KeyState And 40) = 40 And (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
            ElseIf (e.KeyState And 32) = 32 And (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
            ElseIf (e.KeyState And 4) = 4 And (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then    'shift
                e.Effect = DragDropEffects.Move
            ElseIf (e.KeyState And 8) = 8 And (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            ElseIf (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Protected Sub z_OpenCMStri_dd(ByVal oCMStrip As ContextMenuStrip, ByVal oComboBox As ComboBox, ByVal enDDEffect As DragDropEffects)
        ' The effect is stored before the strip opens, so its handlers and z_OpenFlMult see the
        ' effect of this drop.
        zn_DDEffect = enDDEffect

        Dim cTTName As String = z_DDTTName(enDDEffect)
        z_AddCMStripTitle(oCMStrip, cTTName)

        z_OpenCMStrip(oCMStrip, oComboBox)
    End Sub

    ''' <summary>
    ''' Puts a disabled item with a fixed name at index 0 and a separator at index 1; an empty strip
    ''' is left unchanged. Each drop uses a fresh copy, so titles do not stack.
    ''' </summary>
    Protected Sub z_AddCMStripTitle(ByVal oCMStrip As claXxkCMStrip, ByVal cTTName As String)
        If oCMStrip IsNot Nothing AndAlso oCMStrip.Items.Count > 0 Then
            Dim oTitleItem As New ToolStripMenuItem
            oTitleItem.Name = "_DrapDropTitle"
            oTitleItem.Text = cTTName
            oTitleItem.Enabled = False
            oCMStrip.Items.Insert(0, oTitleItem)

            Dim oTitleToolSep As New ToolStripSeparator
            oCMStrip.Items.Insert(1, oTitleToolSep)
        End If
    End Sub

    Protected Sub z_DelCMStripTitle(ByVal oCMStrip As claXxkCMStrip)
        If oCMStrip IsNot Nothing AndAlso oCMStrip.Items.Count > 0 Then
            Dim oTitleItem As ToolStripMenuItem = oCMStrip.Items(0)
            If oTitleItem.Name = "_DrapDropTitle" Then
                ' The separator at index 1 goes first, so index 0 still refers to the title when
                ' it is removed.
                oCMStrip.Items.RemoveAt(1)
                oCMStrip.Items.RemoveAt(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the Xxkbh, strip and Bmc from the given items, or from the fields when they are
    ''' Nothing, and shows the multi-choice form at (nX, nY). On OK, the second entry of the checked
    ''' Wjfl list is reported with the mode as flag.
    ''' </summary>
    Private Sub z_OpenFlMult(ByVal oXxkItem As ToolStripMenuItem, ByVal oXmItem As ToolStripMenuItem, ByVal nX As Integer, ByVal nY As Integer)
        Dim cXxkName As String = ""
        Dim cBmc As String

        Dim nXxkbh As Integer
        Dim oXmCMStrip As claXmFlCMStrip
        If oXxkItem Is Nothing Then
            nXxkbh = Me.Xxkbh
            oXmCMStrip = Me.XmFl_CMStrip
        Else
            cXxkName = oXxkItem.Text.Trim
            nXxkbh = Val(oXxkItem.Name.Substring(3))
            oXmCMStrip = DirectCast(oXxkItem.DropDown, claXmFlCMStrip)
        End If

        If oXmItem Is Nothing Then
            cBmc = Me.Bmc
        Else
            cBmc = oXmItem.Name.Substring(2)
            If cXxkName = "" Then
                cXxkName = oXmItem.Text.Trim
            Else
                cXxkName &= "＼" & oXmItem.Text.Trim
            End If
        End If
        Dim Wj2View1 As DataView = GetWj2View(oXmCMStrip, cBmc)

        ' Without items this came straight from a drop on CjComboBox2, so the mode is forced to
        ' Move with the reclassify wording. Otherwise the drop effect picks it; for example a Copy
        ' drop gives the copy wording and flag Copy.
        Dim nSelectMode As Integer = zn_DDEffect
        Dim cMoveCopy As String

        If oXxkItem Is Nothing AndAlso oXmItem Is Nothing Then
            nSelectMode = DragDropEffects.Move
            cMoveCopy = "变更分类"
        Else
            If nSelectMode = DragDropEffects.Move Then
                cMoveCopy = "移动到： "
            Else
                cMoveCopy = "复制到： "
            End If
        End If
        cXxkName = cMoveCopy & cXxkName

        Dim oFlMult As New forFlMult(Wj2View1, "19610711", cXxkName, 4)
        With oFlMult
            .StartPosition = FormStartPosition.Manual
            ' z_GetFormLocation receives the form's size and the requested point before the
            ' Location is set from nX and nY.
            dllLihe_cj2.claPriPara.z_GetFormLocation(.Width, .Height, nX, nY)
            .Location = New Point(nX, nY)
        End With

        Dim SelectResuts As Windows.Forms.DialogResult = oFlMult.ShowDialog
        If SelectResuts = Windows.Forms.DialogResult.OK Then
            Dim aWjfls As String() = oFlMult.FlTreeMult.z_GetCheckedWjfl()

            '因为无条件查询，所以 aWjfls(0) 一定为 0  
            Dim cWjfl As String = aWjfls(1)

            z_DelegSub(Me.DelegDeliver, nXxkbh, cBmc, cWjfl, nSelectMode)
        End If
        ' The form is disposed whether or not the user confirmed.
        oFlMult.Dispose()

    End Sub

End Class
