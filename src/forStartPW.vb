' Shows a password dialog for choosing a data set from a two-column array (column 0 the name,
' column 1 a path). It loads the selected set's password through GetPassWord and checks the typed
' text against it. Changing the selection reloads the password and resets the failure count via
' z_Init. With flag 1, a correct Confirm makes sure the set exists, offering to create it, and
' saves a changed choice before closing with 1. The Settings button opens the data-set editor
' after the same check, then rereads the file and refills the list.
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj.claPubunit
Imports dllLihe_cj2.claPubuni2
Public Class forStartPW
    Inherits dllLihe_cj2.for_Model1
    Private zn_Flag As Integer                      '用于判断是正常启动0，还是初次运行的设置，及还是正式启动1。
    Private zn_CurrDataConll As Integer = 0         '正在使用的数据集
    Private zc_PassWord As String = ""              '密码
    Private _aDataConll As String(,)
    Private zn_DataConllChoice As Integer           '所选择的数据集（文件：dataconll.xml）
    Protected zn_Times As Integer = 0               '密码错误次数
    Public Property za_DataConll As Array
        Get
            Return _aDataConll
        End Get
        Set(ByVal Value As Array)
            _aDataConll = Value
        End Set
    End Property
    ''' <summary>
    ''' Must assign _aDataConll before filling the list, because filling it selects an entry and
    ''' triggers z_Init, which reads the array.
    ''' </summary>
    Public Sub New(ByVal nCurrDataConll As Integer, ByVal aDataConl_1 As Array, ByVal nFlag As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zn_DataConllChoice = 1      '所选择的数据集（文件：dataconll.xml）
        zn_Flag = nFlag

        zn_CurrDataConll = nCurrDataConll       '当前数据集
        _aDataConll = aDataConl_1
        z_CombSjjInt(zn_CurrDataConll)
        ' Flag 2 locks the set choice and hides Settings, so only the password is checked.
        If zn_Flag = 2 Then     '如果是管理方式修改，才注销下列2个控件。 
            combSjj.Enabled = False
            butSjjSet.Visible = False
        End If
    End Sub
    Private Sub forStartPW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, CStr(43))
        z_Init()
    End Sub
    Protected Sub z_CombSjjInt(ByVal nIndex As Integer)
        Dim ix As Integer

        combSjj.Items.Clear()
        combSjj.Font = New System.Drawing.Font(cjFontType, cjFontSize)
        For ix = 0 To za_DataConll.GetLength(0) - 1
            combSjj.Items.Add(za_DataConll(ix, 0))
        Next
        ' Setting the index raises combSjj_SelectedIndexChanged, which runs z_Init, even while
        ' still in the constructor; an index outside the list throws.
        combSjj.SelectedIndex = nIndex
    End Sub
    '***** 加载初始化
    Private Sub z_Init()
        Dim cMm As String

        ' Column 1 of the selected row is passed to GetPassWord, so the expected password follows
        ' the current selection.
        cMm = za_DataConll(combSjj.SelectedIndex, 1)
        zc_PassWord = GetPassWord(cMm)
        texMm.Text = ""
        ErrorProvider1.SetError(texMm, "")
        ' The count restarts whenever the selection changes, so failure limits apply per selected
        ' set.
        zn_Times = 0                                            '错误次数
    End Sub
    '***** 检查密码
    Private Function z_CheckMm() As Boolean
        Dim cMm As String

        cMm = texMm.Text.Trim
        If cMm = zc_PassWord Then
            Return True
        Else
            ' One counter serves both Confirm (limit 5) and Settings (limit 8), so failures on
            ' either button add up.
            zn_Times += 1
            Return False
        End If
    End Function
    '***** 取消
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        z_close(0)
    End Sub
    '***** 确认
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        If z_CheckMm() = False Then
            ' For example, four wrong Confirm attempts show the error mark, and the fifth raises
            ' the count to 5 and closes with 0.
            If zn_Times < 5 Then
                ErrorProvider1.SetError(texMm, "密码有误!")
            Else
                z_close(0)
            End If
            Exit Sub
        End If

        '*********************
        If zn_Flag = 1 Then
            Dim strName, strDtPath As String    '数据集名称，数据集路径
            Dim bRet As Boolean
            Dim oIndexNew As Object
            Dim cFlage As String

            oIndexNew = combSjj.SelectedIndex
            strName = za_DataConll(oIndexNew, 0)      '数据集名称
            strDtPath = za_DataConll(oIndexNew, 1)    '数据集路径

            '-----从数据集的配置文件检查是否已有数据集
            bRet = DTConllExist(strDtPath)
            If bRet = False Then
                Dim info As String = "数据集名称：" + strName + vbCrLf + "数据集路径：" + strDtPath + vbCrLf + vbCrLf + "在该路径中没有数据集，是否新建数据集？"
                ' Answering No leaves the dialog open with the password still typed.
                If MessageBox.Show(info, "提示", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub

                '-----新建数据集表
                bRet = CreateDTConll(strDtPath, Me)
                If bRet = False Then Exit Sub

            End If
            '-----更新数据集的配置文件(同时更新内存中的变量aDataConl_1)    nCurrDataConll
            If zn_CurrDataConll <> oIndexNew Then   '与上一个选择的不一样
                ' The data-set file choice (always 1 here) is passed as a string.
                cFlage = zn_DataConllChoice.ToString
                SaveDataConll(cFlage, oIndexNew, za_DataConll, 1)
            End If
        End If
        '*******
        z_close(1)
    End Sub
    '******
    Private Sub texMm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texMm.TextChanged
        ErrorProvider1.SetError(texMm, "")
    End Sub
    '*****
    Private Sub combSjj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combSjj.SelectedIndexChanged
        z_Init()
    End Sub
    '*****
    Private Sub butSjjSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSjjSet.Click
        Dim cInfo As String
        If z_CheckMm() = False Then
            If zn_Times < 8 Then
                ' An empty box gets a hint instead of an error message, though it still counts as
                ' a failure.
                If texMm.Text.Trim = "" Then
                    cInfo = "需先输入密码后，再按‘设置’键。"
                Else
                    cInfo = "密码有误！。"
                End If
                System.Windows.Forms.MessageBox.Show(cInfo, "提示", MessageBoxButtons.OK)
            Else
                z_close(0)
            End If
            Exit Sub
        End If
        '------
        Dim forDC As New forDataConll(za_DataConll, zn_DataConllChoice, combSjj.SelectedIndex)
        Dim n As Integer

        forDC.ShowDialog()
        '------重新从文件读入数据集（内容可能已更改）
        Dim mFlage As Integer = 0                               '静态数据集0
        ' The array is reread from the file, because the editor may have added, removed or changed
        ' sets.
        FromDataConllFile(zn_DataConllChoice, mFlage, za_DataConll)

        n = forDC.combSjj.SelectedIndex
        ' CurrDataConllSet runs only when the editor's selected path differs from
        ' shaDataConllPath.
        If forDC.za_DataConll(n, 1) <> shaDataConllPath Then    '不要求重新初始化，如果数据集路径未改变
            CurrDataConllSet(n, forDC.za_DataConll)
        End If
        forDC.Dispose()
        '-----
        z_CombSjjInt(n)
        z_Init()
    End Sub
    '***** 密码输入处理
    Private Sub texMm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles texMm.KeyPress
        ' Enter runs the same check and close logic as the Confirm button.
        If e.KeyChar = ChrW(Keys.Return) Then
            butConfirm_Click(New Object, New System.EventArgs)
        End If
    End Sub
End Class
