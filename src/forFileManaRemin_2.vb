''' <summary>
''' A dialog for picking a date-type field from the field list of a chosen table. The constructor
''' loads CjXxkXmCombo1 and, only when it already holds the requested entry, fills comSxmc_rq and
''' preselects the stored field. After Load, each later selection in the combo rebuilds the list
''' through z_XxkXmChange. comSxmc_rq items and za_Zdmc_rq are kept index-aligned, so z_GetValue_rq
''' can map the selected item back to its field code.
''' </summary>
Public Class forFileManaRemin_2
    Inherits dllLihe_cj2.for_Model1

    ''' <summary>
    ''' Field codes in the same order as the comSxmc_rq items; Nothing while the list is empty.
    ''' </summary>
    Private za_Zdmc_rq() As String = Nothing


    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cZdmc_rq As String)
        ' 此调用是设计器所必需的。
        InitializeComponent()
        If nXxkbh = -1 Then

            labTitle.Text = "添加新设置"
        Else
            labTitle.Text = "修改设置"
        End If

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CjXxkXmCombo1.z_Load2(nXxkbh, cBmc, 1, "001,998,999,")

        ' The list is filled only when the combo really loaded the requested entry; otherwise it
        ' stays empty until the user picks one.
        If nXxkbh >= 0 AndAlso cBmc <> "" AndAlso CjXxkXmCombo1.XmFl_CMStrip IsNot Nothing AndAlso CjXxkXmCombo1.XmFl_CMStrip.zn_xxkbh = nXxkbh AndAlso CjXxkXmCombo1.Bmc = cBmc Then
            z_XxkXmChange(nXxkbh, cBmc)
            z_SetcomSxmcIndex(cZdmc_rq)
        End If


    End Sub

    Private Sub FileManaRemin_2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The delegate is attached here, after the constructor has already filled the list
        ' directly.
        CjXxkXmCombo1.DelegDeliver = AddressOf z_XxkXmChange
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        z_close(0)
    End Sub
    Private Sub z_XxkXmChange(ByVal nXxkbh As Integer, ByVal cBmc As String)
        Dim m_Wj1bView As System.Data.DataView = Nothing
        If nXxkbh >= 0 AndAlso cBmc <> "" Then
            Dim drv As System.Data.DataRowView = claDatumBusi.GetWj8RowV(dllLihe_cj2.shaWJ8_V, nXxkbh)
            ' Single quotes are doubled so that the name stays inside the SQL string literal.
            Dim cFilter As String = "Select * From wj1b Where bmc='" & cBmc.Replace("'", "''") & "'"
            m_Wj1bView = claDatumBusi.GetWj1bView("wj1b", drv, cFilter, "")
        End If
        ' This is called even with Nothing, so an invalid selection clears the old list.
        z_PutcomSxmc_rq(m_Wj1bView)
    End Sub

    Private Sub z_PutcomSxmc_rq(ByVal oWj1bView As DataView)
        Me.comSxmc_rq.Items.Clear()
        ' The array is reset together with the items so that their indexes stay aligned.
        za_Zdmc_rq = Nothing
        If oWj1bView IsNot Nothing Then
            If oWj1bView.Count <= 0 Then Exit Sub
            Dim cFilter As String = "sx_zd='WJ1_C01'"
            Dim drRev() As System.Data.DataRow = oWj1bView.Table.Select(cFilter)
            If drRev Is Nothing OrElse drRev.Length <= 0 Then
                MessageBox.Show("当前数据表结构中不包含‘标题’字段（WJ1_C01），需重新选择其他数据表。", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
            Dim nRev_Nxh As Integer = 0

            For Each rvrv As DataRowView In oWj1bView
                Dim cSx_zd As String = rvrv.Item("sx_zd").ToString.Trim()
                ' Only codes starting with WJ1_T (ignoring case) are listed; for example, WJ1_Tsta
                ' and WJ1_Tend become items 0 and 1.
                If cSx_zd.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                    ReDim Preserve za_Zdmc_rq(nRev_Nxh)
                    za_Zdmc_rq(nRev_Nxh) = cSx_zd
                    nRev_Nxh += 1
                    Me.comSxmc_rq.Items.Add(rvrv.Item("sx_mc").ToString.Trim)


                End If
            Next
            If nRev_Nxh = 0 Then
                MessageBox.Show("当前数据表结构中不包含‘日期型’字段，需重新选择其他数据表。", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If

            If Me.comSxmc_rq.Items.Count > 0 Then
                Me.comSxmc_rq.SelectedIndex = 0
            End If

        End If


    End Sub
    Private Sub z_SetcomSxmcIndex(ByVal cZdmc_rq As String)
        If cZdmc_rq IsNot Nothing AndAlso cZdmc_rq <> "" AndAlso za_Zdmc_rq IsNot Nothing Then
            For i As Integer = 0 To za_Zdmc_rq.Length - 1
                ' The comparison ignores case; with no match, the selection stays at index 0 from
                ' z_PutcomSxmc_rq.
                If za_Zdmc_rq(i).ToUpper = cZdmc_rq.ToUpper Then
                    Me.comSxmc_rq.SelectedIndex = i
                    Exit For
                End If
            Next

        End If
    End Sub

    Public Function z_GetValue_rq() As String()
        ' Holds three elements: caption, field code, and end field code.
        Dim aRev(2) As String

        If Me.comSxmc_rq.SelectedIndex < 0 Then

            Return Nothing

        End If

        aRev(0) = Me.comSxmc_rq.Text
        aRev(1) = za_Zdmc_rq(Me.comSxmc_rq.SelectedIndex)
        aRev(2) = ""
        ' For the start field, the third element becomes "WJ1_Tend" only if that field is also
        ' listed; for example, {caption, WJ1_Tsta, WJ1_Tend}.
        If aRev(1).ToUpper = "WJ1_Tsta".ToUpper Then


            For I As Integer = 0 To za_Zdmc_rq.Length - 1
                If za_Zdmc_rq(I).ToUpper = "WJ1_Tend".ToUpper Then
                    aRev(2) = "WJ1_Tend"
                    Exit For
                End If
            Next I


        End If

        Return aRev

    End Function

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click

        If Me.comSxmc_rq.SelectedIndex < 0 Then

            MessageBox.Show("没有选择有效值！。", "提示", MessageBoxButtons.OK)
            Exit Sub

        End If

        ' Passes 1, where cancel passes 0.
        z_close(1)

    End Sub
End Class
