' Context menu for a file-manager form, whose handlers forward every action to the owner form
' given at construction. The select, edit-note, child and attachment handlers call the owner's
' methods directly. Each M2 handler checks whether the owner is the very instance held in
' forFileManager. If so, it reuses MainMdiForm's matching menu handler; otherwise it opens the
' matching dialog modally for that owner and disposes it afterwards.
Partial Public Class claFileManaStrip
    Inherits modXxkCMStripCrea.claXxkCMStrip

    '通过父窗体，能够同Wjzy、Wlfl产生事件互动
    Public Sub New(ByVal oforFileMana As forFileMana_, ByVal nFontSize As Single)
        ' The owner is stored before z_Load is called. Every handler in this class dereferences
        ' zo_forFileMana, so it must be set before any item can fire.
        MyBase.New(0, nFontSize) : zo_forFileMana = oforFileMana

        z_Load()
    End Sub
    Private zo_forFileMana As forFileMana_
    Private Sub z_SeleAll(ByVal sender As Object, ByVal e As EventArgs)
        zo_forFileMana.SeleAll()
    End Sub
    Private Sub z_SeleReverse(ByVal sender As Object, ByVal e As EventArgs)
        zo_forFileMana.SeleReverse()
    End Sub
    Private Sub z_M2XSYS(ByVal sender As Object, ByVal e As EventArgs)
        ' ReferenceEquals compares identity, so any other forFileMana_ instance takes the dialog
        ' branch, which is bound to that instance.
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2XSYS_Click(sender, e)
        Else
            ' ShowDialog blocks until the dialog closes, and a form shown modally is not disposed
            ' on close, so Dispose is called explicitly. The same sequence is repeated in each M2
            ' handler below.
            Dim oforXsys As New forXsys(zo_forFileMana) : oforXsys.ShowDialog() : oforXsys.Dispose()
        End If
    End Sub
    Private Sub z_M2WJSX(ByVal sender As Object, ByVal e As EventArgs)
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2WJSX_Click(sender, e)
        Else
            Dim oforFileProp As New forFileProperty(zo_forFileMana)
            oforFileProp.ShowDialog()
            oforFileProp.Dispose()
        End If
    End Sub
    Private Sub z_M2LJWJ(ByVal sender As Object, ByVal e As EventArgs)
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2LJWJ_Click(sender, e)
        Else
            Dim oforLjwjManager As New forLjwjManager(zo_forFileMana)
            oforLjwjManager.ShowDialog()
            oforLjwjManager.Dispose()
        End If
    End Sub
    Private Sub z_M2Delete(ByVal sender As Object, ByVal e As EventArgs)
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2Delete_Click(sender, e)
        Else
            Dim oForDeleteFile As New forDeleteFile(zo_forFileMana)
            oForDeleteFile.ShowDialog()
            oForDeleteFile.Dispose()
        End If
    End Sub
    Private Sub z_M2Batch(ByVal sender As Object, ByVal e As EventArgs)
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2Batch_Click(sender, e)
        Else
            Dim oforSxBatch As New forSxBatch(zo_forFileMana)
            oforSxBatch.ShowDialog()
            oforSxBatch.Dispose()
        End If
    End Sub
    Private Sub z_M2FilesOut(ByVal sender As Object, ByVal e As EventArgs)
        If Object.ReferenceEquals(zo_forFileMana, forFileManager) Then
            MainMdiForm.M2FilesOut_Click(sender, e)
        Else
            Dim oForFilesOut As New forFilesOut(zo_forFileMana)
            oForFilesOut.ShowDialog()
            oForFilesOut.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Edit-note, child-item and attachment actions always go to the owner form, whichever instance
    ''' it is.
    ''' </summary>
    Private Sub z_EditBz(ByVal sender As Object, ByVal e As EventArgs)
        zo_forFileMana.OpenWjzyEdit()
    End Sub
    Private Sub z_OpenChildXm(ByVal sender As Object, ByVal e As EventArgs)
        zo_forFileMana.OpenChiFileMana()
    End Sub
    Private Sub z_OpenFj(ByVal sender As Object, ByVal e As EventArgs)
        zo_forFileMana.OpenLjwj()
    End Sub
End Class
