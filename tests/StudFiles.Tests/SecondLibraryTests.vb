Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The second maker's library as the program uses it: settings kept over a restart, the template folders, the exit choice.
Public Class SecondLibraryTests
    Inherits DataSetBase

    ''' <summary>The settings file claPubuni2 uses in this process (Application.ProductName there: the program's, or under
    ''' the test runner the name of its own assembly).</summary>
    Friend Shared Function SettingsFile() As String
        Dim oAsm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(claPubuni2).Assembly)
        Dim cProduct As String = oAsm.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute).First.Product
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), cProduct, "Pubunit.ini")
    End Function

    <Fact>
    Public Sub SettingsAreReadBackAtTheNextStart()
        ' The settings file is put back as it was afterwards.
        Dim cFile As String = SettingsFile()
        Dim cWas As String = If(IO.File.Exists(cFile), IO.File.ReadAllText(cFile), Nothing)
        Try
            ' Saved as MainMdiForm's exit saves the window, forSystemSet the tree depth and forDataConll a start password.
            claPubuni2.MainWindowState = FormWindowState.Normal
            claPubuni2.MainWidth = 610 : claPubuni2.MainHeight = 430
            claPubuni2.nFlExpand = 3
            claPubuni2.PutPassWord("口令", zc_DataSet)
            claPubuni2.SavePubunit()
            Dim cSaved As String = IO.File.ReadAllText(cFile)
            ' Later changes, then a "restart" on the saved file: MainMdiForm.z_Load reads it (InitPropValue) and sizes itself.
            claPubuni2.MainWidth = 700 : claPubuni2.nFlExpand = 0 : claPubuni2.PutPassWord("", zc_DataSet)
            IO.File.WriteAllText(cFile, cSaved)
            Using oMain As New MainMdiForm
                oMain.z_Load()
                Assert.Equal(610, oMain.Width)
                Assert.Equal(430, oMain.Height)
            End Using
            ' nFlExpand is read as a number and by its last digit (forFlMult, forSxBatch).
            Assert.Equal(3, CInt(claPubuni2.nFlExpand))
            Assert.Equal("3", claPubuni2.nFlExpand.Substring(4, 1))
            Assert.Equal("口令", claPubuni2.GetPassWord(zc_DataSet))
            Assert.Equal("", claPubuni2.GetPassWord(zc_Root))
        Finally
            If cWas Is Nothing Then IO.File.Delete(cFile) Else IO.File.WriteAllText(cFile, cWas)
            claPubuni2.InitPropValue()
        End Try
    End Sub

    <Fact>
    Public Sub NewLibraryMenuFindsItsTemplates()
        ' 信息库设置 → 新建 offers the library templates under Model_Path (modCMStripCre_a enables those it finds) ...
        Dim oStrip As ContextMenuStrip = modCMStripCrea.ModXxkStrip()
        For Each cName As String In {"1_学生档案库", "1_学费管理库"}
            Dim oItem As ToolStripMenuItem = CType(oStrip.Items(cName), ToolStripMenuItem)
            Assert.True(oItem.Enabled, cName)
            ' ... and forXxkEdit.z_NewXxk opens the chosen one as a library to copy from.
            Dim oModRowV As DataRowView = DataBase.NewRowView(modGloba2.shaWJ8_v(0))
            oModRowV("xxklj") = modCMStripCrea.ModXxkPath(oItem)
            oModRowV("DaType_n") = Enums.SjkTYpe.SqlExpress
            Assert.NotEmpty(claDatumBusi.GetWj5View(oModRowV).Cast(Of DataRowView).Where(Function(v) v("bmc").ToString.Trim = "002"))
        Next
    End Sub

    ''' <summary>Shows forCommRadio with the choices MainMdiForm's exit offers while the data manager is open, and after a
    ''' moment checks choice nPick and presses cButton, as a user does.</summary>
    Private Function ExitChoice(ByVal nPick As Integer, ByVal cButton As String, ByRef nIndex As Integer) As DialogResult
        Dim oDialog As New forCommRadio({"退出‘" & claPubuni2.MainCaption & "’", "关闭‘数据管理器’"}, "提示", "", 0)
        Using oTimer As New Timer With {.Interval = 300}
            AddHandler oTimer.Tick, Sub()
                                        oTimer.Stop()
                                        CType(oDialog.Controls.OfType(Of RadioButton)()(nPick), RadioButton).Checked = True
                                        oDialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = cButton).PerformClick()
                                    End Sub
            oTimer.Start()
            Dim nResult As DialogResult = oDialog.ShowDialog()
            nIndex = oDialog.zn_Index
            oDialog.Dispose()
            Return nResult
        End Using
    End Function

    <Fact>
    Public Sub ExitDialogHandsOnTheChoice()
        Dim nIndex As Integer
        ' 确定 on 关闭‘数据管理器’: OK with index 1, so MainMdiForm closes only the data manager.
        Assert.Equal(DialogResult.OK, ExitChoice(1, "确定", nIndex))
        Assert.Equal(1, nIndex)
        Assert.Equal(DialogResult.OK, ExitChoice(0, "确定", nIndex))
        Assert.Equal(0, nIndex)
        ' 取消: not OK and no choice, so the exit is called off.
        Assert.NotEqual(DialogResult.OK, ExitChoice(1, "取消", nIndex))
        Assert.True(nIndex < 0)
    End Sub
End Class
