' Data-entry form for adding a new record. Load builds an empty wj1Row. Shown then picks a library
' number, code and directory, checks the connection, preloads with those values and refreshes
' notes, layout and colours. Both save buttons first check wj8RowV's Tmp_nXxkFull and refuse to
' save when it has reached the limit. They disable themselves while SaveNewFile runs and stop on a
' negative result. Confirm then closes the form; Next can instead call z_ClearNext, which rebuilds
' the row and clears most panel controls for the next entry.
Imports System.Data.SqlServerCe
Imports System.Windows.Forms
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj
Imports System

Public Class forFileNew
  Inherits StudFiles.for_NewFile

#Region "【新建】窗口自身功能代码 ========================================================================"

  Sub New()
    InitializeComponent()
  End Sub

  Sub New(ByVal oForFileMana As forFileMana_)
    MyBase.New(oForFileMana)
    InitializeComponent()
  End Sub

  '在汕汕查重时，需要【新建】窗口（即后台建立的）
  '此时没有oForFileMana，而有Wj8RowV与Wj5RowV.都取自网络库三。
  Sub New(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cWjfl As String)
    ' Used when no management form exists: the base receives the row view, code and directory
    ' directly.
    MyBase.New(oWj8RowV, cBmc, cWjfl)
    InitializeComponent()
  End Sub

  '在Form_Load()事件中，显示出相关的——记录提示：
  Private Sub forFileNew_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    HelpProvider1.SetHelpKeyword(Me, "23")   '写一下帮助的关键字,默认第一个
    zen_InheForm = enuInheForm.forFileNew
    Me.Text = "新增数据"
    ' Load runs before Shown, so wj1Row already exists when Shown reads it. Passing Nothing takes
    ' the default-construction branch of z_NewRow.
    wj1Row = z_NewRow(Nothing)    '新建一行
  End Sub

  '通过执行load一个rowV，可以获得"当前库号"、"当前编码"、"当前目录"
  Private Sub forFileNew_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown

    '1，取得(也可能重新)得到一个Wj8RowV
    Dim nXxkbh As Integer    '库号
    Dim cBmc As String       '编码
    Dim cWjfl As String      '目录
    ' Sources are tried in order: the row view given to the constructor (duplicate-check state),
    ' then the management form's row views when both are set, else the current values held in
    ' claPubuni2.
    If wj8RowV IsNot Nothing Then   '"四库全书"  i.e. 查重状态
      nXxkbh = wj8RowV.Item("xxkbh")
      cBmc = zo_Wj5RowV.Item("bmc").Trim
      cWjfl = zc_Wjfl

    ElseIf zo_forFileMana IsNot Nothing AndAlso _
           zo_forFileMana.Wj8RowV IsNot Nothing AndAlso _
           zo_forFileMana.wj5RowV IsNot Nothing Then  '非"四库全书"i.e. dir目录状态下
      nXxkbh = zo_forFileMana.Wj8RowV.Item("xxkbh")
      cBmc = zo_forFileMana.wj5RowV.Item("bmc").Trim
      cWjfl = zo_forFileMana.zc_Wjfl

    Else     '当时的库号、编码、文件分类
      nXxkbh = claPubuni2.CurXxkbh
      cBmc = claPubuni2.CurBmc
      cWjfl = claPubuni2.Curwjfl
    End If
    ' The connection for the chosen library number is checked before Pre_Load uses it.
    Call modFileManager.z_ChecAutoConn(nXxkbh)

    '再检查识否““进行分派
    Dim cBmc999 As String = "001,998,999,"   '如果cBmc是如此编码，则“四库分类”
    ' A comma is appended before searching the list. For example, "998" becomes "998,", found at
    ' index 4, so the code is replaced by the result of FindBmc.
    If cBmc999.IndexOf(cBmc + ",") >= 0 Then
      cBmc = modXxkCMStripAcce.FindBmc(2, cBmc999, nXxkbh)   '则cXxkbh不取正确的设置,而是起初的
    End If
    Call Pre_Load(nXxkbh, cBmc, cWjfl)   '该函数亦对zc_wjfl，赋了值。
    '======================================================================================================
    '若是INhe菜单，再以Enu_CmStripMode.Home取值,以便准确获取一个编码
    If Me.zn_IsChiMana = 0 Then   '只有原模式才开始
      '将准确基于规则，再赋一次值
      If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then    '放弃初赋值
        ' In original mode the combo box values override those passed to Pre_Load. With no strip,
        ' z_NewLoad receives -1 and empty strings.
        nXxkbh = -1
        cBmc = ""     '按
        cWjfl = ""    '快捷键
      Else    '具体值
        nXxkbh = CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh
        cBmc = CjXxk_FlCombo1.Bmc
        cWjfl = CjXxk_FlCombo1.Wjfl
      End If
      '至此，要么为Nothing,要么为一个值
    End If
    '===============================================

    z_NewLoad(nXxkbh, cBmc, cWjfl, 1)    '再执行
    Call z_FrashBz(CStr(wj1Row.Item("wjzy")), 0)      '必须先刷新备注: 全部清空,再行赋值
    '以后，Cj3Control_ValueChanged()中,只要wj1Row有变化，就会改变对应的控件

    '在“四库全书序下，要求库号与编码不能改变
    If zn_Flag = 1 Then
      ' When zn_Flag is 1, the first two combo boxes are locked so the library and code stay
      ' fixed.
      If CjXxk_FlCombo1.CjComboBox0.Enabled Then CjXxk_FlCombo1.CjComboBox0.Enabled = False
      If CjXxk_FlCombo1.CjComboBox1.Enabled Then CjXxk_FlCombo1.CjComboBox1.Enabled = False
    End If

    Call z_BottButsLoca()  '加载后，在一个合适的位置定位几个按钮
    Call SxForeColorSet()    '刷新后，动态设置一下字体颜色
    Call cjPanel1Scroll()   '滚动条定位
  End Sub

  '【保存】按钮
  Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
    '求记录状态信息
    If wj8RowV.Item("Tmp_nXxkFull") IsNot DBNull.Value AndAlso wj8RowV.Item("Tmp_nXxkFull") >= Enums.XxkIsFull.小于1Y记录 Then
      ' When the full-state value is at or above 小于1Y记录, a notice is registered and nothing is
      ' saved.
      claDatumBusi.RegiNote(wj8RowV, wj8RowV.Item("Tmp_nXxkFull"))
      Exit Sub
    End If

    ' The button is disabled during the save to block repeat clicks. It is re-enabled before the
    ' result is checked, so after a failed save it stays usable.
    butConfirm.Enabled = False
    Dim nRnt As Integer = SaveNewFile()
    butConfirm.Enabled = True
    If nRnt < 0 Then Exit Sub
    Call z_close(1)     '不管有无Wj2RowV,均立刻执行一个关闭动作
  End Sub

  Private Sub butNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNext.Click
    '求记录状态信息
    If wj8RowV.Item("Tmp_nXxkFull") IsNot DBNull.Value AndAlso wj8RowV.Item("Tmp_nXxkFull") >= Enums.XxkIsFull.小于1Y记录 Then
      claDatumBusi.RegiNote(wj8RowV, wj8RowV.Item("Tmp_nXxkFull"))
      Exit Sub
    End If

    butNext.Enabled = False
    Dim nRnt As Integer = SaveNewFile()
    butNext.Enabled = True
    If nRnt < 0 Then Exit Sub
    Dim dRnt As DialogResult = MessageBox.Show("已经完成‘新建’操作！" + vbNewLine + vbNewLine + _
                      "是否继续新建下一个？", "提示", MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Question)
    ' Yes clears the form for another entry; any other answer closes it.
    If dRnt = Windows.Forms.DialogResult.Yes Then
      z_ClearNext()   '继续新建
    Else
      z_close(1)     '立刻执行一个关闭动作
    End If
  End Sub

#Region "函数：数据加载与清空================================================================================"
  Private Function z_NewRow(ByVal oRow_mod As DataRow) As DataRow
    Dim oRow1 As DataRow
    '先建立一个【wj1Row】，可能是，“按照默认构造函数”、“按照传入的Row”
    If oRow_mod IsNot Nothing Then
      ' A row is passed only for continued entry; the new row is built from the current wj1Row.
      oRow1 = DataBase.NewRow(wj1Row)
    Else
      oRow1 = DataBase.Wj1NewRow(DataBase.Wj1BaseTable, "")
      '增加一个父类“编码”的属性值
      If Me.zn_IsChiMana = enuIsChiMana.TrueChiManaIs Then
        ' The bmc_p column is added to the table when missing, so the assignment below does not
        ' fail.
        If Not oRow1.Table.Columns.Contains("bmc_p") Then
          oRow1.Table.Columns.Add("bmc_p", GetType(System.String))
        End If
        oRow1.Item("bmc_p") = Me.zo_forFileMana.zc_Bmc_p  '就是wj5RowV_p.Item("bmc")
        oRow1.Item("rqsj_p") = Me.zo_forFileMana.zc_Rqsj_p
      End If
    End If
    'Row基的加工：统一赋值一个rqsj
    oRow1.Item("rqsj") = modUniqueId.UniqueStr
    '将相关属性值，赋到Me.wj1Row中去
    Return oRow1
  End Function

  '连续新建: 除了专业不清外，其它所有属性，均全部清空
  Private Sub z_ClearNext()
    '第一步：wj1Row中的一些个属性，需要清空
    '一般情况下，清空Wj1Row所具的属性
    wj1Row.Item("wjzy") = ""   '无须通知
    ' These fields are blanked before the copy so the new row does not carry them over.
    wj1Row.Item("filenames") = ""  '本字段内容，只出现在新建菜单中
    wj1Row = z_NewRow(wj1Row)   '重新建立一个新的行

    Dim oControl_jing As Object
    For Each oControl_jing In CjPanel1.Controls
      ' Controls already handled by modFileNew_st.z_ClearNext are skipped.
      If modFileNew_st.z_ClearNext(oControl_jing) Then Continue For

      Dim cName As String = oControl_jing.Name
      '不参赌的自动值，不清空
      If GetEnuValue("", cName) = enuAutoValueSx.PasBasic Then

        If cName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
          '专门用于"谥号"的修复
          If zn_IsChiMana = 0 AndAlso zen_XxkPurpose = Enums.XxkPurpose.汉书 AndAlso cName.ToUpper <> "WJ1_C01" Then Continue For
          oControl_jing.z_Value(Nothing)
        End If       '否则，放弃
      End If
    Next

    '刷新“备注”信息
    Call z_FrashBz(CStr(wj1Row.Item("wjzy")), 0)

    '第二步：除"汉书"库及原模式下"诗纪"库(编码403除外)外，"ChiXm"属性需要专门清空一下
    If zen_XxkPurpose <> Enums.XxkPurpose.汉书 AndAlso _
        Not (zen_XxkPurpose = Enums.XxkPurpose.诗纪 AndAlso zo_Wj5RowV.Item("bmc").Trim <> "403" AndAlso zn_IsChiMana = 0) Then
      Dim dvChiXm As DataView = Nothing
      If wj1Row.Item("Tmp_ChiXm") IsNot DBNull.Value AndAlso wj1Row.Item("Tmp_ChiXm") IsNot Nothing Then
        ' The view is copied with ToTable and emptied, the field is reset to DBNull, and the grid
        ' is refreshed with the empty view.
        dvChiXm = CType(wj1Row.Item("Tmp_ChiXm"), DataView).ToTable.DefaultView
        If dvChiXm IsNot Nothing AndAlso dvChiXm.Count > 0 Then dvChiXm.Table.Clear()
        wj1Row.Item("Tmp_ChiXm") = DBNull.Value
        If dvChiXm IsNot Nothing Then zo_DhtmlEdit.z_FrashChiXmGrid(dvChiXm, zc_ChiSortFD_jh)
      End If
    End If
    '关闭“link文件设置”窗口
    If zo_forLjwjMana IsNot Nothing Then
      ' Disposing and clearing the reference means the next check finds Nothing.
      zo_forLjwjMana.Dispose()
      zo_forLjwjMana = Nothing
    End If

    Call cjPanel1Scroll()   '滚动条定位
  End Sub
#End Region
#End Region
End Class
