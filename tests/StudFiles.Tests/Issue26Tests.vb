Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' Issue 26: 系统设置 → 设置 (数据集设置), another set chosen and the switch declined.
Public Class Issue26Tests
    Inherits DataSetBase
    Implements IDisposable
    Private ReadOnly zc_Config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", zc_Root & "/config")
        claPubuni2.InitPropValue()
    End Sub

    Private Sub DisposeOwn() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", zc_Config)
        claPubuni2.InitPropValue()
        IO.File.Delete(modGlobal.shaDefaultPath & "/DataConllSet.ini")
        MyBase.Dispose()
    End Sub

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
End Class
