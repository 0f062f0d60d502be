' The program's own dialog forFlEdit (missing from the tree), written from its callers
' (forFileManager.z_FLCombo_CMStripOpening, forXxkXd.butFlSet_Click): edits the categories (wj2)
' of one table. Every change is written at once and mirrored into the caller's wj2 view;
' zl_IsEdited tells the caller to rebuild its category menus, CjCheckBox1 copies the categories
' to every table of the library on 确定 (claDatumBusi.CopyFltoAllXm).
Imports dllLihe_cj

''' <summary>
''' lstFl mirrors zo_Wj2View row by row: list index i is view row i. Each edit is written to the
''' database first, then to the view's table, and then the list is rebuilt from the view.
''' </summary>
Public Class forFlEdit
    Inherits dllLihe_cj2.for_Mod1

    Public zl_IsEdited As Boolean = False
    Private zo_Wj8RowV As DataRowView
    Private zc_Bmc As String
    Private zo_Wj2View As DataView
    ''' <summary>
    ''' At two characters a level, 18 allows nine levels, and butAdd_Click refuses any child whose
    ''' code would pass it.
    ''' </summary>
    Private Const zn_FlLen As Integer = 18      'wj2.wjfl 的长度，每级 2 位

    Public Sub New(ByVal nXxkbh As Integer, ByVal cTitle As String, ByVal cBmc As String, ByVal oWj2View As DataView, _
                   ByVal enXxkQx As Enums.XxkAccessQx, ByVal nXmQx As Enums.XmAccessQx)
        InitializeComponent()
        Me.Text = cTitle
        zc_Bmc = cBmc
        zo_Wj2View = oWj2View
        ' The library row found by nXxkbh is the target of every statement that z_Change and
        ' butDelete_Click run.
        zo_Wj8RowV = claDatumBusi.GetWj8RowV(dllLihe_cj2.modGloba2.shaWJ8_v, nXxkbh)
        ' Categories are part of the table's setup: full rights on the table are needed.
        Dim lCanEdit As Boolean = nXmQx >= Enums.XmAccessQx.全控 AndAlso enXxkQx >= Enums.XxkAccessQx.读写
        panEdit.Enabled = lCanEdit
        CjCheckBox1.Enabled = lCanEdit AndAlso cBmc <> "998"
        If Not lCanEdit Then labNote.Text = "当前用户对本数据表没有‘完全’操作权限，只能浏览分类。"
        z_ListInit(0)
    End Sub

    ''' <summary>
    ''' Indents each name by its code's length ("01" two spaces, "0101" four), while "" and "zzzzzz"
    ''' stay flush left. nIndex is clamped, so -1 selects the first item and an index past the end
    ''' selects the last; an empty view leaves nothing selected.
    ''' </summary>
    Private Sub z_ListInit(ByVal nIndex As Integer)
        lstFl.Items.Clear()
        For Each oRowV As DataRowView In zo_Wj2View
            Dim cWjfl As String = oRowV("wjfl").ToString.Trim
            lstFl.Items.Add(If(cWjfl = "zzzzzz", "", Space(cWjfl.Length)) & oRowV("flsm").ToString.Trim)
        Next
        If lstFl.Items.Count > 0 Then lstFl.SelectedIndex = Math.Min(Math.Max(nIndex, 0), lstFl.Items.Count - 1)
    End Sub

    Private Function z_SeleRowV() As DataRowView
        If lstFl.SelectedIndex < 0 Then Return Nothing
        Return zo_Wj2View(lstFl.SelectedIndex)
    End Function

    ''' <summary>The nearest code that is a proper prefix of cWjfl ("" at the top level).</summary>
    Private Function z_UpWjfl(ByVal cWjfl As String) As String
        Dim cUp As String = ""
        For Each oRowV As DataRowView In zo_Wj2View
            Dim c As String = oRowV("wjfl").ToString.Trim
            If c <> "" AndAlso c.Length < cWjfl.Length AndAlso cWjfl.StartsWith(c) AndAlso c.Length > cUp.Length Then cUp = c
        Next
        Return cUp
    End Function

    Private Function z_IsFixed(ByVal cWjfl As String) As Boolean
        Return cWjfl = "" OrElse cWjfl = "zzzzzz"      '不分类型、废纸篓
    End Function

    Private Sub lstFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstFl.SelectedIndexChanged
        Dim oRowV As DataRowView = z_SeleRowV()
        If oRowV Is Nothing Then Return
        texFlsm.Text = oRowV("flsm").ToString.Trim
        Dim lFixed As Boolean = z_IsFixed(oRowV("wjfl").ToString.Trim)
        ' The fixed categories can still be renamed and can have siblings added beside them, but
        ' they cannot take children, be deleted or be moved.
        butAddChild.Enabled = Not lFixed
        butDelete.Enabled = Not lFixed
        butUp.Enabled = Not lFixed
        butDown.Enabled = Not lFixed
    End Sub

    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAddSame.Click, butAddChild.Click
        Dim cFlsm As String = z_CheckFlsm()
        If cFlsm Is Nothing Then Return
        Dim oRowV As DataRowView = z_SeleRowV()
        Dim cUp As String = ""
        ' With nothing selected, or when adding beside a fixed category, the new category goes to
        ' the top level (cUp "").
        If oRowV IsNot Nothing Then
            Dim cWjfl0 As String = oRowV("wjfl").ToString.Trim
            If sender Is butAddChild Then
                cUp = cWjfl0
            ElseIf Not z_IsFixed(cWjfl0) Then
                cUp = z_UpWjfl(cWjfl0)
            End If
        End If
        ' A parent of 16 characters can still take an 18-character child, but one of 18 cannot.
        If cUp.Length + 2 > zn_FlLen Then
            MessageBox.Show("分类的级数已达上限，不能再添加下级分类！", "提示")
            Return
        End If
        ' The first free two-digit number under the parent.
        Dim cWjfl As String, n As Integer = 1
        ' Searches the whole table, not just the view, so a code the view does not show is not
        ' reused; with "01" and "03" taken, the loop stops at "02".
        Do
            cWjfl = cUp & n.ToString("00")
            If zo_Wj2View.Table.Select("wjfl='" & cWjfl & "'").Length = 0 Then Exit Do
            n += 1
        Loop
        Dim cBkey As String = modUniqueId.UniqueStr()
        ' The name goes as the statement's parameter; the codes are made here. bmc comes last
        ' so that a bookmark table (998) is routed to the data set's own database.
        ' It sorts (flsx) under its parent, wherever that was moved.
        Dim cFlsx As String = If(cUp = "", "", zo_Wj2View.Table.Select("wjfl='" & cUp & "'")(0)("flsx").ToString.Trim) & cWjfl.Substring(cUp.Length)
        Dim cSql As String = "Insert Into Wj2 (wjfl, flsm, flsx, bkey, bmc) Values ('" & cWjfl & "', ?, '" & cFlsx & "', '" & _
                             cBkey.Replace("'", "''") & "', '" & zc_Bmc.Replace("'", "''") & "')"
        If Not z_Change(cSql, cFlsm) Then Return
        ' The local row is added only after the database accepts the insert, and AcceptChanges
        ' leaves it unchanged so the table keeps no pending edits.
        Dim oRow As DataRow = zo_Wj2View.Table.NewRow
        oRow("bmc") = zc_Bmc : oRow("wjfl") = cWjfl : oRow("flsm") = cFlsm : oRow("flsx") = cFlsx : oRow("bkey") = cBkey
        zo_Wj2View.Table.Rows.Add(oRow)
        zo_Wj2View.Table.AcceptChanges()
        ' Finds the new row by its code, since its position in the view is not known here, and
        ' reselects it.
        For nIndex As Integer = 0 To zo_Wj2View.Count - 1
            If zo_Wj2View(nIndex)("wjfl").ToString.Trim = cWjfl Then z_ListInit(nIndex) : Exit For
        Next
    End Sub

    Private Sub butRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butRename.Click
        Dim oRowV As DataRowView = z_SeleRowV()
        Dim cFlsm As String = z_CheckFlsm()
        ' An unchanged name writes nothing and leaves the list as it is.
        If oRowV Is Nothing OrElse cFlsm Is Nothing OrElse cFlsm = oRowV("flsm").ToString.Trim Then Return
        Dim cSql As String = "Update Wj2 Set flsm= ? Where bmc='" & zc_Bmc.Replace("'", "''") & "' AND bkey='" & _
                             oRowV("bkey").ToString.Trim.Replace("'", "''") & "'"
        If Not z_Change(cSql, cFlsm) Then Return
        Dim nIndex As Integer = lstFl.SelectedIndex
        oRowV("flsm") = cFlsm
        oRowV.Row.AcceptChanges()
        z_ListInit(nIndex)
    End Sub

    ''' <summary>上移/下移: the category changes places (flsx) with its neighbour under the same parent; the categories
    ''' under each go with it, their flsx starting with their parent's.</summary>
    Private Sub butMove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butUp.Click, butDown.Click
        Dim oRowV As DataRowView = z_SeleRowV()
        If oRowV Is Nothing OrElse z_IsFixed(oRowV("wjfl").ToString.Trim) Then Return
        Dim cWjfl As String = oRowV("wjfl").ToString.Trim, cUp As String = z_UpWjfl(cWjfl)
        Dim aSame As List(Of DataRowView) = zo_Wj2View.Cast(Of DataRowView).Where(Function(r) Not z_IsFixed(r("wjfl").ToString.Trim) AndAlso _
            r("wjfl").ToString.Trim.Length = cWjfl.Length AndAlso z_UpWjfl(r("wjfl").ToString.Trim) = cUp).ToList
        ' aSame holds the siblings in view order: codes of the same length with the same parent,
        ' fixed ones excluded. The neighbour is the one before or after; at either end nothing
        ' moves.
        Dim nOther As Integer = aSame.FindIndex(Function(r) r("wjfl").ToString.Trim = cWjfl) + If(sender Is butUp, -1, 1)
        If nOther < 0 OrElse nOther >= aSame.Count Then Return
        Dim cFlsx1 As String = oRowV("flsx").ToString.Trim, cFlsx2 As String = aSame(nOther)("flsx").ToString.Trim
        ' Swaps the two prefixes in every row under either category. With flsx "02" and "03",
        ' "0201" becomes "0301" and "03" becomes "02". Each row is written to the database before
        ' its local value changes.
        For Each oRow As DataRow In zo_Wj2View.Table.Select("flsx Like '" & cFlsx1 & "%' OR flsx Like '" & cFlsx2 & "%'")
            Dim cFlsx As String = oRow("flsx").ToString.Trim
            cFlsx = If(cFlsx.StartsWith(cFlsx1), cFlsx2 & cFlsx.Substring(cFlsx1.Length), cFlsx1 & cFlsx.Substring(cFlsx2.Length))
            If Not z_Change("Update Wj2 Set flsx= ? Where bmc='" & zc_Bmc.Replace("'", "''") & "' AND bkey='" & _
                            oRow("bkey").ToString.Trim.Replace("'", "''") & "'", cFlsx) Then Return
            oRow("flsx") = cFlsx
        Next
        zo_Wj2View.Table.AcceptChanges()
        For nIndex As Integer = 0 To zo_Wj2View.Count - 1
            If zo_Wj2View(nIndex)("wjfl").ToString.Trim = cWjfl Then z_ListInit(nIndex) : Exit For
        Next
    End Sub

    Private Sub butDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDelete.Click
        Dim oRowV As DataRowView = z_SeleRowV()
        If oRowV Is Nothing Then Return
        Dim cWjfl As String = oRowV("wjfl").ToString.Trim
        ' Any longer code that starts with this one is a descendant, so only a category without
        ' children can be deleted.
        For Each oRowV2 As DataRowView In zo_Wj2View
            If oRowV2("wjfl").ToString.Trim.Length > cWjfl.Length AndAlso oRowV2("wjfl").ToString.Trim.StartsWith(cWjfl) Then
                MessageBox.Show("该分类下还有下级分类，需先删除下级分类！", "提示")
                Return
            End If
        Next
        If MessageBox.Show("删除分类‘" & oRowV("flsm").ToString.Trim & "’？" & vbCrLf & "该分类下的记录将归入‘不分类型’。", "提示", _
                           MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return
        Dim cSql As String = "Delete From Wj2 Where bmc='" & zc_Bmc.Replace("'", "''") & "' AND bkey='" & _
                             oRowV("bkey").ToString.Trim.Replace("'", "''") & "'"
        If Not z_Change(cSql, Nothing) Then Return
        ' The records of the category go to "不分类型" (wjfl ""); bookmarks (998) keep theirs. A
        ' category without records changes no row, which is no error.
        If zc_Bmc <> "998" Then claDatumBusi.ChangeTable(zo_Wj8RowV, "Update wj1_" & zc_Bmc & " Set wjfl='' Where wjfl= ?", cWjfl)
        Dim nIndex As Integer = lstFl.SelectedIndex
        ' Afterwards the item before the deleted one is selected; z_ListInit clamps -1 to the
        ' first item.
        oRowV.Delete()
        zo_Wj2View.Table.AcceptChanges()
        z_ListInit(nIndex - 1)
    End Sub

    Private Function z_CheckFlsm() As String
        Dim cFlsm As String = texFlsm.Text.Trim
        If cFlsm = "" Then
            MessageBox.Show("需输入分类名称！", "提示")
            texFlsm.Focus()
            Return Nothing
        End If
        Return cFlsm
    End Function

    ''' <summary>Runs one statement (with its one parameter, or none); True when a row changed.</summary>
    Private Function z_Change(ByVal cSql As String, ByVal cPara As String) As Boolean
        Dim nResu As Integer
        If cPara Is Nothing Then
            nResu = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql)
        Else
            nResu = claDatumBusi.ChangeTable(zo_Wj8RowV, cSql, cPara)
        End If
        ' zl_IsEdited is set on any successful statement, so the caller rebuilds its menus even
        ' when the dialog is left without 确定.
        If nResu > 0 Then
            zl_IsEdited = True
            Return True
        End If
        MessageBox.Show("更新分类有误！可能是没有读写权限，或网络不通。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If CjCheckBox1.Checked Then
            If MessageBox.Show("本信息库所有项目（数据表）的分类都将替换为当前分类，是否继续？", "提示", _
                               MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return
            ' An empty string from CopyFltoAllXm means success; on error the dialog stays open so
            ' the user can retry or cancel.
            Dim cErr As String = claDatumBusi.CopyFltoAllXm(zo_Wj8RowV, zc_Bmc)
            If cErr <> "" Then
                MessageBox.Show("复制分类到所有项目有误！" & vbCrLf & cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            zl_IsEdited = True
        End If
        z_close(1)
    End Sub
End Class
