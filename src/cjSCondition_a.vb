' Holds up to five query-condition controls (cjSCondition) joined by relation combo boxes, and
' moves a condition list between them and a DataView. z_FrashJsnr fills the controls from rows,
' and z_FrashSCondiView writes them back into a new view. In both, each row's jstj holds the
' relation, and the k-th cjSCondition found in Me.Controls maps to row k-1 while the k-th combo
' maps to row k. Choosing a relation shows the next condition through the SelectedIndexChanged
' handlers and z_CtrlVisible, which also resizes the control.
Imports System.Data.OleDb
Imports dllLihe_cj
Imports dllCommon_cj
Imports System.Data
Imports StudFiles.modSearCondi


Public Class cjSCondition_a
    Const zn_CondiNu As Integer = 5 '查询条件数量

#Region "函数"

#Region "对象初始化函数"
    ''' <summary>
    ''' Calls z_New(nFlag) on each condition control and refills each combo so index 0 is blank, 1
    ''' is 或 and 2 is 和; these indices are the values stored in jstj. Types are matched by exact
    ''' type name, so derived types are skipped.
    ''' </summary>
    Public Sub z_Int(ByVal nFlag As Integer)
        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                CType(c, cjSCondition).z_New(nFlag)
            ElseIf (c.GetType().ToString() = GetType(cjComboBox).ToString) Then
                Dim oComboBox As cjComboBox = CType(c, cjComboBox)
                oComboBox.Items.Clear()
                oComboBox.Items.Add("")
                oComboBox.Items.Add("或")
                oComboBox.Items.Add("和")
            End If
        Next
    End Sub
#End Region

#Region "数据刷新"
    ''' <summary>
    ''' Loads saved conditions from oSCondiView into the child controls, then sizes the control to
    ''' the number of rows with a relation set.
    ''' </summary>
    Public Sub z_FrashJsnr(ByVal oSCondiView As DataView, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        '数值初始化
        Dim nSCondiNu_m_1 As Integer '查询条件数-1
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then
            nSCondiNu_m_1 = 0
        Else
            ' Holds the full row count; the guards below compare indices with it minus one.
            nSCondiNu_m_1 = oSCondiView.Count
        End If
        ' Condition indices start at -1 so the first condition control takes row 0; combo indices
        ' start at 0 so the first combo takes row 1, whose jstj links the second condition to the
        ' first.
        Dim nObj1Num As Integer = -1 '查询条件个数
        Dim nObj2Num As Integer = 0
        Dim nq As Integer = 0

        '条件赋值
        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                nObj1Num = nObj1Num + 1
                If nObj1Num <= nSCondiNu_m_1 - 1 Then
                    With oSCondiView(nObj1Num)
                        ' Counts rows with jstj > 0, the first row included, so nq is the number
                        ' of active conditions.
                        If .Item("jstj") > 0 Then
                            nq = nq + 1
                        End If
                        CType(c, cjSCondition).z_LoadVal(oSCondiView(nObj1Num), Nothing, nXxkbh, cBmc, cWjfl)
                    End With
                End If
            ElseIf (c.GetType().ToString() = GetType(cjComboBox).ToString) Then
                nObj2Num = nObj2Num + 1
                If nObj2Num <= nSCondiNu_m_1 - 1 Then
                    With oSCondiView(nObj2Num)
                        If .Item("jstj") > 0 Then
                            Dim oComboBox As cjComboBox = CType(c, cjComboBox)
                            oComboBox.SelectedIndex = CType(.Item("jstj"), Integer)
                        Else
                            ' A jstj of 0 or less ends the list; leaving the loop also skips any
                            ' condition control not yet reached.
                            Exit For
                        End If
                    End With
                End If
            End If
            If nObj1Num >= nSCondiNu_m_1 AndAlso nObj2Num >= nSCondiNu_m_1 Then Exit For
        Next
        ' Example: rows with jstj 1, 2, 0 give nq = 2, so z_CtrlVisible(3) shows combCondiRela3 as
        ' blank and fits the height below it.
        z_CtrlVisible(nq + 1)


    End Sub
#End Region

#Region "从数据表中刷新文件来源"
    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nWjdjAllow As Integer, ByVal nWjdjCount As Integer, ByVal nXxkbh As Integer, _
                            ByVal cWjfl As String)
        ' Uses nFlag = 0 for the short form.
        z_FrashWjSx(oWj1bView, cBmc, nWjdjAllow, nWjdjCount, nXxkbh, cWjfl, 0)
    End Sub
    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nWjdjAllow As Integer, ByVal nWjdjCount As Integer, ByVal nXxkbh As Integer, _
                            ByVal cWjfl As String, ByVal nFlag As Integer)
        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                Dim ocjSCondition As cjSCondition
                ocjSCondition = CType(c, cjSCondition)
                ' Forwards the same arguments to every condition control; the relation combos are
                ' not touched.
                ocjSCondition.z_FrashWjSx(oWj1bView, cBmc, nWjdjAllow, nWjdjCount, nXxkbh, cWjfl, nFlag)
            End If
        Next
    End Sub
    Public Sub z_FrashWjfl(ByVal cWjfl As String)
        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                Dim ocjSCondition As cjSCondition
                ocjSCondition = CType(c, cjSCondition)
                ocjSCondition.z_FrashWjfl(cWjfl)
            End If
        Next
    End Sub
#End Region

#Region "获取查询条件信息表"
'    jstj int,--结果条件
'sxdm nvarchar(30),--属性代码
'sxmc nvarchar(30),--'属性名称
'sxlx int ,--属性类型
'xsmc nvarchar(30),--'显示名称
'kssx int,--开始属性：0:不包括,1:包括
'jssx int,--结束属性：0:不包括,1:包括,
'knr nvarchar(1000),--'模糊理解的主要内容
'km_nr nvarchar(30),--'值所代表的科目名称
'km_jc nvarchar(30),--'值的精度：1:科目全称,2:科目简称
'wms nvarchar(30),--'是否完美的(对值的模糊理解)
    ''' <param name="IsJstj">返回的是结果条件，不改变按原先的人机对话模式生成查询条件</param>
    ''' <returns>调用函数后不要改变返回的Dataview的内容，用于回归人机对话模式时，保存查询条件</returns>
    Public Function z_FrashSCondiView(ByVal IsJstj As Boolean) As DataView
        '数值初始化
        Dim oSCondiView As DataView = Nothing '返回值
        Dim nSCondiNu_m_1 As Integer '查询条件数-1

        '获取查询条件
        If IsJstj = False Then
            ' Returns Nothing when IsJstj is False, without reading any control.
            Return oSCondiView
        End If
        oSCondiView = CreaSCondiView()
        AddSCondiTable(oSCondiView.Table)
        ' The first row always gets jstj = 1, marking the first condition as active.
        oSCondiView(0)("jstj") = 1
        nSCondiNu_m_1 = oSCondiView.Count
        Dim nObj1Num As Integer = -1 '查询条件个数
        Dim nObj2Num As Integer = 0

        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                nObj1Num = nObj1Num + 1
                ' Appends a row when the index reaches the row count, so each control has a row
                ' before z_FrashSCondiRow writes into it.
                If nObj1Num = nSCondiNu_m_1 Then
                    nSCondiNu_m_1 = nSCondiNu_m_1 + 1
                    AddSCondiTable(oSCondiView.Table)
                End If
                Dim drv As DataRowView = oSCondiView(nObj1Num)
                CType(c, cjSCondition).z_FrashSCondiRow(drv)
            ElseIf (c.GetType().ToString() = GetType(cjComboBox).ToString) Then
                nObj2Num = nObj2Num + 1
                ' A blank combo ends the list. If its row exists, jstj is set to 0; otherwise no
                ' row is added. Either way, controls later in Me.Controls are not read.
                If (CType(c, cjComboBox).SelectedIndex = 0) Then
                    If (nObj2Num > nSCondiNu_m_1 - 1) Then
                        Exit For
                    End If
                    oSCondiView(nObj2Num).Item("jstj") = 0
                    Exit For
                Else
                    If nObj2Num = nSCondiNu_m_1 Then
                        nSCondiNu_m_1 = nSCondiNu_m_1 + 1
                        AddSCondiTable(oSCondiView.Table)
                    End If
                    ' Stores the relation index, e.g. 和 in the first combo sets row 1's jstj to 2.
                    oSCondiView(nObj2Num).Item("jstj") = CType(c, cjComboBox).SelectedIndex
                End If
            End If
        Next
        Return oSCondiView
    End Function
#End Region

#Region "获取属性名称"
    ''' <summary>
    ''' Returns the trimmed CjComboBox1 text of each condition control in Me.Controls order, in a
    ''' five-slot array. Nothing text becomes "", and slots without a matching control stay Nothing.
    ''' </summary>
    Public Function z_GetSxmc_a() As String()
        Const zn_CodidNu As Integer = 4
        Dim cSxmc(zn_CodidNu) As String
        Dim nObj1Num As Integer = -1 '查询条件个数
        '遍历查询条件控件
        Dim c As Object
        For Each c In Me.Controls
            If (c.GetType().ToString() = GetType(cjSCondition).ToString) Then
                nObj1Num = nObj1Num + 1
                If (CType(c, cjSCondition).CjComboBox1.Text Is Nothing) Then
                    cSxmc(nObj1Num) = ""
                Else
                    cSxmc(nObj1Num) = CType(c, cjSCondition).CjComboBox1.Text.Trim
                End If
            End If
        Next
        Return cSxmc
    End Function
#End Region

#Region "设置控件的可见性"
    ''' <summary>
    ''' For N = 2 to 5, it resets combo N to blank, shows it, hides the combos after it and sets the
    ''' height to its bottom + 9. For N = 6, it fits all five conditions with a 12-pixel margin;
    ''' other values leave the layout unchanged. Condition controls are never shown here. Setting
    ''' SelectedIndex to 0 may raise that combo's handler, which hides its condition and calls back
    ''' with the same N; that call changes nothing further, so it ends.
    ''' </summary>
    Private Sub z_CtrlVisible(ByVal nCondiNum As Integer)
        Select Case nCondiNum
            Case 2
                combCondiRela2.SelectedIndex = 0
                combCondiRela2.Visible = True
                combCondiRela3.Visible = False
                combCondiRela4.Visible = False
                combCondiRela5.Visible = False
                Me.Height = combCondiRela2.Top + combCondiRela2.Height + 9
            Case 3
                combCondiRela3.SelectedIndex = 0
                combCondiRela3.Visible = True
                combCondiRela4.Visible = False
                combCondiRela5.Visible = False
                Me.Height = combCondiRela3.Top + combCondiRela3.Height + 9
            Case 4
                combCondiRela4.SelectedIndex = 0
                combCondiRela4.Visible = True
                combCondiRela5.Visible = False
                Me.Height = combCondiRela4.Top + combCondiRela4.Height + 9
            Case 5
                combCondiRela5.SelectedIndex = 0
                combCondiRela5.Visible = True
                Me.Height = combCondiRela5.Top + combCondiRela5.Height + 9
            Case 6
                Me.Height = CjSCondition5.Top + CjSCondition5.Height + 12
        End Select
    End Sub
#End Region

#End Region

#Region "事件"

    '设置控件的可见性
    Private Sub combCondiRela2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combCondiRela2.SelectedIndexChanged
        ' Blank hides condition 2 and shrinks the control to combCondiRela2; 或 or 和 shows
        ' condition 2 and reveals combCondiRela3 through z_CtrlVisible(3).
        If combCondiRela2.SelectedIndex = 0 Then
            CjSCondition2.Visible = False
            z_CtrlVisible(2)
        Else
            CjSCondition2.Visible = True
            z_CtrlVisible(3)
        End If
    End Sub
    '设置控件的可见性
    Private Sub combCondiRela3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combCondiRela3.SelectedIndexChanged
        ' Same pattern one step later: condition 3 and combCondiRela4.
        If combCondiRela3.SelectedIndex = 0 Then
            CjSCondition3.Visible = False
            z_CtrlVisible(3)
        Else
            CjSCondition3.Visible = True
            z_CtrlVisible(4)
        End If
    End Sub
    '设置控件的可见性
    Private Sub combCondiRela4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combCondiRela4.SelectedIndexChanged
        ' Same pattern for condition 4 and combCondiRela5.
        If combCondiRela4.SelectedIndex = 0 Then
            CjSCondition4.Visible = False
            z_CtrlVisible(4)
        Else
            CjSCondition4.Visible = True
            z_CtrlVisible(5)
        End If
    End Sub

    '设置控件的可见性
    Private Sub combCondiRela5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combCondiRela5.SelectedIndexChanged
        ' Relation 5 has no combo after it, so z_CtrlVisible(6) only grows the height to fit
        ' CjSCondition5.
        If combCondiRela5.SelectedIndex = 0 Then
            CjSCondition5.Visible = False
            z_CtrlVisible(5)
        Else
            CjSCondition5.Visible = True
            z_CtrlVisible(6)
        End If
    End Sub

#End Region

End Class
