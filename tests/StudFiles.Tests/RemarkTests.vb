Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' The record remark (wjzy, HTML) in the data manager's preview and in the remark editor, on the stand-in browser engine
' (MONO_BROWSER_ENGINE=webkit, set by tests/run).
Public Class RemarkTests
    Inherits DataSetBase

    Private Const conRemark As String = "<P>评语：<STRONG>优</STRONG></P><P>班主任&nbsp;王老师</P>"

    Private Shared Function BodyHtml(ByVal oEdit As cjWebBrowsEdit) As String
        Return Mono.WebKit.WebDom.DomDocument(oEdit.WebBrowser1).body.innerHTML
    End Function

    <Fact>
    Public Sub PreviewShowsTheRemarkAsSaved()
        ' As forFileMana_.z_AddPreViewCtrl builds the preview pane and the record list hands it a record's wjzy.
        Using oMana As New forFileMana_, oHost As New Form
            Dim oBrowse As New cjDhtmlBrowse With {.Dock = DockStyle.Fill}
            oHost.Controls.Add(oBrowse)
            oHost.Show()
            oBrowse.z_Load(2)
            oBrowse.z_Load2(oMana, cjDhtmlBrowse.enuPareForm.forFileMana_)
            oBrowse.z_init("<HTML><HEAD></HEAD><BODY>" & conRemark & "</BODY></HTML>")
            Assert.Equal(conRemark, BodyHtml(oBrowse.CjWebBrowsEdit1))
            Assert.False(oBrowse.CjWebBrowsEdit1.z_empty())
            ' The next record, without a remark, empties the pane.
            oBrowse.z_init("")
            Assert.True(oBrowse.CjWebBrowsEdit1.z_empty())
        End Using
    End Sub

    <Fact>
    Public Sub EditorBoldButtonChangesTheRemark()
        ' As the data manager opens the remark editor (forFileMana_: forWebBrowsMdi.Show, z_ActivWindow) on a record.
        Dim oRow As DataRow = DataBase.Wj1NewRow(DataBase.Wj1BaseTable, "")
        oRow("bmc") = "002" : oRow("wjzy") = conRemark
        Dim oMdi As New forWebBrowsMdi
        Try
            oMdi.Show()
            oMdi.z_ActivWindow("评语", 1, False, 0, oRow, Nothing)
            Application.DoEvents()
            Dim oEdit As cjWebBrowsEdit = CType(oMdi.ActiveMdiChild, forWebBrowsEdit).zo_WebBrowsEdit1
            Assert.Equal(conRemark, BodyHtml(oEdit))
            Assert.False(oEdit.z_ChangeCheck())
            oMdi.TSbutBold.PerformClick()
            Assert.NotEqual(conRemark, BodyHtml(oEdit))
            Assert.Contains("评语", BodyHtml(oEdit))
            Assert.True(oMdi.TSbutBold.Checked)       ' the toolbar follows the document (RefreshToolBar)
            Assert.True(oEdit.z_ChangeCheck())        ' so 保存 / closing will offer to save it
        Finally
            oMdi.Dispose()                            ' without the save question of a close
        End Try
    End Sub
End Class
