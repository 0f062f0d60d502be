Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The program's start: MainMdiForm shown as My.Application shows it, on a data set named in DataConllSet.ini.
Public Class StartTests
    Inherits DataSetBase

    <Fact>
    Public Sub MainWindowReadsTheDataSetAndDrawsALinkPerLibrary()
        ' A second library, stored as 信息库设置 → 新建 stores it (claDatumBusi.CreateXxk, forXxkEdit.z_InsertWj8).
        Dim oWj8 As DataView = modGloba2.shaWJ8_v
        Dim cPath As String = dllCommon_cj.namFiles.UniqueDir(modGlobal.shaDataConllPath & "/LH_xxk", False)
        Dim oRow As DataRow = modXxkEdit.NewWj8Row(modXxkEdit.z_GetNewXxkbh(), "新信息库", cPath)
        oWj8.Table.Rows.Add(oRow)
        Assert.Equal("", claDatumBusi.CreateXxk(oWj8(oWj8.Count - 1), oWj8(0)))
        oRow("xxklj") = claDatumBusi.GetXxkljInit(cPath)
        Assert.Equal(1, claDatumBusi.ChangeJlTable("Insert Into Wj8 " & DataBase.InsertFdValExpe(oRow, ",Tmp_nConn,Tmp_cXxkRelaPath,Tmp_nXxkFull,Tmp_nAcceKeepDays,")))

        ' A later start: the data set named beside the program (as the first start's forDataConll_1 saved it); the start
        ' reads wj8 itself. Settings the start and the exit write are put back afterwards.
        modDataConll.SaveDataConll("0", 0, New String(,) {{"数据集_1", zc_DataSet}}, 2)
        modGloba2.shaWJ8_v = Nothing
        Dim cSettings As String = SecondLibraryTests.SettingsFile()
        Dim cWas As String = If(IO.File.Exists(cSettings), IO.File.ReadAllText(cSettings), Nothing)
        Try
            Using oMain As New MainMdiForm
                oMain.Show()        ' Load (GetDataConll, z_Load), then Shown (z_Shown, the link thread)
                Dim dEnd As Date = Now.AddSeconds(20)
                While Now < dEnd AndAlso (modGloba2.shaWJ8_v Is Nothing OrElse oMain.zo_AsyncThread Is Nothing OrElse oMain.zo_AsyncThread.IsAlive)
                    Application.DoEvents() : Threading.Thread.Sleep(20)
                End While

                Assert.Equal({"学生档案库", "新信息库"}, modGloba2.shaWJ8_v.Cast(Of DataRowView).Select(Function(v) v("xxkmc").ToString.Trim).OrderBy(Function(c) c).ToArray)
                Assert.Equal(zc_DataSet, modGlobal.shaDataConllPath)
                ' One link a library on the main panel, in wj8's order, each connected by the background pass with its menu item.
                Dim aLinks As List(Of cjLabel_a) = oMain.Panel1.Controls.OfType(Of cjLabel_a).ToList
                Assert.Equal(modGloba2.shaWJ8_v.Cast(Of DataRowView).Select(Function(v) v("xxkmc").ToString.Trim).ToArray,
                             aLinks.Select(Function(o) o.Label1.Text).ToArray)
                Assert.All(aLinks, Sub(o) Assert.True(o.Enabled, o.Label1.Text))
                Assert.All(modGloba2.shaXxkFlCMStrip.Items.OfType(Of ToolStripMenuItem), Sub(o) Assert.True(o.Enabled, o.Text))

                ' 文件 → 关闭本软件: the exit asks (forCommRadio); 确定 on 退出 lets it finish and close.
                Using oTimer As New Timer With {.Interval = 300}
                    AddHandler oTimer.Tick, Sub()
                                                For Each oDialog As forCommRadio In Application.OpenForms.OfType(Of forCommRadio).ToList
                                                    oTimer.Stop()
                                                    oDialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "确定").PerformClick()
                                                Next
                                            End Sub
                    oTimer.Start()
                    oMain.Close()
                End Using
                Assert.True(oMain.IsDisposed OrElse Not oMain.Visible)
            End Using
        Finally
            IO.File.Delete(modGlobal.shaDefaultPath & "/DataConllSet.ini")
            If cWas Is Nothing Then IO.File.Delete(cSettings) Else IO.File.WriteAllText(cSettings, cWas)
            claPubuni2.InitPropValue()
        End Try
    End Sub
End Class
