' Builds readable descriptions of a search and maintains the saved-search menu. GetJsfwms names
' the searched library, item and category. GetJstjms walks a condition view made by CreaSCondiView
' and filled by AddSCondiTable, describing each row through GetStrSear or GetGxysf, and GetJsms_jh
' joins the two parts with "→". CreaJsjlStrip fills the drop-down shared by MainMdiForm.M1WJGLQ
' and TD1WJGLQ from the SearRecno table, and the FrashJsjlStrip overloads move or insert items at
' its top. Each menu item carries its record's uniquekey as its Name, which the click handler
' stores before opening the file manager.
Imports dllLihe_cj
Imports dllCommon_cj
Imports dllLihe_cj2

Public Class modSearCondi
    ''' <summary>
    ''' Longest menu text kept whole. GetLimitText cuts longer text to 107 characters plus " ...",
    ''' so the result is also 111 long; for example, a 150-character description becomes 111.
    ''' </summary>
    Private Const zc_MaxLen As Integer = 111

    ''' <summary>
    ''' 注意：已自动去空格。
    ''' </summary>
    ''' <param name="oSearRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetJsfwms(ByVal oSearRow As DataRow) As String
        Dim nXxkbh As Integer
        Dim cBmc As String
        Dim cWjfl As String

        nXxkbh = CInt(oSearRow("Xxkbh"))
        cBmc = oSearRow("Bmc").Trim
        cWjfl = oSearRow("Wjfl").Trim
        Return GetXxkXmFl_mc(nXxkbh, cBmc, cWjfl)
    End Function

    ''' <summary>
    ''' 获取建申条件描述。日期降序排序。
    ''' </summary>
    ''' <param name="oSCondiView"></param>
    ''' <param name="arrSxmc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetJstjms(ByVal oSCondiView As DataView, ByVal arrSxmc As String()) As String
        Dim cResult As String   '建申条件描述。
        Dim cGxysf As String    '关系运算符。
        Dim nJsgx As Integer    '建申关系。
        Dim cJszd1 As String    '检索字段。
        Dim nSxsz As Integer    '属性设置的索引。

        GetJstjms = ""

        ' An empty view, or a first row whose jstj is 0 or less (as the blank AddSCondiTable
        ' overload sets it), yields an empty description.
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then Exit Function
        '检索条件为0，即没有添加建申条件，不加。
        If oSCondiView(0)("jstj") <= 0 Then Exit Function

        cResult = "" : cJszd1 = ""
        ' nSxsz is the row's position, and cJszd1 holds the previous row's field name as printed.
        ' GetStrSear and GetGxysf compare against it, so a field repeated in consecutive rows is
        ' named only once.
        nSxsz = -1
        For Each oDataRowView As DataRowView In oSCondiView
            nSxsz += 1
            Dim cJszd As String
            Dim cJsnr1 As String
            Dim cJsnr2 As String

            '检索字段。
            cJszd = oDataRowView("jszd").Trim
            '检索内容1。
            cJsnr1 = oDataRowView("jsnr1").Trim
            '检索内容2。
            cJsnr2 = oDataRowView("jsnr2").Trim
            '建申关系。
            nJsgx = CInt(oDataRowView("jsgx"))
            '第一个检索条件就是它了。不必判断，当然也不会有逻辑运算符。
            If nSxsz = 0 Then
                ' Empty fields, fields starting with WJ1_C, and the RQSJ field are described as
                ' text searches; every other field is described as a comparison or range.
                If cJszd = "" OrElse cJszd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) OrElse cJszd.ToUpper = "RQSJ" Then
                    cGxysf = GetStrSear(nJsgx, cJszd1, arrSxmc(nSxsz), cJsnr1, cJsnr2)
                    cResult = cGxysf
                Else
                    cGxysf = GetGxysf(nJsgx, cJszd1, arrSxmc(nSxsz), cJsnr1, cJsnr2, cJszd)
                    cResult = cGxysf
                End If
            Else
                '如果是第二或以后个的，则要分析逻辑运算符。
                Dim cLogiSymbol As String
                '建申条件 >0时，要建立逻辑运算符。
                If oDataRowView("jstj") > 0 Then
                    ' No connector is added before the first non-empty fragment. After that, jstj
                    ' 1 joins with " [或] " and any larger jstj joins with " [和] ".
                    If cResult = "" Then
                        cLogiSymbol = ""
                    ElseIf oDataRowView("jstj") = 1 Then
                        '“前面所有的条件” 或 当前添加的文件检索条件
                        cLogiSymbol = " [或] "
                    Else
                        cLogiSymbol = " [和] "
                    End If
                Else
                    ' The first later row with jstj 0 or less ends the description, and any rows
                    ' after it are ignored.
                    Exit For
                End If

                If cJszd = "" OrElse cJszd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) OrElse cJszd.ToUpper = "RQSJ" Then
                    cGxysf = GetStrSear(nJsgx, cJszd1, arrSxmc(nSxsz), cJsnr1, cJsnr2)
                Else
                    cGxysf = GetGxysf(nJsgx, cJszd1, arrSxmc(nSxsz), cJsnr1, cJsnr2, cJszd)
                End If

                ' Empty fragments, such as GetGxysf's result for a jsgx outside 0 to 6, add
                ' neither text nor a connector.
                If cGxysf <> "" Then
                    cResult &= cLogiSymbol & cGxysf
                End If

            End If

            '如果没有选择字段，则改为全文检索。
            '也有名称为“全文检索”的字段。
            If cJszd = "" OrElse cJszd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                ' Stores the name the way GetStrSear prints it for empty and WJ1_C fields, so the
                ' next row's comparison matches. RQSJ and comparison fields keep their arrSxmc
                ' entry.
                cJszd1 = GetSxmc(nJsgx, arrSxmc(nSxsz))
            Else
                cJszd1 = arrSxmc(nSxsz)
            End If
        Next

        If cResult <> "" Then
            GetJstjms &= "（" & cResult & "）"
        End If

    End Function

    ''' <summary>
    ''' 获取“检索条件描述”。
    ''' </summary>
    ''' <param name="cJsfwms"></param>
    ''' <param name="cJstjms"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetJsms_jh(ByVal cJsfwms As String, ByVal cJstjms As String) As String
        If cJstjms Is Nothing OrElse cJstjms = "" Then
            Return cJsfwms
        Else
            Return cJsfwms & "→" & cJstjms
        End If
    End Function

    ''' <summary>
    ''' 获取信息库、项目和分类的名称。
    ''' </summary>
    Private Shared Function GetXxkXmFl_mc(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String) As String
        Dim cResult As String = ""
        Dim cXmFl As String
        Dim oLabel_a As cjLabel_a

        oLabel_a = modXxkCMStripAcce.GetLabel_a(nXxkbh)
        If oLabel_a Is Nothing Then Return ""

        Dim oXmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip
        oXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip Is Nothing Then Return ""

        cXmFl = ""
        If oXmFlCMStrip IsNot Nothing Then
            For Each oItem As Object In oXmFlCMStrip.Items
                ' Comparing type names accepts only items whose exact type is ToolStripMenuItem,
                ' so separators and derived item types are skipped.
                If oItem.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                    Dim oMenuItem As ToolStripMenuItem = CType(oItem, ToolStripMenuItem)
                    If oMenuItem.Enabled Then
                        Dim cItemBmc As String = oMenuItem.Name.Substring(2)
                        If cItemBmc = cBmc Then
                            cXmFl &= "→" & oMenuItem.Text.Trim
                            Dim oWjflRows As DataRow()
                            Dim cFilter As String
                            Dim oWj2View As DataView = modXxkCMStripAcce.GetWj2View(oXmFlCMStrip, cBmc)
                            cFilter = "wjfl='" & cWjfl & "'"
                            ' Select runs on the underlying table, so a row filter on the view
                            ' from GetWj2View does not narrow this lookup.
                            oWjflRows = oWj2View.Table.Select(cFilter)
                            If oWjflRows Is Nothing OrElse oWjflRows.Length <= 0 Then
                                Exit For
                            End If
                            cXmFl += "→" + oWjflRows(0)("flsm").Trim
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        If cXmFl <> "" Then
            cResult = oLabel_a.Label1.Text.Trim & cXmFl
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' A cJsnr2 of "True" wraps the text as "Not(...)". The mapped field name and "→ " go in front
    ''' only when the name differs from the previous row's; for example, an empty field with jsgx 0,
    ''' text "abc" and previous name "" gives "全文检索→ abc".
    ''' </summary>
    Private Shared Function GetStrSear(ByVal nJsgx As Integer, ByVal cSxmc_pre As String, ByVal cSxmc_cur As String, _
                                      ByVal cJsnr1 As String, ByVal cJsnr2 As String) As String
        Dim cSxmc As String
        Dim cResult As String

        If cJsnr2 = "True" Then
            cResult = "Not(" & cJsnr1 & ")"
        Else
            cResult = cJsnr1
        End If

        cSxmc = GetSxmc(nJsgx, cSxmc_cur)
        If cSxmc_pre <> cSxmc Then
            cResult = cSxmc & "→ " & cResult
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' Only an empty name or "全文检索" is replaced. In that case jsgx 0, 1, 2, 10, 11 or 12 picks the
    ''' name and any other code gives an empty string.
    ''' </summary>
    Private Shared Function GetSxmc(ByVal nJsgx As Integer, ByVal cSxmc As String) As String
        Dim cResult As String = cSxmc

        If cResult = "" OrElse cResult = "全文检索" Then
            Select Case nJsgx
                Case 1
                    cResult = "字段＋备注"
                Case 2
                    cResult = "字段＋附件"
                Case 0
                    cResult = "全文检索"
                Case 11
                    cResult = "备注"
                Case 12
                    cResult = "附件"
                Case 10
                    cResult = "字段"
                Case Else
                    cResult = ""
            End Select
        End If
        Return cResult
    End Function

    ''' <summary>The relation names of the condition inputs, in jsgx order (0 to 5 as in GetGxysf, 6 a range).</summary>
    Public Shared ReadOnly za_JsgxMc As Object() = {"大于等于", "小于等于", "等于", "不等于", "大于", "小于", "介于"}

    ''' <summary>
    ''' jsgx 0 to 5 index the operator array, 6 means a range of the two inputs, and any other value
    ''' gives an empty string. The field name is printed only when it differs from the previous
    ''' row's.
    ''' </summary>
    Private Shared Function GetGxysf(ByVal nJsgx As Integer, ByVal cSxmc_pre As String, ByVal cSxmc_cur As String, _
                                    ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal cZdmc As String) As String
        Dim arrGxysf As String()
        Dim cResult As String = ""

        arrGxysf = New String(6) {}
        arrGxysf(0) = ">= "
        arrGxysf(1) = "<= "
        arrGxysf(2) = "＝ "
        arrGxysf(3) = "<> "
        arrGxysf(4) = "> "
        arrGxysf(5) = "< "

        If nJsgx >= 0 AndAlso nJsgx <= 6 Then
            ' Range ends are put in order before printing: WJDJ values by their position among the
            ' Enums.Wjdj names, WJ1_I fields by Val, and every other field by CDate, so those
            ' inputs must be date text. For example, WJ1_I inputs "9" and "3" under a new name A
            ' give "3 <=A<= 9", or "3～9" when the name repeats.
            If nJsgx = 6 Then
                Dim cMin As String
                Dim cMax As String

                If cZdmc.ToUpper = "WJDJ" Then
                    Dim arrNames As String() = [Enum].GetNames(GetType(Enums.Wjdj))
                    Dim nIndex1 As Integer = Array.IndexOf(arrNames, cJsnr1)
                    Dim nIndex2 As Integer = Array.IndexOf(arrNames, cJsnr2)
                    If nIndex1 <= nIndex2 Then
                        cMin = cJsnr1
                        cMax = cJsnr2
                    Else
                        cMin = cJsnr2
                        cMax = cJsnr1
                    End If
                ElseIf cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                    If Val(cJsnr1) <= Val(cJsnr2) Then
                        cMin = cJsnr1
                        cMax = cJsnr2
                    Else
                        cMin = cJsnr2
                        cMax = cJsnr1
                    End If
                ElseIf CDate(cJsnr1) <= CDate(cJsnr2) Then
                    cMin = cJsnr1
                    cMax = cJsnr2
                Else
                    cMin = cJsnr2
                    cMax = cJsnr1
                End If

                If cSxmc_cur <> cSxmc_pre Then
                    cResult = cMin & " <=" & cSxmc_cur & "<= " & cMax
                Else
                    cResult = cMin & "～" & cMax
                End If
            ElseIf cSxmc_cur <> cSxmc_pre Then
                cResult = cSxmc_cur & arrGxysf(nJsgx) & cJsnr1
            Else
                cResult = arrGxysf(nJsgx) & cJsnr1
            End If
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' 获取检索记录菜单项。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Sub CreaJsjlStrip()
        Dim cSqlstr As String
        Const cJsjlTableName As String = "SearRecno"
        Dim oSearRecnoTable As DataTable

        Dim oJsjlStrip As modXxkCMStripCrea.claXxkCMStrip
        Dim nXxkCMStrip As Integer

        Dim cJsms_jh As String
        Dim oToolStripDropDownItem As ToolStripMenuItem

        '日期降序排序。
        cSqlstr = "Select jsfwms, jstjms, uniquekey From " & cJsjlTableName & " Order By CreaDate Desc"

        oSearRecnoTable = claDatumBusi.GetJlTable(cJsjlTableName, cSqlstr)
        '如果没有检索记录。
        If oSearRecnoTable Is Nothing OrElse oSearRecnoTable.Rows.Count = 0 Then
            '检索设置。
            MainMdiForm.M1WJGLQ.DropDown = New ToolStripDropDownMenu
            ' Both menu entries share one drop-down object, so changes made through M1WJGLQ, as in
            ' FrashJsjlStrip, also appear under TD1WJGLQ.
            MainMdiForm.TD1WJGLQ.DropDown = MainMdiForm.M1WJGLQ.DropDown
            '退出子程序。
            Exit Sub
        End If

        nXxkCMStrip = 0
        oJsjlStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nXxkCMStrip)
        For I As Integer = 0 To oSearRecnoTable.Rows.Count - 1
            If oSearRecnoTable.Rows(I)("jstjms").Trim = "" Then
                cJsms_jh = oSearRecnoTable.Rows(I)("jsfwms").Trim
            Else
                '为了能在点击事件中获得信息。
                cJsms_jh = oSearRecnoTable.Rows(I)("jsfwms").Trim + "→" + oSearRecnoTable.Rows(I)("jstjms").Trim
            End If

            oToolStripDropDownItem = GetNewItem(cJsms_jh, oSearRecnoTable.Rows(I)("uniquekey").ToString.Trim)

            oJsjlStrip.Items.Add(oToolStripDropDownItem)
        Next

        MainMdiForm.M1WJGLQ.DropDown = oJsjlStrip
        MainMdiForm.TD1WJGLQ.DropDown = MainMdiForm.M1WJGLQ.DropDown
    End Sub

    Private Shared Sub JsjlStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oToolStripMenuItem As ToolStripMenuItem

        oToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' The item's Name is the saved search's uniquekey, set by GetNewItem, and it is stored
        ' globally before the file manager opens.
        modGloba2.shaSearUnique = oToolStripMenuItem.Name
        OpenWjglq()
    End Sub

    Public Shared Sub OpenWjglq()
        ' When the file manager already has a library row and an item row, it is switched again to
        ' the same library, item and category. Otherwise it is shown as a child of the main MDI
        ' form.
        If My.Forms.forFileManager.Wj8RowV IsNot Nothing AndAlso My.Forms.forFileManager.wj5RowV IsNot Nothing Then
            '继续打开文件。
            My.Forms.forFileManager.z_ChangeXxk(My.Forms.forFileManager.Wj8RowV("xxkbh"), My.Forms.forFileManager.wj5RowV("bmc").Trim, My.Forms.forFileManager.zc_Wjfl)
        Else
            My.Forms.forFileManager.MdiParent = MainMdiForm
            My.Forms.forFileManager.Show()
        End If
    End Sub

    Private Shared Function GetLimitText(ByVal cText As String) As String
        If cText.Length > zc_MaxLen Then
            GetLimitText = cText.Substring(0, 107) & " ..."
        Else
            GetLimitText = cText
        End If
    End Function

    Private Shared Function GetNewItem(ByVal cJsms_jh As String, ByVal cUniquekey As String) As ToolStripMenuItem
        Dim cText As String

        '如果超过一定长度，则省略。
        cText = GetLimitText(cJsms_jh)

        GetNewItem = New ToolStripMenuItem(cText, Nothing, AddressOf JsjlStrip_Click, cUniquekey)
    End Function

    ''' <summary>
    ''' 如果检索记录已存在，则刷新，如用户在前面点选的检索记录。
    ''' </summary>
    ''' <param name="cUniqueKey"></param>
    ''' <returns>原位置。如第二个，也就是1。-1表示菜单项不存在。</returns>
    ''' <remarks></remarks>
    Public Shared Function FrashJsjlStrip(ByVal cUniqueKey As String) As Integer
        Dim nIndex As Integer
        Dim oToolStripItem As ToolStripItem
        Dim oToolStripDropDown As ToolStripDropDown

        oToolStripDropDown = MainMdiForm.M1WJGLQ.DropDown
        oToolStripItem = oToolStripDropDown.Items.Item(cUniqueKey)
        '如果菜单项已被删除。
        If oToolStripItem Is Nothing Then Return -1

        nIndex = oToolStripDropDown.Items.IndexOf(oToolStripItem)
        '如果是第一条，不必动。
        If nIndex = 0 Then Return nIndex
        Dim oToolStripMenuItem As ToolStripMenuItem

        oToolStripMenuItem = New ToolStripMenuItem(oToolStripItem.Text, Nothing, AddressOf JsjlStrip_Click, oToolStripItem.Name)
        oToolStripDropDown.Items.Remove(oToolStripItem)
        oToolStripDropDown.Items.Insert(0, oToolStripMenuItem)
        '原位置。
        Return nIndex
    End Function

    ''' <summary>
    ''' Items are removed from the end until at most 19 remain, so the menu holds at most 20 after
    ''' the insert; for example, 23 items lose their last 4. Unlike the one-argument overload, no
    ''' lookup by key is made.
    ''' </summary>
    Public Shared Sub FrashJsjlStrip(ByVal cUniqueKey As String, ByVal cJsfwms As String, ByVal cJstjms As String)
        Dim oToolStripItem As ToolStripItem
        Dim oToolStripDropDown As ToolStripDropDown
        Dim nItemCount As Integer

        oToolStripDropDown = MainMdiForm.M1WJGLQ.DropDown

        '如果达到20个，则删除第20个及以后的条目。
        nItemCount = oToolStripDropDown.Items.Count
        While nItemCount >= 20
            oToolStripDropDown.Items.RemoveAt(nItemCount - 1)
            nItemCount -= 1
        End While

        Dim cJsms_jh As String

        cJsms_jh = GetJsms_jh(cJsfwms, cJstjms)
        oToolStripItem = GetNewItem(cJsms_jh, cUniqueKey)
        oToolStripDropDown.Items.Insert(0, oToolStripItem)
    End Sub

#Region "检索区的数据层"
    ''' <summary>
    ''' 创建检索控件的数据源层。
    ''' </summary>
    ''' <returns>DataView对象</returns>
    ''' <remarks>原名为frmJsTopLeft模块中的CreaSCondiView 。
    ''' 适用于新建项目 2008.11.25
    ''' </remarks>
    Public Shared Function CreaSCondiView() As DataView
        Dim oSCondiTable As DataTable
        Dim oColumn As DataColumn

        oSCondiTable = New DataTable

        oColumn = New DataColumn("bh", GetType(Integer))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("jstj", GetType(Integer))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("jszd", GetType(String))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("jsgx", GetType(Integer))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("jsnr1", GetType(String))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("jsnr2", GetType(String))
        oSCondiTable.Columns.Add(oColumn)

        '5.7 为使能够确定父子关系。
        oColumn = New DataColumn("Parekey", GetType(String))
        oSCondiTable.Columns.Add(oColumn)
        oColumn = New DataColumn("Uniquekey", GetType(String))
        oSCondiTable.Columns.Add(oColumn)

        Return New DataView(oSCondiTable, "", "bh", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Numbers the new row one past the current row count, for example 3 when two rows exist. Its
    ''' jstj of 0 makes GetJstjms stop at this row.
    ''' </summary>
    Public Shared Sub AddSCondiTable(ByVal oSCondiTable As DataTable)
        Dim oDataRowCurr As DataRow
        Dim nBh As Integer

        nBh = oSCondiTable.Rows.Count
        oDataRowCurr = oSCondiTable.NewRow
        oDataRowCurr("bh") = nBh + 1
        oDataRowCurr("jstj") = 0
        oDataRowCurr("jszd") = ""
        oDataRowCurr("jsgx") = 0
        oDataRowCurr("jsnr1") = ""
        oDataRowCurr("jsnr2") = ""

        oSCondiTable.Rows.Add(oDataRowCurr)
    End Sub

    ''' <summary>
    ''' The capitalised column names still find the lower-case columns, because DataColumnCollection
    ''' lookups fall back to a case-insensitive match. Parekey and Uniquekey are set only here.
    ''' </summary>
    Public Shared Sub AddSCondiTable(ByVal oSCondiTable As DataTable, ByVal nJstj1 As Integer, ByVal cJszd1 As String, _
       ByVal nJsgx1 As Integer, ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal cParekey1 As String, ByVal cUniquekey1 As String)
        Dim oDataRowCurr As DataRow
        Dim nBh As Integer

        nBh = oSCondiTable.Rows.Count
        oDataRowCurr = oSCondiTable.NewRow
        oDataRowCurr("bh") = nBh + 1
        oDataRowCurr("Jstj") = nJstj1
        oDataRowCurr("Jszd") = cJszd1
        oDataRowCurr("Jsgx") = nJsgx1
        oDataRowCurr("Jsnr1") = cJsnr1
        oDataRowCurr("Jsnr2") = cJsnr2

        '5.7 为使能够确定父子关系。
        oDataRowCurr("Parekey") = cParekey1
        oDataRowCurr("Uniquekey") = cUniquekey1

        oSCondiTable.Rows.Add(oDataRowCurr)
    End Sub
#End Region

    ''' <summary>
    ''' Returns the only row of a new table that has the columns of a saved-search record. Every
    ''' field stays DBNull until the caller sets it.
    ''' </summary>
    Public Shared Function CreaSearRow() As DataRow
        Dim oSearRecnoColumn As DataColumn
        Dim oSearRecnoTable As DataTable
        Dim oSearRecnoRow As DataRow

        oSearRecnoTable = New DataTable
        oSearRecnoColumn = New DataColumn("xxkbh", GetType(Integer))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("bmc", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("wjfl", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("sortzd", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("jsfwms", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("jstjms", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("CreaDate", GetType(Date))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("Uniquekey", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)

        oSearRecnoColumn = New DataColumn("Bmc_c", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoColumn = New DataColumn("Unique_c", GetType(String))
        oSearRecnoTable.Columns.Add(oSearRecnoColumn)
        oSearRecnoRow = oSearRecnoTable.NewRow
        oSearRecnoTable.Rows.Add(oSearRecnoRow)
        Return oSearRecnoRow
    End Function
End Class
