''' <summary>
''' Shows a check grid loaded with the given field-definition view, with the given field names
''' pre-ticked. On confirm, when the constructor flag is 1, the total-score field must be ticked
''' before the form closes with result 1; any other flag closes at once. Resizing keeps the grid
''' height tied to the splitter distance.
''' </summary>
Public Class forSxSele
    Dim zo_Wj1bView As DataView '不排序的视图 
    Dim zn_Flag As Integer
    Public Sub New(ByVal oWj1bView As DataView, _
                   ByVal aZdmc() As String, ByVal nFlag As Integer) 'oWj1bView(不排序)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.zn_Flag = nFlag

        Me.CjCheckGrid1.z_Load(oWj1bView)
        Me.CjCheckGrid1.z_CheckSet(aZdmc)

        ' Kept so the confirm check can look up the WJ1_I81 definition row by its sx_zd value.
        zo_Wj1bView = oWj1bView

    End Sub

    Private Sub forSxSele_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        If Me.zn_Flag = 1 Then
            If Not Me.z_ChecWj1_I81() Then Exit Sub
        End If
        Me.z_close(1)
    End Sub

    Private Function z_ChecWj1_I81() As Boolean
        'WJ1_I81: 总分
        '转换条件：必须选择“总分”
        '
        Dim bResu As Boolean = False
        ' When the view has no WJ1_I81 row the check passes; otherwise it passes only if that name
        ' is among the ticked names, compared upper-cased, so "wj1_i81" also matches.
        Dim oSyRowV As DataRowView = claDatumBusi.GetRowView(Me.zo_Wj1bView, "sx_zd", "WJ1_I81")
        If oSyRowV IsNot Nothing Then
            Dim aZdmc() As String = Me.CjCheckGrid1.z_CheckedZdmc
            If aZdmc IsNot Nothing AndAlso aZdmc.Length > 0 Then
                Dim k As Integer
                For k = 0 To aZdmc.Length - 1
                    If aZdmc(k).ToUpper = "WJ1_I81" Then
                        bResu = True : Exit For
                    End If
                Next
            End If
        Else
            bResu = True
        End If

        If bResu = False Then
            ' A failed check only happens when the row was found, so its trimmed sx_mc display
            ' name is shown here.
            MessageBox.Show("必须选中" + "‘" + oSyRowV.Item("sx_mc").trim + "’项", "提示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
        Return bResu
    End Function

    Private Sub forSxSele_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.CjCheckGrid1.Height = Me.SpliForm.SplitterDistance - 37
    End Sub
End Class
