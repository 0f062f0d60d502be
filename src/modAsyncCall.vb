' Builds the information-library list on the main form's panel in two phases. z_ShowXxkNames runs
' first, inside ShowXxkLink. It loads the wj8 rows and adds one disabled label, plus a matching
' disabled item in shaXxkFlCMStrip, for each row. It also settles the current library number.
' ShowXxkLink then queues z_ShowXxkAddLink, which builds each row's drop-down menu and enables the
' label and item that get one. The label name suffix, the row position in shaWJ8_v and the strip
' item index all refer to the same row, so shaWJ8_v and the strip must not change between the two
' phases.
Imports dllLihe_cj
Imports dllLihe_cj2
Public Delegate Sub modAsyncCall_Delg(ByRef nShowXxkThreadId As Integer)
Public Class modAsyncCall
    ''' <summary>
    ''' This class only reads the value and passes it to the delegate.
    ''' </summary>
    Public Shared nShowXxkThreadId As Integer = 0
    Public Shared Sub ShowXxkLink()

        ' The labels must exist before the queued call looks them up by name. DoEvents lets them
        ' paint before the slower drop-down building starts.
        z_ShowXxkNames()
        System.Windows.Forms.Application.DoEvents()

        Dim oAsyncDeleg As modAsyncCall_Delg
        Dim oAsyncResu As System.IAsyncResult

        oAsyncDeleg = New modAsyncCall_Delg(AddressOf z_ShowXxkAddLink)
        ' Control.BeginInvoke runs it later on the UI thread, whose MainMdiForm holds the labels and menus.
        oAsyncResu = MainMdiForm.Panel1.BeginInvoke(oAsyncDeleg, nShowXxkThreadId)
    End Sub
    Public Shared Function z_ShowXxkNames() As Boolean

        modXxkCMStripAcce.DelMFormXxkList()
        modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
        ' When the view is Nothing, the method returns before the strip is cleared, so the old
        ' menu items stay.
        If modGloba2.shaWJ8_v Is Nothing Then
            Return False
        End If


        modGloba2.shaXxkFlCMStrip.Items.Clear()

        Dim nBh As Integer = 0

        Dim cDmmc As String = ""
        Dim cDmlj As String = ""
        Dim nTop As Integer = 18
        Dim nXxkbh_id As Integer = 0


        Dim nFirstBh As Integer = 0

        Dim nXxkbh_cur As Integer
        Dim bFindedCur As Boolean = False
        ' The file manager's wj8 row gives the current library when it has a wj5 row. Otherwise
        ' the stored CurXxkbh is used.
        If forFileMana_.zo_FileMana_cur Is Nothing OrElse forFileMana_.zo_FileMana_cur.wj5RowV Is Nothing Then
            nXxkbh_cur = claPubuni2.CurXxkbh
        Else
            nXxkbh_cur = forFileMana_.zo_FileMana_cur.Wj8RowV.Item("xxkbh")
        End If

        For Each oWj8Rowv As DataRowView In modGloba2.shaWJ8_v
            nBh = nBh + 1

            nXxkbh_id = oWj8Rowv.Item("xxkbh")

            cDmmc = oWj8Rowv.Item("xxkmc").ToString.Trim()
            cDmlj = oWj8Rowv.Item("xxklj").ToString.Trim()
            ' Remembers the first row's number as a fallback. With no rows it stays 0, and
            ' CurXxkbh then becomes 0.
            If nBh = 1 Then
                nFirstBh = oWj8Rowv.Item("xxkbh")
            End If
            If nXxkbh_id = nXxkbh_cur Then
                bFindedCur = True
            End If
            Dim olabCur As New cjLabel_a
            olabCur.z_New(claPubunit.cjFontSize + 2, claPubuni2.XxkLinkFontArgb, nXxkbh_id, cDmmc)
            ' Labels and items start disabled and are enabled only when z_ShowXxkAddLink builds a
            ' drop-down for them.
            olabCur.Enabled = False
            ' The suffix is the 1-based row position. z_ShowXxkAddLink subtracts 1 from it to find
            ' the row and the strip item.
            olabCur.Name = "MFormXxkList_" + nBh.ToString
            ' Labels sit 6 pixels apart from a start of 18. With labels 20 pixels high, the first
            ' is placed at 24 and the second at 50.
            nTop += 6
            olabCur.Location = New System.Drawing.Point(12, nTop)
            nTop = nTop + olabCur.Height
            MainMdiForm.Panel1.Controls.Add(olabCur)

            Dim oTsItem As New System.Windows.Forms.ToolStripMenuItem
            oTsItem.Name = modXxkCMStripCrea.z_XxkItemName(nXxkbh_id)
            oTsItem.Text = cDmmc
            oTsItem.Enabled = olabCur.Enabled
            modGloba2.shaXxkFlCMStrip.Items.Add(oTsItem)
        Next
        If bFindedCur = False Then
            claPubuni2.CurXxkbh = nFirstBh
        End If

        If claPubuni2.XxkLinkShow = 1 Then

        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs on the UI thread through Control.BeginInvoke.
    ''' </summary>
    Public Shared Sub z_ShowXxkAddLink(ByRef nShowXxkThreadId As Integer)
        Control.CheckForIllegalCrossThreadCalls = False

        Dim nDex As Integer

        Dim oLabel As System.Windows.Forms.Label
        Dim oMFormXxkList As System.Data.DataRowView
        Dim Name_Label As String
        Dim oTheCtrol As System.Windows.Forms.Control

        ' The status label is shown while menus are built and removed after the loop.
        oLabel = modNoWaitMess.ShowMess("更新信息库链接表，正在查找可以调用的项目 ...", MainMdiForm.Panel1)

        For Each oTheCtrol In MainMdiForm.Panel1.Controls
            Name_Label = oTheCtrol.Name
            ' Only list labels match this test; the status label and other panel controls are
            ' skipped.
            If oTheCtrol.Name.StartsWith("MFormXxkList_", StringComparison.CurrentCultureIgnoreCase) Then
                ' For example, "MFormXxkList_3" gives nDex 3, which selects view row 2 and strip
                ' item 2.
                nDex = Val(oTheCtrol.Name.Substring("MFormXxkList_".Length))
                oMFormXxkList = modGloba2.shaWJ8_v.Item(nDex - 1)

                Dim strAsioType As String = ""
                Dim nTkXxkField_l As Integer = 0
                Dim oDropMenu As ContextMenuStrip = modXxkCMStripCrea.CreaXmFl_CMStrip(strAsioType, oMFormXxkList, claPubunit.cjFontSize, nTkXxkField_l)
                If oDropMenu Is Nothing Then
                    CType(oTheCtrol, cjLabel_a).Enabled = False
                Else
                    CType(oTheCtrol, cjLabel_a).Enabled = True
                    CType(modGloba2.shaXxkFlCMStrip.Items.Item(nDex - 1), System.Windows.Forms.ToolStripMenuItem).DropDown = oDropMenu
                End If
                modGloba2.shaXxkFlCMStrip.Items(nDex - 1).Enabled = CType(oTheCtrol, cjLabel_a).Enabled
            End If
        Next
        MainMdiForm.Panel1.Controls.Remove(oLabel)
        Return

    End Sub
End Class
