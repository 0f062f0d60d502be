' Lets the user pick, rename, add, remove and password-protect entries in a list of data sets,
' held as a two-column string array of name and folder path. The combo box mirrors column 0 of
' that array and is rebuilt through Comboadd after each edit. zn_CurIndex keeps the last selection
' the user was allowed to keep after any password prompt. Confirming or closing runs
' z_FormClosing, which makes sure the chosen folder holds a data set, offering to create one, and
' then stores the array, the selected row and the checkbox state through SaveDataConll.
Imports dllCommon_cj
Imports dllCommon_cj.cjControl
Imports dllLihe_cj
Imports dllLihe_cj2
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic

Public Class forDataConll
    Inherits dllLihe_cj2.for_Mod1

    ''' <summary>
    ''' Row i holds the display name in column 0 and the folder path in column 1; create and delete
    ''' replace the whole array with a resized copy.
    ''' </summary>
    Private _aDataConll(,) As String
    ''' <summary>
    ''' Index of the selection accepted last; -1 means none, which blocks closing. The
    ''' selection-changed handler compares against it to tell user changes from the code's own
    ''' resets.
    ''' </summary>
    Private zn_CurIndex As Integer = 0
    Public Property za_DataConll() As Array
        Get
            Return _aDataConll
        End Get
        Set(ByVal value As Array)
            _aDataConll = value
        End Set
    End Property
    ''' <summary>
    ''' zn_CurIndex is set before the combo is filled, so when nIndex is in range the selection made
    ''' by Comboadd matches it and raises no password prompt.
    ''' </summary>
    Public Sub New(ByVal arrDataConll As Array, ByVal nDataConllChoice As Integer, ByVal nIndex As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _aDataConll = arrDataConll
        zn_CurIndex = nIndex
        Comboadd(zn_CurIndex)
        ' Choice 0 maps to a checked box, matching the "0" written back by z_FormClosing.
        If nDataConllChoice = 0 Then checSeleSjj.Checked = True


    End Sub
    Private Sub forDataConll_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.HelpProvider1.SetHelpKeyword(Me, "43")

        ' When the session has a password, the checkbox is unchecked and locked.
        Call z_checkEnabled(claPubuni2.PassWord)

        Me.butCancel.Text = "关闭"
        Me.combSjj.Font = New System.Drawing.Font(cjFontType, cjFontSize)
    End Sub
    ''' <summary>
    ''' Appends column 0 of every row, so callers clear Items first. Setting SelectedIndex raises
    ''' combSjj_SelectedIndexChanged, which asks for that set's password unless nValue equals
    ''' zn_CurIndex. Clamp example: with 3 rows and nValue 5, row 2 is selected.
    ''' </summary>
    Protected Sub Comboadd(ByVal nValue As Integer)
        Dim I As Integer
        For I = 0 To za_DataConll.GetLength(0) - 1
            Me.combSjj.Items.Add(za_DataConll(I, 0))
        Next
        If nValue > za_DataConll.GetLength(0) - 1 Then nValue = za_DataConll.GetLength(0) - 1
        Me.combSjj.SelectedIndex = nValue
    End Sub

    ''' <summary>
    ''' An empty password leaves the checkbox usable; any other password unchecks and disables it,
    ''' so a protected set is saved as "1".
    ''' </summary>
    Private Sub z_checkEnabled(ByVal cPassWord As String)
        If cPassWord = "" Then
            Me.checSeleSjj.Enabled = True
        Else
            Me.checSeleSjj.Checked = False
            Me.checSeleSjj.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns False, leaving the form open, when nothing is selected, when the folder has no data
    ''' set and the user declines to create one, or when creation fails.
    ''' </summary>
    Private Function z_FormClosing() As Boolean
        Dim zShuJuJi As String
        Dim shaSjjPath As String
        Dim nIndex As Integer = Me.combSjj.SelectedIndex
        Dim nResu As Boolean
        If nIndex = -1 Then
            Call MessageBox.Show("没有选择‘数据集’！", "提示")
            Return False
        End If

        shaSjjPath = za_DataConll(nIndex, 1)

        If Not DTConllExist(shaSjjPath) Then
            If MessageBox.Show("数据集路径：" & shaSjjPath & vbCrLf & vbCrLf & _
                                 "在该路径中没有数据集，是否新建数据集？", "提示", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

                nResu = CreateDTConll(shaSjjPath, Me)
                If Not nResu Then Return False
            Else
                Return False
            End If
        End If

        ' Checked is stored as "0", unchecked as "1".
        If checSeleSjj.Checked = True Then
            zShuJuJi = "0"
        Else
            zShuJuJi = "1"
        End If

        Call SaveDataConll(zShuJuJi, nIndex, za_DataConll, 2)
        Return True

    End Function

    Private Sub forDataConll_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked
        Call System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "43")
    End Sub
    ''' <summary>
    ''' Opens the editor in mode 1 with the current name and path. A path change is written into the
    ''' array only; the combo is rebuilt at the same row only when the name changes, since it shows
    ''' names alone.
    ''' </summary>
    Private Sub butEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butEdit.Click

        Dim shaOldSjjName, shaSjjPath, shaSjjName As String
        Dim nIndex As Integer = Me.combSjj.SelectedIndex
        If nIndex = -1 Then Exit Sub
        shaOldSjjName = za_DataConll(nIndex, 0)
        shaSjjPath = za_DataConll(nIndex, 1)


        Dim forModiDataConll As New forDataConll_1(1, shaOldSjjName, shaSjjPath)
        If forModiDataConll.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            shaSjjName = forModiDataConll.CjTextBox1.Text.Trim
            shaSjjPath = forModiDataConll.CjFolderBrowser1.texDirectory.Text.Trim

            Dim zFlag As Boolean = False
            If za_DataConll(nIndex, 1) <> shaSjjPath Then
                za_DataConll(nIndex, 1) = shaSjjPath
                zFlag = True
            End If

            If za_DataConll(nIndex, 0) <> shaSjjName Then
                za_DataConll(nIndex, 0) = shaSjjName

                Call Me.combSjj.Items.Clear()

                Comboadd(nIndex)
            End If

        End If
        forModiDataConll.Dispose()

    End Sub

    ''' <summary>
    ''' Appends one row. With 3 rows, ReDim (3,1) gives 4 rows; the old rows are copied back and the
    ''' new set lands at index 3. That row is then selected, which prompts for its password if it
    ''' has one.
    ''' </summary>
    Private Sub butCreate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCreate.Click
        Dim nIndex As Integer = Me.combSjj.SelectedIndex
        Dim forModiDataConll As New forDataConll_1(2, "", "")
        If forModiDataConll.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim shaSjjName As String = forModiDataConll.CjTextBox1.Text.Trim
            Dim shaSjjPath As String = forModiDataConll.CjFolderBrowser1.texDirectory.Text.Trim

            ' The clone is needed because ReDim without Preserve discards the old contents.
            Dim arrOldData As String(,) = DirectCast(za_DataConll.Clone, String(,))

            Dim I, M As Integer
            M = arrOldData.GetLength(0)
            ReDim _aDataConll(M, 1)
            For I = 0 To M - 1
                za_DataConll(I, 0) = arrOldData(I, 0)
                za_DataConll(I, 1) = arrOldData(I, 1)
            Next
            za_DataConll(M, 0) = shaSjjName
            za_DataConll(M, 1) = shaSjjPath

            Call Me.combSjj.Items.Clear()
            Comboadd(M)
        End If
        forModiDataConll.Dispose()
    End Sub

    ''' <summary>
    ''' At least one data set must remain, so a list of one row is refused.
    ''' </summary>
    Private Sub butDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDelete.Click

        If za_DataConll.GetLength(0) <= 1 Then
            Call MessageBox.Show("不能唯一的‘数据集’！", "提示", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim arrOldData As String(,)
        Dim shaName(1) As String
        shaName(0) = "将当前数据集从列表中删除。"
        shaName(1) = "将当前数据集从列表中删除，并删除所有数据。"

        Dim I, M, N As Integer

        Dim zResu As DialogResult
        ' The radio dialog returns 0 to drop only the list entry and 1 to also delete the folder;
        ' a negative index means no choice.
        Dim forTip As New forCommRadio(shaName, "提示", "", 0)
        zResu = forTip.ShowDialog

        If zResu = Windows.Forms.DialogResult.OK Then
            Dim nRadioChoose As Integer = forTip.zn_Index
            If nRadioChoose < 0 Then Exit Sub

            N = Me.combSjj.SelectedIndex
            If N = -1 Then Exit Sub

            Dim shaSjjPath As String = za_DataConll(N, 1)

            ' When the row being removed is the data set currently open, the shared connection is
            ' closed and released first, whichever option was chosen.
            If shaDataConllPath = shaSjjPath Then
                If zo_JLConnObj IsNot Nothing Then
                    zo_JLConnObj.Close()
                    zo_JLConnObj = Nothing
                End If
            End If

            ' The folder delete is recursive and bypasses the recycle bin, so a second
            ' confirmation is asked. Answering No aborts the whole removal, while a failed delete
            ' only reports the error and still drops the row.
            If nRadioChoose = 1 Then
                If System.IO.Directory.Exists(shaSjjPath) Then
                    If MessageBox.Show(shaName(1) & vbCrLf & vbCrLf & _
                                       shaSjjPath & vbCrLf & "注意：此删除操作是将该文件夹从操作系统中彻底删除，不进回收站！", "提示2", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

                        Try
                            Call System.IO.Directory.Delete(shaSjjPath, True)
                        Catch ex As Exception
                            Call MessageBox.Show(ex.Message.ToString, "删除文件夹操作有误：", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            End If

            ' Rebuilds the array one row shorter, skipping row N: with M = 4 and N = 1, ReDim
            ' (2,1) gives 3 rows filled from old rows 0, 2 and 3.
            arrOldData = DirectCast(za_DataConll.Clone, String(,))

            M = arrOldData.GetLength(0)
            ReDim _aDataConll(M - 1 - 1, 1)
            I = 0
            For J As Integer = 0 To M - 1
                If J <> N Then
                    za_DataConll(I, 0) = arrOldData(J, 0)
                    za_DataConll(I, 1) = arrOldData(J, 1)
                    I += 1
                End If
            Next

            Call Me.combSjj.Items.Clear()
            ' Resetting to -1 makes the selection of row 0 count as a change, so its password is
            ' checked before it is accepted.
            zn_CurIndex = -1
            Comboadd(0)
        End If
    End Sub

    ''' <summary>
    ''' Changes the password of the selected set, writing it only when it differs from the stored
    ''' one. The checkbox is then locked or unlocked from the new value, and the session PassWord is
    ''' updated when this set is the one currently open.
    ''' </summary>
    Private Sub butModiMm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butModiMm.Click

        Dim nIndex As Integer = Me.combSjj.SelectedIndex
        If nIndex = -1 Then Exit Sub
        Dim shaSjjPath As String = za_DataConll(nIndex, 1)

        Dim shaPassWord As String = GetPassWord(shaSjjPath)
        Dim fPassWord As New forPassWord(shaPassWord, "", 1)
        Dim zResu As DialogResult
        zResu = fPassWord.ShowDialog
        If zResu = System.Windows.Forms.DialogResult.OK Then
            Dim shaNewPassWord As String = fPassWord.texPassWord.Text.Trim
            If shaNewPassWord <> shaPassWord Then
                Call PutPassWord(shaNewPassWord, shaSjjPath)
                Call z_checkEnabled(shaNewPassWord)

                If shaDataConllPath = shaSjjPath Then PassWord = shaNewPassWord
            End If
        End If
        fPassWord.Dispose()
    End Sub

    ''' <summary>
    ''' Calls z_close(1) only after z_FormClosing has validated and saved.
    ''' </summary>
    Private Sub butConfirm_Click(sender As Object, e As EventArgs) Handles butConfirm.Click
        If Me.z_FormClosing = True Then
            Call Me.z_close(1)
        End If
    End Sub

    ''' <summary>
    ''' Accepts a new selection only after its password is entered, or at once when the set has
    ''' none.
    ''' </summary>
    Private Sub combSjj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles combSjj.SelectedIndexChanged
        ' Reverting the selection below sets SelectedIndex back to zn_CurIndex, which re-enters
        ' this handler and stops here, so no second prompt occurs.
        If Me.zn_CurIndex = Me.combSjj.SelectedIndex Then Exit Sub
        Dim nIndex As Integer = Me.combSjj.SelectedIndex
        Dim arrSjj(0, 1) As String
        Dim zResu As DialogResult
        Dim zPW

        arrSjj(0, 0) = za_DataConll(nIndex, 0)
        arrSjj(0, 1) = za_DataConll(nIndex, 1)

        zPW = GetPassWord(arrSjj(0, 1))
        If zPW = "" Then
            zResu = System.Windows.Forms.DialogResult.OK
        Else
            Dim FforStartPW As New forStartPW(0, arrSjj, 2)
            zResu = FforStartPW.ShowDialog
            zPW = FforStartPW.texMm.Text.Trim
            FforStartPW.Dispose()
        End If

        If zResu = System.Windows.Forms.DialogResult.OK Then
            Me.zn_CurIndex = Me.combSjj.SelectedIndex
            Call z_checkEnabled(zPW)
        Else
            ' On cancel the previous row is restored; a previous index past the end of the list
            ' becomes -1, leaving nothing selected, which the closing check then rejects.
            If zn_CurIndex > Me.combSjj.Items.Count - 1 Then zn_CurIndex = -1
            combSjj.SelectedIndex = zn_CurIndex
        End If

    End Sub

    ''' <summary>
    ''' Refuses to close while no selection has been accepted. Otherwise it repeats the
    ''' z_FormClosing check and save, and cancels the close if that fails.
    ''' </summary>
    Private Sub forDataConll_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If zn_CurIndex = -1 Then
            Call MessageBox.Show("没有选择‘数据集’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Return
        End If
        If Not Me.z_FormClosing Then
            e.Cancel = True
        End If
    End Sub
End Class
