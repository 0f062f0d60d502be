''' <summary>
''' Shows a registration prompt whose text starts with the caller's note. The constructor then
''' branches on IsWebXxk: it either drops a tab and appends a line about registering through the
''' website, or fills CjTextBox1 from claZchm.GetZCHM1. The help button and butRegMess both open the
''' same help topic that Load assigns as the form's help keyword.
''' </summary>
Public Class forRegPrompt
    Inherits dllLihe_cj2.for_Model1

    Public Sub New(ByVal cRegNote As String, ByVal IsWebXxk As Boolean)
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        RichTextBox1.Text = cRegNote
        If IsWebXxk Then
            ' Removing index 1 drops the second tab page, so the designer must create at least two
            ' pages or this call throws.
            TabControl1.TabPages.RemoveAt(1)
            RichTextBox1.Text &= vbCrLf & "注册方法及费用，请访问本公司网站 http://www.softvendor.example"
        Else
            CjTextBox1.Text = dllLihe_cj.claZchm.GetZCHM1
        End If

    End Sub

    Private Sub forRegPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '3-----------仅修改此处----------
        HelpProvider1.SetHelpKeyword(Me, "67")
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' e.Cancel is left unset, so the form's default help-button behaviour still runs after the
    ''' help file opens.
    ''' </summary>
    Private Sub forRegPrompt_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "67")
    End Sub

    Private Sub butRegMess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegMess.Click
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "67")
    End Sub

    Private Sub butRegi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegi.Click

    End Sub
End Class
