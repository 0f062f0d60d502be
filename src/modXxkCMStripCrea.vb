' Builds and copies the three levels of context menus: a top strip whose items are named "Xxk"
' plus a number, each holding a claXmFlCMStrip of items named "XM" plus a bmc code, each of which
' can hold a claFlCMStrip of items named "FL" plus a wjfl code. CreaXmFl_CMStrip reads the data
' set and builds the middle level, calling CreaFl_CMStrip for each category strip. The Copy
' functions rebuild fresh strips from an existing one, often the shared
' dllLihe_cj2.modGloba2.shaXxkFlCMStrip, and recover codes by cutting the prefixes off item names.
' Because of this, the z_ name helpers at the end and every item Name must stay in step.
Imports dllLihe_cj, dllLihe_cj2
Imports dllLihe_cj.Enums

Public Class modXxkCMStripCrea

    ''' <summary>
    ''' Category strip for one bmc code; its Name is "XM" plus the code, the same as the
    ''' middle-level item that owns it.
    ''' </summary>
    Public Class claFlCMStrip : Inherits claXxkCMStrip
        ''' <summary>
        ''' Kept so that CopyFlCMStrip can give a copy the same code and Name.
        ''' </summary>
        Public zc_bmc As String
        Public Sub New(ByVal nMinWidth As Integer, ByVal nFontSize As Single, _
            ByVal cBmc As String)
            MyBase.New(nMinWidth, nFontSize)
            zc_bmc = cBmc
            Me.Name = modXxkCMStripCrea.z_XmItemName(zc_bmc)
        End Sub
    End Class
    ''' <summary>
    ''' Middle-level strip for one number; it carries the values read in CreaXmFl_CMStrip so that
    ''' copies and XmFlCMStripEnableSet (through modXxkCMStripAcce.GetXmQx) can use them without
    ''' reading again.
    ''' </summary>
    Public Class claXmFlCMStrip : Inherits claXxkCMStrip
        Public zn_xxkbh As Integer
        Public zc_xmmc As String
        Public zc_wjfl As String
        Public zn_XxkQx As XxkAccessQx
        ''' <summary>
        ''' View over table Wj5 sorted by xmsx; after CreaXmFl_CMStrip each enabled row holds its
        ''' category view in column Wj2View. Copies are given this same view object.
        ''' </summary>
        Public zo_Wj5View As DataView
        Public zn_Purpose As XxkPurpose
        Public zc_OutputQx As String
        Public Sub New(ByVal nMinWidth As Integer, ByVal nFontSize As Single, _
            ByVal nXxkbh As Integer, _
            ByVal cXmmc As String, ByVal cWjfl As String, ByVal nXxkqx As Integer, _
            ByVal oWj5View As DataView, ByVal enPurpose As XxkPurpose, ByVal cOutputQx As String)
            MyBase.New(nMinWidth, nFontSize)
            Me.Name = modXxkCMStripCrea.z_XxkItemName(nXxkbh)
            zn_xxkbh = nXxkbh
            zc_xmmc = cXmmc
            zc_wjfl = cWjfl
            ' Plain cast from the integer; no range check is made.
            zn_XxkQx = CType(nXxkqx, XxkAccessQx)
            zo_Wj5View = oWj5View
            zn_Purpose = enPurpose
            zc_OutputQx = cOutputQx
        End Sub
    End Class
    Public Class claXxkCMStrip : Inherits ContextMenuStrip
        Public Sub New(ByVal nMinWidth As Integer, ByVal nFontSize As Single)
            Me.ShowImageMargin = False
            Me.AutoClose = True
            ' A width of zero or less keeps the default MinimumSize, so TSMItemWidthSet pads
            ' nothing; nested copies pass 0. The 22 is only the height.
            If nMinWidth > 0 Then
                Me.MinimumSize = New Size(nMinWidth, 22)
            End If
            If nFontSize > 0 Then
                ' A size of zero or less keeps the inherited font.
                Me.Font = New Font(claPubunit.cjFontType, nFontSize)
            End If
        End Sub
        ' The Closing handlers read the pick from the Selected flags as Windows leaves them: the item whose submenu is
        ' open stays selected, and a click closes the open menu path from its first shown menu. Mono does neither (it
        ' unselects that item, and closes only up to the library strip, which is never shown), so both are done here.
        Protected Overrides Sub OnClosing(ByVal e As ToolStripDropDownClosingEventArgs)
            ' Only the direct items of this strip are checked. Selection is done before
            ' MyBase.OnClosing so that the Closing handlers it raises see it.
            For Each oItem As ToolStripMenuItem In Me.Items.OfType(Of ToolStripMenuItem)()
                If oItem.HasDropDownItems AndAlso oItem.DropDown.Visible AndAlso Not oItem.Selected Then oItem.Select()
            Next
            MyBase.OnClosing(e)
        End Sub
        Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
            ' The base call runs first, so ItemClicked handlers see the click before any menu
            ' closes.
            MyBase.OnItemClicked(e)
            ' Clicking an item that has a submenu only opens that submenu, so nothing is closed.
            If TypeOf e.ClickedItem Is ToolStripMenuItem AndAlso CType(e.ClickedItem, ToolStripMenuItem).HasDropDownItems Then Return
            Dim oFirst As ToolStripDropDown = Me
            ' Walks up while the owning strip is a visible dropdown and stops below a hidden one.
            ' For example, a click in a category strip under a visible middle strip under a
            ' visible top strip closes from the top strip down.
            Do While oFirst.OwnerItem IsNot Nothing AndAlso TypeOf oFirst.OwnerItem.Owner Is ToolStripDropDown AndAlso oFirst.OwnerItem.Owner.Visible
                oFirst = oFirst.OwnerItem.Owner
            Loop
            oFirst.Close(ToolStripDropDownCloseReason.ItemClicked)
        End Sub
        ' → on an item without submenu does nothing in a popup menu (no menu bar above) on Windows; Mono's ToolStripDropDown
        ' throws there (ending the program) when the strip hangs under one that is not shown, as the library strip's table
        ' and category menus do.
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            ' Returns True, swallowing the key, only when this strip is top level or hangs
            ' straight under a ContextMenuStrip and no selected item has a submenu. → therefore
            ' still opens submenus.
            If keyData = Keys.Right AndAlso (OwnerItem Is Nothing OrElse TypeOf OwnerItem.Owner Is ContextMenuStrip) AndAlso
                Not Items.OfType(Of ToolStripMenuItem)().Any(Function(o) o.Selected AndAlso o.HasDropDownItems) Then Return True
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class
    ''' <summary>
    ''' Returns Nothing for a view that is null or has no rows, which is why callers wrap it in
    ''' If(..., New ToolStripDropDownMenu). Each row becomes one item showing flsm, indented by one
    ''' space per wjfl character, so "0101" gets four spaces. An empty wjfl or "zzzzzz" gets no
    ''' indent, and "zzzzzz" is also preceded by a separator.
    ''' </summary>
    Public Shared Function CreaFl_CMStrip(ByVal nFontSize As Single, ByVal cBmc As String, _
    ByVal oWj2View As DataView) _
        As claFlCMStrip
        If oWj2View Is Nothing Then Return Nothing
        If oWj2View.Count <= 0 Then Return Nothing

        Dim nMinWidth As Integer = 160
        Dim oFlCMStrip As New claFlCMStrip(nMinWidth, nFontSize, cBmc)
        Dim cWjfl As String
        Dim oTSMItem As ToolStripMenuItem
        Dim oRowVu As DataRowView

        For Each oRowVu In oWj2View
            oTSMItem = New ToolStripMenuItem
            cWjfl = oRowVu("wjfl").ToString.Trim
            ' CopyFlCMStrip and z_Fl_wjfl read the code back with Substring(2).
            oTSMItem.Name = z_FlItemName(cWjfl)
            If cWjfl.Length = 0 OrElse cWjfl = "zzzzzz" Then
                oTSMItem.Text = oRowVu("flsm").ToString.Trim
            Else
                oTSMItem.Text = Space(cWjfl.Length) + oRowVu("flsm").ToString.Trim
            End If
            If cWjfl = "zzzzzz" Then
                oFlCMStrip.Items.Add(New ToolStripSeparator)
            End If
            oFlCMStrip.Items.Add(oTSMItem)
        Next

        TSMItemWidthSet(oFlCMStrip)

        Return oFlCMStrip
    End Function
    ''' <summary>
    ''' Same as the overload below, with no codes excluded.
    ''' </summary>
    Public Shared Function CopyFlCMStrip(ByVal oFlCMStrip As claFlCMStrip, ByVal nWidth As Integer, _
            ByVal nFontSize As Single) As claFlCMStrip
        Return CopyFlCMStrip(oFlCMStrip, nWidth, nFontSize, Nothing)
    End Function
    ''' <summary>
    ''' Builds a new strip from the source's items rather than reusing them. Each menu item's name,
    ''' text, enabled state and strikeout are copied, minus those whose wjfl
    ''' modLiheJudge.z_IsInclWjfl matches against aNoWjfl. Separators are always copied, whatever is
    ''' skipped around them.
    ''' </summary>
    Public Shared Function CopyFlCMStrip(ByVal oFlCMStrip As claFlCMStrip, ByVal nWidth As Integer, _
            ByVal nFontSize As Single, ByVal aNoWjfl() As String) As claFlCMStrip

        If oFlCMStrip Is Nothing Then Return Nothing
        Dim oCopyFlCMStrip As New claFlCMStrip(nWidth, nFontSize, oFlCMStrip.zc_bmc)
        Dim oTSMItem As ToolStripMenuItem
        Dim oOpta As Object
        Dim cWjfl As String
        Dim oSrcTSMItem As ToolStripMenuItem
        Dim oSeparatorTSM As ToolStripSeparator

        For Each oOpta In oFlCMStrip.Items
            ' The test compares the exact type name, so derived item types fall into neither
            ' branch and are dropped.
            If oOpta.GetType().Name = "ToolStripMenuItem" Then
                oSrcTSMItem = oOpta
                ' Strips the "FL" prefix to recover wjfl.
                cWjfl = oSrcTSMItem.Name.Substring(2)
                If modLiheJudge.z_IsInclWjfl(cWjfl, aNoWjfl) Then
                    Continue For
                End If
                oTSMItem = CopyTSMItem(oSrcTSMItem, nFontSize)
                oCopyFlCMStrip.Items.Add(oTSMItem)
            ElseIf oOpta.GetType().Name = "ToolStripSeparator" Then
                oSeparatorTSM = New ToolStripSeparator
                oCopyFlCMStrip.Items.Add(oSeparatorTSM)
            End If
        Next

        TSMItemWidthSet(oCopyFlCMStrip)

        Return oCopyFlCMStrip
    End Function
    ''' <summary>
    ''' cXxkmc and nXxkIsFull are outputs through ByRef. The result is Nothing when the data set
    ''' cannot be read, leaving nXxkIsFull untouched, or when it lacks table Wj6, which sets
    ''' nXxkIsFull to 3.
    ''' </summary>
    Public Shared Function CreaXmFl_CMStrip(ByRef cXxkmc As String, ByVal oWj8RowV As DataRowView, _
            ByVal nFontSize As Single, ByRef nXxkIsFull As Integer) As claXmFlCMStrip
        Dim oXmFlCMStrip As claXmFlCMStrip = Nothing

        Dim cInclDatas As String = "'999'"
        If "10100000".Substring(6, 1) = "1" Then
            cInclDatas += ",'998'"
        End If
        ' cInclDatas is a comma-separated list of quoted codes passed through to the read.
        Dim oReadDs As DataSet = claDatumBusi.GetXmDataSet(oWj8RowV, cInclDatas, 1)
        If oReadDs Is Nothing Then Return oXmFlCMStrip

        If Not oReadDs.Tables.Contains("Wj6") Then
            nXxkIsFull = 3
            Return oXmFlCMStrip
        End If
        ' Only row 0 of Wj6 is read, so that table must hold at least one row.
        nXxkIsFull = oReadDs.Tables("Wj6").Rows(0)("Tmp_nXxkIsFull")
        Dim oWj6Row As DataRow = oReadDs.Tables("Wj6").Rows(0)
        cXxkmc = oWj6Row("zm").ToString.Trim
        ' The number comes from the passed row, not from Wj6.
        Dim nXxkbh As Integer = oWj8RowV("xxkbh")
        Dim cXmmc As String = oWj6Row("xmmc").ToString.Trim
        Dim cWjfl As String = oWj6Row("wjfl").ToString.Trim
        Dim nXxkqx As Integer = oWj6Row("Tmp_nXxkQx")
        Dim enPurpose As XxkPurpose = CType(oWj6Row("purpose"), XxkPurpose)
        Dim cOutputQx As String
        ' Tmp_cOutputQx is optional; when the column is absent or the value is DBNull, cOutputQx
        ' stays Nothing.
        If oReadDs.Tables("Wj6").Columns.Contains("Tmp_cOutputQx") _
            AndAlso Not oWj6Row("Tmp_cOutputQx") Is DBNull.Value Then
            cOutputQx = oWj6Row("Tmp_cOutputQx")
        Else
            cOutputQx = Nothing
        End If

        Dim nMinWidth As Integer = 180
        ' Adds an object column so each Wj5 row can hold its category view. The check avoids
        ' adding a second column of the same name, which DataColumnCollection rejects with an
        ' exception.
        If Not oReadDs.Tables("Wj5").Columns.Contains("Wj2View") Then
            Dim oWj2ViewColu As New DataColumn("Wj2View", GetType(DataView))
            oReadDs.Tables("Wj5").Columns.Add(oWj2ViewColu)
        End If
        Dim oWj5View As DataView = claDatumBusi.CreaTbView(oReadDs.Tables("Wj5"), "xmsx")

        oXmFlCMStrip = New claXmFlCMStrip(nMinWidth, nFontSize, nXxkbh, _
            cXmmc, cWjfl, nXxkqx, oWj5View, enPurpose, cOutputQx)
        Dim preStr, cBmc As String
        Dim oTSMItem As ToolStripMenuItem
        Dim oWj5RowV As DataRowView
        ' preStr stays empty until the "001" row, then indents later items by two spaces, except
        ' 998, 999 and 403. The indent therefore depends on the xmsx order of the view.
        preStr = ""
        For Each oWj5RowV In oXmFlCMStrip.zo_Wj5View
            cBmc = oWj5RowV("bmc").ToString.Trim
            oTSMItem = New ToolStripMenuItem
            oTSMItem.Name = z_XmItemName(cBmc)
            If cBmc = "001" _
            OrElse cBmc = "998" _
            OrElse cBmc = "999" _
            OrElse cBmc = "403" Then
                oTSMItem.Text = oWj5RowV("bxm").ToString.Trim
            Else
                oTSMItem.Text = preStr + oWj5RowV("bxm").ToString.Trim
            End If
            If cBmc = "001" Then
                preStr = "  "
            End If
            ' A row with XmQx_i of zero or less gives a disabled item with no submenu, and its
            ' Wj2View is not filled.
            If oWj5RowV("XmQx_i") <= 0 Then
                oTSMItem.Enabled = False
            Else
                ' Code 998 takes its view from claDatumBusi.GetWj2View using Flfw_m. Other codes
                ' use table "Wj2_" plus the code, sorted by flsx. When neither exists, Wj2View
                ' stays DBNull and the item is disabled below.
                If cBmc = "998" Then
                    Dim cFlfw_m As String = oWj5RowV("Flfw_m").Trim
                    oWj5RowV("Wj2View") = claDatumBusi.GetWj2View(oWj8RowV, cBmc, cFlfw_m)
                Else
                    Dim ctbName As String = "Wj2_" + cBmc
                    If oReadDs.Tables.Contains(ctbName) Then
                        oWj5RowV("Wj2View") = claDatumBusi.CreaTbView(oReadDs.Tables(ctbName), "flsx")
                    End If
                End If
                If oWj5RowV("Wj2View") Is Nothing OrElse oWj5RowV("Wj2View") Is DBNull.Value Then
                    oTSMItem.Enabled = False
                Else
                    ' When claPubuni2.nXxkFlCMStrip is nonzero, only an empty dropdown is
                    ' attached. The copy functions treat a dropdown with no items as having no
                    ' category strip.
                    If dllLihe_cj2.claPubuni2.nXxkFlCMStrip = 0 Then
                        oTSMItem.DropDown = If(CreaFl_CMStrip(nFontSize, cBmc, oWj5RowV("Wj2View")), New ToolStripDropDownMenu)
                    Else
                        oTSMItem.DropDown = New ToolStripDropDownMenu
                    End If
                End If
            End If
            ' Puts separators before 998 and 999 and after 403.
            If cBmc = "998" OrElse cBmc = "999" Then
                Dim oSeparatorTSM As New ToolStripSeparator
                oXmFlCMStrip.Items.Add(oSeparatorTSM)
            End If
            oXmFlCMStrip.Items.Add(oTSMItem)
            If cBmc = "403" Then
                Dim oSeparatorTSM As New ToolStripSeparator
                oXmFlCMStrip.Items.Add(oSeparatorTSM)
            End If
        Next

        TSMItemWidthSet(oXmFlCMStrip)

        Return oXmFlCMStrip
    End Function
    ''' <summary>
    ''' Copies two levels: each middle item, and for an enabled one its category strip through
    ''' CopyFlCMStrip. Disabled items get no dropdown, while enabled ones always get one, empty when
    ''' the source had none with items.
    ''' </summary>
    Public Shared Function CopyXmFlCMStrip(ByVal oXmFlCMStrip As claXmFlCMStrip, _
    ByVal nWidth As Integer, ByVal nFontSize As Single) As claXmFlCMStrip

        If oXmFlCMStrip Is Nothing Then Return Nothing
        Dim oCopyXmFlCMStrip As New claXmFlCMStrip(nWidth, nFontSize, _
            oXmFlCMStrip.zn_xxkbh, oXmFlCMStrip.zc_xmmc, _
            oXmFlCMStrip.zc_wjfl, _
            CInt(oXmFlCMStrip.zn_XxkQx), oXmFlCMStrip.zo_Wj5View, oXmFlCMStrip.zn_Purpose, _
            oXmFlCMStrip.zc_OutputQx)
        Dim oTSMItem As ToolStripMenuItem
        Dim oOpta As Object
        Dim oXmTSMItem As ToolStripMenuItem
        Dim oCopyFlCMStrip As claFlCMStrip
        Dim oSeparatorTSM As ToolStripSeparator

        For Each oOpta In oXmFlCMStrip.Items
            If oOpta.GetType().Name = "ToolStripMenuItem" Then
                oXmTSMItem = oOpta
                oTSMItem = CopyTSMItem(oXmTSMItem, nFontSize)
                If oTSMItem.Enabled = True Then
                    If Not oXmTSMItem.DropDown Is Nothing _
                    AndAlso oXmTSMItem.DropDownItems.Count > 0 Then
                        ' Assumes a non-empty dropdown here is a claFlCMStrip, as CreaXmFl_CMStrip
                        ' builds it.
                        oCopyFlCMStrip = oXmTSMItem.DropDown
                    Else
                        oCopyFlCMStrip = Nothing
                    End If
                    ' CopyFlCMStrip returns Nothing for Nothing, so the empty dropdown is the
                    ' fallback.
                    oTSMItem.DropDown = If(CopyFlCMStrip(oCopyFlCMStrip, nWidth, nFontSize), New ToolStripDropDownMenu)
                End If
                oCopyXmFlCMStrip.Items.Add(oTSMItem)
            Else
                oSeparatorTSM = New ToolStripSeparator
                oCopyXmFlCMStrip.Items.Add(oSeparatorTSM)
            End If
        Next

        TSMItemWidthSet(oCopyXmFlCMStrip)

        Return oCopyXmFlCMStrip
    End Function
    ''' <summary>
    ''' Searches the shared top strip for the enabled item whose name starts with "XXK" in any case
    ''' and whose remainder evaluates through Val to nXxkbh; "Xxk12" matches 12. It returns a
    ''' two-level copy of that item's middle strip. The result is Nothing when no item matches or
    ''' when the first match has no dropdown items.
    ''' </summary>
    Public Shared Function CopyXmFlCMStrip(ByVal nXxkbh As Integer, _
        ByVal nCombWidth As Integer, ByVal nFontSize As Single) _
        As claXmFlCMStrip
        Dim oXmFlCMStrip As claXmFlCMStrip = Nothing
        Dim oOpta As Object
        Dim oXxkTSMItem As ToolStripMenuItem
        For Each oOpta In dllLihe_cj2.modGloba2.shaXxkFlCMStrip.Items
            If oOpta.GetType().ToString _
            <> GetType(ToolStripMenuItem).ToString Then
                ' ToolStripSeparator
                Continue For
            End If
            oXxkTSMItem = oOpta
            If oXxkTSMItem.Name.Length > 3 _
            AndAlso Val(oXxkTSMItem.Name.Substring(3)) = nXxkbh _
            AndAlso oXxkTSMItem.Enabled = True _
            AndAlso oXxkTSMItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                If oXxkTSMItem.DropDown Is Nothing OrElse _
                oXxkTSMItem.DropDownItems.Count <= 0 Then
                    ' The loop stops at the first match even when that match has nothing to copy.
                    Exit For
                End If
                Dim oClaXmFlCMS As claXmFlCMStrip = oXxkTSMItem.DropDown
                oXmFlCMStrip = CopyXmFlCMStrip(oClaXmFlCMS, nCombWidth, nFontSize)
                Exit For
            End If
        Next

        Return oXmFlCMStrip
    End Function
    ''' <summary>
    ''' Like CopyXmFlCMStrip but copies only the middle items, without any dropdowns.
    ''' </summary>
    Public Shared Function CopyXmCMStrip(ByVal oXmFlCMStrip As claXmFlCMStrip, _
    ByVal nWidth As Integer, ByVal nFontSize As Single) As claXmFlCMStrip

        If oXmFlCMStrip Is Nothing Then Return Nothing
        Dim oCopyXmFlCMStrip As New claXmFlCMStrip(nWidth, nFontSize, _
            oXmFlCMStrip.zn_xxkbh, oXmFlCMStrip.zc_xmmc, _
            oXmFlCMStrip.zc_wjfl, _
            CInt(oXmFlCMStrip.zn_XxkQx), oXmFlCMStrip.zo_Wj5View, oXmFlCMStrip.zn_Purpose, _
            oXmFlCMStrip.zc_OutputQx)
        Dim oTSMItem As ToolStripMenuItem
        Dim oOpta As Object
        Dim oXmTSMItem As ToolStripMenuItem
        Dim oSeparatorTSM As ToolStripSeparator

        For Each oOpta In oXmFlCMStrip.Items
            If oOpta.GetType().Name = "ToolStripMenuItem" Then
                oXmTSMItem = oOpta
                oTSMItem = CopyTSMItem(oXmTSMItem, nFontSize)
                oCopyXmFlCMStrip.Items.Add(oTSMItem)
            Else
                oSeparatorTSM = New ToolStripSeparator
                oCopyXmFlCMStrip.Items.Add(oSeparatorTSM)
            End If
        Next

        TSMItemWidthSet(oCopyXmFlCMStrip)

        Return oCopyXmFlCMStrip
    End Function
    ''' <summary>
    ''' nWidth arrives as a String and goes through CInt. Only the top-level items are copied,
    ''' without dropdowns. A Nothing source gives an empty strip rather than Nothing.
    ''' </summary>
    Public Shared Function CopyXxkCMStrip(ByVal oXxkCMStrip As claXxkCMStrip, _
            ByVal nWidth As String, ByVal nFontSize As Single) As claXxkCMStrip

        Dim oCopyXxkCMStrip As New claXxkCMStrip(CInt(nWidth), nFontSize)
        Dim oTSMItem As ToolStripMenuItem
        Dim oOpta As Object
        Dim oCopySeparatorTSM As ToolStripSeparator

        If Not oXxkCMStrip Is Nothing Then
            For Each oOpta In oXxkCMStrip.Items
                If oOpta.GetType().ToString = GetType(ToolStripMenuItem).ToString Then
                    oTSMItem = CopyTSMItem(oOpta, nFontSize)
                    oCopyXxkCMStrip.Items.Add(oTSMItem)
                Else
                    oCopySeparatorTSM = New ToolStripSeparator
                    oCopyXxkCMStrip.Items.Add(oCopySeparatorTSM)
                End If
            Next

            TSMItemWidthSet(oCopyXxkCMStrip)
        End If

        Return oCopyXxkCMStrip
    End Function
    ''' <summary>
    ''' Copies the shared top strip, then gives each enabled "Xxk" item that has a middle strip a
    ''' one-level copy filtered by nXmqx. Nested copies are built with width 0.
    ''' </summary>
    Public Shared Function CopyXxkXmCMStrip(ByVal nWidth As Integer, _
            ByVal nFontSize As Single, ByVal nXmqx As Integer) As claXxkCMStrip
        Dim oCopyXxkCMStrip As claXxkCMStrip = CopyXxkCMStrip(dllLihe_cj2.modGloba2.shaXxkFlCMStrip, nWidth, nFontSize)
        If oCopyXxkCMStrip Is Nothing Then Return Nothing

        Dim oOpta As Object
        Dim oXxkTSMItem As ToolStripMenuItem
        Dim oXmFlCMStrip, oXmCMStrip As claXmFlCMStrip
        Dim oCopyTSMItem As ToolStripMenuItem
        For Each oOpta In dllLihe_cj2.modGloba2.shaXxkFlCMStrip.Items
            If oOpta.GetType().ToString _
            <> GetType(ToolStripMenuItem).ToString Then
                Continue For
            End If
            oXxkTSMItem = oOpta
            If oXxkTSMItem.Enabled = True Then
                If oXxkTSMItem.Name.Length > 3 _
                AndAlso oXxkTSMItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                    If Not oXxkTSMItem.DropDown Is Nothing _
                    AndAlso oXxkTSMItem.DropDownItems.Count > 0 Then
                        oXmFlCMStrip = oXxkTSMItem.DropDown
                    Else
                        oXmFlCMStrip = Nothing
                    End If
                    If Not oXmFlCMStrip Is Nothing Then
                        oXmCMStrip = CopyXmCMStrip(oXmFlCMStrip, _
                            0, nFontSize)
                        ' XmFlCMStripEnableSet may set oXmCMStrip to Nothing when no item stays
                        ' enabled; the copied item then keeps no dropdown.
                        XmFlCMStripEnableSet(oXmCMStrip, nXmqx)
                        ' The lookup by key works because CopyXxkCMStrip keeps each item's Name.
                        oCopyTSMItem = oCopyXxkCMStrip.Items(oXxkTSMItem.Name)
                        If oXmCMStrip IsNot Nothing Then oCopyTSMItem.DropDown = oXmCMStrip
                    End If
                End If
            End If
        Next

        Return oCopyXxkCMStrip
    End Function
    ''' <summary>
    ''' Same as CopyXxkXmCMStrip except that each middle strip is copied with its category strips.
    ''' </summary>
    Public Shared Function CopyXxkFlCMStrip(ByVal nWidth As Integer, _
            ByVal nFontSize As Single, ByVal nXmqx As Integer) As claXxkCMStrip
        Dim oCopyXxkCMStrip As claXxkCMStrip = CopyXxkCMStrip(dllLihe_cj2.modGloba2.shaXxkFlCMStrip, nWidth, nFontSize)
        If oCopyXxkCMStrip Is Nothing Then Return Nothing

        Dim oOpta As Object
        Dim oXxkTSMItem As ToolStripMenuItem
        Dim oXmFlCMStrip, oCopyXmFlCMStrip As claXmFlCMStrip
        Dim oCopyTSMItem As ToolStripMenuItem
        For Each oOpta In dllLihe_cj2.modGloba2.shaXxkFlCMStrip.Items
            If oOpta.GetType().ToString _
            <> GetType(ToolStripMenuItem).ToString Then
                Continue For
            End If
            oXxkTSMItem = oOpta
            If oXxkTSMItem.Enabled = True Then
                If oXxkTSMItem.Name.Length > 3 _
                AndAlso oXxkTSMItem.Name.Substring(0, 3).ToUpper = "XXK" Then
                    If Not oXxkTSMItem.DropDown Is Nothing _
                    AndAlso oXxkTSMItem.DropDownItems.Count > 0 Then
                        oXmFlCMStrip = oXxkTSMItem.DropDown
                    Else
                        oXmFlCMStrip = Nothing
                    End If
                    If Not oXmFlCMStrip Is Nothing Then
                        oCopyXmFlCMStrip = CopyXmFlCMStrip(oXmFlCMStrip, _
                            0, nFontSize)
                        XmFlCMStripEnableSet(oCopyXmFlCMStrip, nXmqx)
                        oCopyTSMItem = oCopyXxkCMStrip.Items(oXxkTSMItem.Name)
                        If oCopyXmFlCMStrip IsNot Nothing Then oCopyTSMItem.DropDown = oCopyXmFlCMStrip
                    End If
                End If
            End If
        Next

        Return oCopyXxkCMStrip
    End Function
    ''' <summary>
    ''' Does nothing when nXmqxComp is 1 or less. Otherwise it disables 001, 998, 999 and every
    ''' enabled item whose GetXmQx value is below nXmqxComp, together with its dropdown. With
    ''' nXmqxComp 3, an item at 2 is disabled and one at 3 stays. When no item stays enabled,
    ''' including when the strip is Nothing, the caller's reference is set to Nothing.
    ''' </summary>
    Public Shared Sub XmFlCMStripEnableSet(ByRef oXmflCMStrip As claXmFlCMStrip, _
            ByVal nXmqxComp As Integer)

        If nXmqxComp <= 1 Then Return
        ' Each code is tested with a trailing comma appended.
        Dim cNoXmbms As String = "001,998,999,"
        Dim bIsSetEnabled As Boolean = False
        Dim oOpta As Object
        Dim oXmTSMItem As ToolStripMenuItem
        Dim cBmc As String
        Dim nXmqx As Integer
        If Not oXmflCMStrip Is Nothing Then
            For Each oOpta In oXmflCMStrip.Items
                If oOpta.GetType().ToString = GetType(ToolStripMenuItem).ToString Then
                    oXmTSMItem = oOpta
                    If oXmTSMItem.Enabled = True Then
                        ' Strips the "XM" prefix to recover bmc.
                        cBmc = oXmTSMItem.Name.Substring(2)
                        nXmqx = modXxkCMStripAcce.GetXmQx(oXmflCMStrip, cBmc)
                        If cNoXmbms.IndexOf(cBmc + ",") >= 0 OrElse _
                        nXmqx < nXmqxComp Then
                            oXmTSMItem.Enabled = False
                            If Not oXmTSMItem.DropDown Is Nothing _
                            AndAlso oXmTSMItem.DropDownItems.Count > 0 Then
                                oXmTSMItem.DropDown.Enabled = False
                            End If
                        Else
                            bIsSetEnabled = True
                        End If
                    End If
                End If
            Next
        End If
        If bIsSetEnabled = False Then
            oXmflCMStrip = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Pads only the first item's text, one space at a time, until that item's Width reaches the
    ''' strip's MinimumSize width, adding at most that many spaces. An empty strip, or a zero
    ''' minimum width, leaves the strip unchanged.
    ''' </summary>
    Public Shared Sub TSMItemWidthSet(ByVal oCMStrip As ContextMenuStrip)
        If oCMStrip.Items.Count <= 0 Then Return

        Dim nMinWidth As Integer = oCMStrip.MinimumSize.Width
        Dim nIdx As Integer
        If oCMStrip.Items(0).Width < nMinWidth Then
            For nIdx = 1 To nMinWidth
                oCMStrip.Items(0).Text += Space(1)
                If oCMStrip.Items(0).Width >= nMinWidth Then
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies only the name, text and enabled state; the dropdown is not copied. A struck-out
    ''' source gets a new strikeout font in the literal family at nFontSize; any other item takes
    ''' the font of the strip it is added to.
    ''' </summary>
    Private Shared Function CopyTSMItem(ByVal oTSMItem As ToolStripMenuItem, _
            ByVal nFontSize As Single) As ToolStripMenuItem
        Dim oCopyTSMItem As New ToolStripMenuItem
        oCopyTSMItem.Name = oTSMItem.Name
        oCopyTSMItem.Text = oTSMItem.Text
        oCopyTSMItem.Enabled = oTSMItem.Enabled
        If oTSMItem.Font.Strikeout Then
            oCopyTSMItem.Font = New Font("宋体", nFontSize, FontStyle.Strikeout)
        End If

        Return oCopyTSMItem
    End Function
    ''' <summary>
    ''' Pairs with z_Xxkbh.
    ''' </summary>
    Public Shared Function z_XxkItemName(ByVal nXxkbh As Integer) As String
        Return "Xxk" + nXxkbh.ToString
    End Function
    ''' <summary>
    ''' Val reads the digits after the first three characters, so "Xxk12" gives 12.
    ''' </summary>
    Public Shared Function z_Xxkbh(ByVal cXxkItemName As String) As Integer
        Return CInt(Val(cXxkItemName.Substring(3)))
    End Function
    Public Shared Function z_XmItemName(ByVal cBmc As String) As String
        Return "XM" + cBmc
    End Function
    ''' <summary>
    ''' Inverse of z_XmItemName: drops the two-character prefix.
    ''' </summary>
    Public Shared Function z_XmBmc(ByVal cXmItemName As String) As String
        Return cXmItemName.Substring(2)
    End Function
    Public Shared Function z_FlItemName(ByVal cWjfl As String) As String
        Return "FL" + cWjfl
    End Function
    ''' <summary>
    ''' Inverse of z_FlItemName: drops the two-character prefix.
    ''' </summary>
    Public Shared Function z_Fl_wjfl(ByVal cFlItemName As String) As String
        Return cFlItemName.Substring(2)
    End Function

End Class
