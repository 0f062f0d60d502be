' The program's own control cjFjTextView (missing from the tree), written from its callers
' (forFileMana_, modFileManager, modDeleteFile, claDatumBusi, forBakAndRes, forLjwjManager, …): the
' attachment pane of the data manager. It lists the attachments of the current record and shows a
' preview picture or the indexed text of the chosen one; everything it needs from the record comes
' through zo_Deleg1 (flag 0/1 restore/enlarge the pane, 5 preview picture file, 6 attachment text,
' 7 add files, 8 open the attachment).
Imports dllLihe_cj

Public Class cjFjTextView

    Public Delegate Function cjFjTextView_Deleg1(ByVal cFjName As String, ByVal nFlag As Integer) As String
    Public zo_Deleg1 As cjFjTextView_Deleg1

    Private zo_WaitMess As Label = Nothing
    Private zl_TextMode As Boolean = False
    Private zl_Enlarged As Boolean = False

    Public Sub z_Load()
        z_FjWindowClea2()
        z_ModeSet(False)
    End Sub

    ''' <summary>Shows the attachments of a record; cFileNames is its "filenames" index, "" clears
    ''' the pane.</summary>
    Public Sub z_init(ByVal cFileNames As String, ByVal oWaitMess As Label, ByVal nXxkPurpose As Integer)
        z_FjWindowClea2()
        z_ModeSet(zl_TextMode)
        zo_WaitMess = oWaitMess
        If cFileNames Is Nothing OrElse cFileNames = "" Then Return
        ' forFileMana_ passes this note instead of the index when the user may not see the content.
        If cFileNames = "无预览权限！" Then
            texPrev.Text = cFileNames
            texPrev.Visible = True
            picPrev.Visible = False
            Return
        End If
        Dim aNames() As String = modLiheFunc.FilenamesToNameArr(cFileNames)
        If aNames Is Nothing OrElse aNames.Length = 0 Then Return
        combFj.Items.AddRange(aNames)
        combFj.SelectedIndex = 0
    End Sub

    ''' <summary>Empties the pane and lets go of the preview file, so that attachments can be
    ''' deleted, moved or backed up.</summary>
    Public Sub z_FjWindowClea2()
        combFj.Items.Clear()
        texPrev.Text = ""
        If picPrev.Image IsNot Nothing Then
            Dim oImg As Image = picPrev.Image
            picPrev.Image = Nothing
            oImg.Dispose()
        End If
    End Sub

    Private Sub z_ModeSet(ByVal lTextMode As Boolean)
        zl_TextMode = lTextMode
        texPrev.Visible = lTextMode
        picPrev.Visible = Not lTextMode
        butText.Text = If(lTextMode, "图片", "文本")
    End Sub

    Private Sub z_Preview()
        If combFj.SelectedIndex < 0 OrElse zo_Deleg1 Is Nothing Then Return
        Dim cFjName As String = combFj.SelectedItem.ToString
        If zo_WaitMess IsNot Nothing Then modNoWaitMess.ShowMess("正在生成附件预览 ...", zo_WaitMess)
        If zl_TextMode Then
            texPrev.Text = zo_Deleg1(cFjName, 6)
        Else
            If picPrev.Image IsNot Nothing Then picPrev.Image.Dispose()
            picPrev.Image = Nothing
            Dim cPrevFile As String = zo_Deleg1(cFjName, 5)
            If cPrevFile <> "" AndAlso IO.File.Exists(cPrevFile) Then
                ' A copy in memory, so the preview file stays free.
                Using oStream As New IO.MemoryStream(IO.File.ReadAllBytes(cPrevFile)), oImg As Image = Image.FromStream(oStream)
                    picPrev.Image = New Bitmap(oImg)
                End Using
            End If
        End If
        If zo_WaitMess IsNot Nothing Then modNoWaitMess.NoShow(zo_WaitMess)
    End Sub

    Private Sub combFj_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles combFj.SelectedIndexChanged
        z_Preview()
    End Sub

    Private Sub butText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butText.Click
        z_ModeSet(Not zl_TextMode)
        z_Preview()
    End Sub

    Private Sub butOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOpen.Click, picPrev.DoubleClick
        If zo_Deleg1 IsNot Nothing AndAlso combFj.SelectedIndex >= 0 Then zo_Deleg1(combFj.SelectedItem.ToString, 8)
    End Sub

    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click
        If zo_Deleg1 IsNot Nothing Then zo_Deleg1("", 7)
    End Sub

    Private Sub butEnlarge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butEnlarge.Click
        ' 1 hides the record list so the pane fills the window, 0 brings it back.
        If zo_Deleg1 Is Nothing Then Return
        zl_Enlarged = Not zl_Enlarged
        zo_Deleg1("", If(zl_Enlarged, 1, 0))
        butEnlarge.Text = If(zl_Enlarged, "还原", "放大")
    End Sub
End Class
