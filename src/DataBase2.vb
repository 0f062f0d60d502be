' Keeps column-name constants for several tables, each set grouped in its own structure, and
' builds a small DataView that describes the display fields of one of those tables.
' z_CreaWj1bView_tk fills a string array with one row per field: label, column code and two
' numbers. It hands the array to z_CreaWj1bView, which copies each row into the five-column table
' from z_CreaWj1bTable. The rows are numbered in sx_sx by array order. z_IsTkField accepts a
' column code only for the PurpTk purpose, using a case-insensitive match against part of the
' Wj1_tk set.
Imports dllLihe_cj
Public Class DataBase2
    Public Structure WJ1_Ctx_1
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance field, so this field is what
        ''' lets the structure carry only constants. The same holds in every structure below.
        ''' </summary>
        Private note As String

        ''' <summary>
        ''' Each value equals its constant's name, so the text can be stored or compared as it
        ''' stands.
        ''' </summary>
        Public Const 单选题 = "单选题"
        Public Const 复选题 = "复选题"
        Public Const 填空题 = "填空题"
        Public Const 解答题 = "解答题"
        Public Const 绘图 = "绘图"
        Public Const 实验 = "实验"
        Public Const 其它 = "其它"
    End Structure
    ''' <summary>
    ''' StudId and StudMc share their codes with Wj1_StudInfo, and ExamId and ExamMark share theirs
    ''' with Wj1_403.
    ''' </summary>
    Public Structure Wj1_stu
        Private note As String

        Public Const StudId As String = "WJ1_C81"
        Public Const StudMc As String = "WJ1_C82"
        Public Const ExamId As String = "WJ1_C83"
        Public Const ExamMark As String = "WJ1_I81"
    End Structure
    Public Structure Wj1_tk
        Private note As String
        Public Const WJ1_Cbt As String = "WJ1_C01"
        Public Const WJ1_Cly As String = "WJ1_C02"
        Public Const WJ1_Ctx As String = "WJ1_Ctx"
        Public Const WJ1_Inddj As String = "WJ1_I02"
        Public Const WJ1_Ifs As String = "WJ1_I03"
        Public Const WJ1_Iminute As String = "WJ1_I04"
        Public Const WJ1_Iczcs As String = "WJ1_I98"
        Public Const WJ1_C03 As String = "WJ1_C03"
        Public Const WJ1_C04 As String = "WJ1_C04"
        Public Const WJ1_Csh As String = "WJ1_Csh"
    End Structure
    ''' <summary>
    ''' The same code can name different columns in different structures: "WJ1_C01" is JfdyMc here,
    ''' WJ1_Cbt in Wj1_tk, OperMs in Wj1_chi and ExamMc in Wj1_403. Always take the constant from
    ''' the structure that matches the table.
    ''' </summary>
    Public Structure Wj1_ExamChild
        Private note As String

        Public Const JfdyMc As String = "WJ1_C01"
        Public Const FullMark As String = "WJ1_I02"
    End Structure

    Public Structure Wj1_StudInfo
        Private note As String

        Public Const StudId As String = "WJ1_C81"
        Public Const StudMc As String = "WJ1_C82"
    End Structure
    Public Structure Wj1_chi
        Private note As String
        Public Const OperMs As String = "WJ1_C01"
        Public Const OperYh As String = "WJ1_C02"
        Public Const OperRq As String = "WJ1_T01"
    End Structure
    Public Structure Wj1_403
        Private note As String

        Public Const ExamMc As String = "WJ1_C01"
        Public Const ExamId As String = "WJ1_C83"
        Public Const ExamKm As String = "WJ1_C84"
        Public Const ExamDate As String = "WJ1_T03"
        Public Const ExamMark As String = "WJ1_I81"

        '分数段人数
        Public Const SupExcellent As String = "WJ1_I03"
        Public Const Excellent As String = "WJ1_I04"
        Public Const Good As String = "WJ1_I05"
        Public Const Pass As String = "WJ1_I06"

    End Structure
    ''' <summary>
    ''' Returns a new, empty table on each call. sx_mc and sx_zd are strings, sx_cd and sx_kd are
    ''' integers, and sx_sx is a Double that holds the row order.
    ''' </summary>
    Public Shared Function z_CreaWj1bTable() As DataTable
        Dim oTbR As DataTable = New DataTable
        Dim oCol As DataColumn
        oCol = New DataColumn("sx_mc", GetType(String))
        oTbR.Columns.Add(oCol)

        oCol = New DataColumn("sx_zd", GetType(String))
        oTbR.Columns.Add(oCol)

        oCol = New DataColumn("sx_cd", GetType(Integer))
        oTbR.Columns.Add(oCol)

        oCol = New DataColumn("sx_kd", GetType(Integer))
        oTbR.Columns.Add(oCol)

        oCol = New DataColumn("sx_sx", GetType(Double))
        oTbR.Columns.Add(oCol)

        Return oTbR
    End Function
    ''' <summary>
    ''' The bounds (5, 3) are upper bounds, so this is 6 rows of 4 values. The codes are
    ''' WJ1_Cbt, WJ1_Cly, WJ1_Ctx, WJ1_Inddj, WJ1_Ifs and WJ1_Iminute of Wj1_tk.
    ''' </summary>
    Public Shared Function z_CreaWj1bView_tk() As DataView
        ' Column 0 is the label shown, column 1 the column code, and columns 2 and 3 become sx_cd
        ' and sx_kd.
        Dim aSxZdmc(5, 3) As String
        aSxZdmc(0, 0) = "标题" : aSxZdmc(0, 1) = Wj1_tk.WJ1_Cbt : aSxZdmc(0, 2) = "60" : aSxZdmc(0, 3) = "123"
        aSxZdmc(1, 0) = "来源" : aSxZdmc(1, 1) = Wj1_tk.WJ1_Cly : aSxZdmc(1, 2) = "60" : aSxZdmc(1, 3) = "123"
        aSxZdmc(2, 0) = "题型" : aSxZdmc(2, 1) = Wj1_tk.WJ1_Ctx : aSxZdmc(2, 2) = "10" : aSxZdmc(2, 3) = "80"
        aSxZdmc(3, 0) = "难度等级" : aSxZdmc(3, 1) = Wj1_tk.WJ1_Inddj : aSxZdmc(3, 2) = "0" : aSxZdmc(3, 3) = "80"
        aSxZdmc(4, 0) = "分数" : aSxZdmc(4, 1) = Wj1_tk.WJ1_Ifs : aSxZdmc(4, 2) = "0" : aSxZdmc(4, 3) = "80"
        aSxZdmc(5, 0) = "用时-分钟" : aSxZdmc(5, 1) = Wj1_tk.WJ1_Iminute : aSxZdmc(5, 2) = "0" : aSxZdmc(5, 3) = "80"
        Return z_CreaWj1bView(aSxZdmc)
    End Function
    ''' <summary>
    ''' Any purpose other than PurpTk gives False before the name is looked at. For PurpTk, a
    ''' Nothing cZdmc raises NullReferenceException at the first ToUpper.
    ''' </summary>
    Public Shared Function z_IsTkField(ByVal enXxkPurpose As Enums.XxkPurpose, ByVal cZdmc As String) As Boolean

        If enXxkPurpose = Enums.XxkPurpose.PurpTk Then
        Else
            Return False
        End If

        ' The accepted set differs from the six view rows: WJ1_Iczcs is accepted and WJ1_Cly is
        ' not.
        If cZdmc.ToUpper = Wj1_tk.WJ1_Cbt.ToUpper Then
            Return True
        ElseIf cZdmc.ToUpper = Wj1_tk.WJ1_Ctx.ToUpper Then
            Return True
        ElseIf cZdmc.ToUpper = Wj1_tk.WJ1_Ifs.ToUpper Then
            Return True
        ElseIf cZdmc.ToUpper = Wj1_tk.WJ1_Iminute.ToUpper Then
            Return True
        ElseIf cZdmc.ToUpper = Wj1_tk.WJ1_Inddj.ToUpper Then
            Return True
        ElseIf cZdmc.ToUpper = Wj1_tk.WJ1_Iczcs.ToUpper Then
            Return True
        Else
            Return False
        End If

    End Function
    Private Shared Function z_CreaWj1bView(ByVal aSxZdmc(,) As String) As DataView
        Dim oTbR As DataTable = z_CreaWj1bTable()

        Dim oRowR As DataRow

        ' GetLength(0) counts the first dimension, so the six-row tk array gives six table rows.
        For K As Integer = 0 To aSxZdmc.GetLength(0) - 1
            oRowR = oTbR.NewRow

            oRowR.Item("sx_mc") = aSxZdmc(K, 0)
            oRowR.Item("sx_zd") = aSxZdmc(K, 1)
            ' Val reads the leading number of the text. For the 题型 row, "10" gives sx_cd 10, and
            ' text with no leading digits would give 0.
            oRowR.Item("sx_cd") = Val(aSxZdmc(K, 2))
            oRowR.Item("sx_kd") = Val(aSxZdmc(K, 3))
            ' Numbering starts at 1, so the tk view orders its fields 1 to 6 exactly as the array
            ' lists them.
            oRowR.Item("sx_sx") = K + 1

            oTbR.Rows.Add(oRowR)
        Next

        Return claDatumBusi.CreaTbView(oTbR, "sx_sx")
    End Function
End Class
