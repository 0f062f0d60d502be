Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' 信息库向导 → 数据检索 → 确定: the data manager that the search opens once it is closed does not open inside the modal
' loop of the wizard disposed by then (ObjectDisposedException for forXxkXd on its menus, the data manager half loaded).
Public Class WizardTests
    Inherits DataSetBase
    Implements IDisposable

    Private Sub DisposeForms() Implements IDisposable.Dispose
        StudFiles.My.MyProject.Forms.forFileManager = Nothing
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub SearchFromTheWizardOpensTheDataManagerAfterTheWizard()
        LinkToStudents()
        ' The search's close posts the opening; the wizard's loop may still run then, but not with the wizard disposed.
        Dim oWizard As New forXxkXd(1, "002", "")
        Dim lReturned As Boolean = False, cSeen As String = ""
        Dim oMana As forFileManager = StudFiles.My.MyProject.Forms.forFileManager
        AddHandler oMana.ParentChanged, Sub() cSeen &= If(oWizard.IsDisposed AndAlso Not lReturned, "in the loop of a disposed wizard", "opened")
        ' 数据检索 on the wizard once it shows, then 确定 on the search it opens.
        Using oClickWizard As New Timer With {.Interval = 200}, oClickSearch As New Timer With {.Interval = 200}
            AddHandler oClickWizard.Tick, Sub()
                                              oClickWizard.Stop()
                                              oWizard.butConfirm.PerformClick()
                                          End Sub
            AddHandler oClickSearch.Tick, Sub()
                                              For Each oSearch As forSearchFile In Application.OpenForms.OfType(Of forSearchFile).Where(Function(o) o.Visible).ToList
                                                  oClickSearch.Stop()
                                                  oSearch.butConfirm.PerformClick()
                                              Next
                                          End Sub
            oClickWizard.Start() : oClickSearch.Start()
            Assert.Equal(DialogResult.OK, oWizard.ShowDialog())
            lReturned = True
        End Using
        Application.DoEvents()
        Assert.True(oWizard.IsDisposed)
        Assert.Same(StudFiles.My.MyProject.Forms.MainMdiForm, oMana.MdiParent)
        Assert.Equal("opened", cSeen)
    End Sub
End Class
