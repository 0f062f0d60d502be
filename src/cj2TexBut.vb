''' <summary>
''' A user control that shows a code and a name in two text boxes, with a button that opens a
''' forKeyFdGrid lookup dialog. z_Load must run first: it stores the table, field names, purpose
''' array and file category that the button and z_DisplaySet use. After an OK, the click handler
''' copies the dialog's library number, table and category back into the public fields and fills
''' both boxes through z_Value. When the value changes, it sets zl_Changed. For purpose 12 on table
''' "403" with field WJ1_C83, it also rebuilds control positions on the new-file form.
''' </summary>
Public Class cj2TexBut
    Public zn_Xxkbh As Integer = -1 '选项库编号
    Public zc_Bmc As String = "" '对应表名称
    Public zc_Wjfl As String = "" '文件分类
    Public zl_Changed As Boolean = False '是否改变了
    Private zc_Zdmc1 As String '字段名称1 ""
    Private zc_Zdmc2 As String '字段名称2 ""
    Private zo_ForNewFile As for_NewFile '新建文件窗体
    Private za_Purpose() As Integer '使用目的
    Public Sub z_Load(ByVal oForNewFile As for_NewFile, ByVal cLabel0 As String, ByVal cLabel1 As String, ByVal cLabel2 As String, _
            ByVal nXxkbh As Integer, ByVal cBmc As String, _
            ByVal cZdmc1 As String, ByVal cZdmc2 As String, ByVal nSxcd2 As Integer, ByVal aPurpose() As Integer, ByVal cWjfl As String)
        zo_ForNewFile = oForNewFile '新建文件窗体
        CjLabel0.Text = cLabel0
        CjLabel1.Text = cLabel1
        CjLabel2.Text = cLabel2
        zn_Xxkbh = nXxkbh
        zc_Bmc = cBmc
        zc_Zdmc1 = cZdmc1
        zc_Zdmc2 = cZdmc2
        za_Purpose = aPurpose
        zc_Wjfl = cWjfl
        z_DisplaySet(cZdmc1, cZdmc2)

    End Sub
    Private Sub CjButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjButton1.Click
        ' The dialog gets one field name here, or two when zc_Zdmc2 is set; za_Purpose must hold
        ' at least one element, or the ElseIf test throws.
        Dim z_a_Zdmc() As String = New String() {zc_Zdmc1}
        Dim cValue As String = CjTextBox1.Text.Trim
        Dim cBxm As String = Nothing
        Dim cWhere As String = Nothing
        If (zc_Zdmc2 IsNot Nothing) AndAlso zc_Zdmc2 <> "" Then
            ReDim Preserve z_a_Zdmc(1)
            z_a_Zdmc(1) = zc_Zdmc2
        ElseIf za_Purpose(0) = 12 AndAlso zc_Bmc = "403" AndAlso z_a_Zdmc(0) = "WJ1_C83" Then
            ReDim Preserve z_a_Zdmc(2)
            z_a_Zdmc(1) = "WJ1_C84"
            z_a_Zdmc(2) = "WJ1_T03"
            cBxm = zo_ForNewFile.zo_Wj5RowV("bxm") '本行项名（标准科目表名）  wj1中无标识，303,403或其它
            cWhere = " AND " & z_a_Zdmc(1) & "='" & Replace(cBxm, "'", "''") & "'" '用于订单时第2标识码
        End If

        'z_a_Zdmc() '指向字段的名称
        Dim nPx As Integer
        If zc_Bmc = "403" AndAlso z_a_Zdmc(0) = "WJ1_C83" Then
            nPx = 4 '降序，订单由大到小，即最新的在上面
        Else
            nPx = 0
        End If
        Dim o_forKeyFdGrid As New forKeyFdGrid(z_a_Zdmc, zn_Xxkbh, zc_Bmc, zc_Wjfl, za_Purpose, nPx, _
            True, CjTextBox1.Text.Trim, cBxm, cWhere)
        Dim dlgR As DialogResult = o_forKeyFdGrid.ShowDialog()
        If dlgR = DialogResult.OK Then '确认，有选中
            If zn_Xxkbh <> o_forKeyFdGrid.zn_Xxkbh Then
                zn_Xxkbh = o_forKeyFdGrid.zn_Xxkbh
            End If
            If zc_Bmc <> o_forKeyFdGrid.zc_Bmc Then
                zc_Bmc = o_forKeyFdGrid.zc_Bmc
            End If
            If zc_Wjfl <> o_forKeyFdGrid.zc_Wjfl Then
                zc_Wjfl = o_forKeyFdGrid.zc_Wjfl
            End If
            ' A change counts when the first value differs, or when the second field is WJ1_C82
            ' and the second value differs. In every other case a difference only in the second
            ' value is ignored.
            If CjTextBox1.Text <> o_forKeyFdGrid.za_Value(0) OrElse (z_a_Zdmc.Length >= 2 AndAlso z_a_Zdmc(1) = "WJ1_C82" AndAlso CjTextBox2.Text <> o_forKeyFdGrid.za_Value(1)) Then
                If Not zl_Changed Then zl_Changed = True
                z_Value(o_forKeyFdGrid.za_Value(0), o_forKeyFdGrid.za_Value(1))
                ' This uses zc_Bmc after it has been overwritten from the dialog, so a different
                ' table chosen in the dialog skips the relocation.
                If za_Purpose(0) = 12 AndAlso zc_Bmc = "403" AndAlso z_a_Zdmc(0) = "WJ1_C83" Then
                    If Not zl_Changed Then zl_Changed = True
                    '使用标准科目表
                    Dim aWj1_903 As DataTable = claDatumBus_st.z_GetWj1_903(zo_ForNewFile.wj8RowV, zc_Bmc, o_forKeyFdGrid.zc_Rqsj) '根据wj8_903行项目和各项表注和wj1表内容返回的列表 ，用于控件定位
                    SxCtrlLoca_ks(zo_ForNewFile, aWj1_903)
                End If
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here,
        ' after its results have been read.
        o_forKeyFdGrid.Dispose()
    End Sub 'CjButton1_Click
    ' On Layout, not SizeChanged: autoscaling sizes this control before it scales CjPanel1 and its children, so what SizeChanged set was scaled twice.
    Private Sub cj2TexBut_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Layout
        ' Example: Width 400, panel Left 100 gives panel 300. A 30-wide button then sits at 267,
        ' and a text box at Left 120 gets 300-(120+15+33)=132.
        CjPanel1.Width = Me.Width - CjPanel1.Left
        CjButton1.Left = CjPanel1.Width - (CjButton1.Width + 3)
        CjTextBox2.Width = CjPanel1.Width - (CjTextBox2.Left + 15 + CjButton1.Width + 3)
    End Sub 'cj2TexBut_SizeChanged
    Public Sub z_Value(ByVal cText1 As String, ByVal cText2 As String)
        Me.CjTextBox1.Text = cText1
        Me.CjTextBox2.Text = cText2
    End Sub
    Public Sub z_ForeColor(ByVal nColor As Integer)
        ' rowfcolor has no alpha (black is stored as 0): the text is opaque, as a Windows text box draws it.
        Me.CjTextBox1.ForeColor = Color.FromArgb(255, Color.FromArgb(nColor))
        Me.CjTextBox2.ForeColor = Color.FromArgb(255, Color.FromArgb(nColor))
    End Sub
    Public Sub z_IsEnable(ByVal lEnable As Boolean)
        CjButton1.Enabled = lEnable
        CjTextBox1.ReadOnly = Not lEnable : CjTextBox2.ReadOnly = Not lEnable
    End Sub
    ''' <summary>
    ''' Only values above 10 set the width, capped at 20 characters of 14 pixels, so 25 gives 280.
    ''' The same 15+button+3 margin is kept as in the Layout handler. Smaller values only cap the
    ''' width at 500.
    ''' </summary>
    Public Sub z_SetWidth(ByVal nSxcd2 As Integer)
        If nSxcd2 > 10 Then
            Dim nWidth2 As Integer = If(nSxcd2 < 20, nSxcd2, 20)
            '不使用比例放大
            Me.Width = CjTextBox2.Left + nWidth2 * 14 + 15 + CjButton1.Width + 3
        ElseIf Me.Width > 500 Then
            Me.Width = 500
        End If
    End Sub
    Public Sub z_DisplaySet(ByVal cZdmc1 As String, ByVal cZdmc2 As String)
        ' The first text box is stretched to where the hidden second box ended. Later Layout
        ' passes resize only the second box, so this width stays fixed.
        If cZdmc1 = "WJ1_C83" Then '专门用于入库单，订单分状态的设置
            CjLabel1.Visible = False
            CjLabel2.Visible = False
            CjTextBox2.Visible = False
            CjTextBox1.Left = CjLabel1.Left
            CjTextBox1.Width = CjTextBox2.Left + CjTextBox2.Width - CjTextBox1.Left
        End If
    End Sub

End Class
