' Finds, reads and toggles entries in a three-level menu tree that starts at shaXxkFlCMStrip. The
' top-level items are named "XXK" plus a number, and each can carry a claXmFlCMStrip drop-down.
' That drop-down's items are named with a two-character prefix plus a code, and each can carry a
' claFlCMStrip drop-down. Most lookups resolve a number through GetXmFlCMStrip, then read strip
' properties or rows of its zo_Wj5View: Xmqx_i, Fjgl_i, Zdfw_m, and a stored Wj2View DataView
' whose rows pair wjfl codes with flsm texts. The enable, disable and refresh routines change the
' shared menu objects in place, so later lookups see their effects. Other routines manage labels
' in MainMdiForm.Panel1 whose names start with "MFormXxkList_".
Imports dllLihe_cj2
Imports StudFiles.modXxkCMStripCrea

''' <summary>
''' Every member is Shared and the class has no fields of its own, so all state lives in the shared
''' menus, shaWJ8_v and MainMdiForm.
''' </summary>
Public Class modXxkCMStripAcce
    ''' <summary>
    ''' The prefix test is case-insensitive, and the length guard keeps Substring from throwing on
    ''' names shorter than the 13 characters of "MFormXxkList_". Matches go into a separate list
    ''' first, because removing controls from the collection being enumerated would break the
    ''' enumeration.
    ''' </summary>
    Public Shared Sub DelMFormXxkList()
        Dim tmpArr As New System.Collections.ArrayList
        For Each oCtl As Control In MainMdiForm.Panel1.Controls
            If oCtl.Name.Length >= 13 AndAlso oCtl.Name.Substring(0, 13).ToUpper = "MFormXxkList_".ToUpper Then
                tmpArr.Add(oCtl)
            End If
        Next

        For Each oCtl As Control In tmpArr
            MainMdiForm.Panel1.Controls.Remove(oCtl)
            oCtl.Dispose()
            oCtl = Nothing
        Next
    End Sub


    ''' <summary>
    ''' Uses the same prefix test as DelMFormXxkList, but it only changes Visible, so it can loop
    ''' over the Controls collection directly.
    ''' </summary>
    Public Shared Sub MFormXxkListVisible(ByVal IsVisible As Boolean)
        Dim oCtl As Control
        For Each oCtl In MainMdiForm.Panel1.Controls
            If oCtl.Name.Length >= 13 AndAlso oCtl.Name.Substring(0, 13).ToUpper = "MFormXxkList_".ToUpper Then
                oCtl.Visible = IsVisible
            End If
        Next
    End Sub

    ''' <summary>
    ''' nFontColor is a packed ARGB integer for Color.FromArgb, so &amp;HFFFF0000 gives opaque red.
    ''' Every control that passes the prefix test must be a cjLabel_a, or the cast throws.
    ''' </summary>
    Public Shared Sub MFormXxkListColor(ByVal nFontColor As Integer)
        Dim oCtl As Control
        For Each oCtl In MainMdiForm.Panel1.Controls
            If oCtl.Name.Length >= 13 AndAlso oCtl.Name.Substring(0, 13).ToUpper = "MFormXxkList_".ToUpper Then
                CType(oCtl, cjLabel_a).Label1.ForeColor = Color.FromArgb(nFontColor)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the first prefixed label whose zn_Xxkbh equals nXxkbh, or Nothing when there is
    ''' none. GetXxkbh(purpose) passes this result to MainMdiForm.z_AddXmFlLink.
    ''' </summary>
    Public Shared Function GetLabel_a(ByVal nXxkbh As Integer) As cjLabel_a
        For Each oCtl As Control In MainMdiForm.Panel1.Controls
            If oCtl.Name.Length >= 13 AndAlso oCtl.Name.Substring(0, 13).ToUpper = "MFormXxkList_".ToUpper Then
                If CType(oCtl, cjLabel_a).zn_Xxkbh = nXxkbh Then
                    Return CType(oCtl, cjLabel_a)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 0 when GetXmFlCMStrip finds no usable drop-down, that is when the item is missing,
    ''' disabled or has an empty drop-down.
    ''' </summary>
    Public Shared Function GetXxkQx(ByVal nXxkbh As Integer) As dllLihe_cj.Enums.XxkAccessQx
        Dim nXxkQx As dllLihe_cj.Enums.XxkAccessQx = CType(0, dllLihe_cj.Enums.XxkAccessQx)
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip IsNot Nothing Then
            nXxkQx = oXmFlCMStrip.zn_XxkQx
        End If
        Return nXxkQx
    End Function

    ''' <summary>
    ''' -1 means no strip was found. XxkEnablSet treats -1 as "unknown" and leaves such items alone.
    ''' </summary>
    Public Shared Function GetXxPurpose(ByVal nXxkbh As Integer) As dllLihe_cj.Enums.XxkPurpose
        Dim nXxkPurpose As dllLihe_cj.Enums.XxkPurpose = -1
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip IsNot Nothing Then
            nXxkPurpose = oXmFlCMStrip.zn_Purpose
        End If
        Return nXxkPurpose
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty string, when no strip is found.
    ''' </summary>
    Public Shared Function GetOutputQx(ByVal nXxkbh As Integer) As String
        Dim oOutputQx As String = Nothing
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip IsNot Nothing Then
            oOutputQx = oXmFlCMStrip.zc_OutputQx
        End If
        Return oOutputQx
    End Function

    ''' <summary>
    ''' Returns the number of the first enabled top-level item whose populated drop-down has
    ''' zn_Purpose equal to nXxkPurpose, or -1. Along the way, each item shown with a strikeout font
    ''' before the match has its label passed to MainMdiForm.z_AddXmFlLink with 1. Items after the
    ''' match are never visited, so they get no such call.
    ''' </summary>
    Public Shared Function GetXxkbh(ByVal nXxkPurpose As dllLihe_cj.Enums.XxkPurpose) As Integer
        Dim nXxkbh As Integer = -1
        Dim oXxkCMStrip As claXxkCMStrip = shaXxkFlCMStrip
        If oXxkCMStrip IsNot Nothing AndAlso oXxkCMStrip.Items.Count > 0 Then
            Dim oCtrlObj As Object
            For Each oCtrlObj In oXxkCMStrip.Items
                ' The type test compares exact type names, so separators and any subclass of
                ' ToolStripMenuItem are skipped.
                If oCtrlObj.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oXxkItem As ToolStripMenuItem = CType(oCtrlObj, ToolStripMenuItem)
                    If oXxkItem.Font.Strikeout = True Then
                        Dim MmxxkbhTmp As Integer = GetXxkbh(oXxkItem)
                        Dim oLabel_a As cjLabel_a = GetLabel_a(MmxxkbhTmp)
                        MainMdiForm.z_AddXmFlLink(oLabel_a, 1)
                    End If
                    If oXxkItem.Enabled AndAlso oXxkItem.DropDown IsNot Nothing AndAlso oXxkItem.DropDownItems.Count > 0 Then
                        Dim oXmFlCMStrip As claXmFlCMStrip = CType(oXxkItem.DropDown, claXmFlCMStrip)
                        ' With a single Case, this Select acts as an equality test.
                        Select Case oXmFlCMStrip.zn_Purpose
                            Case nXxkPurpose
                                nXxkbh = oXmFlCMStrip.zn_xxkbh
                                Exit For
                        End Select
                    End If
                End If
            Next
        End If

        Return nXxkbh
    End Function
    ''' <summary>
    ''' Returns -1 for Nothing. Otherwise it returns whatever z_Xxkbh derives from the item's Name.
    ''' </summary>
    Public Shared Function GetXxkbh(ByVal oXxkItem As ToolStripMenuItem) As Integer
        If oXxkItem Is Nothing Then Return -1
        Return z_Xxkbh(oXxkItem.Name)
    End Function

    ''' <summary>
    ''' Visits shaWJ8_v rows flagged Tmp_nConn = 1, in view order, and asks FindBmc for a code in
    ''' each. The first non-empty code wins: cBmc receives it and that row's xxkbh is returned. With
    ''' no hit, the result is -1 and cBmc is "". cBmc is cleared up front, so the caller sees ""
    ''' even when the view is empty.
    ''' </summary>
    Public Shared Function GetXxkbh(ByVal nFLag As Integer, ByVal cNoBmc_jh As String, ByRef cBmc As String) As Integer
        cBmc = ""
        Dim nXxkbh As Integer = -1
        Dim nWj8xxkbh As Integer
        Dim oRowV As DataRowView
        For Each oRowV In shaWJ8_v
            ' AndAlso keeps the = 1 comparison from running on a DBNull value.
            If oRowV("Tmp_nConn") IsNot DBNull.Value AndAlso oRowV("Tmp_nConn") = 1 Then
                nWj8xxkbh = CType(oRowV("xxkbh"), Integer)
                cBmc = FindBmc(nFLag, cNoBmc_jh, nWj8xxkbh)
                If cBmc <> "" Then
                    nXxkbh = nWj8xxkbh
                    Exit For
                End If
            End If
        Next

        Return nXxkbh
    End Function
    ''' <summary>
    ''' Only ever disables. Enabled top-level items whose purpose is not in aXxkPurpose are turned
    ''' off, for example purpose 3 against {2,5}. Items already disabled are skipped, and a purpose
    ''' of -1 leaves the item as it is. A Nothing or empty array changes nothing.
    ''' </summary>
    Public Shared Sub XxkEnablSet(ByRef oXxkCMStrip As claXxkCMStrip, ByVal aXxkPurpose() As Integer)
        If aXxkPurpose Is Nothing Then Exit Sub
        If aXxkPurpose.Length <= 0 Then Exit Sub

        Dim oCtrlObj As Object
        Dim oXxkItem As ToolStripMenuItem
        Dim nTmpPurpose As Integer
        For Each oCtrlObj In oXxkCMStrip.Items
            If oCtrlObj.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                oXxkItem = CType(oCtrlObj, ToolStripMenuItem)
                If oXxkItem.Enabled = False Then Continue For

                ' A populated drop-down supplies its purpose directly. Otherwise the number is
                ' looked up in shaXxkFlCMStrip through GetXxPurpose, which may be a different
                ' strip from oXxkCMStrip.
                If oXxkItem.DropDown IsNot Nothing AndAlso oXxkItem.DropDownItems.Count > 0 Then
                    Dim oXmFlCMStrip As claXmFlCMStrip = CType(oXxkItem.DropDown, claXmFlCMStrip)
                    nTmpPurpose = oXmFlCMStrip.zn_Purpose
                Else
                    Dim MmxxkbhTmp As Integer = GetXxkbh(oXxkItem)
                    nTmpPurpose = GetXxPurpose(MmxxkbhTmp)
                End If

                If nTmpPurpose <> -1 Then
                    If Array.IndexOf(aXxkPurpose, nTmpPurpose) < 0 Then
                        If oXxkItem.DropDown IsNot Nothing AndAlso oXxkItem.DropDownItems.Count > 0 Then
                            ' The drop-down is disabled too, so its entries cannot be reached
                            ' through the parent.
                            oXxkItem.DropDown.Enabled = False
                        End If
                        oXxkItem.Enabled = False
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first shaWJ8_v row whose xxkbh equals nXxkbh, compared late-bound, or Nothing.
    ''' </summary>
    Public Shared Function GetWj8RowV(ByVal nXxkbh As Integer) As DataRowView
        For Each oRowV As DataRowView In shaWJ8_v
            If oRowV("xxkbh") = nXxkbh Then
                Return oRowV
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function GetXmFlCMStrip(ByVal nXxkbh As Integer) As claXmFlCMStrip
        Return GetXmFlCMStrip(CType(shaXxkFlCMStrip, claXxkCMStrip), nXxkbh)
    End Function
    ''' <summary>
    ''' An item matches when its name is longer than three characters, starts with "XXK" in any
    ''' case, and Val of the rest equals nXxkbh. For example, "XXK12" and "XXK12a" both give 12, and
    ''' "XXKab" gives 0. The search stops at the first name match even if that item is disabled or
    ''' empty, so the result is then Nothing and later items with the same number are not examined.
    ''' </summary>
    Public Shared Function GetXmFlCMStrip(ByVal XxkFl_CMStrip As claXxkCMStrip, ByVal nXxkbh As Integer) As claXmFlCMStrip
        Dim oXmFlCMStrip As claXmFlCMStrip = Nothing
        If XxkFl_CMStrip IsNot Nothing AndAlso XxkFl_CMStrip.Items.Count > 0 Then
            Dim oCtrlObj As Object
            For Each oCtrlObj In XxkFl_CMStrip.Items
                If oCtrlObj.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim mmXxkitem As ToolStripMenuItem = CType(oCtrlObj, ToolStripMenuItem)
                    If mmXxkitem.Name.ToString.Length > 3 AndAlso Val(mmXxkitem.Name.ToString.Substring(3)) = nXxkbh AndAlso mmXxkitem.Name.Substring(0, 3).ToUpper = "XXK" Then
                        If mmXxkitem.Enabled AndAlso mmXxkitem.DropDown IsNot Nothing AndAlso mmXxkitem.DropDownItems.Count > 0 Then
                            oXmFlCMStrip = CType(mmXxkitem.DropDown, claXmFlCMStrip)
                        End If
                        Exit For
                    End If
                End If
            Next
        End If
        Return oXmFlCMStrip
    End Function

    ''' <summary>
    ''' Returns the Wj5 view held by the strip, or Nothing when no strip is found.
    ''' </summary>
    Public Shared Function GetWj5View(ByVal nXxkbh As Integer) As DataView

        Dim oWj5View As DataView
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip IsNot Nothing Then
            oWj5View = oXmFlCMStrip.zo_Wj5View
        Else
            oWj5View = Nothing
        End If

        Return oWj5View
    End Function

    ''' <summary>
    ''' Resolves the strip by number, then defers to the strip overload below.
    ''' </summary>
    Public Shared Function GetWj5RowV(ByVal nXxkbh As Integer, ByVal cBmc As String) As DataRowView
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        Return GetWj5RowV(oXmFlCMStrip, cBmc)
    End Function
    ''' <summary>
    ''' Row lookup by code is left to claDatumBusi.GetWj5RowV. The result is Nothing when the strip
    ''' or its view is missing.
    ''' </summary>
    Public Shared Function GetWj5RowV(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As DataRowView
        If oXmFlCMStrip IsNot Nothing AndAlso oXmFlCMStrip.zo_Wj5View IsNot Nothing Then
            Return claDatumBusi.GetWj5RowV(oXmFlCMStrip.zo_Wj5View, cBmc)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 0 when no row exists. Otherwise the Xmqx_i value is converted implicitly to the
    ''' enum.
    ''' </summary>
    Public Shared Function GetXmQx(ByVal nXxkbh As Integer, ByVal cBmc As String) As dllLihe_cj.Enums.XmAccessQx
        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then
            Return 0
        Else
            Return oWj5RowV.Item("Xmqx_i")
        End If
    End Function
    ''' <summary>
    ''' oXmFlCMStrip must not be Nothing, because its zo_Wj5View is read before any check.
    ''' </summary>
    Public Shared Function GetXmQx(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As dllLihe_cj.Enums.XmAccessQx
        Dim oWj5RowV As DataRowView = claDatumBusi.GetWj5RowV(oXmFlCMStrip.zo_Wj5View, cBmc)
        If oWj5RowV Is Nothing Then
            Return 0
        Else
            Return oWj5RowV.Item("Xmqx_i")
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when no Wj5 row exists for the number and code.
    ''' </summary>
    Public Shared Function GetFjgl(ByVal nXxkbh As Integer, ByVal cBmc As String) As Integer
        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then
            Return 0
        Else
            Return oWj5RowV.Item("Fjgl_i")
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when the row is missing, which a caller can tell apart from a blank field. A
    ''' present Zdfw_m value is trimmed.
    ''' </summary>
    Public Shared Function GetZdfw(ByVal nXxkbh As Integer, ByVal cBmc As String) As String

        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then
            Return Nothing
        Else
            Return oWj5RowV.Item("Zdfw_m").Trim
        End If
    End Function

    ''' <summary>
    ''' Collects the codes of enabled entries in menu order, with the two-character name prefix
    ''' dropped. The array grows by one with each ReDim Preserve. The result is Nothing, not an
    ''' empty array, when there is no strip or no enabled entry.
    ''' </summary>
    Public Shared Function GetBmcArr(ByVal nXxkbh As Integer) As String()
        Dim aBmcArr() As String = Nothing
        Dim oXmFlCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)

        Dim N2 As Integer = -1
        If oXmFlCMStrip IsNot Nothing Then
            Dim oCtrlObj As Object
            For Each oCtrlObj In oXmFlCMStrip.Items
                If oCtrlObj.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oXmItem As ToolStripMenuItem = CType(oCtrlObj, ToolStripMenuItem)
                    If oXmItem.Enabled Then
                        N2 += 1
                        ReDim Preserve aBmcArr(N2)
                        aBmcArr(N2) = oXmItem.Name.Substring(2)
                    End If
                End If
            Next
        End If

        Return aBmcArr
    End Function

    ''' <summary>
    ''' Matches entries whether or not they are enabled, unlike GetBmcArr. nFlag 0 returns the
    ''' trimmed full Name, prefix included; any other value returns the trimmed Text. The result is
    ''' Nothing when no entry matches.
    ''' </summary>
    Public Shared Function GetXmName(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String, ByVal nFlag As Integer) As String
        Dim cXmName As String = Nothing
        If oXmFlCMStrip IsNot Nothing Then
            Dim oCtrlObj As Object
            For Each oCtrlObj In oXmFlCMStrip.Items
                If oCtrlObj.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim mmXmitem As ToolStripMenuItem = CType(oCtrlObj, ToolStripMenuItem)
                    If cBmc = mmXmitem.Name.Substring(2) Then
                        If nFlag = 0 Then
                            cXmName = mmXmitem.Name.Trim
                        Else
                            cXmName = mmXmitem.Text.Trim
                        End If
                        Exit For
                    End If
                End If
            Next
        End If
        Return cXmName
    End Function

    ''' <summary>
    ''' Rebuilds the drop-down of the first "XXK" item in the shared strip whose number equals
    ''' nXxkbh. It uses that number's shaWJ8_v row, an empty root path and nFromBase 0. When
    ''' creation returns Nothing, the item gets an empty menu and is disabled, after which
    ''' GetXmFlCMStrip yields Nothing for this number.
    ''' </summary>
    Public Shared Sub FreshXmFlCMStrip(ByVal nXxkbh As Integer)
        Dim oCon As Object, cXxkRootPath As String, nFromBase As Integer, oDRowV As DataRowView, oCMStrip As ContextMenuStrip
        For Each oCon In shaXxkFlCMStrip.Items
            ' oCon is typed Object, so Name is resolved late-bound.
            If oCon.GetType.ToString = GetType(ToolStripMenuItem).ToString AndAlso oCon.Name.ToString.Length > 3 Then
                ' A number match whose name lacks the "XXK" prefix does not end the loop; the
                ' search moves on to later items.
                If Val(oCon.Name.ToString.Substring(3)) = nXxkbh Then
                    If oCon.Name.Substring(0, 3).ToUpper = "XXK" Then
                        oDRowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
                        cXxkRootPath = ""
                        nFromBase = 0
                        oCMStrip = modXxkCMStripCrea.CreaXmFl_CMStrip(cXxkRootPath, oDRowV, dllLihe_cj.claPubunit.cjFontSize, nFromBase)
                        If oCMStrip Is Nothing Then
                            CType(oCon, ToolStripMenuItem).DropDown = New ToolStripDropDownMenu
                            CType(oCon, ToolStripMenuItem).Enabled = False
                        Else
                            CType(oCon, ToolStripMenuItem).DropDown = oCMStrip
                            CType(oCon, ToolStripMenuItem).Enabled = True
                        End If
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' cNoEnablBmc_jh is a comma-separated list of codes and must not be Nothing. A trailing comma
    ''' is added so that each code can be searched for as code + ",". This is a substring search, so
    ''' "01" is also found inside "A01,". Only enabled top-level items with populated drop-downs are
    ''' visited.
    ''' </summary>
    Public Shared Sub Bmc_NoEnabl(ByRef oXxkCMStrip As claXxkCMStrip, ByVal cNoEnablBmc_jh As String)
        If cNoEnablBmc_jh.EndsWith(",") = False Then cNoEnablBmc_jh += ","

        For Each o As Object In oXxkCMStrip.Items
            If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim mmXxk As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                If mmXxk.Enabled = False Then Continue For

                If mmXxk.DropDown IsNot Nothing AndAlso mmXxk.DropDownItems.Count > 0 Then
                    Dim oXmFlCMStrip As claXmFlCMStrip = CType(mmXxk.DropDown, claXmFlCMStrip)
                    For Each o2 As Object In oXmFlCMStrip.Items
                        If o2.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                            Dim oXmItem As ToolStripMenuItem = CType(o2, ToolStripMenuItem)
                            Dim cTmpBmc As String = oXmItem.Name.Substring(2)
                            If cNoEnablBmc_jh.IndexOf(cTmpBmc + ",") >= 0 Then
                                oXmItem.Enabled = False
                                ' The entry's own drop-down is disabled as well, so its
                                ' sub-entries are also unreachable.
                                If oXmItem.DropDown IsNot Nothing AndAlso oXmItem.DropDownItems.Count > 0 Then
                                    oXmItem.DropDown.Enabled = False
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors Bmc_NoEnabl, with the same list and substring matching, but it sets entries back to
    ''' enabled. Top-level items that are disabled are skipped, so entries under parents turned off
    ''' by XxkEnablSet stay off. The Nothing check on the strip comes after the list is used, so the
    ''' list must still be non-Nothing.
    ''' </summary>
    Public Shared Sub Bmc_Enabl(ByRef oXxkCMStrip As claXxkCMStrip, ByVal cNoEnablBmc_jh As String)
        If cNoEnablBmc_jh.EndsWith(",") = False Then cNoEnablBmc_jh += ","
        If oXxkCMStrip Is Nothing Then Exit Sub

        For Each o As Object In oXxkCMStrip.Items
            If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim mmXxk As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                If mmXxk.Enabled = False Then Continue For
                If mmXxk.DropDown IsNot Nothing AndAlso mmXxk.DropDownItems.Count > 0 Then
                    Dim oXmFlCMStrip As claXmFlCMStrip = CType(CType(o, ToolStripMenuItem).DropDown, claXmFlCMStrip)
                    For Each o2 As Object In oXmFlCMStrip.Items
                        If o2.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                            Dim oXmItem As ToolStripMenuItem = CType(o2, ToolStripMenuItem)
                            Dim cTmpBmc As String = oXmItem.Name.Substring(2)
                            If cNoEnablBmc_jh.IndexOf(cTmpBmc + ",") >= 0 Then
                                oXmItem.Enabled = True
                                If oXmItem.DropDown IsNot Nothing AndAlso oXmItem.DropDownItems.Count > 0 Then
                                    oXmItem.DropDown.Enabled = True
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the drop-down in shaXxkFlCMStrip by its zn_xxkbh property rather than by item name. It
    ''' then returns the first Wj5 code that is not in the exclusion list and whose Xmqx_i is at
    ''' least enXmqx. For example, with enXmqx 2, rows (A,1), (B,3), (C,3) and "B" excluded, the
    ''' result is "C". It returns "" when no code qualifies.
    ''' </summary>
    Public Shared Function FindBmc(ByVal enXmqx As Integer, ByVal cNoBmc_jh As String, ByVal nXxkbh As Integer) As String
        If cNoBmc_jh.EndsWith(",") = False Then cNoBmc_jh += ","
        Dim cBmc As String = ""
        Dim bIsHave As Boolean = False, oTmpXmFlCMStrip As claXmFlCMStrip = Nothing
        For Each o As Object In shaXxkFlCMStrip.Items
            If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim mmXxk As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                If mmXxk.Enabled = False Then Continue For
                If mmXxk.DropDown IsNot Nothing AndAlso mmXxk.DropDownItems.Count > 0 Then
                    oTmpXmFlCMStrip = CType(CType(o, ToolStripMenuItem).DropDown, claXmFlCMStrip)
                    If oTmpXmFlCMStrip.zn_xxkbh = nXxkbh Then
                        bIsHave = True
                        Exit For
                    End If
                End If
            End If
        Next
        If bIsHave Then
            Dim nTmpbj As Integer, cTmpBmc As String
            ' The view's current sort order decides which qualifying code is returned first.
            For Each oWj5Rv As DataRowView In oTmpXmFlCMStrip.zo_Wj5View
                nTmpbj = oWj5Rv("Xmqx_i")
                cTmpBmc = oWj5Rv("bmc").trim
                If cNoBmc_jh.IndexOf(cTmpBmc + ",") < 0 AndAlso nTmpbj >= enXmqx Then
                    cBmc = cTmpBmc
                    Exit For
                End If
            Next
        End If
        Return cBmc
    End Function

    ''' <summary>
    ''' The Wj2View column holds a DataView object stored in the Wj5 row. That column is filled by
    ''' FrashFlCMStrip.
    ''' </summary>
    Public Shared Function GetWj2View(ByVal nXxkbh As Integer, ByVal cBmc As String) As DataView
        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then
            Return Nothing
        Else
            Return oWj5RowV.Item("Wj2View")
        End If
    End Function
    Public Shared Function GetWj2View(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As DataView
        Dim oWj2View As DataView = Nothing

        ' Unlike the number-based overload, this one also returns Nothing when the Wj5 view is
        ' empty.
        If oXmFlCMStrip IsNot Nothing AndAlso oXmFlCMStrip.zo_Wj5View IsNot Nothing AndAlso oXmFlCMStrip.zo_Wj5View.Count > 0 Then
            Dim oWj5RowV As DataRowView = claDatumBusi.GetWj5RowV(oXmFlCMStrip.zo_Wj5View, cBmc)
            If oWj5RowV IsNot Nothing Then
                oWj2View = oWj5RowV.Item("Wj2View")
            End If
        End If

        Return oWj2View
    End Function

    ''' <summary>
    ''' Matches on the drop-down's zc_bmc property, not on the entry's name. Only enabled entries
    ''' with populated drop-downs are considered, and the result is Nothing when none match.
    ''' </summary>
    Public Shared Function GetFlCMStrip(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As claFlCMStrip
        Dim oFlCMStrip As claFlCMStrip = Nothing
        If oXmFlCMStrip IsNot Nothing Then
            For Each o As Object In oXmFlCMStrip.Items
                If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oXmItem As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                    If oXmItem.Enabled AndAlso oXmItem.DropDown IsNot Nothing AndAlso oXmItem.DropDownItems.Count > 0 Then
                        Dim tmpFlCMStrip As claFlCMStrip = CType(oXmItem.DropDown, claFlCMStrip)
                        If tmpFlCMStrip.zc_bmc = cBmc Then
                            oFlCMStrip = tmpFlCMStrip
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        Return oFlCMStrip
    End Function

    ''' <summary>
    ''' Returns the trimmed wjfl values in view order, or Nothing when there is no view or it has no
    ''' rows.
    ''' </summary>
    Public Shared Function GetWjflArr(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As String()
        Dim awjflArr() As String = Nothing

        Dim oWj2View As DataView = GetWj2View(oXmFlCMStrip, cBmc)
        Dim N As Integer = -1
        If oWj2View IsNot Nothing AndAlso oWj2View.Count > 0 Then
            Dim oDrowv As DataRowView
            For Each oDrowv In oWj2View
                N += 1
                ReDim Preserve awjflArr(N)
                awjflArr(N) = oDrowv.Item("wjfl").Trim
            Next
        End If

        Return awjflArr
    End Function
    ''' <summary>
    ''' Same as the strip overload, but the Wj2 view is reached through the number and code.
    ''' </summary>
    Public Shared Function GetWjflArr(ByVal nXxkbh As Integer, ByVal cBmc As String) As String()
        Dim awjflArr() As String = Nothing

        Dim oWj2View As DataView = GetWj2View(nXxkbh, cBmc)
        Dim N As Integer = -1
        If oWj2View IsNot Nothing AndAlso oWj2View.Count > 0 Then
            Dim oDrowv As DataRowView
            For Each oDrowv In oWj2View
                N += 1
                ReDim Preserve awjflArr(N)
                awjflArr(N) = oDrowv.Item("wjfl").Trim
            Next
        End If

        Return awjflArr
    End Function

    ''' <summary>
    ''' The name comes from the data, through a wjfl lookup in the Wj2 view, and is the trimmed flsm
    ''' value. Nothing means the row was not found.
    ''' </summary>
    Public Shared Function GetWjflName(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String, ByVal cWjfl As String) As String
        Dim cWjflName As String = Nothing
        Dim oWj2View As DataView = GetWj2View(oXmFlCMStrip, cBmc)

        Dim oDrowv As DataRowView
        oDrowv = claDatumBusi.GetRowView(oWj2View, "wjfl", cWjfl)
        If oDrowv IsNot Nothing Then
            cWjflName = oDrowv.Item("flsm").Trim
        End If

        Return cWjflName
    End Function

    ''' <summary>
    ''' The name comes from the menu: the entry whose name, minus two characters, equals cWjfl
    ''' supplies its trimmed Text.
    ''' </summary>
    Public Shared Function GetWjflName(ByVal oFlCMStrip As claFlCMStrip, ByVal cWjfl As String) As String
        Dim cWjflName As String = Nothing
        If oFlCMStrip IsNot Nothing AndAlso oFlCMStrip.Items.Count > 0 Then
            For Each o As Object In oFlCMStrip.Items
                If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oFlItem As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                    If cWjfl = oFlItem.Name.Substring(2) Then
                        cWjflName = oFlItem.Text.Trim
                        Exit For
                    End If
                End If
            Next
        End If
        Return cWjflName
    End Function

    ''' <summary>
    ''' Joins with backslashes the flsm of every row whose wjfl is a prefix of cWjfl, in view order,
    ''' and stops at the exact match. For example, rows 01=A, 0102=B and 010203=C with cWjfl "0102"
    ''' give "A\B". The order of the view therefore decides the order of the path. A blank cWjfl
    ''' returns the first row's flsm.
    ''' </summary>
    Public Shared Function GetWjflPath(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String, ByVal cWjfl As String) As String
        Dim cPath As String = ""
        Dim oWj2View As DataView = GetWj2View(oXmFlCMStrip, cBmc)
        If oWj2View Is Nothing OrElse oWj2View.Count <= 0 Then Return ""
        If cWjfl.Trim = "" Then
            Return oWj2View(0).Item("flsm").Trim
        End If

        Dim cTmpWjfl As String
        Dim oDrowv As DataRowView
        For Each oDrowv In oWj2View
            cTmpWjfl = oDrowv("wjfl").Trim
            ' Blank codes are skipped because StartsWith("") is true for every string.
            If cTmpWjfl <> "" AndAlso cWjfl.StartsWith(cTmpWjfl) Then
                If cPath = "" Then
                    cPath = oDrowv("flsm").Trim
                Else
                    cPath += "\" + oDrowv("flsm").Trim
                End If
                If cWjfl = cTmpWjfl Then Exit For
            End If
        Next

        Return cPath
    End Function
    ''' <summary>
    ''' The menu-based twin of the path builder above. For a blank cWjfl it returns the text of the
    ''' item keyed "FL", which must exist. Every ToolStripMenuItem name must have at least two
    ''' characters for Substring(2).
    ''' </summary>
    Public Shared Function GetWjflPath(ByVal oFlCMStrip As ContextMenuStrip, ByVal cWjfl As String) As String
        Dim cPath As String = ""
        If oFlCMStrip IsNot Nothing AndAlso oFlCMStrip.Items.Count > 0 Then
            If cWjfl = "" Then
                Return oFlCMStrip.Items.Item("FL").Text.Trim
            End If
            For Each o As Object In oFlCMStrip.Items
                If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oFlItem As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                    Dim cTmpWjfl = oFlItem.Name.Substring(2)
                    If cTmpWjfl <> "" AndAlso cWjfl.StartsWith(cTmpWjfl) Then
                        If cPath = "" Then
                            cPath = oFlItem.Text.Trim
                        Else
                            cPath += "\" + oFlItem.Text.Trim
                        End If
                        If cWjfl = cTmpWjfl Then Exit For
                    End If
                End If
            Next
        End If
        Return cPath
    End Function

    ''' <summary>
    ''' Finds the longest trimmed wjfl, ignoring "zzzzzz", and halves it with Int. For example,
    ''' lengths 2, 4 and 6 give 3, and a length of 5 gives Int(2.5) = 2. The result is 0 when there
    ''' is no view.
    ''' </summary>
    Public Shared Function GetWjflMax(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As Integer
        Dim nWjflMax As Integer = 0
        Dim oWj2View As DataView = GetWj2View(oXmFlCMStrip, cBmc)
        If oWj2View Is Nothing OrElse oWj2View.Count <= 0 Then Return 0

        Dim cTmpWjfl As String
        Dim oDrowv As DataRowView
        For Each oDrowv In oWj2View
            cTmpWjfl = oDrowv("wjfl").Trim
            If cTmpWjfl <> "zzzzzz" Then
                If cTmpWjfl.Length > nWjflMax Then
                    nWjflMax = cTmpWjfl.Length
                End If
            End If
        Next

        Return Int(nWjflMax / 2)
    End Function


    ''' <summary>
    ''' Recomputes Wj2View for every entry when IsAllXm is True, or only for the entry whose code
    ''' equals cBmc. Each value is built from the shaWJ8_v row and the Wj5 row's flfw_m, then
    ''' written back into that row. oXmFlCMStrip must not be Nothing, and it returns early when its
    ''' Wj5 view is missing or empty.
    ''' </summary>
    Public Shared Sub FrashFlCMStrip(ByVal IsAllXm As Boolean, ByVal cBmc As String, ByVal oXmFlCMStrip As claXmFlCMStrip)
        If oXmFlCMStrip.zo_Wj5View Is Nothing OrElse oXmFlCMStrip.zo_Wj5View.Count <= 0 Then Exit Sub

        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, oXmFlCMStrip.zn_xxkbh)
        Dim cTmpBmc As String, nFontColor As Integer

        For Each o As Object In oXmFlCMStrip.Items
            If o.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                Dim oXmitem As ToolStripMenuItem = CType(o, ToolStripMenuItem)
                cTmpBmc = oXmitem.Name.Substring(2)
                If IsAllXm OrElse cBmc = cTmpBmc Then
                    Dim oWj5Rv As DataRowView = GetWj5RowV(oXmFlCMStrip, cTmpBmc)
                    oWj5Rv("wj2View") = claDatumBusi.GetWj2View(oWj8RowV, cTmpBmc, oWj5Rv("flfw_m").ToString.Trim)
                    ' Drop-downs are rebuilt only when claPubuni2.nXxkFlCMStrip is 0. Otherwise
                    ' each refreshed entry gets an empty menu.
                    If claPubuni2.nXxkFlCMStrip = 0 Then
                        ' Despite the variable name, this passes the strip's font size, rounded by
                        ' CInt (9.75 becomes 10), to CreaFl_CMStrip.
                        nFontColor = CInt(oXmFlCMStrip.Font.Size)
                        ' If(a, b) falls back to an empty menu when creation returns Nothing, so
                        ' DropDown is never left Nothing.
                        oXmitem.DropDown = If(modXxkCMStripCrea.CreaFl_CMStrip(nFontColor, cTmpBmc, oWj5Rv("Wj2View")), New ToolStripDropDownMenu)
                    Else
                        oXmitem.DropDown = New ToolStripDropDownMenu
                    End If
                    ' In single-code mode, the loop stops after the one matching entry.
                    If IsAllXm = False Then Exit For
                End If
            End If
        Next

        ' Commits the Wj2View writes, so the Wj5 rows no longer show them as pending changes.
        oXmFlCMStrip.zo_Wj5View.Table.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Both the list and each code are wrapped in commas, so only whole codes match. For example,
    ''' list "01,0102" against rows 01=A, 0102=B and 010=C gives "A; B", because ",010," does not
    ''' occur. The flsm texts are joined in view order with "; ". A blank list returns the first
    ''' row's flsm.
    ''' </summary>
    Public Shared Function GetFlsm_jh(ByVal oWj2View As DataView, ByVal cWjfl_jh As String) As String
        Dim cFlsm_jh As String = ""
        If oWj2View Is Nothing OrElse oWj2View.Count <= 0 Then Return cFlsm_jh
        If cWjfl_jh = "" Then Return oWj2View.Item(0).Item("flsm").Trim

        Dim cWjfl_jh2, cWjfl2 As String, oDRowV As Data.DataRowView
        cWjfl_jh2 = "," + cWjfl_jh + ","
        For Each oDRowV In oWj2View
            cWjfl2 = oDRowV("wjfl").Trim
            If cWjfl2.Length > 0 Then
                cWjfl2 = "," + cWjfl2 + ","
                If cWjfl_jh2.IndexOf(cWjfl2) >= 0 Then
                    If cFlsm_jh = "" Then
                        cFlsm_jh = oDRowV("flsm").Trim
                    Else
                        cFlsm_jh += "; " + oDRowV("flsm").Trim
                    End If
                End If
            End If
        Next

        Return cFlsm_jh
    End Function

End Class
