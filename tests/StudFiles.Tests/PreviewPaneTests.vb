Imports Xunit
Imports StudFiles
Imports dllLihe_cj
Imports dllLihe_cj2

' In the data manager the attachment pane shows, its buttons inside it, and a right click on the 分类 combo
' leaves no list of the combo open over the dialog it opens.
Public Class PreviewPaneTests
    Inherits DataSetBase

    <Fact>
    Public Sub PreviewButtonsFitAndRightClickLeavesNoListOverTheCategoryDialog()
        ' A record with a remark and an attachment, so both preview panes show.
        AddStudent("2024001", "<P>优秀</P>", True)
        Using oMana As forFileManager = ManagerOfStudents()
            ' 放大, the last button, ends inside the pane.
            Assert.InRange(oMana.zo_FjTextView.butEnlarge.Right, 1, oMana.zo_FjTextView.panTop.ClientSize.Width)

            ' Right click on 分类: the mouse down (Mono drops the combo's list on it), then the empty menu's Opening shows
            ' 分类设置, which is looked at and closed while it is open.
            Dim oCombo As cjComboBox = oMana.CjXxk_FlCombo1.CjComboBox2
            Dim cSeen As String = ""
            Using oTimer As New Timer With {.Interval = 100}
                AddHandler oTimer.Tick, Sub()
                                            For Each oDialog As forFlEdit In Application.OpenForms.OfType(Of forFlEdit).Where(Function(o) o.Visible).ToList
                                                cSeen &= "list open: " & oCombo.DroppedDown : oDialog.Close()
                                            Next
                                        End Sub
                oTimer.Start()
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oCombo, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                oCombo.ContextMenuStrip.Show(oCombo, New Point(5, 5))
            End Using
            Assert.Equal("list open: False", cSeen)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewShowsTheAttachmentsOfARecordWithoutRemarkAfterOneWithoutAttachments()
        Dim cRemarkOnly As String = AddStudent("2024001", "<P>优秀</P>", False)("rqsj")
        Dim cFilesOnly As String = AddStudent("2024002", "", True)("rqsj")
        Using oMana As forFileManager = ManagerOfStudents()
            For Each cRqsj As String In {cRemarkOnly, cFilesOnly}
                Dim oGridRow As DataGridViewRow = oMana.CjWj1Grid1.Rows.Cast(Of DataGridViewRow).First(Function(o) CType(o.DataBoundItem, DataRowView)("rqsj") = cRqsj)
                oMana.CjWj1Grid1.CurrentCell = oGridRow.Cells.Cast(Of DataGridViewCell).First(Function(o) o.Visible)
                Application.DoEvents()
            Next
            Assert.Equal({True, False}, {oMana.SplCont122.Panel1Collapsed, oMana.SplCont122.Panel2Collapsed})
        End Using
    End Sub

    ''' <summary>A student record, with a remark where one is given and an attachment where asked.</summary>
    Private Function AddStudent(ByVal cNo As String, ByVal cRemark As String, ByVal lAttachment As Boolean) As DataRow
        Dim oRow As DataRow = DataBase.Wj1NewRow(claDatumBusi.GetXxkTable("wj1_002", StudLib, "Select * From wj1_002 Where 1=2"), "")
        oRow("bmc") = "002" : oRow("WJ1_C81") = cNo : oRow("WJ1_C82") = "张三" : oRow("wjzy") = cRemark
        Assert.Equal(1, claDatumBusi.Wj1AddJl(StudLib, oRow))
        If lAttachment Then
            IO.File.WriteAllText(zc_Root & "/成绩单.txt", "数学 90")
            Dim aNames As New ArrayList
            Assert.Equal(1, modLjwjManager.z_AddLjwj(StudLib, "002", oRow("rqsj"), aNames, {zc_Root & "/成绩单.txt"}, 0, ""))
            Assert.Equal("", claDatumBusi.ChangeTable(StudLib, {"Update wj1_002 Set filenames='" & dllCommon_cj.namArrays.ArrToStr(aNames.ToArray(GetType(String)), False) & "' Where rqsj='" & oRow("rqsj") & "'"}, Enums.DatumOperDetail.enm2_DdWj))
        End If
        Return oRow
    End Function

    ''' <summary>The data manager on the student table, opened after the start's links.</summary>
    Private Function ManagerOfStudents() As forFileManager
        LinkToStudents()
        Dim oMana As New forFileManager
        oMana.Show()
        Application.DoEvents()
        Return oMana
    End Function
End Class
