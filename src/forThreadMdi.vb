' A progress log window for long-running work. Callers append lines with z_AddNote while the work
' runs, and each call disables Cancel, which makes FormClosing refuse to close. They then call
' z_AddEndNote to add a timed, coloured closing line, set zc_Show to "IsEnd" and re-enable Cancel.
' zc_Show is "Show-Ok" after load, "IsEnd" at completion and Nothing after closing.
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class forThreadMdi
    Inherits for_Mod1
    Public zc_Show As String = Nothing '锁定
    ''' <summary>
    ''' Counts appended notes since the last reset; a call with IsAdd False sets it back to 0.
    ''' </summary>
    Private zn_Num As Integer = 0 '改变一次则加1
    Private zt_TimeStart As DateTime = Now
    ''' <summary>
    ''' Last seconds difference seen, so the labels repaint only when that value changes.
    ''' </summary>
    Private zn_Second As Integer = 0

    Public Sub New()
        Me.InitializeComponent()
        If Me.ediNote.Text <> "" Then
            Me.ediNote.Text = ""
            zt_TimeStart = Now
            zn_Num = 0
            Me.labNum.Text = ""
            Me.labSencond.Text = ""
        End If

        Me.progressBarPanel.Visible = False
        Me.Split1.Panel2Collapsed = True

    End Sub

    Private Sub forThreadMdi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If zc_Show Is Nothing Then
            zc_Show = "Show-Ok"
        End If
    End Sub

    Public Sub z_AddNote(ByVal cNote As String, ByVal IsAdd As Boolean)
        z_AddNote(cNote, IsAdd, False)
    End Sub
    Public Sub z_AddNote(ByVal cNote As String, ByVal IsAdd As Boolean, ByVal IsError As Boolean)
        Dim nStart1 As Integer
        Dim nLen1 As Integer
        If IsAdd Then
            ' The start offset is taken before appending so that only the new text is selected for
            ' colouring.
            nStart1 = Me.ediNote.Text.Length
            Me.ediNote.AppendText(cNote + vbCrLf)
            zn_Num += 1
        Else
            nStart1 = 0
            Me.ediNote.Text = cNote + vbCrLf
            zn_Num = 0
        End If
        If IsError Then
            nLen1 = (cNote + vbCrLf).Length
            Me.z_SetFontColor(nStart1, nLen1, 1)
        End If

        ' The counter panel appears on the first counted note and the timer restarts there; a
        ' replacing call leaves zn_Num at 0, so the panel stays hidden.
        If Me.panNum.Visible = False AndAlso zn_Num > 0 Then
            Me.panNum.Visible = True
            zt_TimeStart = Now
        End If

        ' Only the seconds fields are compared, so a start at 12:00:58 and now 12:01:03 give -55;
        ' D1 works purely as a change trigger, and the displayed time comes from
        ' namDates.TimesMinus.
        Dim D1 As Integer = Now.Second - zt_TimeStart.Second
        If D1 <> zn_Second Then
            zn_Second = D1
            Me.labNum.Text = zn_Num.ToString
            Me.labSencond.Text = namDates.TimesMinus(Now, zt_TimeStart, 5).ToString
            Me.panNum.Refresh()
        End If

        ' While Cancel is disabled, FormClosing cancels every close until z_AddEndNote or z_close
        ' enables it again.
        If Me.butCancel.Enabled Then
            Me.butCancel.Enabled = False
        End If

        If Me.WindowState <> FormWindowState.Minimized Then
            Me.Refresh()
            Me.Activate()
            Me.ediNote.Focus()
            ' Pumps pending messages so the new text paints before control returns to the caller.
            Application.DoEvents()
        End If
    End Sub
    Public Sub z_AddEndNote(ByVal cNote As String, ByVal IsAdd As Boolean, ByVal nFlag As Integer)
        Me.panNum.Visible = False
        Dim nSencond As Integer = namDates.TimesMinus(Now, zt_TimeStart, 5)
        ' The elapsed-time suffix is added only when positive, and it is coloured together with
        ' the note.
        If nSencond > 0 Then
            cNote += vbCrLf + "用时 " + nSencond.ToString + " 秒。" + vbCrLf
        End If
        Dim nStart1 As Integer
        Dim nLen1 As Integer
        If IsAdd Then
            nStart1 = Me.ediNote.Text.Length
            Me.ediNote.AppendText(cNote + vbCrLf)
        Else
            nStart1 = 0
            Me.ediNote.Text = cNote + vbCrLf
        End If
        nLen1 = (cNote + vbCrLf).Length
        Me.z_SetFontColor(nStart1, nLen1, nFlag)

        Me.zc_Show = "IsEnd"
        If Me.butCancel.Enabled = False Then
            Me.butCancel.Enabled = True
        End If

        ' Puts the caret after the closing line.
        Me.ediNote.Select(nStart1 + nLen1, 0)

        If Me.WindowState <> FormWindowState.Minimized Then
            Me.Refresh()
            Me.Activate()
            Me.ediNote.Focus()
            Application.DoEvents()
        End If
    End Sub
    Private Sub z_SetFontColor(ByVal nStart1 As Integer, ByVal nLen1 As Integer, ByVal nFlag As Integer)
        Me.ediNote.Select(nStart1, nLen1)
        ' A flag of 0 gives green and 1 gives red; any other value leaves the selection colour
        ' unchanged.
        Select Case nFlag
            Case 0
                Me.ediNote.SelectionColor = Color.Green
            Case 1
                Me.ediNote.SelectionColor = Color.Red
        End Select
    End Sub
    Public Sub z_GotoEnd()
        Me.ediNote.Select(Me.ediNote.Text.Length, 0)
        If Me.WindowState <> FormWindowState.Minimized Then
            Me.Activate() '使当前显示，不然后面回调modFunction_S中时没有显示
        End If

    End Sub
    Public Sub z_close()
        Try
            ' Cancel must be enabled first, or FormClosing would cancel this close; any exception
            ' from Close is swallowed.
            Me.butCancel.Enabled = True
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub forThreadMdi_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

    End Sub

    Private Sub forThreadMdi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.butCancel.Enabled = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub forThreadMdi_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resets zc_Show so that a later load sets it to "Show-Ok" again.
        Me.zc_Show = Nothing
    End Sub

End Class
