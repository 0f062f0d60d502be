' The program's own dialog forLjwj_yb (missing from the tree), written from its caller
' forLjwjManager.butYbSet_Click: manages the attachment templates ("附件样板") in the data set's
' template folder; zl_IsFolder tells the caller that the folder changed and its list must be
' reloaded.
Imports dllLihe_cj

Public Class forLjwj_yb
    Inherits dllLihe_cj2.for_Mod1

    ''' <summary>
    ''' Stays False until an add or a delete gets past its confirmation, and it is set even when the
    ''' file operation then reports an error; nothing sets it back to False.
    ''' </summary>
    Public zl_IsFolder As Boolean = False
    Private zc_FjybPath As String

    ''' <param name="cPathFj">模板文件夹 &amp; "\" &amp; 当前选中的模板</param>
    Public Sub New(ByVal cPathFj As String)
        InitializeComponent()
        zc_FjybPath = modLjwjManager.z_GetFjybPath()
        Dim cYbName As String = ""
        ' The template name is whatever follows the folder and one separator. With a folder "C:\T"
        ' (4 characters), "C:\T\a.doc" gives Substring(5) = "a.doc". A path no longer than the
        ' folder plus one character leaves "", so the first template gets selected.
        If cPathFj.Length > zc_FjybPath.Length + 1 Then cYbName = cPathFj.Substring(zc_FjybPath.Length + 1)
        z_ListInit(cYbName)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the folder. A missing folder or an empty folder leaves SelectedIndex
    ''' at -1, which z_SeleFile and the buttons treat as no selection.
    ''' </summary>
    Private Sub z_ListInit(ByVal cYbName As String)
        lstYb.Items.Clear()
        Dim aFj() As String = Nothing
        If IO.Directory.Exists(zc_FjybPath) Then aFj = CType(modFileSystem.GetRelaFiles(zc_FjybPath), String())
        If aFj IsNot Nothing Then lstYb.Items.AddRange(aFj)
        lstYb.SelectedIndex = lstYb.Items.IndexOf(cYbName)
        If lstYb.SelectedIndex < 0 AndAlso lstYb.Items.Count > 0 Then lstYb.SelectedIndex = 0
    End Sub

    Private Function z_SeleFile() As String
        If lstYb.SelectedIndex < 0 Then Return Nothing
        Return IO.Path.Combine(zc_FjybPath, lstYb.SelectedItem.ToString)
    End Function

    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click
        Dim oDialog As New OpenFileDialog
        oDialog.Multiselect = True
        oDialog.Title = "添加附件样板"
        If oDialog.ShowDialog() <> DialogResult.OK Then Return
        ' The folder may not exist yet, because z_ListInit accepts its absence.
        If Not IO.Directory.Exists(zc_FjybPath) Then IO.Directory.CreateDirectory(zc_FjybPath)
        Dim cErrMess As String = ""
        For Each cFile As String In oDialog.FileNames
            ' An existing template of the same name is replaced only after asking.
            Dim cTarget As String = IO.Path.Combine(zc_FjybPath, IO.Path.GetFileName(cFile))
            If IO.File.Exists(cTarget) AndAlso MessageBox.Show("样板‘" & IO.Path.GetFileName(cFile) & "’已经存在，是否替换？", "提示", _
                                                              MessageBoxButtons.YesNo) <> DialogResult.Yes Then Continue For
            ' A non-empty result is that file's error text. It is collected rather than shown at
            ' once, so the remaining files are still copied.
            Dim cErr As String = modFileSystem.FileSysOperation(cFile, cTarget, 23, True)
            If cErr <> "" Then cErrMess &= cFile & "：" & cErr & vbCrLf
            zl_IsFolder = True
        Next
        If cErrMess <> "" Then MessageBox.Show("添加样板有误！" & vbCrLf & cErrMess, "提示")
        ' FileName is the first chosen file, so the list reselects that one. If that file was
        ' skipped and is not in the folder, the first template is selected instead.
        z_ListInit(IO.Path.GetFileName(oDialog.FileName))
    End Sub

    Private Sub butDele_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDele.Click
        Dim cFile As String = z_SeleFile()
        If cFile Is Nothing Then Return
        If MessageBox.Show("删除附件样板‘" & lstYb.SelectedItem.ToString & "’？", "提示", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Return
        Dim cErr As String = modFileSystem.FileSysOperation(cFile, "", 21, True)
        If cErr <> "" Then MessageBox.Show("删除样板有误！" & vbCrLf & cErr, "提示")
        zl_IsFolder = True
        ' The list is rebuilt with no name, so the first remaining template is selected.
        z_ListInit("")
    End Sub

    Private Sub butOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOpen.Click, lstYb.DoubleClick
        Dim cFile As String = z_SeleFile()
        If cFile IsNot Nothing Then dllLihe_cj2.modOpenFile.OpenFileID(cFile)
    End Sub
End Class
