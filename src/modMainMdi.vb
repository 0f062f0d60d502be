' Shared helpers for the main MDI form switch toolbar items on or off, compute a button's width
' ratio, and build the panel labels with a matching context-menu item for each row of
' modGloba2.shaWJ8_v. The label builder clears the shared menu and the previous list first, then
' lays the labels out in columns. If claPubuni2.CurXxkbh matches no row, it falls back to the
' first row's number.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports dllLihe_cj
Imports dllLihe_cj2
Imports System.IO

Friend Class modMainMdi

    '// 控制按钮及菜单是允许
    Public Shared Sub EnableSet(ByVal nEnum As Integer, ByVal lEnabled As Boolean)
        Dim iIndex As Int32
        ' Only case 1 acts: TMDeal and every ToolStrip1 item whose upper-cased name starts with
        ' TB2 are enabled when lEnabled is False and disabled when it is True; other values do
        ' nothing.
        Select Case nEnum
            Case 1 '// EnableType_Compress     '数据库压缩改至SS1.M
                MainMdiForm.TMDeal.Enabled = Not lEnabled    '压编
                For iIndex = 0 To (MainMdiForm.ToolStrip1.Items.Count - 1)
                    Dim strTemp As String = MainMdiForm.ToolStrip1.Items(iIndex).Name.ToUpper
                    If strTemp.Substring(0, 3) = "TB2" Then
                        MainMdiForm.ToolStrip1.Items(iIndex).Enabled = Not lEnabled
                    End If
                Next
            Case 2
        End Select
    End Sub

    Public Shared Function z_SysSizeLarge(ByVal oButton As System.Windows.Forms.Button, _
                                   ByVal nNormWidth As Integer) As Integer
        '--------------------------------------------------------------------------------------
        Dim nWidth As Integer
        Dim nSizeChang As Integer
        Dim nStandSizeWidth As Integer
        '--------------------------------------------------------------------------------------

        nStandSizeWidth = 96
        nWidth = oButton.Width

        ' The result is 100 plus the width difference as a percent of the current width, so width
        ' 120 with norm 96 gives 100 + Round(24*100/120) = 120.
        nSizeChang = 100 + (Math.Round((nWidth - nNormWidth) * 100 / nWidth, 0))
        Return nSizeChang
    End Function
    '------------------------------------------------------------------------------------


    Public Shared Sub z_ShowXxkNames(ByVal oPanBj As Panel)
        '----------------------------------------------------------------------------
        Dim iIndex As Integer = 0
        Dim cKjName As String
        Dim strLwjlj As String
        Dim strWjlj As String
        Dim iPosX As Integer
        Dim iPosY As Integer
        Dim nWidth As Integer
        Dim ctlOther As System.Windows.Forms.Control
        Dim iOther As Integer
        Dim iXxkbh As Integer
        Dim strxxk As String
        Dim nMFormXxkList_Xxkbh As Integer = 0 '单页显示的话为文件在文件列表之中的位置；多页显示为教研文件夹编号
        Dim blnCurLabClicked As Boolean
        Dim iLineInterval As Integer
        '============================
        Dim cjLable As cjLabel_a
        '============================
        Dim drcvRow As DataRowView
        Dim tsmiXxkItem As ToolStripMenuItem


        ' With no source view, nothing is cleared, so the old labels and menu items remain.
        If modGloba2.shaWJ8_v Is Nothing Then Exit Sub

        modGloba2.shaXxkFlCMStrip.Items.Clear()
        modXxkCMStripAcce.DelMFormXxkList()

        strxxk = ","
        strWjlj = ""
        cKjName = ""
        iLineInterval = 18
        iPosY = iLineInterval
        iPosX = 12
        iOther = 123
        strLwjlj = ""
        iXxkbh = 0
        blnCurLabClicked = False
        For Each drcvRow In modGloba2.shaWJ8_v
            iIndex = iIndex + 1
            nMFormXxkList_Xxkbh = CInt(drcvRow("xxkbh"))
            cKjName = drcvRow("xxkmc").ToString.Trim
            strWjlj = drcvRow("xxklj").ToString.Trim
            ' The first row's number is kept as the fallback current value, and its path seeds
            ' strLwjlj for the group-gap comparison.
            If iIndex = 1 Then
                iXxkbh = CInt(drcvRow("xxkbh"))
                strLwjlj = strWjlj
            End If
            If nMFormXxkList_Xxkbh = claPubuni2.CurXxkbh Then
                blnCurLabClicked = True
            End If

            cjLable = New cjLabel_a
            cjLable.z_New(claPubunit.cjFontSize + 2, claPubuni2.XxkLinkFontArgb, nMFormXxkList_Xxkbh, cKjName)
            cjLable.Name = "MFormXxkList_" & iIndex.ToString
            iPosY = iPosY + 6
            ' A label that would pass the panel's bottom starts a new column at the top, shifted
            ' right by the widest label so far plus 12; with iOther 123, x moves from 12 to 147.
            If iPosY + cjLable.Height + 3 > oPanBj.Height Then
                iPosY = iLineInterval + 6
                iPosX = iPosX + iOther + 12
            End If
            Dim bJod As Boolean = False
            ' A gap of two thirds of a label height (20 for a 30-pixel label) is added when web
            ' and non-web paths alternate, or when consecutive web paths differ in directory;
            ' strLwjlj then tracks the new group.
            If modLiheJudge.IsWebPath(strLwjlj) <> modLiheJudge.IsWebPath(strWjlj) Then
                bJod = True
            ElseIf (modLiheJudge.IsWebPath(strWjlj)) AndAlso (System.IO.Path.GetDirectoryName(strLwjlj) <> System.IO.Path.GetDirectoryName(strWjlj)) Then
                bJod = True
            End If
            If bJod Then
                iPosY = iPosY + Int(cjLable.Height * 2 / 3)
                strLwjlj = strWjlj
            End If
            cjLable.Location = New Point(iPosX, iPosY)
            iPosY = iPosY + cjLable.Height
            If claPubuni2.XxkLinkShow = 0 Then cjLable.Visible = False
            oPanBj.Controls.Add(cjLable)

            If cjLable.Width > iOther Then iOther = cjLable.Width

            tsmiXxkItem = New ToolStripMenuItem
            tsmiXxkItem.Name = "Xxk" & nMFormXxkList_Xxkbh.ToString.Trim
            tsmiXxkItem.Text = cKjName.Trim
            tsmiXxkItem.Enabled = cjLable.Enabled
            modGloba2.shaXxkFlCMStrip.Items.Add(tsmiXxkItem)
        Next
        modXxkCMStripCrea.TSMItemWidthSet(modGloba2.shaXxkFlCMStrip)
        ' If no row matched the current number, the first row's number becomes current, or 0 when
        ' the view had no rows.
        If Not blnCurLabClicked Then
            claPubuni2.CurXxkbh = iXxkbh
        End If
    End Sub


End Class
