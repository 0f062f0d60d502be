Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

''' <summary>
''' A new data set in a temporary folder, made as the program makes one (modDataConll.CreateDTConll copies the template
''' model_sdf/_modDataGroup) and opened as its start opens it (CurrDataConllSet, then wj8 as MainMdiForm.z_Shown reads it).
''' Each test gets its own, removed afterwards.
''' </summary>
Public MustInherit Class DataSetBase
    Implements IDisposable
    Protected ReadOnly zc_Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "StudFilesTests-" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly zc_DataSet As String = zc_Root & "/DataGroup1"
    ' A dialog that a failing path shows is closed (and the test fails) instead of waiting for a click.
    Private ReadOnly zo_Watch As New Timer With {.Interval = 5000}
    Private zc_Dialogs As String = ""
    ' The dialogs a step opens, answered as a user would once AnswerDialogs is called: a form of a type in zo_Answers by
    ' its action, a message box by MessageAnswer, its text kept in zc_Messages.
    Protected ReadOnly zo_Answers As New Dictionary(Of Type, Action(Of Form))
    Protected zc_Messages As String = ""
    Private ReadOnly zo_Answer As New Timer With {.Interval = 100}

    Protected Sub New()
        AddHandler zo_Watch.Tick, Sub()
                                      For Each oForm As Form In ShownDialogs()
                                          zc_Dialogs &= "[" & oForm.Text & "] " : oForm.Close()
                                      Next
                                  End Sub
        zo_Watch.Start()
        ' Model_Path looks in the program's folder; here that is the tests' folder, which the build gives model_sdf.
        modGlobal.shaDefaultPath = IO.Path.GetDirectoryName(GetType(DataSetBase).Assembly.Location)
        Using oForm As New Form
            Assert.True(modDataConll.CreateDTConll(zc_DataSet, oForm))
        End Using
        modDataConll.CurrDataConllSet(0, New String(,) {{"数据集_1", zc_DataSet}})
        modGloba2.shaWJ8_v = claDatumBusi.GetJlView("wj8", "")
    End Sub

    ''' <summary>The data set's own student library (wj8 row 0).</summary>
    Protected ReadOnly Property StudLib As DataRowView
        Get
            Return modGloba2.shaWJ8_v(0)
        End Get
    End Property

    ''' <summary>The start's link pass (MainMdiForm.z_Shown → z_ShowXxkNew): labels drawn, libraries connected on the
    ''' background thread, whose calls back into the window are served here.</summary>
    Protected Sub LinkLibraries()
        Dim oMain As MainMdiForm = StudFiles.My.MyProject.Forms.MainMdiForm
        modGloba2.shaXxkFlCMStrip = New modXxkCMStripCrea.claXxkCMStrip(180, claPubunit.cjFontSize)
        oMain.zo_WaitMess = modNoWaitMess.ShowMess("", oMain)
        Dim hWindow As IntPtr = oMain.Handle     ' the main window exists, as after the start
        oMain.z_ShowXxkNew()
        Do While oMain.zo_AsyncThread.IsAlive
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>One library alone in the main window's library menu, which the record forms read tables and rights from
    ''' (modMainMdi.z_ShowXxkNames, MainMdiForm.z_AddXmFlLink), without the start's pass.</summary>
    Protected Shared Sub LinkLibrary(ByVal oLib As DataRowView)
        Dim oItem As New ToolStripMenuItem With {.Name = "Xxk" & oLib("xxkbh"), .Text = oLib("xxkmc")}
        modGloba2.shaXxkFlCMStrip = New modXxkCMStripCrea.claXxkCMStrip(0, 0)
        modGloba2.shaXxkFlCMStrip.Items.Add(oItem)
        Dim nFull As Integer
        oItem.DropDown = modXxkCMStripCrea.CreaXmFl_CMStrip("", oLib, 9, nFull)
        oLib("Tmp_nConn") = 1 : oLib("Tmp_nXxkFull") = nFull : oLib.Row.AcceptChanges()
    End Sub

    ''' <summary>The start's links, then the student table as the current one, with no saved search: where the data
    ''' manager opens.</summary>
    Protected Sub LinkToStudents()
        LinkLibraries()
        claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
        modGloba2.shaSearUnique = "--NO"
    End Sub

    ''' <summary>An .xls of one sheet with these rows, written through the program's Excel stand-in.</summary>
    Protected Shared Sub WriteSheet(ByVal cFile As String, ByVal ParamArray aRows As Object()())
        Dim oExcel As Object = CreateObject("Excel.Application")
        Dim oSheet As Object = oExcel.Workbooks.Add().Sheets(1)
        For nRow As Integer = 0 To aRows.Length - 1
            For nCol As Integer = 0 To aRows(nRow).Length - 1
                oSheet.Cells(nRow + 1, nCol + 1).Value = aRows(nRow)(nCol)
            Next
        Next
        oExcel.ActiveWorkbook.SaveAs(cFile)
        oExcel.Quit()
    End Sub

    Protected Sub AnswerDialogs()
        AddHandler zo_Answer.Tick,
            Sub()
                For Each oForm As Form In ShownDialogs().Where(Function(o) o.Visible)
                    If zo_Answers.ContainsKey(oForm.GetType) Then
                        zo_Answers(oForm.GetType)(oForm)
                    ElseIf oForm.GetType.Name = "MessageBoxForm" Then
                        zc_Messages &= oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm).ToString & "|"
                        oForm.DialogResult = MessageAnswer(oForm)
                    End If
                Next
            End Sub
        zo_Answer.Start()
    End Sub

    Protected Overridable Function MessageAnswer(ByVal oBox As Form) As DialogResult
        Return DialogResult.OK
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        zo_Watch.Dispose()
        zo_Answer.Dispose()
        StudFiles.My.MyProject.Forms.MainMdiForm = Nothing     ' the start's window and library strip, made anew by the next test
        modGloba2.shaXxkFlCMStrip = Nothing
        modGloba2.shaWJ8_v = Nothing
        modDataConll.CurrDataConllSet(0, New String(,) {{"", ""}})     ' closes the data set's connection
        IO.Directory.Delete(zc_Root, True)
        Assert.Equal("", zc_Dialogs)
    End Sub
End Class

' The data set: made from the template, opened, and the cases where there is none.
Public Class DataSetTests
    Inherits DataSetBase

    <Fact>
    Public Sub NewDataSetOpensWithItsStudentLibrary()
        Dim oWj8 As DataView = modGloba2.shaWJ8_v
        Assert.Equal(1, oWj8.Count)
        Assert.Equal("学生档案库", oWj8(0)("xxkmc").ToString.Trim)
        ' <Sjjlj> in the stored path stands for the data set's folder.
        Assert.Equal(zc_DataSet & "/学生档案库", oWj8(0)("xxklj"))
        Assert.True(IO.File.Exists(oWj8(0)("xxklj") & "/Slwl_wj.sdf"))
    End Sub

    <Fact>
    Public Sub DataSetIsNeverMadeOverAnExistingOne()
        claDatumBusi.ChangeJlTable("Update wj8 Set xxkmc='改名' Where xxkbh=1")
        Using oForm As New Form
            Assert.False(modDataConll.CreateDTConll(zc_DataSet, oForm))
        End Using
        Assert.Equal("改名", claDatumBusi.GetJlScalar("Select xxkmc From wj8 Where xxkbh=1").ToString.Trim)
    End Sub

    <Fact>
    Public Sub FolderWithoutDataSetIsNotReadNorMadeOne()
        ' MainMdiForm.z_Shown reports the failure; no empty JL.sdf may appear in its place.
        modDataConll.CurrDataConllSet(0, New String(,) {{"空", zc_Root}})
        Assert.False(modDataConll.DTConllExist(zc_Root))
        Assert.ThrowsAny(Of Exception)(Function() claDatumBusi.GetJlView("wj8", ""))
        Assert.False(IO.File.Exists(zc_Root & "/JL.sdf"))
    End Sub

    <Fact>
    Public Sub DataManagerReopensTheLastSavedSearch()
        ' Saved as the data manager saves a search (ChangeSearRec), found again by its Top (1) … Order By creadate Desc.
        For Each cWjfl As String In {"旧", "新"}
            Dim oRow As DataRow = modSearCondi.CreaSearRow()
            oRow("xxkbh") = 1 : oRow("bmc") = "002" : oRow("wjfl") = cWjfl : oRow("sortzd") = "" : oRow("jstjms") = ""
            oRow("jsfwms") = "学生档案库→学生档案" : oRow("Bmc_c") = "" : oRow("Unique_c") = ""
            oRow("CreaDate") = If(cWjfl = "旧", Now.AddHours(-1), Now)
            Assert.Equal(2, claDatumBusi.ChangeSearRec(oRow, Nothing, Nothing))
        Next
        Dim oFound As DataRow = Nothing
        claDatumBusi.GetSearRecnoRow(oFound, Nothing)
        Assert.Equal("新", oFound("wjfl").ToString.Trim)
    End Sub
End Class
