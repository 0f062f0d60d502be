' Shows how many rows table Wj1_997 holds for the information library selected in the passed
' forFileMana_, and on confirmation clears them. The Load handler builds the prompt from that
' count. The Shown handler closes the form unless GetXxkQx reports write access for the library's
' xxkbh. The confirm button runs z_OperaClear, which collects SQL statements into an array and
' passes them together to claDatumBusi.ChangeTable. It returns ChangeTable's error text, where an
' empty string means success.
Imports dllLihe_cj.Enums
Public Class forOperLogClear
    Inherits dllLihe_cj2.for_Mod1

    ''' <summary>
    ''' The caller's form; its Wj8RowV row supplies xxkmc and xxkbh and is passed to every
    ''' claDatumBusi call here.
    ''' </summary>
    Private zo_forFileMana As forFileMana_

    Public Sub New(ByVal oforFileMana As forFileMana_)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        zo_forFileMana = oforFileMana
    End Sub

    Private Sub forOperLogClear_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' 加载时
        '   声明本函数使用的变量
        Dim cXxkmc As String
        Dim nOperaCount As Integer

        '   设置
        cXxkmc = Me.zo_forFileMana.Wj8RowV.Item("xxkmc").Trim()
        nOperaCount = Me.z_OperaCount()

        With Me.CjEditBox1
            .Text = "当前信息库（" & cXxkmc & "）的‘试卷生成记录表’中共有 " &
                          nOperaCount.ToString &
                          " 条记录，" &
                          "是否全部清除？"
        End With

    End Sub

    Private Sub forOperLogClear_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Shown
        ' 图示时
        '   声明本函数使用的变量
        Dim nXxkbh As Integer
        Dim xxkQx As XxkAccessQx
        '   设置
        nXxkbh = Me.zo_forFileMana.Wj8RowV.Item("xxkbh")
        xxkQx = GetXxkQx(nXxkbh)
        ' Any access level other than CanWrite closes the form, and Return stops further work in
        ' this handler.
        If xxkQx <> dllLihe_cj.Enums.XxkAccessQx.CanWrite Then
            MessageBox.Show("当前用户没有此项操作的权限！", "提示",
                             MessageBoxButtons.OK)
            Me.Close()

            Return
        End If

    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' 操作时
        Me.butConfirm.Enabled = False

        ' The button stays disabled while the clear runs and is re-enabled even when an error
        ' comes back, so the user can try again.
        Dim cErr As String = Me.z_OperaClear()

        Me.butConfirm.Enabled = True

        '   信息显示
        If cErr <> "" Then
            MessageBox.Show("操作有误！" & vbCrLf & cErr, "提示",
                             MessageBoxButtons.OK)

            Return
        End If

        MessageBox.Show("操作完毕！" & vbCrLf, "提示", MessageBoxButtons.OK)

        '   结束本窗体
        Me.z_close(1)
    End Sub

    Private Function z_OperaCount() As Integer
        ' 注： 考虑今后的窗体版本更新
        '   声明本函数使用的变量
        '   设置
        Return z_Wj1Count("997")
    End Function

    Private Function z_Wj1Count(ByVal cBmc As String) As Integer
        '   声明本函数使用的变量
        Dim cTbmc As String
        Dim cSql As String

        '   设置
        cTbmc = "Wj1_" & cBmc
        ' With cBmc "997" the query is Select Count(*) From Wj1_997.
        cSql = "Select Count(*) From " & cTbmc

        '   设置
        Return claDatumBusi.GetXmTbScalar(Me.zo_forFileMana.Wj8RowV, cSql)
    End Function

    Private Function z_OperaClear() As String
        ' 注： 考虑今后的窗体版本更新
        '   声明本函数使用的变量
        Dim cSqls() As String = Nothing
        Dim cErr As String = ""

        Dim nXxkbh As Integer
        Dim vWj5v As DataView
        Dim nRowI As Integer ' 作为存储各数据量
        Dim nXxPurpose As Integer

        '   设置
        nRowI = -1
        nXxkbh = Me.zo_forFileMana.Wj8RowV.Item("xxkbh")
        vWj5v = GetWj5View(nXxkbh)
        nXxPurpose = GetXxPurpose(nXxkbh)

        ' Only TestPapering libraries reset the WJ1_I98 field; nRowI starts at -1, so the first
        ' ReDim Preserve makes a one-element array.
        If nXxPurpose = XxPurposeClass.TestPapering Then
            '   Wj1_I98 试卷生成记录
            Dim cZdmc As String = "WJ1_I98"
            Dim cBmc As String
            Dim cTbmc As String
            Dim cSql As String
            Dim cValue As String
            Dim vRow As DataRowView
            '   设置
            For Each vRow In vWj5v
                cBmc = vRow("bmc").Trim()
                ' Tables with bmc 001 or 998, or with a Val above 900 (901 but not 900), are
                ' skipped.
                If cBmc = "001" Then
                    '   不处理它
                ElseIf Val(cBmc) > Val("900") Then
                    '   不处理它
                ElseIf cBmc = "998" Then
                    '   不处理它
                Else
                    '   设置
                    cTbmc = "Wj1_" & cBmc
                    cSql = modUpdate.z_CheckZdSql(cTbmc, cZdmc, 0)

                    '   设置
                    cValue = claDatumBusi.GetXmTbScalar(Me.zo_forFileMana.Wj8RowV, cSql)
                    ' A Nothing or empty result from the check query leaves the table out;
                    ' otherwise an Update setting WJ1_I98 to 0 is queued.
                    If cValue Is Nothing OrElse cValue = "" Then
                        '   不处理它
                    Else
                        '   设置（）
                        nRowI += 1
                        ReDim Preserve cSqls(nRowI)
                        cSqls(nRowI) = Me.z_Wj1Clear1_Sql(cBmc, cZdmc, 0)
                    End If

                End If

            Next

        End If

        ' The Delete for Wj1_997 is appended in every case, so cSqls holds at least one statement;
        ' two Updates plus the Delete fill indexes 0 to 2.
        nRowI += 1
        ReDim Preserve cSqls(nRowI)
        cSqls(nRowI) = Me.z_Wj1Clear2_Sql("997")

        ' All queued statements go to ChangeTable in one call with the SqlFromZdxx option.
        cErr = claDatumBusi.ChangeTable(Me.zo_forFileMana.Wj8RowV, cSqls,
                               DatumOperDetail.SqlFromZdxx)
        Return cErr
    End Function

    ''' <summary>
    ''' For cBmc 005 this builds Update Wj1_005 Set WJ1_I98=0.
    ''' </summary>
    Private Function z_Wj1Clear1_Sql(ByVal cBmc As String, ByVal cZdmc As String,
                                      ByVal nVal As Integer) As String
        '   声明本函数使用的变量
        Return "Update " & "Wj1_" & cBmc & " Set " & cZdmc & "=" & nVal.ToString()
    End Function

    Private Function z_Wj1Clear2_Sql(ByVal cBmc As String) As String
        '   声明本函数使用的变量
        Return "Delete From " & "Wj1_" & cBmc
    End Function


End Class
