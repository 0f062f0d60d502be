' A read-only panel shows up to two saved search conditions as text, and clicking the panel or any
' of its parts runs the main form's search command. z_Load puts the first row of the view in the
' first box. When a second row and a second caption both exist, it also shows that row and its
' "or"/"and" link to the first. z_GetText turns one row's field, operator index and values into
' the text to display.
Imports dllLihe_cj.claPubunit

Public Class cjSCondiShow

    ''' <summary>
    ''' Every child control sends its click here, so the whole panel acts as one button.
    ''' </summary>
    Private Sub cjSCondiShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, CjTextBox1.Click, CjTextBox2.Click, CjLabel1.Click, CjLabel2.Click, CjLabel3.Click

        MainMdiForm.M1WJJS_Click(New Object, New System.EventArgs())
    End Sub

    Public Sub z_Load(ByVal cLab1Text As String, ByVal cLab2Text As String, ByVal oSCondi As DataView)
        Dim cJszd As String
        Dim nJsgx As Integer
        Dim cJsnr1 As String
        Dim cJsnr2 As String
        cJszd = ""
        nJsgx = 0
        cJsnr1 = ""
        cJsnr2 = ""

        Me.CjLabel1.Text = cLab1Text

        'curRowView是一行DataRowView行对象
        Dim oDataRowView As DataRowView = oSCondi(0)
        ' Row 0 is read without a check, so the view must hold at least one row.
        cJszd = oDataRowView("jszd").ToString.Trim
        nJsgx = CInt(oDataRowView("jsgx"))
        cJsnr1 = oDataRowView("jsnr1").ToString.Trim
        cJsnr2 = oDataRowView("jsnr2").ToString.Trim
        Me.CjTextBox1.Text = Me.z_GetText(cJszd, nJsgx, cJsnr1, cJsnr2)

        ' Only the first two rows are shown; any further rows are ignored.
        If oSCondi.Count >= 2 Then
            oDataRowView = oSCondi(1)
        Else
            oDataRowView = Nothing
        End If


        ' The second line is hidden when there is no second row or its caption is empty.
        If oDataRowView Is Nothing OrElse cLab2Text.Length = 0 Then
            Me.CjLabel2.Visible = False
            Me.CjTextBox2.Visible = False
            Me.CjLabel3.Visible = False
        Else
            Me.CjLabel2.Visible = True
            Me.CjTextBox2.Visible = True
            Me.CjLabel3.Visible = True

            Me.CjLabel2.Text = cLab2Text
            cJszd = oDataRowView("jszd").ToString.Trim
            nJsgx = CInt(oDataRowView("jsgx"))
            cJsnr1 = oDataRowView("jsnr1").ToString.Trim
            cJsnr2 = oDataRowView("jsnr2").ToString.Trim
            Me.CjTextBox2.Text = Me.z_GetText(cJszd, nJsgx, cJsnr1, cJsnr2)

            '得第二行该结果与第一行的与或运算
            Dim nJstj As Object = oDataRowView("jstj")
            ' A jstj of 1 shows "或" (or) and 2 shows "和" (and); any other value leaves the
            ' connector blank.
            Select Case nJstj
                Case 1
                    Me.CjLabel3.Text = "或"
                Case 2
                    Me.CjLabel3.Text = "和"
                Case Else
                    Me.CjLabel3.Text = ""
            End Select
        End If

        ' Both boxes are disabled so the text shown stays display-only.
        Me.CjTextBox1.Enabled = False
        Me.CjTextBox2.Enabled = False

    End Sub

    ''' <summary>
    ''' nJsgx indexes the operator table from 0 to 6. Index 6, the last, forms a range such as "a ～
    ''' b", and any other index gives "op a", so 0 with "5" gives "&gt;= 5". An index outside 0 to 6
    ''' throws in those branches, and a field that matches no branch gives an empty string.
    ''' </summary>
    Private Function z_GetText(ByVal cJszd As String, ByVal nJsgx As Integer, ByVal cJsnr1 As String, ByVal cJsnr2 As String) As String

        Dim cJsgx() As String
        Dim cJstj As String
        cJstj = ""

        Dim cJsgx1(6) As String
        cJsgx1(0) = ">="
        cJsgx1(1) = "<="
        cJsgx1(2) = "＝"
        cJsgx1(3) = "<>"
        cJsgx1(4) = "> "
        cJsgx1(5) = "< "
        cJsgx1(6) = "～"
        cJsgx = cJsgx1

        ' An empty field or a WJ1_C field shows only the first value, with no operator.
        If cJszd.Length = 0 OrElse cJszd.StartsWith("WJ1_C", System.StringComparison.CurrentCultureIgnoreCase) Then
            cJstj = cJsnr1

        ElseIf cJszd.ToUpper = "WJDJ" Then  '文件等级
            If nJsgx = cJsgx.Length - 1 Then
                cJstj = cJsnr1 + " " + cJsgx(nJsgx) + " " + cJsnr2
            Else
                cJstj = cJsgx(nJsgx) + " " + cJsnr1
            End If
        ElseIf cJszd.StartsWith("WJ1_I", System.StringComparison.CurrentCultureIgnoreCase) Then
            If nJsgx = cJsgx.Length - 1 Then
                cJstj = cJsnr1 + " " + cJsgx(nJsgx) + " " + cJsnr2
            Else
                cJstj = cJsgx(nJsgx) + " " + cJsnr1
            End If
        ElseIf cJszd.StartsWith("WJ1_T", System.StringComparison.CurrentCultureIgnoreCase) Then
            Dim ckRq1 As String
            ckRq1 = cJsnr1
            ' Text from the first space onward is cut off, so "x y" becomes "x"; a space at index
            ' 0 is kept because the test is greater than zero.
            If cJsnr1.IndexOf(" ") > 0 Then
                ckRq1 = cJsnr1.Substring(0, cJsnr1.IndexOf(" "))
            End If
            Dim ckRq2 As String
            ckRq2 = cJsnr2
            If cJsnr2.IndexOf(" ") > 0 Then
                ckRq2 = cJsnr2.Substring(0, cJsnr2.IndexOf(" "))
            End If


            If nJsgx = cJsgx.Length - 1 Then
                cJstj = ckRq1 + " " + cJsgx(nJsgx) + " " + ckRq2
            Else
                cJstj = cJsgx(nJsgx) + " " + ckRq1
            End If
        End If

        Return cJstj
    End Function
End Class
