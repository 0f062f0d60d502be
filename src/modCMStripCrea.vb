' Builds the context menu strips used by the program, each a modXxkCMStripCrea.claXxkCMStrip
' filled with ToolStripMenuItem entries. Callers tell the entries apart by their Name or Text.
' WjsxStrip nests three groups, each with its own dropdown, while the other builders return flat
' lists. ModXxkPath works the other way, turning a clicked item's Name back into a path under
' dllLihe2.modGloba2.Model_Path. The private handlers at the end have the EventHandler signature
' and forward to forFileMana_.zo_FileMana_cur, so that instance must be set before they run.
Imports dllLihe = dllLihe_cj
Imports dllLihe2 = dllLihe_cj2
Module modCMStripCrea
    Public Function WjsxStrip() As modXxkCMStripCrea.claXxkCMStrip
        Dim oTSMItem, oSubTSMItem As ToolStripMenuItem
        Dim nItemIndex As Integer = 0
        ' nItemIndex stays 0 for every strip built here; the same variable is passed to the top
        ' strip and to each group's dropdown.
        WjsxStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)
        '-------------'
        oTSMItem = New ToolStripMenuItem
        oTSMItem.Name = "WJ1_C"
        oTSMItem.Text = "字符型"
        ' Giving each group its own dropdown strip makes its children show as a submenu; the
        ' group's Name, here WJ1_C, is the prefix of every fixed child Name below.
        oTSMItem.DropDown = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)
        '-------------'
        oSubTSMItem = New ToolStripMenuItem
        ' The first child's Name is not fixed but comes from AutoValSxZd at build time.
        oSubTSMItem.Name = dllLihe.modSxAutoValue.AutoValSxZd(dllLihe.modSxAutoValue.enuAutoValueSx.wjc, Nothing)
        oSubTSMItem.Text = "用户名称"
        oTSMItem.DropDownItems.Add(oSubTSMItem)
        '-------------'
        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_Csh"
        oSubTSMItem.Text = "审核"
        oTSMItem.DropDownItems.Add(oSubTSMItem)
        '-------------'
        oSubTSMItem = New ToolStripMenuItem
        ' The last child of each group reuses the group's own Name, so a handler that reads only
        ' Name cannot tell it from its parent; its Text and its place in the dropdown differ.
        oSubTSMItem.Name = "WJ1_C"
        oSubTSMItem.Text = "自定义"
        oTSMItem.DropDownItems.Add(oSubTSMItem)
        '-------------'
        WjsxStrip.Items.Add(oTSMItem)
        '------------------------------------'
        oTSMItem = New ToolStripMenuItem
        oTSMItem.Name = "WJ1_I"
        oTSMItem.Text = "数值型"
        oTSMItem.DropDown = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_I01"
        oSubTSMItem.Text = "文件尺寸_KB"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_I99"
        oSubTSMItem.Text = "记录编号"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_I"
        oSubTSMItem.Text = "自定义"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        WjsxStrip.Items.Add(oTSMItem)
        '------------------------------------'
        oTSMItem = New ToolStripMenuItem
        oTSMItem.Name = "WJ1_T"
        oTSMItem.Text = "日期型"
        oTSMItem.DropDown = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_T01"
        oSubTSMItem.Text = "生成日期"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_T02"
        oSubTSMItem.Text = "修改日期"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_Tad"
        oSubTSMItem.Text = "添加日期"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_Tsta"
        oSubTSMItem.Text = "提醒开始时间"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_Tend"
        oSubTSMItem.Text = "提醒结束时间"
        oTSMItem.DropDownItems.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "WJ1_T"
        oSubTSMItem.Text = "自定义"
        oTSMItem.DropDownItems.Add(oSubTSMItem)
        WjsxStrip.Items.Add(oTSMItem)
    End Function
    Public Function ModXxkStrip() As modXxkCMStripCrea.claXxkCMStrip
        Dim nItemIndex As Integer = 0
        ModXxkStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        ' This function only supplies the empty strip; modCMStripCre_a.z_XxkStripAdd receives it
        ' and fills in the items.
        Call modCMStripCre_a.z_XxkStripAdd(ModXxkStrip)
    End Function
    Public Function ModXxkPath(ByVal oTSMItem As ToolStripMenuItem) As String
        ' The Name is read by position: the first character is the type passed to Model_Path, the
        ' second is skipped and the rest is the relative path. Val yields 0 when the first
        ' character is not a digit, and a Name shorter than two characters makes Substring throw.
        Dim nType As Integer = Val(oTSMItem.Name.Substring(0, 1))
        Dim oXxkPath As String = oTSMItem.Name.Substring(2)

        ' Example: a Name of "3_abc" gives nType 3 and path abc, so the result is Model_Path(3) &
        ' "/abc".
        ModXxkPath = dllLihe2.modGloba2.Model_Path(nType) & "/" & oXxkPath
    End Function
    Public Function RowDistanceStrip() As modXxkCMStripCrea.claXxkCMStrip
        Dim nItemIndex As Integer = 0
        RowDistanceStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        Dim oSubTSMItem As ToolStripMenuItem

        ' These items get no Name, so code handling a click must go by Text or by position in
        ' Items.
        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "单倍行距"
        RowDistanceStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "双倍行距"
        RowDistanceStrip.Items.Add(oSubTSMItem)
    End Function
    Public Function YbSetStrip() As modXxkCMStripCrea.claXxkCMStrip
        Dim nItemIndex As Integer = 0
        YbSetStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        Dim oSubTSMItem As ToolStripMenuItem

        ' As in RowDistanceStrip, the five items are unnamed, so their order in Items is what
        ' identifies them besides Text.
        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "打开"
        YbSetStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "更新"
        YbSetStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "改名"
        YbSetStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "删除"
        YbSetStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Text = "添加"
        YbSetStrip.Items.Add(oSubTSMItem)
    End Function
    Public Function FlOutputStrip() As modXxkCMStripCrea.claXxkCMStrip
        Dim nItemIndex As Integer = 0
        FlOutputStrip = New modXxkCMStripCrea.claXxkCMStrip(0, nItemIndex)

        Dim oSubTSMItem As ToolStripMenuItem

        oSubTSMItem = New ToolStripMenuItem
        ' These Names start with an underscore and carry no group prefix.
        oSubTSMItem.Name = "_OutputText"
        oSubTSMItem.Text = "导出文本"
        FlOutputStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "_InputText"
        oSubTSMItem.Text = "添加文本"
        FlOutputStrip.Items.Add(oSubTSMItem)
        ' The separator splits the text pair from the xml pair and also takes up one index in
        ' Items, so the xml items sit at indexes 3 and 4.
        FlOutputStrip.Items.Add(New ToolStripSeparator)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "_OutputXml"
        oSubTSMItem.Text = "导出xml文件"
        FlOutputStrip.Items.Add(oSubTSMItem)

        oSubTSMItem = New ToolStripMenuItem
        oSubTSMItem.Name = "_InputXml"
        oSubTSMItem.Text = "导入xml文件（替换当前分类）"
        FlOutputStrip.Items.Add(oSubTSMItem)
    End Function

    ''' <summary>
    ''' This handler and the three below ignore sender and e; if zo_FileMana_cur is Nothing the call
    ''' throws.
    ''' </summary>
    Private Sub Wj1GridStrip_SeleAll(ByVal sender As Object, ByVal e As System.EventArgs)
        forFileMana_.zo_FileMana_cur.SeleAll()
    End Sub
    Private Sub Wj1GridStrip_SeleReverse(ByVal sender As Object, ByVal e As System.EventArgs)
        forFileMana_.zo_FileMana_cur.SeleReverse()
    End Sub
    Private Sub Wj1GridStrip_EditBz(ByVal sender As Object, ByVal e As System.EventArgs)
        forFileMana_.zo_FileMana_cur.OpenWjzyEdit()
    End Sub
    Private Sub Wj1GridStrip_OpenFj(ByVal sender As Object, ByVal e As System.EventArgs)
        forFileMana_.zo_FileMana_cur.OpenLjwj()
    End Sub
End Module
