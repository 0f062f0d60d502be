' The program's own dialog forDataConll_1 (missing from the tree), written from its callers
' (forDataConll.butEdit_Click / butCreate_Click, modDataConll): name and folder of a data set
' ("数据集"); the callers read CjTextBox1 and CjFolderBrowser1.texDirectory on OK.
Public Class forDataConll_1
    Inherits dllLihe_cj2.for_Mod1

    ''' <param name="nMode">1 = 修改，2 = 新建</param>
    Public Sub New(ByVal nMode As Integer, ByVal cName As String, ByVal cPath As String)
        InitializeComponent()
        Me.Text = If(nMode = 1, "修改数据集", "新建数据集")
        CjTextBox1.Text = cName
        CjFolderBrowser1.texDirectory.Text = cPath
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim cName As String = CjTextBox1.Text.Trim
        Dim cPath As String = CjFolderBrowser1.texDirectory.Text.Trim
        ' "~,~" separates path and name in the data-set list file, so a name must not hold it.
        If cName = "" OrElse cName.Contains("~,~") Then
            MessageBox.Show("‘数据集名称’不能为空，也不能包含‘~,~’！", "提示")
            CjTextBox1.Focus()
            Return
        End If
        If cPath = "" Then
            MessageBox.Show("需指定‘数据集’所在的文件夹！", "提示")
            CjFolderBrowser1.texDirectory.Focus()
            Return
        End If
        z_close(1)
    End Sub
End Class
