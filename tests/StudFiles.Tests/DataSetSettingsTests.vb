Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

''' <summary>
''' Answers the modal dialogs that a step opens, as a user would: each once, from the message loop (so a dialog that
''' opens another is answered too). Returns "caption|message" of each dialog in the order they came.
''' </summary>
Friend Module DialogAnswers
    Public Function Answering(ByVal oStep As Action, ByVal oAnswer As Action(Of Form)) As List(Of String)
        Dim aSeen As New List(Of String), oDone As New HashSet(Of Form)
        Using oTimer As New Timer With {.Interval = 100}
            AddHandler oTimer.Tick, Sub()
                                        For Each oForm As Form In ShownDialogs().Where(Function(o) o.Visible AndAlso Not oDone.Contains(o)).ToList
                                            oDone.Add(oForm)
                                            ' Mono's message box keeps its text in msgbox_text.
                                            Dim oText = oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            aSeen.Add(oForm.Text & "|" & If(oText Is Nothing, "", CStr(oText.GetValue(oForm))))
                                            oForm.BeginInvoke(Sub() oAnswer(oForm))
                                        Next
                                    End Sub
            oTimer.Start()
            oStep()
        End Using
        Return aSeen
    End Function

    ''' <summary>The modal dialogs, their Load through (Mono's shown_raised): a user answers none still
    ''' loading, and one whose Load pumps messages would otherwise be closed from inside it.</summary>
    Public Function ShownDialogs() As List(Of Form)
        Dim oShown As Reflection.FieldInfo = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso CBool(oShown.GetValue(o))).ToList
    End Function
End Module

' Data sets and start password, data-set settings, switching data set, system settings, quick toolbar.
' Settings go to a config folder of the test's own; DataConllSet.ini (beside the program, here the tests' folder) is removed.
Public Class DataSetSettingsTests
    Inherits DataSetBase
    Implements IDisposable
    Private ReadOnly zc_Config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly zn_FontSize As Single = claPubunit.cjFontSize
    Private ReadOnly zc_Ini As String = modGlobal.shaDefaultPath & "/DataConllSet.ini"

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", zc_Root & "/config")
        claPubuni2.InitPropValue()
    End Sub

    Private Sub DisposeOwn() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", zc_Config)
        claPubunit.cjFontSize = zn_FontSize
        claPubuni2.InitPropValue()
        IO.File.Delete(zc_Ini)
        MyBase.Dispose()
    End Sub

    Private Shared Sub Click(ByVal oForm As Form, ByVal eResult As DialogResult)
        oForm.DialogResult = eResult
    End Sub

    ' The main window (the program's default instance), after its libraries are linked in the background.
    Private Shared Function Main() As MainMdiForm
        Dim oMain As MainMdiForm = StudFiles.My.MyProject.Forms.MainMdiForm
        Do While oMain.zo_AsyncThread IsNot Nothing AndAlso oMain.zo_AsyncThread.IsAlive
            Application.DoEvents()      ' the link thread makes the menus on the window's thread
        Loop
        oMain.Timer1.Stop()
        Return oMain
    End Function

    <Fact>
    Public Sub StartAsksThePasswordOfTheChosenDataSet()
        ' "Auto-select" off (first field 1): the start (GetDataConll, from MainMdiForm_Load) shows forStartPW.
        modDataConll.SaveDataConll("1", 0, New String(,) {{"数据集_1", zc_DataSet}}, 2)
        claPubuni2.PutPassWord("密码", zc_DataSet)
        Dim cError As String = ""
        Dim aSeen = Answering(Sub() Assert.True(modDataConll.GetDataConll()),
                              Sub(o)
                                  Dim oStart As forStartPW = DirectCast(o, forStartPW)
                                  oStart.texMm.Text = "错" : oStart.butConfirm.PerformClick()
                                  cError = oStart.ErrorProvider1.GetError(oStart.texMm)
                                  oStart.texMm.Text = "密码" : oStart.butConfirm.PerformClick()
                              End Sub)
        Assert.Equal({"数据集和启动密码|"}, aSeen)
        Assert.Equal("密码有误!", cError)
        ' Five wrong tries close it, and the program does not start.
        Answering(Sub() Assert.False(modDataConll.GetDataConll()),
                  Sub(o)
                      For i As Integer = 1 To 5
                          DirectCast(o, forStartPW).texMm.Text = "错" : DirectCast(o, forStartPW).butConfirm.PerformClick()
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub DataSetSettingsAddAPasswordedSetWithItsTemplate()
        ' 数据集设置: 添加 (an empty name refused), 修改密码, then 关闭 makes the new folder from the template and saves the list.
        Dim cNew As String = zc_Root & "/DataGroup2"
        Dim oForm As New forDataConll(New String(,) {{"数据集_1", zc_DataSet}}, 0, 0)
        oForm.Show()
        Dim aSeen = Answering(Sub() oForm.butCreate.PerformClick(),
                              Sub(o)
                                  If TypeOf o Is forDataConll_1 Then
                                      Dim oNew As forDataConll_1 = DirectCast(o, forDataConll_1)
                                      oNew.butConfirm.PerformClick()
                                      oNew.CjTextBox1.Text = "第二集" : oNew.CjFolderBrowser1.texDirectory.Text = cNew
                                      oNew.butConfirm.PerformClick()
                                  Else
                                      Click(o, DialogResult.OK)
                                  End If
                              End Sub)
        Assert.Equal({"新建数据集|", "提示|‘数据集名称’不能为空，也不能包含‘~,~’！"}, aSeen)
        Assert.Equal(1, oForm.combSjj.SelectedIndex)
        Answering(Sub() oForm.butModiMm.PerformClick(),
                  Sub(o)
                      For Each oTex As TextBox In o.Controls.OfType(Of TextBox)
                          oTex.Text = "新密"
                      Next
                      CType(o, Form).AcceptButton.PerformClick()
                  End Sub)
        Assert.Equal("新密", claPubuni2.GetPassWord(cNew))
        Assert.False(oForm.checSeleSjj.Enabled OrElse oForm.checSeleSjj.Checked)
        aSeen = Answering(Sub() oForm.butCancel.PerformClick(), Sub(o) Click(o, DialogResult.Yes))
        Assert.Equal({"提示|数据集路径：" & cNew & vbCrLf & vbCrLf & "在该路径中没有数据集，是否新建数据集？"}, aSeen)
        Assert.True(oForm.IsDisposed)
        Assert.True(modDataConll.DTConllExist(cNew))
        Dim nChoice, nCurr As Integer, aList As String(,) = Nothing
        modDataConll.FromDataConllFile(nChoice, nCurr, aList)
        Assert.Equal(New String(,) {{"数据集_1", zc_DataSet}, {"第二集", cNew}}, aList)
        Assert.Equal({1, 1}, {nChoice, nCurr})
    End Sub

    <Fact>
    Public Sub DataSetIsNotMadeInAnUnwritableFolder()
        Dim aSeen = Answering(Sub() Assert.False(modDataConll.CreateDTConll("/proc/数据集", Nothing)), Sub(o) Click(o, DialogResult.OK))
        Assert.Equal({"提示|路径‘/proc/数据集’不能写入文件，请重新选择。"}, aSeen)
    End Sub

    <Fact>
    Public Sub DataSetSettingsRemoveASetWithItsFolder()
        Dim cOther As String = zc_Root & "/DataGroup2"
        Assert.True(modDataConll.CreateDTConll(cOther, Nothing))
        Dim oForm As New forDataConll(New String(,) {{"数据集_1", zc_DataSet}, {"第二集", cOther}}, 1, 1)
        oForm.Show()
        ' 删除 → "remove from the list and delete all data" → Yes.
        Answering(Sub() oForm.butDelete.PerformClick(),
                  Sub(o)
                      If TypeOf o Is forCommRadio Then o.Controls.OfType(Of RadioButton).Last.Checked = True : CType(o, Form).AcceptButton.PerformClick() Else Click(o, DialogResult.Yes)
                  End Sub)
        Assert.False(IO.Directory.Exists(cOther))
        Assert.Equal(New String(,) {{"数据集_1", zc_DataSet}}, oForm.za_DataConll)
        oForm.Close()
        Dim nChoice, nCurr As Integer, aList As String(,) = Nothing
        modDataConll.FromDataConllFile(nChoice, nCurr, aList)
        Assert.Equal(New String(,) {{"数据集_1", zc_DataSet}}, aList)
    End Sub

    <Fact>
    Public Sub SystemSettingsSwitchToTheOtherDataSet()
        ' 系统设置 → 数据集: the main window reloads with the other set's libraries, its name in the title.
        Dim cOther As String = zc_Root & "/DataGroup2"
        Assert.True(modDataConll.CreateDTConll(cOther, Nothing))
        modDataConll.SaveDataConll("0", 0, New String(,) {{"数据集_1", zc_DataSet}, {"第二集", cOther}}, 2)
        claDatumBusi.ChangeJlTable("Update wj8 Set xxkmc='第一集的库' Where xxkbh=1")
        Dim hWindow As IntPtr = StudFiles.My.MyProject.Forms.MainMdiForm.Handle     ' the main window exists, as in the program
        Dim oForm As New forSystemSet
        oForm.Show()
        Dim aSeen = Answering(Sub() oForm.combSjj.SelectedIndex = 1, Sub(o) Click(o, DialogResult.OK))
        Assert.Equal({"提示|变更‘数据集’后，将更新整个系统。"}, aSeen)
        Assert.Equal(cOther, modGlobal.shaDataConllPath)
        Assert.Equal(claPubuni2.MainCaption & " - [第二集]", Main().Text)
        Assert.Equal("学生档案库", modGloba2.shaWJ8_v(0)("xxkmc").ToString.Trim)
        oForm.Close()
    End Sub

    ' The switch declined, after a rename of the loaded set.
    <Fact>
    Public Sub DeclinedSwitchKeepsTheLoadedSetNamed()
        Dim cOther As String = zc_Root & "/DataGroup2"
        Assert.True(modDataConll.CreateDTConll(cOther, Nothing))
        modDataConll.SaveDataConll("0", 0, New String(,) {{"数据集_1", zc_DataSet}, {"第二集", cOther}}, 2)
        Dim oMain As MainMdiForm = StudFiles.My.MyProject.Forms.MainMdiForm
        Dim oForm As New forSystemSet
        oForm.Show()
        ' In 数据集设置 the loaded set is renamed (编辑), the other one chosen, 关闭; the switch is declined.
        Dim aSeen = Answering(Sub() oForm.butSjjSet.PerformClick(),
                              Sub(o)
                                  If TypeOf o Is forDataConll Then
                                      Dim oSets As forDataConll = DirectCast(o, forDataConll)
                                      oSets.butEdit.PerformClick()
                                      oSets.combSjj.SelectedIndex = 1
                                      oSets.butCancel.PerformClick()
                                  ElseIf TypeOf o Is forDataConll_1 Then
                                      DirectCast(o, forDataConll_1).CjTextBox1.Text = "新名"
                                      DirectCast(o, forDataConll_1).butConfirm.PerformClick()
                                  Else
                                      o.DialogResult = DialogResult.No
                                  End If
                              End Sub)
        Assert.Equal("提示|是否变更数据集到‘第二集’？" & vbCrLf & vbCrLf & "注：变更‘数据集’后，将更新整个系统。", aSeen.Last)
        Assert.Equal(zc_DataSet, modGlobal.shaDataConllPath)
        Assert.Equal(claPubuni2.MainCaption & " - [新名]", oMain.Text)
        Dim nChoice, nCurr As Integer, aList As String(,) = Nothing
        modDataConll.FromDataConllFile(nChoice, nCurr, aList)
        Assert.Equal({0, 0}, {nChoice, nCurr})
        Assert.Equal("新名", aList(0, 0))
        oForm.Close()
        ' The next 系统设置 opens on the loaded set without asking to switch.
        Dim oNext As New forSystemSet
        aSeen = Answering(Sub() oNext.Show(), Sub(o) o.DialogResult = DialogResult.Cancel)
        Assert.Empty(aSeen)
        Assert.Equal(0, oNext.combSjj.SelectedIndex)
        oNext.Close()
    End Sub

    <Fact>
    Public Sub SystemSettingsSurviveARestart()
        modDataConll.SaveDataConll("0", 0, New String(,) {{"数据集_1", zc_DataSet}}, 2)
        claDatumBusi.ChangeJlTable("Insert Into WJTSXX (TSBH, TSCHK2) Values (21, 1)")
        modMsgBox.zo_TsbhTable = modMsgBox_1.z_NewTsbhTable()
        LinkLibraries()     ' the main window as started: a new font size draws its links again
        Dim oForm As New forSystemSet
        oForm.Show()
        oForm.tex2MainName.Text = "我的档案"
        oForm.tex2MainName.Focus()
        oForm.butCancel.Focus()
        oForm.comb2FontSize.SelectedIndex = 3
        Main()
        oForm.chec2XxkList.Checked = False
        oForm.radiXxkXm.Checked = True
        oForm.combFlExpa.SelectedIndex = 3
        ' "小贴士"设置 → 确认: every tip is shown again.
        Answering(Sub() oForm.butTsxxSet.PerformClick(), Sub(o) Click(o, DialogResult.OK))
        oForm.Close()
        Main()
        Assert.Equal(0, CInt(claDatumBusi.GetJlScalar("Select Count(*) From WJTSXX")))
        Assert.Equal("我的档案 - [数据集_1]", Main().Text)

        ' A restart: the settings are read again (MainMdiForm.z_Load → InitPropValue).
        claPubunit.cjFontSize = 9
        claPubuni2.InitPropValue()
        Assert.Equal("我的档案", claPubuni2.MainCaption)
        Assert.Equal(13.0F, claPubunit.cjFontSize)
        Assert.Equal({0, 1, 3}, {claPubuni2.XxkLinkShow, claPubuni2.nXxkFlCMStrip, CInt(claPubuni2.nFlExpand)})
    End Sub

    <Fact>
    Public Sub ToolbarStyleIsSetAndKept()
        Using oHost As New Form
            Dim oStrip As New ToolStrip
            oStrip.Items.Add(New ToolStripButton("数据检索") With {.Name = "TB1WJJS"})
            oStrip.Items.Add(New ToolStripDropDownButton("数据管理") With {.Name = "TD1WJGLQ"})
            oHost.Controls.Add(oStrip)
            oHost.Show()
            For Each nStyle As Integer In {2, 3, 1}
                Dim aSeen = Answering(Sub() Assert.True(modToolStrip.ShowTooSetForm1(oStrip)),
                                      Sub(o)
                                          ' Both buttons lie inside the dialog.
                                          Assert.True({DirectCast(o, forToolStrip).butConfirm, DirectCast(o, forToolStrip).butCancel}.All(Function(b) o.ClientRectangle.Contains(b.Bounds)))
                                          CType(o.Controls.Find("CjRadioButton" & nStyle, True)(0), RadioButton).Checked = True
                                          DirectCast(o, forToolStrip).butConfirm.PerformClick()
                                      End Sub)
                Assert.Equal({"快捷工具条设置|"}, aSeen)
                claPubuni2.InitPropValue()
                Assert.Equal(nStyle, claPubuni2.MainToolStrip)
                Assert.Equal(nStyle <> 3, oStrip.Visible)
                If nStyle <> 3 Then Assert.Equal(If(nStyle = 1, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image), oStrip.Items(0).DisplayStyle)
            Next
        End Using
    End Sub
End Class
