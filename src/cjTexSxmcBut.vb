' Hosts a combo box of categories and a text box listing the fields chosen for the selected
' category. Picking an entry maps its index into the code array given to z_Load and loads that
' code's wj1b rows through claDatumBusi. Only rows whose sx_zd starts with WJ1_I and whose
' GetEnuValue is enuAutoValueSx.NotSet are kept; their sx_mc names are shown and their sx_zd names
' are held in za_Sxzd. The button opens forSxSele to change that set. z_Load must run before
' z_Value, and the host reads results through z_GetWJ1_C01a, z_GetWJ1_C02a and zl_Changed.
Imports dllLihe_cj
Imports dllCommon_cj
Imports System.Windows.Forms

Public Class cjTexSxmcBut
    ''' <summary>
    ''' Parallel to the combo items: combo index i selects code za_KmBmc(i), so the two arrays from
    ''' z_Load must share order and length.
    ''' </summary>
    Private za_KmBmc() As String = Nothing
    Private zo_Wj8RowV As DataRowView
    Private zc_Bmc As String
    Private zo_Wj1bView As DataView
    ''' <summary>
    ''' Nothing whenever no category is loaded.
    ''' </summary>
    Private za_Sxzd() As String = Nothing 'wj1b的zdmc

    ''' <summary>
    ''' Set only by a click on the combo, so the change handler can tell a user choice from an index
    ''' set in code. It is cleared after each change event and before each index set in code.
    ''' </summary>
    Private zl_CombClick As Boolean = False
    ''' <summary>
    ''' Becomes True on a clicked combo choice or a changed dialog selection, and is never reset
    ''' here.
    ''' </summary>
    Public zl_Changed As Boolean = False

    Public Sub z_Load(ByVal cLabel1 As String, ByVal cText1 As String, ByVal aKmBXm() As String, _
    ByVal aKmBmc() As String, ByVal cLabel2 As String, ByVal cZdmc_jh As String, _
    ByVal oWj8RowV As DataRowView)
        zo_Wj8RowV = oWj8RowV
        CjLabel1.Text = cLabel1
        CjLabel2.Text = cLabel2
        za_KmBmc = aKmBmc
        z_CjComboBox1Set(aKmBXm)
        ' Clears any pending click so the index reset below is not counted as a user choice.
        If zl_CombClick Then
            zl_CombClick = False
        End If
        CjComboBox1.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Handles CjButton2. z_SxmcSele rewrites za_Sxzd by reference when the dialog returns a
    ''' different set.
    ''' </summary>
    Private Sub CjButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjButton2.Click
        Dim lChanged As Boolean = z_SxmcSele(za_Sxzd, zo_Wj1bView, CjTextBox2)
        If lChanged AndAlso zl_Changed = False Then
            zl_Changed = True
        End If
    End Sub

    Private Sub CjComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.Click
        zl_CombClick = True
    End Sub

    Private Sub CjComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.SelectedValueChanged
        If CjComboBox1.SelectedIndex >= 0 Then
            If zl_CombClick Then
                zl_Changed = True
            End If
            ' For example, choosing the third item gives zc_Bmc = za_KmBmc(2).
            zc_Bmc = za_KmBmc(CjComboBox1.SelectedIndex)
            zo_Wj1bView = z_GetWj1bView(zc_Bmc)
            z_Int2(zo_Wj1bView)
        Else
            z_DisEnable()
        End If
        zl_CombClick = False
    End Sub

    Private Sub cjTexSxmcBut_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The panel stretches to the right edge and the button sits 3 px inside it. For example,
        ' with a panel width of 300, a button width of 24 and a text box Left of 10, the button
        ' Left is 273 and the text box width is 300-10-3-27 = 260.
        CjPanel2.Width = Me.Width - CjPanel2.Left
        CjButton2.Left = CjPanel2.Width - (CjButton2.Width + 3)
        CjTextBox2.Width = CjPanel2.Width - CjTextBox2.Left - 3 - (CjButton2.Width + 3)
    End Sub
    Public Sub z_Value(ByVal cZdVal1 As String, ByVal cZdVal1a As String, ByVal cZdVal2 As String, ByVal cZdVal2a As String)
        '声明函数需要的变量 
        Dim nIndex As Integer = -1
        ' With no codes or an empty cZdVal1a, nIndex stays -1 and the selection is cleared.
        If Not (za_KmBmc Is Nothing OrElse za_KmBmc.Length <= 0 OrElse cZdVal1a = "") Then
            nIndex = Array.IndexOf(Of String)(za_KmBmc, cZdVal1a)
        End If
        If zl_CombClick Then
            zl_CombClick = False
        End If
        ' A change of index fires the handler, which loads every filtered field as the default.
        ' The stored values below must come after it, or that default would overwrite them.
        CjComboBox1.SelectedIndex = nIndex
        If nIndex >= 0 Then
            CjTextBox2.Text = cZdVal2
            ' Stored field names are split on a bare comma, while display names use ", ".
            za_Sxzd = namArrays.StriToArra(cZdVal2a, ",")
        End If
    End Sub
    Public Sub z_ForeColor(ByVal nColor As Integer)
        CjTextBox2.BackColor = Color.WhiteSmoke
        CjTextBox2.ForeColor = Color.FromArgb(nColor)
    End Sub
    Public Sub z_IsEnable(ByVal lEnable As Boolean)
        CjButton2.Enabled = lEnable : CjComboBox1.Enabled = lEnable
        CjTextBox2.ReadOnly = Not lEnable
    End Sub
    Public Sub z_SetWidth(ByVal nSxcd As Integer, ByVal nMaxWidth As Integer)
        Dim nWidth As Integer
        ' Allows 14 px per character plus the button and a 6 px margin. For example, Left 10,
        ' nSxcd 3 and button 24 give 82; 3 < 5 adds 4, giving 86, unless 82 exceeds nMaxWidth.
        nWidth = CjTextBox2.Left + nSxcd * 14 + CjButton2.Width + 6
        If nWidth > nMaxWidth Then
            Me.Width = nMaxWidth
        ElseIf nSxcd < 5 Then
            Me.Width = nWidth + (5 - nSxcd) * 2
        Else
            Me.Width = nWidth
        End If
    End Sub

    Private Sub z_CjComboBox1Set(ByVal aArri As Array)
        CjComboBox1.Items.Clear()
        ' Null, empty or a single blank entry all hide the combo.
        If aArri Is Nothing OrElse aArri.Length = 0 OrElse (aArri.Length = 1 AndAlso aArri(0).ToString.Trim.Length = 0) Then '要加此条件
            CjComboBox1.Visible = False
            Exit Sub
        End If
        CjComboBox1.Items.AddRange(aArri)
        CjComboBox1.Visible = True
    End Sub

    Private Function z_SxmcSele(ByRef aZdmc() As String, ByVal oWj1bView As DataView, _
    ByVal oTexBox As TextBox) As Boolean
        Dim lChanged As Boolean = False
        Dim dlgResult As Windows.Forms.DialogResult
        Dim oForm As New forSxSele(oWj1bView, aZdmc, 1)        '此处的1是只选一列
        dlgResult = oForm.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            ' Cancel, or an unchanged checked set, leaves the text and za_Sxzd as they were and
            ' returns False.
            If Not oForm.CjCheckGrid1.z_CheckedCompare(aZdmc) Then
                lChanged = True
                aZdmc = oForm.CjCheckGrid1.z_CheckedZdmc()
                Dim aSxmc() As String = oForm.CjCheckGrid1.z_CheckedSxmc()
                CjTextBox2.Text = namArrays.ArraToStri(aSxmc, ", ")
            End If
        End If
        ' Disposed on every outcome, after its results have been read.
        oForm.Dispose()
        Return lChanged
    End Function

    Private Function z_GetWj1bView(ByVal cBmc As String) As DataView
        ' Single quotes are doubled so a code containing one stays inside the literal.
        Dim cFind As String = "Select * From wj1b Where bmc='" + Replace(cBmc, "'", "''") + "'"
        Dim cSort As String = ""
        Dim oView As DataView = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV, cFind, cSort)
        If oView Is Nothing OrElse oView.Count <= 0 Then
            Return Nothing
        End If

        ' Delete marks each rejected row, so a view showing current rows stops listing it.
        For Each oRow As DataRow In oView.Table.Rows
            Dim cZdmc As String = oRow("sx_zd").ToString.Trim
            If Not cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) OrElse _
            GetEnuValue(cZdmc) <> enuAutoValueSx.NotSet Then
                oRow.Delete()
            End If

        Next
        ' May be empty after filtering; z_Int2 treats that like Nothing.
        Return oView
    End Function

    Private Sub z_Int2(ByVal oWj1bView As DataView)
        If oWj1bView Is Nothing OrElse oWj1bView.Count <= 0 Then
            z_DisEnable()
            Exit Sub
        End If

        Dim I As Integer
        Dim nCount As Integer, cSxmc As String
        nCount = oWj1bView.Count
        ReDim za_Sxzd(nCount - 1)
        cSxmc = ""
        For I = 0 To nCount - 1
            za_Sxzd(I) = oWj1bView(I)("sx_zd").Trim
            cSxmc += oWj1bView(I)("sx_mc").Trim + ", "
        Next
        If cSxmc <> "" Then
            ' Drops the trailing separator, so "A, B, " becomes "A, B".
            cSxmc = cSxmc.Substring(0, cSxmc.Length - ", ".Length)
        End If
        CjTextBox2.Text = cSxmc
        CjButton2.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears all category state and disables the button, so the dialog cannot open without fields.
    ''' </summary>
    Private Sub z_DisEnable()
        zc_Bmc = ""
        zo_Wj1bView = Nothing
        za_Sxzd = Nothing
        CjTextBox2.Text = ""
        CjButton2.Enabled = False
    End Sub

    ''' <summary>
    ''' Maps ", "-joined display names back to sx_zd, skipping names not in the view. It returns
    ''' Nothing when none match, because nLen stays -1.
    ''' </summary>
    Private Function z_GetZdmcArr(ByVal cSxmc_jh As String) As String()
        Dim aSxmc() As String = namArrays.StriToArra(cSxmc_jh, ", ")
        If zo_Wj1bView Is Nothing OrElse aSxmc Is Nothing Then
            Return Nothing
        End If
        Dim aZdmc() As String = Nothing
        Dim I As Integer, nLen As Integer = -1
        Dim oRowV As DataRowView
        For I = 0 To aSxmc.Length - 1
            oRowV = claDatumBusi.GetRowView(zo_Wj1bView, "sx_mc", aSxmc(I))
            If Not oRowV Is Nothing Then
                nLen += 1
                ReDim Preserve aZdmc(nLen)
                aZdmc(nLen) = oRowV("sx_zd").Trim
            End If
        Next
        Return aZdmc
    End Function
    ''' <summary>
    ''' Maps comma-joined sx_zd names to their sx_mc names joined by ", ", skipping unknown ones.
    ''' </summary>
    Private Function z_GetWJ1_C02(ByVal cZdmc_jh As String) As String
        Dim aSxzd() As String = namArrays.StriToArra(cZdmc_jh, ",")
        If zo_Wj1bView Is Nothing OrElse aSxzd Is Nothing Then
            Return ""
        End If
        Dim cSxmc As String = ""
        Dim I As Integer, nLen As Integer = -1
        Dim oRowV As DataRowView
        For I = 0 To aSxzd.Length - 1
            oRowV = claDatumBusi.GetRowView(zo_Wj1bView, "sx_zd", aSxzd(I))
            If Not oRowV Is Nothing Then
                cSxmc += oRowV("sx_mc").Trim + ", "
            End If
        Next
        If cSxmc <> "" Then
            cSxmc = cSxmc.Substring(0, cSxmc.Length - ", ".Length)
        End If
        Return cSxmc
    End Function
    ''' <summary>
    ''' Comma-joined without spaces, the form z_Value splits.
    ''' </summary>
    Public Function z_GetWJ1_C02a() As String
        Return namArrays.ArraToStri(za_Sxzd, ",")
    End Function
    ''' <summary>
    ''' Returns the selected category's code, or "" when nothing is selected.
    ''' </summary>
    Public Function z_GetWJ1_C01a() As String
        If CjComboBox1.SelectedIndex >= 0 Then
            Return za_KmBmc(CjComboBox1.SelectedIndex)
        Else
            Return ""
        End If
    End Function
End Class
