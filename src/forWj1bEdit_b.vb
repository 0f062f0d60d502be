''' <summary>
''' Dialog for choosing a new field identifier that keeps the first five characters of the current
''' one. The constructor stores that prefix, the current identifier and a DataView. Load fills the
''' combo box with prefix-plus-number candidates, and every text edit is held to the prefix. Confirm
''' validates a changed choice against the view's table and other rules, then stores it in zc_zdmc
''' before calling z_close(1).
''' </summary>
Public Class forWj1bEdit_b
    Public zc_zdmc As String
    Private zo_Wj1bView As DataView
    Private zc_Zdmc_pre As String

    Public Sub New(ByVal cSxmc As String, ByVal cSxZd As String, ByVal oWj1bView As DataView)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If cSxZd.Length < 5 Then
            MessageBox.Show("意外错误！", "forWj1bEdit_b.New", MessageBoxButtons.OK)
            Return

        End If

        ' The prefix is the first five characters, so "ABCDE07" gives "ABCDE".
        Me.zc_Zdmc_pre = cSxZd.Substring(0, 5)
        Me.texSxmc.Text = cSxmc
        Me.zc_zdmc = cSxZd

        Me.zo_Wj1bView = oWj1bView

    End Sub

    Private Sub forWj1bEdit_b_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.z_InitGetComb1()

    End Sub
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        Me.Close()

    End Sub
    Private Sub z_InitGetComb1()

        Me.CjComboBox1.Items.Clear()

        Dim cText As String, cs_zd As String
        Dim nIndex As Integer = -1 'SelectIndex - 1
        ' This builds 90 candidates with two-digit suffixes; for example, li_a = 7 gives prefix &
        ' "07".
        For li_a As Integer = 1 To 90

            If li_a <= 9 Then
                cText = "0" & li_a.ToString
            Else
                cText = li_a.ToString
            End If

            cs_zd = Me.zc_Zdmc_pre & cText

            Me.CjComboBox1.Items.Add(cs_zd)

            If cs_zd = Me.zc_zdmc Then
                ' Items are added in loop order from index 0, so the match sits at li_a - 1.
                nIndex = li_a - 1
            End If

        Next

        ' A current identifier outside the generated range, such as one ending "99", is appended
        ' so it can still be shown as selected.
        If nIndex < 0 Then

            If Me.zc_zdmc IsNot Nothing AndAlso Me.zc_zdmc <> "" Then

                Me.CjComboBox1.Items.Add(Me.zc_zdmc)
                nIndex = Me.CjComboBox1.Items.Count - 1

            End If

        End If

        If nIndex >= 0 Then

            Me.CjComboBox1.SelectedIndex = nIndex

        End If
    End Sub
    Private Function z_ZdmcCheck() As Boolean
        
        Dim cs_zdNew As String
        cs_zdNew = Me.CjComboBox1.Text.Trim
        If Me.zc_zdmc = cs_zdNew Then
            Return True
        End If

        Dim cFind As String
        Dim oRows() As DataRow

        ' Single quotes are doubled to escape them in the Select expression. The search covers the
        ' whole underlying table, not only the rows the view exposes.
        cFind = "sx_zd = '" & cs_zdNew.Replace("'", "''") & "'"
        oRows = Me.zo_Wj1bView.Table.Select(cFind)

        If Not oRows Is Nothing AndAlso oRows.Length > 0 Then
            MessageBox.Show("当前选择的‘字段标识’在本项目中已经被其它字段占用，需重新选择！", "提示")
            Return False
        End If

        If dllLihe_cj.modSxAutoValue.GetEnuValue("", cs_zdNew) = dllLihe_cj.modSxAutoValue.enuAutoValueSx.无 Then

        Else
            MessageBox.Show("当前选择的‘字段标识’由本软件专用于自动赋值的字段，需重新选择！", "提示")
            Return False
        End If

        ' With the five-character prefix, this limit leaves three characters for the suffix.
        If cs_zdNew.Length > 8 Then
            MessageBox.Show("‘字段标识’的字符数量不能大于 8 ！", "提示")
            Return False
        End If

        Return dllCommon_cj.namFiles.FNameOk(cs_zdNew, 0, True)

    End Function
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click

        Dim cs_zdNew As String
        cs_zdNew = Me.CjComboBox1.Text.Trim
        ' An unchanged choice closes the form without validation and without calling z_close(1).
        If Me.zc_zdmc = cs_zdNew Then
            Me.Close()
            Return
        End If

        If Me.z_ZdmcCheck = False Then
            Return
        End If

        Me.zc_zdmc = cs_zdNew
        Me.z_close(1)

    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.SelectedIndexChanged

    End Sub

    Private Sub CjComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.TextChanged

        ' If an edit removes or alters the prefix, or leaves fewer than five characters, the text
        ' reverts to the stored identifier.
        If Me.CjComboBox1.Text.Length < 5 OrElse Me.CjComboBox1.Text.Substring(0, 5) <> Me.zc_Zdmc_pre Then
            MessageBox.Show("字段名称的前缀必须是 " & Me.zc_Zdmc_pre, "提示", MessageBoxButtons.OK)
            Me.CjComboBox1.Text = Me.zc_zdmc
        End If

    End Sub
End Class
