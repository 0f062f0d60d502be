Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The maker's web service, here the stand-in stubs/LiheService on a free port of 127.0.0.1 serving a folder of the test:
' the update check (帮助 → 检查更新) and a library whose path is http://… . The program finds the service only through
' its settings: LiheUpdatePath.ini in the current folder, the library's path.
Public Class WebServiceTests
    Inherits DataSetBase
    Implements IDisposable

    Private ReadOnly zc_Served As String = zc_Root & "/served"
    Private ReadOnly zc_OldDir As String = Environment.CurrentDirectory
    Private ReadOnly zn_Port As Integer
    Private zo_Service As Process

    Public Sub New()
        Dim oFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oFree.Start()
        zn_Port = CType(oFree.LocalEndpoint, Net.IPEndPoint).Port
        oFree.Stop()
        IO.Directory.CreateDirectory(zc_Served)
        Environment.CurrentDirectory = zc_Root
    End Sub

    Private ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & zn_Port
        End Get
    End Property

    ''' <summary>Starts the service on zn_Port over zc_Served; it is ready once it has said so.</summary>
    Private Sub StartService()
        Dim cExe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(WebServiceTests).Assembly.Location), "LiheService.exe")
        zo_Service = Process.Start(New ProcessStartInfo(Process.GetCurrentProcess.MainModule.FileName, """" & cExe & """ " & zn_Port & " """ & zc_Served & """") With {
                                   .UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("LiheService:", zo_Service.StandardOutput.ReadLine())
    End Sub

    Private Sub StopService() Implements IDisposable.Dispose
        If zo_Service IsNot Nothing Then zo_Service.Kill() : zo_Service.WaitForExit()
        Environment.CurrentDirectory = zc_OldDir
        MyBase.Dispose()
    End Sub

    ''' <summary>A transfer window shown as the program shows it, but modeless; it closes itself when done.</summary>
    Private Shared Sub Transfer(ByVal oForm As Form, ByVal fErr As Func(Of String))
        oForm.Show()
        Dim tEnd As Date = Now.AddSeconds(30)
        Do While Not oForm.IsDisposed AndAlso Now < tEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(oForm.IsDisposed)
        Assert.Equal("", fErr())
    End Sub

    Private Sub UpdateOffers(ByVal cVersion As String)
        IO.Directory.CreateDirectory(zc_Served & "/GaoZhong/LiheUpdate_new")
        IO.File.WriteAllLines(zc_Served & "/GaoZhong/LiheUpdate_new/LiheUpdate.txt", {cVersion, "升级说明.txt"})
        IO.File.WriteAllText(zc_Served & "/GaoZhong/LiheUpdate_new/升级说明.txt", "版本 " & cVersion)
        IO.File.WriteAllText(zc_Root & "/LiheUpdatePath.ini", Url & "/GaoZhong:")
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersTheServicesNewerVersion()
        StartService()
        UpdateOffers("5.0.0.2")
        Dim cLinks As String = claDatumBusi.z_GetUpdateLink()
        Assert.Equal(Url & "/GaoZhong/LiheUpdate_new/升级说明.txt", cLinks)
        ' modCheckUpdate.z_Download fetches each link as claDatumBusi.z_DownUpdateFile does.
        Dim cTarget As String = zc_Root & "/EvrerelUpdate_new/升级说明.txt"
        Dim oDown As New forDownloadWin(Url & "/GaoZhong/WebDatumDeal.asmx", cLinks, cTarget, False, Nothing, True)
        Transfer(oDown, Function() oDown.zc_ErrMess)
        Assert.Equal("版本 5.0.0.2", IO.File.ReadAllText(cTarget))

        ' The version the program asks about, and shows (forCheckUpdate, Application.ProductVersion), is its own.
        UpdateOffers("5.0.0.1")
        Assert.Equal("当前软件已是最新版本。", modCheckUpdate.z_CheckUpdate())
        Assert.Equal("5.0.0.1", GetType(modCheckUpdate).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False).Cast(Of Reflection.AssemblyInformationalVersionAttribute).Single.InformationalVersion)
    End Sub

    ''' <summary>A library of the service's folder (a copy of the data set's student library) added as the web library
    ''' http://127.0.0.1:port/lihe:lib1, with the student library's user.</summary>
    Private Function WebLib() As DataRowView
        Dim oStud As DataRowView = modGloba2.shaWJ8_v(0)
        modFileSystem.FileSysOperation(oStud("xxklj"), zc_Served & "/lihe/lib1", Enums.DatumOperDetail.复制文件夹_all, True)
        Dim oRow As DataRow = modXxkEdit.NewWj8Row(2, "网络库", Url & "/lihe:lib1")
        oRow("yhname") = oStud("yhname") : oRow("AccessMm") = oStud("AccessMm") : oRow("DaType_n") = GetSjkType(oRow("xxklj"))
        modGloba2.shaWJ8_v.Table.Rows.Add(oRow)
        Return modGloba2.shaWJ8_v(modGloba2.shaWJ8_v.Count - 1)
    End Function

    <Fact>
    Public Sub WebLibraryKeepsRecordsAndAttachmentsOnTheService()
        StartService()
        Dim oWeb As DataRowView = WebLib()
        Assert.Equal("学生档案", claDatumBusi.GetWj5RowV(claDatumBusi.GetWj5View(oWeb), "002")("bxm").ToString.Trim)
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", oWeb, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C82") = "张三" : oRow("wjzy") = "评语：'优'" & vbCrLf & "第二行"
        Assert.Equal(1, claDatumBusi.Wj1AddJl(oWeb, oRow))
        Dim oView As DataView = claDatumBusi.GetWj1View(oWeb, "wj1_002", "*", "", "", 1, 0)
        Assert.Equal("张三", oView(0)("WJ1_C82"))
        Assert.Equal("评语：'优'" & vbCrLf & "第二行", oView(0)("wjzy"))

        ' An attachment up, as claDatumBusi.z_UpLoadFil2 hands it to forUploadWin, and down, as z_DownFile to forDownloadWin.
        Dim cRela As String = claDatumBusi.GetLjwjJ(oWeb, "002", oRow("rqsj")) & "/成绩单.txt"
        IO.File.WriteAllText(zc_Root & "/成绩单.txt", "数学 90")
        Dim oUp As New forUploadWin(oWeb("yhname") & "~,~" & oWeb("AccessMm") & "~,~" & oWeb("DaType_n"), "lib1", Url & "/lihe", cRela, zc_Root & "/成绩单.txt", False, Nothing, True)
        Transfer(oUp, Function() oUp.zc_ErrMess)
        Assert.Equal("数学 90", IO.File.ReadAllText(zc_Served & "/lihe/" & cRela))
        Dim oDown As New forDownloadWin(Url & "/lihe/WebDatumDeal.asmx", Url & "/lihe/" & cRela, zc_Root & "/下载/成绩单.txt", False, Nothing, True)
        Transfer(oDown, Function() oDown.zc_ErrMess)
        Assert.Equal("数学 90", IO.File.ReadAllText(zc_Root & "/下载/成绩单.txt"))
    End Sub

    <Fact>
    Public Sub NothingAnsweringIsReportedQuietly()
        UpdateOffers("5.0.0.2")
        Assert.Equal("网络不通。", modCheckUpdate.z_CheckUpdate())
        ' The start-up check (a day after the last) shows nothing.
        StudFiles.My.MySettings.Default.tVersionCheckDate = Now.AddDays(-2)
        modCheckUpdate.z_AutoUpdate()
        Dim oWeb As DataRowView = WebLib()
        Assert.Null(claDatumBusi.GetWj5View(oWeb))
    End Sub

    <Fact>
    Public Sub NewRecordStaysInItsFormWhenTheServiceStopsAnswering()
        StartService()
        Dim oWeb As DataRowView = WebLib()
        LinkLibrary(oWeb)
        AnswerDialogs()
        Using oForm As New forFileNew(oWeb, "002", "")
            oForm.Show()
            CType(oForm.CjPanel1.Controls("WJ1_C81"), Object).z_Value("S001")
            CType(oForm.CjPanel1.Controls("WJ1_C82"), Object).z_Value("张三")
            zo_Service.Kill() : zo_Service.WaitForExit() : zo_Service = Nothing
            oForm.butConfirm.PerformClick()     ' 保存关闭
            Assert.Equal("网络不通！|", zc_Messages)
            Assert.True(oForm.Visible)
        End Using
    End Sub
End Class
