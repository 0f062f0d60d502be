' Builds a context menu for one record that lists its attachments. The full constructor also adds
' an edit-note item, an optional child item and URL or e-mail items, enabling each group according
' to an OpenItems value. A click is handled in two steps: Closing stores the selected item's Name
' in zc_SelItemName, and Closed matches that name against the constant keys. Closed then opens all
' attachments, calls the owner form, or passes the name to claDatumBusi.OpenLjwj. Item Names, not
' their texts, carry the meaning, so full URLs, mailto links and file names reach OpenLjwj
' unchanged.
Imports dllLihe_cj
Imports System.Windows.Forms

Public Class claLjwjCMStrip
    Inherits modXxkCMStripCrea.claXxkCMStrip

    'Command(
    Public Sub New(ByVal oWj1Row As DataRow, _
                   ByVal oWj8RowV As DataRowView, _
                   ByVal nFontSize As Single, _
                   ByVal aArr As Array _
                   )
        ' This overload adds only attachment items, all enabled, and leaves zo_forFileMana unset.
        MyBase.New(0, nFontSize)

        zo_Wj1Row = oWj1Row : zo_Wj8RowV = oWj8RowV

        z_CreaFjTSMenu(Me, aArr, True)
    End Sub
    Public Sub New(ByVal oForFileMana As forFileMana_, _
                   ByVal oWj1Row As DataRow, _
                   ByVal oWj8RowV As DataRowView, _
                   ByVal nFontSize As Single, _
                   ByVal cChiBxm As String, _
                   ByVal enOpenItem As Enums.OpenItems, _
                   ByVal aUrlandEmail() As String)
        MyBase.New(0, nFontSize)

        zo_Wj1Row = oWj1Row : zo_Wj8RowV = oWj8RowV
        zo_forFileMana = oForFileMana

        Dim oTSMItem As New ToolStripMenuItem, lEnabled As Boolean
        '1.编辑备注：
        With oTSMItem
            ' The edit-note item is always the first item. It is disabled for the four by-file
            ' OpenItems values listed.
            .Name = conEditBzKey : .Text = "编辑备注" : Me.Items.Add(oTSMItem)
            Select Case enOpenItem
                Case Enums.OpenItems.JbyByFile, Enums.OpenItems.WjsByFile, Enums.OpenItems.LjwjByFile, Enums.OpenItems.LinkByFile
                    .Enabled = False
            End Select
        End With

        '2.创建子项目1组及链接:
        If cChiBxm IsNot Nothing AndAlso cChiBxm <> "" Then
            ' Added only for a non-empty cChiBxm, which becomes the item text while the fixed key
            ' goes into Name.
            Me.Items.Add(New ToolStripSeparator)
            oTSMItem = New ToolStripMenuItem
            With oTSMItem
                .Name = conChildXmKey : .Text = cChiBxm : Me.Items.Add(oTSMItem)
                ' The child item is disabled for these four OpenItems values.
                Select Case enOpenItem
                    Case Enums.OpenItems.JbyByFile, Enums.OpenItems.JbyByClick, Enums.OpenItems.LinkByClick, Enums.OpenItems.LjwjByFile
                        .Enabled = False
                End Select
            End With
        End If

        '3.创建url及email
        If aUrlandEmail IsNot Nothing Then
            Me.Items.Add(New ToolStripSeparator)
            Dim n As Integer
            For n = 0 To aUrlandEmail.Length - 1
                oTSMItem = New ToolStripMenuItem
                ' Web paths keep their text as Name. Anything else gets a mailto: prefix, so the
                ' name Closed passes to OpenLjwj carries that prefix.
                If modLiheJudge.IsWebPath(aUrlandEmail(n)) Then
                    oTSMItem.Name = aUrlandEmail(n)
                Else
                    oTSMItem.Name = "mailto:" & aUrlandEmail(n)
                End If
                ' Only the display text is shortened: anything over 23 characters becomes its
                ' first 20 plus "...". For example, a 30-character address shows as 23 characters.
                ' The shortened text is written back into the caller's array element, because the
                ' array is shared by reference.
                If aUrlandEmail(n).Length > 23 Then
                    aUrlandEmail(n) = aUrlandEmail(n).Substring(0, 20) & "..."
                End If
                oTSMItem.Text = aUrlandEmail(n)
                Me.Items.Add(oTSMItem)
            Next
        End If

        '4.创建附件组：
        Dim aArr() As String
        aArr = modLiheFunc.FilenamesToNameArr(oWj1Row("filenames"))
        ' With no attachments the constructor ends here, so no trailing separator is added.
        If aArr Is Nothing OrElse aArr.Length <= 0 Then Exit Sub
        Me.Items.Add(New ToolStripSeparator)
        ' Attachment items are disabled for these four OpenItems values and enabled for all
        ' others.
        Select Case enOpenItem
            Case Enums.OpenItems.JbyByFile, Enums.OpenItems.JbyByClick, Enums.OpenItems.Both, Enums.OpenItems.WjsByFile
                lEnabled = False
            Case Else
                lEnabled = True
        End Select
        z_CreaFjTSMenu(Me, aArr, lEnabled)
    End Sub
    'Command)

    'Data(
    Private zo_Wj1Row As DataRow, zo_Wj8RowV As DataRowView
    ''' <summary>
    ''' Used only by Closed for the edit-note and child items.
    ''' </summary>
    Private zo_forFileMana As forFileMana_
    Private Const conEditBzKey As String = "EditBz"
    Private Const conChildXmKey As String = "ChildXm"
    Private Const conFjAll As String = "FjAll"
    'Data)

    'Creat subMenu(
    Private Sub z_CreaFjTSMenu(ByVal oCMStrip As System.Windows.Forms.ContextMenuStrip, _
                            ByVal aArr As Array, _
                            ByVal lEnabl As Boolean)

        Try
            Dim n As Integer
            Dim oTSMItem As ToolStripMenuItem, i As Integer = aArr.Length

            For n = 0 To i - 1
                oTSMItem = New ToolStripMenuItem
                ' The file name serves as both Name and Text, so Closed can pass the Name straight
                ' to OpenLjwj.
                oTSMItem.Name = aArr(n) : oTSMItem.Text = aArr(n)
                oCMStrip.Items.Add(oTSMItem)
                If Not lEnabl Then
                    oTSMItem.Enabled = False
                End If
            Next

            '打开全部附件
            If i > 1 Then
                ' The open-all item appears only when there are at least two attachments and they
                ' are enabled.
                If lEnabl Then
                    oCMStrip.Items.Add(New ToolStripSeparator)
                    oTSMItem = New ToolStripMenuItem : oTSMItem.Name = conFjAll : oTSMItem.Text = "打开全部附件"
                    oCMStrip.Items.Add(oTSMItem)
                End If
            End If
        Catch ex As Exception
            ' On any failure the error is shown and the whole strip is cleared, including items
            ' the constructor added before this call.
            MessageBox.Show(ex.Message, "claLjwjCMStrip.vb", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oCMStrip.Items.Clear()
        End Try
    End Sub

    '打开全部附件事件后面加三个事件：closing,closed,click
    '1.在Closing驱动事件的实现下，由于此时还不知道是否选定菜单项，故得得先取得一句选菜单项和存储该项目的内容名；
    '2.然后在Closed驱动事件的实现下，并判断菜单项是否部分，如是“打开全部附件”,则调用打开全部附件程序；
    '3.这样，Click事件是不需要的
    Dim zc_SelItemName As String = ""
    ''' <summary>
    ''' Only a close caused by an item click is recorded, and the first selected item's Name is
    ''' kept.
    ''' </summary>
    Private Sub claLjwjCMStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Me.Closing
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then Exit Sub
        For Each oItem As Object In Me.Items
            If oItem.Selected Then
                zc_SelItemName = oItem.Name : Exit For
            End If
        Next
    End Sub
    Private Sub claLjwjCMStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Me.Closed
        If zc_SelItemName <> "" Then
            If zc_SelItemName = conEditBzKey Then
                zo_forFileMana.OpenWjzyEdit()
            ElseIf zc_SelItemName = conChildXmKey Then
                zo_forFileMana.OpenChiFileMana()
            ElseIf zc_SelItemName = conFjAll Then
                Dim aArr() As String
                ' Names are re-read from the row's filenames column rather than taken from the
                ' menu items.
                aArr = modLiheFunc.FilenamesToNameArr(zo_Wj1Row("filenames"))
                If aArr Is Nothing OrElse aArr.Length <= 0 Then Exit Sub
                Dim n As Integer
                For n = 0 To aArr.Length - 1
                    claDatumBusi.OpenLjwj(zo_Wj1Row, zo_Wj8RowV, aArr(n))
                    ' Each opening is followed by a 110 ms pause on the UI thread. For example,
                    ' three attachments block it for 330 ms.
                    System.Threading.Thread.Sleep(110)
                Next n
            Else
                claDatumBusi.OpenLjwj(zo_Wj1Row, zo_Wj8RowV, zc_SelItemName)
            End If
            ' Clearing the name stops a later close that is not an item click from repeating this
            ' action.
            zc_SelItemName = ""
        End If
    End Sub
    'Creat subMenu)
End Class
