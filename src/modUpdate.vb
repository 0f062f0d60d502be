Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2
Imports dllCommon_cj

''' <summary>
''' Upgrades the schema of the information databases and of the shared JL data collection. Each
''' shared method first checks whether a column, table or row already has its new form, and only
''' then issues ALTER, CREATE, UPDATE or INSERT statements. Methods that take a wj8 row view act on
''' that one information database through claDatumBusi.GetXmTbScalar, GetXxkTable and ChangeTable;
''' parameterless ones act on the JL database through GetJlScalar and ChangeJlTable. Per-table
''' upgrades read the table codes (bmc) from wj5, change each wj1_&lt;bmc&gt; table, then record the
''' field name and length in the Wj1b attribute table. ChangField and z_ChangeJl share one contract
''' (0 when the column already exists, -1001 on failure), and methods needing the maintainer login
''' swap the row's YhName and AccessMm and restore them through z_CreaYhz1.
''' </summary>
Public Class modUpdate
    '*******************
    ' 【空】添加题型字段
    Public Shared Sub AddWJ1_Cxx(ByVal oWj8RowV As DataRowView, ByVal cZdmc As String, _
            ByVal nZdLen As Integer, ByVal cSxmc As String)
        ' Databases whose xxklj is recognised by IsWebPath are left unchanged; only local
        ' databases receive the new field.
        If IsWebPath(oWj8RowV("xxklj")) Then Return
        Dim cSele, cSqlCommand, cBmc As String, oWj5Table As DataTable
        Dim oWj5OneRow As DataRow
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        ' GetXxkTable can return Nothing. Both Nothing and an empty wj5 end the method without any
        ' change.
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If
        cSqlCommand = " Set " & cZdmc & "='' Where " & cZdmc & " Is Null"

        For Each oWj5OneRow In oWj5Table.Rows
            cBmc = oWj5OneRow("bmc").Trim
            ' Val compares the codes as numbers. "901" and "998" are skipped, while "900" and
            ' "403" are processed; unlike the other loops, there is no exception for 998 here.
            If Val(cBmc) > Val("900") Then
                Continue For
            End If

            ' z_AddZd_WJ1_C adds the column only where it is missing, so running this again over
            ' tables that were already upgraded issues no ALTER and adds no second Wj1b row.
            Call z_AddZd_WJ1_C(oWj8RowV, cBmc, cZdmc, nZdLen, cSxmc)
        Next
    End Sub

    '*******************
    ' 【空】修改试卷信息库主表字段的类型或长度
    Public Shared Sub ModiWJ1_FieldLen(ByVal oWj8RowV As DataRowView, ByVal cZdmc As String, _
            ByVal nZdLen As Integer, ByVal enXxkpurpose As XxkPurpose)
        If IsWebPath(oWj8RowV("xxklj")) Then Return
        Dim cSele, cSqlCommand, cTbName, cBmc As String, oWj5Table As DataTable, nTyppe As Integer
        Dim oWj5OneRow As DataRow, nTbLen As Integer
        '判断信息库类别
        cSele = "Select purpose From Wj6"
        ' The purpose stored in wj6 must equal the caller's enum value; a database of any other
        ' purpose is not touched.
        nTyppe = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If nTyppe <> enXxkpurpose Then
            Return
        End If
        '判断信息库表
        cSele = "Select bmc,xmsx From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If

        For Each oWj5OneRow In oWj5Table.Rows
            cBmc = oWj5OneRow("bmc").Trim
            ' For purpose 12, table 403 must carry xmsx -1. The row's current value is checked
            ' first, so the wj5 update is issued only while it still differs.
            If nTyppe = 12 AndAlso cBmc = "403" AndAlso oWj5OneRow("xmsx") <> -1 Then
                '兼容性处理
                cSele = "Update Wj5 Set xmsx=-1 Where bmc='403'"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
            End If
            ' Example: "901" is skipped, but "998" passes through even though Val gives 998 > 900.
            If Val(cBmc) > Val("900") AndAlso cBmc <> "998" Then
                Continue For
            End If
            cTbName = "wj1_" & cBmc
            cSqlCommand = "ALTER TABLE " & cTbName & " Alter Column " & _
                    cZdmc & " nVarChar(" & nZdLen.ToString & ")"
            ' ChangField checks the column by name and by the new length. If the column is already
            ' nVarChar(nZdLen), it returns 0 and the table is skipped. For example, nZdLen 40
            ' against a column already 40 long gives 0, so repeated calls with the same length
            ' change nothing.
            nTbLen = ChangField(oWj8RowV, cSqlCommand, cTbName, cZdmc, nZdLen)
            If nTbLen = -1001 OrElse nTbLen = 0 Then
                Continue For
            End If
            ' The Wj1b update filters only on sx_zd, not on bmc, so the attribute rows for this
            ' field in every table get the new length. It is repeated with the same values for
            ' each table that was altered.
            cSele = "Update Wj1b Set sx_cd=" & nZdLen.ToString
            ' ToUpper makes the field-name test case-insensitive, so "wj1_c83" also triggers the
            ' 考试编号 rename and sort order 0.
            If nTyppe = 12 AndAlso cZdmc.ToUpper = "WJ1_C83" Then
                '模拟考试
                '修改‘试卷编号’的属性名称、排序号=0
                cSele = cSele & ", sx_mc='考试编号'"
                cSele = cSele & ", sx_sx=0"
            End If
            cSele = cSele & " Where sx_zd='" & cZdmc & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
            ' Table 403 also gains a WJ1_C01 field of length 80 with its own Wj1b row.
            ' z_AddZd_WJ1_C skips this when the column is already there.
            If cBmc = "403" Then
                '更新属性表，增加‘考试名称’属性
                Call z_AddZd_WJ1_C(oWj8RowV, cBmc, "WJ1_C01", 80, "考试名称")
            End If
        Next
    End Sub

    '*******************
    ' 【空】修改造船厂代码 
    Public Shared Sub ModiWJ1_Csh(ByVal oWj8RowV As DataRowView)
        ' This is the reverse of the neighbouring upgrades: only web-path databases are changed
        ' here, and local ones return at once.
        If Not IsWebPath(oWj8RowV("xxklj")) Then Return
        Dim cSele, cSqlCommand, cTbName, cZdmc, cBmc As String, oWj5Table As DataTable, nTyppe As Integer
        Dim oWj5OneRow As DataRow, nTbLen As Integer
        '判断信息库类别
        cSele = "Select purpose From Wj6"
        nTyppe = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        ' Only databases whose wj6 purpose is 20 are affected.
        If nTyppe <> 20 Then
            Return
        End If
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If
        cZdmc = "WJ1_Csh"
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc = oWj5OneRow("bmc").Trim
            '跳过扩展表或‘其它’类型
            If Val(cBmc) > Val("900") AndAlso cBmc <> "998" Then
                Continue For
            End If
            cTbName = "wj1_" & cBmc
            cSqlCommand = "ALTER TABLE " & cTbName & " Alter Column " & _
                    cZdmc & " nVarChar(20)"
            ' The length argument 20 makes ChangField skip tables whose WJ1_Csh is already
            ' nVarChar(20). A result of 0 or -1001 skips the Wj1b length update for that table.
            nTbLen = ChangField(oWj8RowV, cSqlCommand, cTbName, cZdmc, 20)
            If nTbLen = -1001 OrElse nTbLen = 0 Then
                Continue For
            End If
            cSele = "Update Wj1b Set sx_cd=20 Where sx_zd='" & cZdmc & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Next
    End Sub

    '*******************
    ' 【空】新增造船厂代码 
    Public Shared Sub AddWJ1_Csh(ByVal oWj8RowV As DataRowView)
        Dim cSele, cSqlCommand, cJcbb, cBmc1, cCsh, cSxmc, cBmc As String, oWj5Table As DataTable, nTyppe As Integer
        Dim oWj5OneRow As DataRow, cAddDt As String, nReturn As Integer
        '判断信息库类别
        cSele = "Select purpose From Wj6"
        nTyppe = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If nTyppe <> 20 Then
            Return
        End If
        ' cJcbb is the line-separated list of edition names stored as sx_bz of the new 教材版本
        ' attribute.
        cJcbb = z_GetJcbb()
        ' In this method cBmc holds the column name WJ1_C04 and cSxmc the column WJ1_Csh, unlike
        ' elsewhere, where cBmc is a table code.
        cBmc = "WJ1_C04"
        cSxmc = "WJ1_Csh"
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If
        ' On web paths, the same ALTER also adds WJ1_Csh nVarChar(20), and the null fill sets both
        ' columns to ''. Local databases get only WJ1_C04.
        If IsWebPath(oWj8RowV("xxklj")) Then
            cAddDt = ", " & cSxmc & " nVarChar(20)"
            cSqlCommand = " Set " & cSxmc & "='', " & cBmc & "='' Where " & cBmc & " Is Null"
        Else
            cAddDt = ""
            cSqlCommand = " Set " & cBmc & "='' Where " & cBmc & " Is Null"
        End If
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc1 = oWj5OneRow("bmc").Trim
            If Val(cBmc1) > Val("900") AndAlso cBmc1 <> "998" Then
                Continue For
            End If

            cCsh = "wj1_" & cBmc1
            cSele = "ALTER TABLE " & cCsh & " Add " & cBmc & " nVarChar(10)" & cAddDt
            ' The existence check (length 0, meaning any length) looks only at WJ1_C04. A table
            ' that already has it is skipped entirely, including the WJ1_Csh column and both Wj1b
            ' rows.
            nReturn = ChangField(oWj8RowV, cSele, cCsh, cBmc, 0)
            If nReturn = -1001 OrElse nReturn = 0 Then
                Continue For
            End If
            ' The new nullable columns are NULL on existing rows. Setting them to '' gives every
            ' row an empty string before the attribute rows are inserted.
            cSele = "Update  " & cCsh & cSqlCommand
            nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            ' The 教材版本 attribute is recorded with length 10 and the edition list as its sx_bz. The
            ' 审核 attribute is added only when WJ1_Csh was part of the same ALTER.
            nReturn = z_Wj1bInsert(oWj8RowV, cBmc1, "教材版本", cBmc, 10, cJcbb)
            If cAddDt <> "" Then
                nReturn = z_Wj1bInsert(oWj8RowV, cBmc1, "审核", cSxmc, 20, "")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the choice list by putting CRLF before every edition name. The result therefore
    ''' starts with a line break and holds one name per line, ending with 其它.
    ''' </summary>
    Private Shared Function z_GetJcbb() As String
        Dim cJcbb As String
        Dim cEnter As String = "" & vbCrLf
        cJcbb = cEnter & "人教版" & cEnter & "人民版" & cEnter & "教科版" & _
                cEnter & "北师大版" & cEnter & "华师大版" & cEnter & "北京课改版" & _
                cEnter & "粤教版" & cEnter & "湘教版" & cEnter & "鄂教版" & _
                cEnter & "沪教版" & cEnter & "浙教版" & cEnter & "苏教版" & _
                cEnter & "鲁教版" & cEnter & "冀教版" & cEnter & "长春版" & _
                cEnter & "其它"
        Return cJcbb
    End Function

    ''' <summary>
    ''' Scans each data table and its text-index table for values containing any of the listed
    ''' character codes, lets CheckChar process each match and writes the value back. It returns a
    ''' report with the database name (xxkmc) on the first line and one indented line per table kind
    ''' with the count of rows rewritten. The report is "" when nothing was rewritten or wj5 is
    ''' empty.
    ''' </summary>
    Public Shared Function ReplToEnter(ByVal oWj8RowV As DataRowView) As String

        Dim cBmc, cTbName, cSeleZd1, cSeleZd As String, oWj5OneRow As DataRow, nReturn, nRow, nNull As Integer
        Dim cShxm, cSele, cLogeDes, cChar1, cChar2, cChar3, cChar4, cChar5, cChar6, cChar7, cChar8, cChar9 As String
        Dim oWj5Table, oHt1c As DataTable, bReturn As Boolean, oHt1cOneRow As DataRow
        cLogeDes = ""
        ' Each pattern is a Like argument of the form %<one character>%, matching any value that
        ' contains that single character anywhere.
        cChar1 = "%" & Chr(11) & "%"
        cChar2 = "%" & Chr(1) & "%"
        cChar3 = "%" & Chr(7) & "%"
        cChar4 = "%" & Chr(21) & "%"
        cChar5 = "%" & Chr(31) & "%"
        cChar6 = "%" & Chr(19) & "%"
        cChar7 = "%" & Chr(2) & "%"
        cChar8 = "%" & Chr(19) & "%"
        cChar9 = "%" & Chr(12) & "%"

        '判断信息库表
        cSele = "Select bmc,bxm From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return cLogeDes
        End If
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc = oWj5OneRow("bmc").Trim
            '跳过‘001’附件表
            If cBmc = "001" OrElse Val(cBmc) >= 900 Then
                Continue For
            End If
            ' There are two passes per table code. Pass 0 reads wj1_<bmc>, checking wj1_c01 and
            ' locating rows by rqsj. Pass 1 reads wj1_<bmc>c, checking wj1_c01's counterpart
            ' wbnr_1c and locating rows by uniquekey.
            For nNull = 0 To 1
                nRow = 0
                If nNull = 0 Then
                    cTbName = "wj1_" & cBmc
                    cSeleZd = "wj1_c01"
                    cSeleZd1 = "rqsj"
                Else
                    cTbName = "wj1_" & cBmc & "c"
                    cSeleZd = "wbnr_1c"
                    cSeleZd1 = "uniquekey"
                End If

                cSele = "Select " & cSeleZd & ", " & cSeleZd1 & " From " & cTbName & " Where " & _
                        cSeleZd & " Like '" & cChar1 & "' OR  " & _
                        cSeleZd & " Like '" & cChar2 & "' OR  " & _
                        cSeleZd & " Like '" & cChar3 & "' OR  " & _
                        cSeleZd & " Like '" & cChar4 & "' OR  " & _
                        cSeleZd & " Like '" & cChar5 & "' OR  " & _
                        cSeleZd & " Like '" & cChar6 & "' OR  " & _
                        cSeleZd & " Like '" & cChar7 & "' OR  " & _
                        cSeleZd & " Like '" & cChar8 & "' OR  " & _
                        cSeleZd & " Like '" & cChar9 & "'"
                ' A missing table or a query with no matches moves straight to the next pass, so a
                ' code without a text-index table costs only the failed read.
                oHt1c = claDatumBusi.GetXxkTable(cTbName, oWj8RowV, cSele)
                If oHt1c IsNot Nothing AndAlso oHt1c.Rows.Count > 0 Then
                Else
                    Continue For
                End If

                For Each oHt1cOneRow In oHt1c.Rows
                    cShxm = oHt1cOneRow(cSeleZd).Trim
                    ' Only rows for which CheckChar returns True are written and counted. cShxm
                    ' goes in as the value for the ? placeholder, so its text needs no quoting,
                    ' while the key in the WHERE clause is escaped by z_SqlText.
                    bReturn = CheckChar(cShxm, 1)
                    If bReturn Then
                        If nNull = 0 Then
                            cSele = "Update " & cTbName & " Set " & cSeleZd & "= ? Where " & cSeleZd1 & "='" & _
                                z_SqlText(oHt1cOneRow(cSeleZd1).Trim) & "'"
                            nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele, cShxm)
                        Else
                            cSele = "Update " & cTbName & " Set wbnr_1c= ? Where uniquekey='" & _
                                    z_SqlText(oHt1cOneRow(cSeleZd1).Trim) & "'"
                            nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele, cShxm)
                        End If
                        ' nRow counts the rows chosen for rewriting; the result of ChangeTable is
                        ' not checked, so a failed update is still counted.
                        nRow = nRow + 1
                    End If
                Next
                If nRow > 0 Then
                    ' Example: if pass 0 rewrites 3 rows, the report gains a line made of four
                    ' spaces, the table's bxm, "--数据表  " and 3. The database name is written once,
                    ' before the first such line.
                    If cLogeDes = "" Then cLogeDes = oWj8RowV("xxkmc").Trim + vbCrLf
                    If nNull = 0 Then
                        cLogeDes = cLogeDes + (Space(4) + oWj5OneRow("bxm").Trim + "--数据表  " + nRow.ToString + vbCrLf)
                    Else
                        cLogeDes = cLogeDes + (Space(4) + oWj5OneRow("bxm").Trim + "--文本索引表  " + nRow.ToString + vbCrLf)
                    End If
                End If
            Next
        Next
        Return cLogeDes
    End Function
    '*******************
    ' 【空】删除-84;将-83复位 
    Public Shared Sub DelWj1_C84(ByVal oWj8RowV As DataRowView)
        Dim cSele, cSqlCommand, cBmc1, cBmc, sx_zd, cny As String, oWj5Table As DataTable, nTyppe As Integer
        Dim oWj5OneRow As DataRow, nReturn As Integer, bNotZph, bNotZph2 As Boolean

        cSele = "Select purpose From Wj6"
        nTyppe = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        ' Only databases whose wj6 purpose is 12 are changed.
        If nTyppe <> 12 Then
            Return
        End If
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If

        sx_zd = ""
        bNotZph = False
        bNotZph2 = False
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc1 = oWj5OneRow("bmc").Trim
            If Val(cBmc1) > Val("900") AndAlso cBmc1 <> "998" Then
                Continue For
            End If
            ' Code 998's main table is named by the database number (wj1_<xxkbh>) and lives in the
            ' JL data collection, so its statements go through ChangeJlTable. Every other code
            ' uses the database's own connection.
            If (cBmc1 = "998") Then
                cBmc = "wj1_" & oWj8RowV("xxkbh").ToString
            Else
                cBmc = "wj1_" & cBmc1
            End If
            sx_zd = "Wj1_C84"
            cSele = "ALTER TABLE " & cBmc & " Drop COLUMN " & sx_zd
            If (cBmc1 = "998") Then
                nReturn = claDatumBusi.ChangeJlTable(cSele)
            Else
                nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            End If

            ' A result of -1 from the drop is taken as the column having been removed. Only then
            ' is WJ1_C83 reset to the definition DataBase.Wj1FNameType gives for length 20.
            If (nReturn = -1) Then
                bNotZph = True
                sx_zd = "WJ1_C83"
                cny = DataBase.Wj1FNameType(sx_zd, 20)
                cSele = "ALTER TABLE " & cBmc & " Alter Column " & cny
                If (cBmc1 = "998") Then
                    nReturn = claDatumBusi.ChangeJlTable(cSele)
                Else
                    nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
                End If
                If (nReturn = -1) Then
                    bNotZph2 = True
                End If
            End If
        Next
        ' The Wj1b changes run once after the loop, and only if some table reported -1. The
        ' WJ1_C84 attribute rows are deleted, and WJ1_C83 rows are relabelled 考试名称 with length 20,
        ' which reverses the 考试编号 label that ModiWJ1_FieldLen applies.
        If bNotZph Then
            sx_zd = "Wj1_C84"
            cSqlCommand = "Delete from Wj1b Where sx_zd='" & sx_zd & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSqlCommand)
        End If
        If bNotZph2 Then
            sx_zd = "WJ1_C83"
            cSele = "Update Wj1b Set sx_cd=20, sx_mc='考试名称' Where sx_zd='" & sx_zd & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
        End If

    End Sub
    ''' <summary>
    ''' Widens wj1_c02 from 40 to 60 and wj1_ctx from 10 to 20 in each table, reading the declared
    ''' lengths from INFORMATION_SCHEMA. Wj1b lengths are updated once after the loop for each field
    ''' that changed anywhere, and the method returns "" in every case.
    ''' </summary>
    Public Shared Function ModiWj1_wj1_cTx(ByVal oWj8RowV As DataRowView) As String
        Dim cSele, sx_zd, cBmc, cBmc1 As String, oWj5Table As DataTable
        Dim oWj5OneRow As DataRow, nLen As Integer
        Dim bEdit, bEdit2 As Boolean
        bEdit = False
        bEdit2 = False
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return ""
        End If
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc1 = oWj5OneRow("bmc").Trim
            cBmc = "wj1_" & cBmc1
            sx_zd = "wj1_c02"
            cSele = "SELECT Character_Maximum_length FROM INFORMATION_SCHEMA.COLUMNS WHERE (Table_name = '" & cBmc & "') AND (COLUMN_NAME = '" & sx_zd & "')"
            nLen = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
            ' The first table whose wj1_c02 is not exactly 40 (for example, already 60) ends the
            ' loop. Tables after it in wj5 order are not examined, and that includes their
            ' wj1_ctx.
            If nLen <> 40 Then Exit For
            cSele = "ALTER TABLE " & cBmc & " ALTER COLUMN " & sx_zd & " nVarChar(60) NOT NULL"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
            If (bEdit = False) Then
                bEdit = True
            End If

            '修改 cTx
            sx_zd = "wj1_ctx"
            cSele = "SELECT Character_Maximum_length FROM INFORMATION_SCHEMA.COLUMNS WHERE (Table_name = '" & cBmc & "') AND (COLUMN_NAME = '" & sx_zd & "')"
            nLen = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
            ' wj1_ctx is widened only when its length is exactly 10; any other length is left as
            ' is.
            If (nLen = 10) Then
                cSele = "ALTER TABLE " & cBmc & " ALTER COLUMN " & sx_zd & " nVarChar(20) NOT NULL"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
                If (bEdit2 = False) Then
                    bEdit2 = True
                End If
            End If

        Next
        If bEdit Then
            sx_zd = "wj1_c02"
            cSele = "Update Wj1b Set sx_cd=60 Where sx_zd='" & sx_zd & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
        End If

        If bEdit2 Then
            sx_zd = "wj1_ctx"
            cSele = "Update Wj1b Set sx_cd=20 Where sx_zd='" & sx_zd & "'"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
        End If

        Return ""
    End Function

    Public Shared Function Wj5_hbjs(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele As String, nReturn As Integer

        ' Only the label of table 001 is changed, and only while it still reads 合并检索, so a second
        ' call updates no rows.
        cSele = "Update Wj5 Set bxm='全部' Where bmc='001' AND bxm='合并检索'"
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)

        Return nReturn
    End Function

    Public Shared Function ModiWj1_zdcd(ByVal oWj8RowV As DataRowView) As String
        Dim cSele, bmc As String, oTable As DataTable, [oR] As DataRow
        Dim uniquekey, cBmc1, cBmc As String, nReturn As Integer, nNewLen As Integer
        ' Selects Wj1b rows for WJ1_I fields whose recorded length is still 0. The loop then acts
        ' only on WJ1_I03 and WJ1_I04.
        cSele = "Select bmc, sx_zd, sx_cd, uniquekey From Wj1b Where sx_zd Like 'WJ1_I%' AND sx_cd=0"
        oTable = claDatumBusi.GetXxkTable("Wj1b", oWj8RowV, cSele)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            Return ""
        End If
        nNewLen = 1

        For Each [oR] In oTable.Rows
            cBmc1 = [oR]("sx_zd").ToString().Trim
            If (cBmc1.ToUpper = "WJ1_I03") OrElse (cBmc1.ToUpper = "WJ1_I04") Then Else Continue For
            bmc = [oR]("bmc").Trim
            cBmc = "wj1_" & bmc
            ' Wj1FNameType builds the column definition for the field with length 1, which is
            ' placed after ALTER COLUMN.
            cSele = DataBase.Wj1FNameType(cBmc1, nNewLen)
            cSele = "ALTER TABLE " & cBmc & " Alter Column " & cSele
            nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            ' Only -1 is accepted as a successful ALTER. Any other result ends the loop; the
            ' remaining rows keep sx_cd=0, so a later call selects them again.
            If nReturn = -1 Then
            Else
                Exit For
            End If
            uniquekey = [oR]("uniquekey").ToString().Trim
            cSele = "Update Wj1b Set sx_cd=" & nNewLen.ToString & " Where uniquekey='" & uniquekey & "'"
            nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            ' If the length update changes no Wj1b row, the loop stops.
            If nReturn < 1 Then
                Exit For
            End If
        Next
        Return ""
    End Function
    Public Shared Sub AddWj1_czcs(ByVal oWj8RowV As DataRowView)
        Dim cSele, cBmc1, cCsh, cSxmc As String, oWj5Table As DataTable, nTyppe As Integer
        Dim oWj5OneRow As DataRow, nReturn As Integer

        cSele = "Select purpose From Wj6"
        nTyppe = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        ' Only databases whose wj6 purpose is 20 are changed.
        If nTyppe <> 20 Then
            Return
        End If
        cSxmc = "WJ1_I98"
        '判断信息库表
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If
        For Each oWj5OneRow In oWj5Table.Rows
            cBmc1 = oWj5OneRow("bmc").Trim
            If Val(cBmc1) > Val("900") AndAlso cBmc1 <> "998" Then
                Continue For
            End If

            cCsh = "wj1_" & cBmc1
            ' The column is Int, default 0 and NOT NULL, so existing rows get 0 and no null fill
            ' is needed, unlike the nVarChar fields.
            cSele = "ALTER TABLE " & cCsh & " Add " & cSxmc & " Int default 0 NOT NULL"
            nReturn = ChangField(oWj8RowV, cSele, cCsh, cSxmc, 0)
            ' When the column already exists (0) or the ALTER fails (-1001), the label rename runs
            ' instead. It updates every Wj1b row with the old label, so repeating it for each
            ' table changes nothing after the first time.
            If nReturn = -1001 OrElse nReturn = 0 Then
                '将 试卷次数 改成 组卷次数 
                cSele = "Update Wj1b Set sx_mc='组卷次数' Where sx_mc='试卷次数'"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
                Continue For
            End If

            nReturn = z_Wj1bInsert(oWj8RowV, cBmc1, "组卷次数", cSxmc, 0, "")
        Next
    End Sub
    ''' <summary>
    ''' Inserts one Wj1b attribute row for a table code, with the given label, field and length and
    ''' fixed values for the other columns. The sort order sx_sx is one past the table's current
    ''' highest; for example, highest 7 gives 8. sx_bz is inserted empty and then set through a
    ''' parameter when non-empty, so multi-line text such as z_GetJcbb's list is not built into the
    ''' SQL. The return value is the insert's result only.
    ''' </summary>
    Private Shared Function z_Wj1bInsert(ByVal oWj8RowV As DataRowView, _
           ByVal cBmc As String, ByVal cSxmc As String, ByVal cSxzd As String, ByVal nSxcd As Integer, ByVal cSxbz As String) As Integer
        Dim cSele, cUniqu As String, nReturn, nSxsx As Integer
        nReturn = 0
        cSele = "Select sx_sx From Wj1b Where bmc='" & cBmc & "' Order By sx_sx DESC"
        ' With DESC order, the first row holds the largest sx_sx, and the scalar read takes that
        ' value as the base for the next position.
        nSxsx = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele) + 1

        cUniqu = UniqueStr()
        cSele = "Insert Into Wj1b (sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp, bmc) " & _
                "Values ('" & cSxmc & " ', '" & cSxzd & "', '" & cUniqu & "', '', " & nSxsx.ToString & _
                ", " & nSxcd.ToString & ", 91, 0, 0, '" & cBmc & "')"
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        If nReturn > 0 Then
            If cSxbz <> "" Then
                cSele = "Update Wj1b Set sx_bz= ? Where uniquekey='" & cUniqu & "'"
                claDatumBusi.ChangeTable(oWj8RowV, cSele, cSxbz)
            End If
        End If
        Return nReturn
    End Function

    ''' <summary>
    ''' Adds bmc_p to every table whose wj5 bzx is 1. Web paths and an empty selection return True,
    ''' a failed wj5 read returns False, and the first table that fails stops the loop with False.
    ''' </summary>
    Public Shared Function AddBmc_p(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, oTable As DataTable, [oR] As DataRow, bReturn As Boolean
        If IsWebPath(oWj8RowV("xxklj")) Then Return True
        cSele = "Select bxm, bmc From wj5 Where bzx=1"
        oTable = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oTable Is Nothing Then Return False
        If oTable.Rows.Count <= 0 Then Return True
        bReturn = True
        For Each [oR] In oTable.Rows
            bReturn = AddBmc_p(oWj8RowV, [oR]("bxm").Trim, [oR]("bmc").Trim)
            If bReturn = False Then
                Return False
            End If
        Next
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds bmc_p nVarChar(3) to one table. Only -1001 gives False; an existing column returns True
    ''' without touching the data.
    ''' </summary>
    Public Shared Function AddBmc_p(ByVal oWj8RowV As DataRowView, ByVal cBxm As String, ByVal cBmc As String) As Boolean
        Dim cSele, cCsh, cSxmc As String, nReturn As Integer

        cSxmc = "bmc_p"

        cCsh = "wj1_" & cBmc
        cSele = "ALTER TABLE " & cCsh & " Add " & cSxmc & " nVarChar(3) Default '' NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cCsh, cSxmc, 0)
        If nReturn = -1001 Then Return False
        ' When the column was just added (a positive result or -1) and the table is 903 labelled
        ' 考试细目表, every row's bmc_p is set to '403'.
        If nReturn > 0 OrElse nReturn = -1 Then
            If cBxm = "考试细目表" AndAlso cBmc = "903" Then
                cSele = "Update " & cCsh & " Set bmc_p='403'"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
            End If
        End If

        Return True
    End Function
    Public Shared Function ModiYhzCode3(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cZxfw As String, nReturn As Integer, sqlcoms(17) As String

        nReturn = 0
        ' Web-path databases return 0 without any change.
        If IsWebPath(oWj8RowV("xxklj")) Then Return nReturn
        cSele = "Select GroupId From YhzCode Where GroupId='ReadOnly'"
        cZxfw = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        ' If ReadOnly already exists, the database is treated as converted and nothing runs.
        ' ModiYhzCode also inserts a ReadOnly group, so after it has run this method does nothing.
        If cZxfw IsNot Nothing Then Return 0
        ' ModiYhzCode2 must run first. It inserts the group whose id appears in sqlcoms(5), (11)
        ' and (17), so that row is renamed to RegistUsers in the same pass; a negative result
        ' stops here before any rename.
        nReturn = ModiYhzCode2(oWj8RowV)
        If nReturn < 0 Then Return nReturn

        ' Each old group id is renamed in YhzCode, YhCode and YhzFwqx alike, keeping the GroupId
        ' references between the three tables consistent. Dropping a table from this list would
        ' leave its rows pointing at an id that no longer exists.
        sqlcoms(0) = "Update YhzCode Set GroupId='" & "ReadOnly" & "' Where GroupId='" & "_0123456781" & "'"
        sqlcoms(1) = "Update YhzCode Set GroupId='" & "CanCreate" & "' Where GroupId='" & "_0123456782" & "'"
        sqlcoms(2) = "Update YhzCode Set GroupId='" & "ModifyMyData" & "' Where GroupId='" & "_0123456783" & "'"
        sqlcoms(3) = "Update YhzCode Set GroupId='" & "ModifyAllData" & "' Where GroupId='" & "_0123456784" & "'"
        sqlcoms(4) = "Update YhzCode Set GroupId='" & "Unlimited" & "' Where GroupId='" & "_0123456789" & "'"
        sqlcoms(5) = "Update YhzCode Set GroupId='" & "RegistUsers" & "' Where GroupId='" & "_5218E061626A766" & "'"

        sqlcoms(6) = "Update YhCode Set GroupId='" & "ReadOnly" & "' Where GroupId='" & "_0123456781" & "'"
        sqlcoms(7) = "Update YhCode Set GroupId='" & "CanCreate" & "' Where GroupId='" & "_0123456782" & "'"
        sqlcoms(8) = "Update YhCode Set GroupId='" & "ModifyMyData" & "' Where GroupId='" & "_0123456783" & "'"
        sqlcoms(9) = "Update YhCode Set GroupId='" & "ModifyAllData" & "' Where GroupId='" & "_0123456784" & "'"
        sqlcoms(10) = "Update YhCode Set GroupId='" & "Unlimited" & "' Where GroupId='" & "_0123456789" & "'"
        sqlcoms(11) = "Update YhCode Set GroupId='" & "RegistUsers" & "' Where GroupId='" & "_5218E061626A766" & "'"

        sqlcoms(12) = "Update YhzFwqx Set GroupId='" & "ReadOnly" & "' Where GroupId='" & "_0123456781" & "'"
        sqlcoms(13) = "Update YhzFwqx Set GroupId='" & "CanCreate" & "' Where GroupId='" & "_0123456782" & "'"
        sqlcoms(14) = "Update YhzFwqx Set GroupId='" & "ModifyMyData" & "' Where GroupId='" & "_0123456783" & "'"
        sqlcoms(15) = "Update YhzFwqx Set GroupId='" & "ModifyAllData" & "' Where GroupId='" & "_0123456784" & "'"
        sqlcoms(16) = "Update YhzFwqx Set GroupId='" & "Unlimited" & "' Where GroupId='" & "_0123456789" & "'"
        sqlcoms(17) = "Update YhzFwqx Set GroupId='" & "RegistUsers" & "' Where GroupId='" & "_5218E061626A766" & "'"

        ' All 18 statements go to ChangeTable as one array with SaveResult. An empty result string
        ' counts as success (1), and any other text gives -1.
        cZxfw = claDatumBusi.ChangeTable(oWj8RowV, sqlcoms, DatumOperDetail.SaveResult)
        If cZxfw = "" Then
            nReturn = 1
        Else
            nReturn = -1
        End If
        Return nReturn
    End Function
    Public Shared Function ModiYhzCode2(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cCsh, cSxmc, cBm, cSxlx(,) As String, oBmcColl(0) As String
        Dim nReturn As Integer
        nReturn = 0
        ' Web-path databases return 0 without any change.
        If IsWebPath(oWj8RowV("xxklj")) Then Return nReturn
        cSxmc = "_5218E061626A766"   '_注册用户组     
        cSele = "Select GroupId From YhzCode Where GroupId='" & cSxmc & "'"
        cCsh = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        ' A group already stored under this id means the step has been done, and 0 is returned.
        If cCsh IsNot Nothing Then Return 0

        ' cSxlx holds one group per row: column 0 is the name, 1 the note and 2 the id, matching
        ' the INSERT column order.
        ReDim cSxlx(0, 2)
        cSxlx(0, 0) = "_注册用户组"
        cSxlx(0, 1) = "是信息库固有的用户组，为注册用户自动授权，初始权限设置﹦‘无’" & vbCrLf & _
                      "变更设置按『访问权限设置』键。"
        cSxlx(0, 2) = cSxmc

        cBm = "Insert Into YhzCode (GroupName, GroupNote, GroupId) Values ("
        ReDim oBmcColl(0)
        oBmcColl(0) = cBm & "'" & cSxlx(0, 0) & "', '" & cSxlx(0, 1) & "', '" & cSxlx(0, 2) & "')"
        ' The single INSERT is sent as an array so the SaveResult form of ChangeTable can be used.
        ' An empty result gives 1, and any error text gives -1001.
        cSele = claDatumBusi.ChangeTable(oWj8RowV, oBmcColl, DatumOperDetail.SaveResult)
        If cSele = "" Then
            nReturn = 1
        Else
            nReturn = -1001
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Adds the WBNR_SY column to each wj1_&lt;bmc&gt;c text-index table and fills it for the rows
    ''' that are new, showing a wait message for each table filled.
    ''' </summary>
    Public Shared Sub AddWBNR_SY(ByVal oWj8RowV As DataRowView)
        Dim cSele, cBmc1, sx_zd, cCsh As String, oWj5Table As DataTable
        Dim oWj5OneRow As DataRow, nReturn As Integer

        '判断信息库表
        If IsWebPath(oWj8RowV("xxklj")) Then Return
        sx_zd = "WBNR_SY"
        cSele = "Select bmc From wj5"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return
        End If

        For Each oWj5OneRow In oWj5Table.Rows
            cBmc1 = oWj5OneRow("bmc").Trim
            '跳过扩展表或‘其它’类型
            If Val(cBmc1) > Val("900") Then
                Continue For
            End If
            ' Table 001 is skipped, as are codes above 900.
            If (cBmc1 = "001") Then
                Continue For
            End If

            cCsh = "wj1_" & cBmc1 & "c"
            ' Codes without a text-index table are skipped, so that ChangField never runs against
            ' a table that does not exist.
            If (z_CheckTbExist(oWj8RowV, cCsh) = False) Then
                Continue For
            End If

            cSele = "ALTER TABLE " & cCsh & " Add " & sx_zd & " nVarChar(99) Default '' NOT NULL"
            nReturn = ChangField(oWj8RowV, cSele, cCsh, sx_zd, 0)
            ' The column is filled only when it was just added. An existing column (0) or a failed
            ' ALTER (-1001) skips both the fill and the wait message.
            If (nReturn <> -1001) AndAlso (nReturn <> 0) Then
                ShowMess("信息库（" + oWj8RowV("xxkmc") + "）升级：添加题库文本索引 ...", _
                    MainMdiForm.zo_WaitMess)
                z_PutWBNR_SY(oWj8RowV, cBmc1)
                NoShow(MainMdiForm.zo_WaitMess)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills WBNR_SY for the 题.doc rows of one text-index table. Keys derived from each wbnr_1c by
    ''' z_GetDocKeys_sy are written back in batches of up to 100 UPDATE statements.
    ''' </summary>
    Private Shared Sub z_PutWBNR_SY(ByVal oWj8RowV As DataRowView, ByVal cBmc1 As String)
        Dim cTbNm1c, cSele, cAllKeys() As String, cWJMC As String
        Dim cSqlCommand As String, lotTable As DataTable, oOneRow As DataRow, nIndex As Integer
        Dim nTop As Integer

        cTbNm1c = "Wj1_" & cBmc1 & "c"
        ' Rows whose WBNR_SY is already non-empty are not selected, so a repeat call only handles
        ' rows still empty.
        cSele = "SELECT WBNR_1C, uniquekey FROM " & cTbNm1c & " WHERE (WJMC_1C='题.doc' AND WBNR_SY='')"
        lotTable = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV, cSele)
        If lotTable Is Nothing Then
            Return
        ElseIf lotTable.Rows.Count <= 0 Then
            Return
        End If

        Erase cAllKeys
        nIndex = 0
        nTop = 100
        cSqlCommand = ""
        For Each oOneRow In lotTable.Rows
            ' Rows with a NULL or empty wbnr_1c are skipped, and so are rows for which no keys are
            ' derived; neither counts toward the batch.
            If oOneRow("wbnr_1c") Is System.DBNull.Value OrElse _
                oOneRow("wbnr_1c") = "" Then
                Continue For
            End If
            cWJMC = z_GetDocKeys_sy(oOneRow("wbnr_1c"))
            If cWJMC Is Nothing OrElse cWJMC = "" Then
            Else
                ' cAllKeys grows by one element per statement. Both the derived keys and the
                ' uniquekey go through z_SqlText, because they are placed inside quoted literals.
                ReDim Preserve cAllKeys(nIndex)
                cAllKeys(nIndex) = "Update " & cTbNm1c & " Set wbnr_sy='" & z_SqlText(cWJMC) & "' " & "Where uniquekey='" + _
                        z_SqlText(oOneRow("uniquekey").Trim) + "'"

                nIndex = nIndex + 1
                ' Once 100 statements have collected, they are sent as one UpdateBatch and the
                ' array is cleared. For example, 250 qualifying rows give batches of 100 and 100
                ' inside the loop and 50 after it.
                If nIndex >= nTop Then
                    cSqlCommand = claDatumBusi.ChangeTable(oWj8RowV, cAllKeys, DatumOperDetail.UpdateBatch)
                    Erase cAllKeys
                    nIndex = 0
                End If
            End If
        Next
        ' Sends the remainder that did not fill a batch of 100.
        If nIndex > 0 Then
            cSqlCommand = claDatumBusi.ChangeTable(oWj8RowV, cAllKeys, DatumOperDetail.UpdateBatch)
        End If
    End Sub
    ''' <summary>
    ''' Copies the Wjtsxx rows numbered 12 and above from the model JL.sdf into the current JL
    ''' database, unless the JL table already reaches number 12. It returns the result of the last
    ''' insert, or 0 when nothing was copied.
    ''' </summary>
    Public Shared Function WjtsxxAdd() As Integer
        Dim cSele As String, nTop As Integer, nReturn, nMaxTsbh As Integer
        Dim cSdfPath As String, cSqlCommand, cConnString As String, oOneRow As DataRow
        nReturn = 0
        nTop = 12
        cSele = "Select Top (1) TSBH From Wjtsxx Order By TSBH Desc"
        nMaxTsbh = claDatumBusi.GetJlScalar(cSele)
        ' Example: a highest TSBH of 11 triggers the copy, while 12 or more returns 0 at once.
        If nMaxTsbh >= nTop Then
            Return 0
        End If
        cSele = "Select * From Wjtsxx Where TSBH>=" & nTop.ToString
        ' The rows are read straight from the model SQL CE file, through a connection string built
        ' for that path, not from the current data collection.
        cSdfPath = shaDefaultPath & "/model_sdf" & "/_modDataGroup/JL.sdf"
        cConnString = claDatumBusi.LocaConnPara_jh(cSdfPath)
        '单一数据库
        '执行查询操作.创建DataTable
        Using oDataTable As DataTable = DatumDea_s.GetTable(cConnString, cSele, "Wjtsxx")
            If oDataTable IsNot Nothing AndAlso oDataTable.Rows.Count > 0 Then
                For Each oOneRow In oDataTable.Rows
                    ' InsertFdValExpe builds the column list and values from the model row, so
                    ' each row is inserted with all of its columns and values unchanged.
                    cSqlCommand = DataBase.InsertFdValExpe(oOneRow, "")
                    cSele = "Insert into Wjtsxx " & cSqlCommand
                    nReturn = claDatumBusi.ChangeJlTable(cSele)
                Next
            End If
        End Using
        Return nReturn
    End Function
    ''' <summary>
    ''' Adds the purpose column to wj6. Other upgrades compare this value with 12 or 20 to decide
    ''' whether they apply, so it has to be present first. Only a failed ALTER (-1001) returns
    ''' False.
    ''' </summary>
    Public Shared Function AddWj6_purpose(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, cBmc, cSxmc As String, nReturn As Integer

        cBmc = "Wj6"
        cSxmc = "purpose"

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " Int default 0 NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cBmc, cSxmc, 0)
        If nReturn = -1001 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Adds bmc_c and Unique_c to the JL SearRecno table. Only bmc_c is checked, so if it exists,
    ''' Unique_c is assumed present too. The method returns True whatever the ALTER results.
    ''' </summary>
    Public Shared Function AddSearRecno_fd() As Boolean
        Dim cSele As String, cBmc, cSxmc, cZhi As String, nReturn As Integer

        cBmc = "SearRecno"
        cSxmc = "bmc_c"
        ' A non-empty DATA_TYPE from the INFORMATION_SCHEMA query means the column is already
        ' there.
        cSele = z_CheckZdSql(cBmc, cSxmc, 0)
        cZhi = claDatumBusi.GetJlScalar(cSele)
        If cZhi Is Nothing OrElse cZhi = "" Then
        Else
            Return True
        End If

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " nVarChar(3) Default '' NOT NULL"
        nReturn = z_ChangeJl(cSele, cBmc, cSxmc, 0)

        cSxmc = "Unique_c"
        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " nVarChar(18) Default '' NOT NULL"
        nReturn = z_ChangeJl(cSele, cBmc, cSxmc, 0)
        Return True
    End Function
    ''' <summary>
    ''' Adds sx_tp to Wj1b in the JL database; AddSx_tp does the same in an information database. It
    ''' returns True in every case.
    ''' </summary>
    Public Shared Function AddJlSx_tp() As Boolean
        Dim cSele As String, cBmc, cSxmc, cZhi As String, nReturn As Integer

        cBmc = "Wj1b"
        cSxmc = "sx_tp"
        cSele = z_CheckZdSql(cBmc, cSxmc, 0)
        cZhi = claDatumBusi.GetJlScalar(cSele)
        If cZhi Is Nothing OrElse cZhi = "" Then
        Else
            Return True
        End If

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " Int default 0 NOT NULL"
        nReturn = z_ChangeJl(cSele, cBmc, cSxmc, 0)
        Return True
    End Function
    ''' <summary>
    ''' Adds sx_tp to the information database's own Wj1b. Only -1001 returns False.
    ''' </summary>
    Public Shared Function AddSx_tp(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, cBmc, cSxmc As String, nReturn As Integer

        cBmc = "Wj1b"
        cSxmc = "sx_tp"

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " Int default 0 NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cBmc, cSxmc, 0)
        If nReturn = -1001 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Adds rqsj_p to each database's wj1_&lt;xxkbh&gt; table in the JL database, taking the
    ''' databases from shaWJ8_v.
    ''' </summary>
    Public Shared Function AddJlrqsj_p() As Boolean
        Dim cSele As String, cBmc, cSxmc As String, nReturn As Integer, oWj8RowV As DataRowView

        cSxmc = "rqsj_p"
        For Each oWj8RowV In shaWJ8_v
            cBmc = "wj1_" & oWj8RowV("xxkbh").ToString
            cSele = "ALTER TABLE " & cBmc & " ADD " & cSxmc & " nVarChar(18) Default '' NOT NULL"
            nReturn = z_ChangeJl(cSele, cBmc, cSxmc, 0)
            ' Any result other than 1 stops the loop, including 0 for a table that already has the
            ' column. The tables after the first upgraded one are then not visited.
            If nReturn <> 1 Then Exit For
        Next

        Return True
    End Function
    ''' <summary>
    ''' Adds bmc_c to Wj5, and only on that first addition also adds rqsj_p to each wj1_ table and
    ''' resets bzx. An existing bmc_c returns True at once, and a failed ALTER returns False.
    ''' </summary>
    Public Shared Function AddBmc_c(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, cBmc, cBmc2, cSxmc As String, nReturn As Integer, oTable As DataTable, [oR] As DataRow
        cBmc = "Wj5"
        cSxmc = "bmc_c"

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " nVarChar(3) Default '' NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cBmc, cSxmc, 0)
        If nReturn = 0 Then Return True

        If nReturn = -1001 Then Return False

        ' Table 998 is excluded; its main table is kept in the JL data collection and gets rqsj_p
        ' from AddJlrqsj_p.
        cSele = "Select bmc From wj5 Where bmc<>'998'"
        oTable = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oTable Is Nothing Then Return False

        For Each [oR] In oTable.Rows
            cBmc2 = [oR]("bmc").Trim
            cBmc = "wj1_" & cBmc2

            cSele = "ALTER TABLE " & cBmc & " ADD rqsj_p nVarChar(18) Default '' NOT NULL"
            nReturn = ChangField(oWj8RowV, cSele, cBmc, "rqsj_p", 0)
        Next
        '恢复默认值
        cSele = "Update Wj5 Set bzx=0 Where bzx<>0"
        ' Runs once after the loop, whatever the per-table ALTER results were.
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Return True
    End Function
    ''' <summary>
    ''' Adds wjnr_i (Int, default 0) to YhzFwqx. Only -1001 returns False.
    ''' </summary>
    Public Shared Function AddWjnr_i(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, cBmc, cSxmc As String, nReturn As Integer

        cBmc = "YhzFwqx"
        cSxmc = "wjnr_i"

        cSele = "ALTER TABLE " & cBmc & " Add " & cSxmc & " Int default 0 NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cBmc, cSxmc, 0)
        If nReturn = -1001 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Creates the four built-in groups and renames the Unlimited group to _管理员组, all in one batch.
    ''' It returns 1 on success, -1 on any error text and 0 when ReadOnly already exists.
    ''' </summary>
    Public Shared Function ModiYhzCode(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cCsh, cBm, cSxlx(,) As String, oBmcColl(0) As String
        Dim nReturn As Integer
        nReturn = 0
        cSele = "Select GroupId From YhzCode Where GroupId='ReadOnly'"
        cCsh = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cCsh IsNot Nothing Then Return 0
        Dim nRow As Integer
        ' One row per group: column 0 is the name, 1 the note and 2 the fixed GroupId that
        ' ModiYhzCode3's renames also produce.
        ReDim cSxlx(3, 2)
        cSxlx(0, 0) = "_只读组"
        cSxlx(0, 1) = "是信息库固有的用户组，该组成员能浏览调用本信息库全部数据，但不能修改或删除数据。" & vbCrLf & _
                      "详细设置请按『访问权限设置』键。"
        cSxlx(0, 2) = "ReadOnly"

        cSxlx(1, 0) = "_新建组"
        cSxlx(1, 1) = "是信息库固有的用户组，该组成员能浏览调用本信息库全部数据，能新建数据，但不能修改或删除数据。" & vbCrLf & _
                      "详细设置请按『访问权限设置』键。"
        cSxlx(1, 2) = "CanCreate"

        cSxlx(2, 0) = "_修改自建组"
        cSxlx(2, 1) = "是信息库固有的用户组，该组成员能浏览调用本信息库全部数据，能新建数据、能修改和删除本人的数据，但不能修改或删除他人的数据。" & vbCrLf & _
                      "详细设置请按『访问权限设置』键。"
        cSxlx(2, 2) = "ModifyMyData"

        cSxlx(3, 0) = "_修改组"
        cSxlx(3, 1) = "是信息库固有的用户组，该组成员能浏览调用本信息库全部数据，能新建数据，能修改和删除全部数据，但不能修改信息库结构。" & vbCrLf & _
                     "详细设置请按『访问权限设置』键。"
        cSxlx(3, 2) = "ModifyAllData"

        cBm = "Insert Into YhzCode (GroupName, GroupNote, GroupId) Values ("
        ' Five slots: indexes 0-3 hold the four INSERTs and index 4 the rename of the existing
        ' Unlimited group.
        ReDim oBmcColl(4)
        For nRow = 0 To 3
            oBmcColl(nRow) = cBm & "'" & cSxlx(nRow, 0) & "', '" & cSxlx(nRow, 1) & "', '" & cSxlx(nRow, 2) & "')"
        Next
        oBmcColl(4) = "Update YhzCode Set GroupName='_管理员组' Where GroupId='Unlimited'"

        cSele = claDatumBusi.ChangeTable(oWj8RowV, oBmcColl, DatumOperDetail.SaveResult)
        If cSele = "" Then
            nReturn = 1
        Else
            nReturn = -1
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Moves the synchronisation flag off the LogSet column and adds the clear-time and keep-days
    ''' columns to wj6. It relies on the LogSet column that CreaXxkLog creates. The return value is
    ''' the last ALTER's result, or -1001 when the first step fails.
    ''' </summary>
    Public Shared Function ModiWj6_log(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cBqzm As String
        Dim nReturn As Integer
        nReturn = 0
        ' A successful read of SynchroBack means this upgrade has already run, and 0 is returned.
        cSele = "Select zm From wj6 Where SynchroBack>=0"
        cBqzm = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cBqzm IsNot Nothing Then
            Return 0
        End If
        ' On SQL Server, LogSet is renamed in place with sp_rename and keeps its values. Other
        ' types drop LogSet, and the later ADD creates SynchroBack fresh.
        If oWj8RowV("DaType_n") = SjkTYpe.sqlServer Then
            cSele = "sp_rename 'wj6.LogSet', 'SynchroBack', 'COLUMN'"
        Else
            cSele = "ALTER TABLE wj6 Drop COLUMN LogSet"
        End If
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        If nReturn = -1001 Then
            Return nReturn
        End If
        cSele = "Update wj6 Set SynchroBack=0 Where SynchroBack<>0"
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        If oWj8RowV("DaType_n") = SjkTYpe.sqlServer Then
            ' SQL Server does not re-add SynchroBack here, because the rename above already
            ' produced it. The statement for other types includes it.
            cSele = "ALTER TABLE Wj6 ADD AcceClearTime DateTime NOT NULL DEFAULT '', AcceKeepDays Int NOT NULL DEFAULT 0, ModiClearTime DateTime NOT NULL DEFAULT '', ModiKeepDays Int NOT NULL DEFAULT 0"
        Else
            cSele = "ALTER TABLE Wj6 ADD AcceClearTime DateTime NOT NULL DEFAULT '', AcceKeepDays Int NOT NULL DEFAULT 0, ModiClearTime DateTime NOT NULL DEFAULT '', ModiKeepDays Int NOT NULL DEFAULT 0, SynchroBack Int NOT NULL DEFAULT 0"
        End If
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Return nReturn
    End Function
    ''' <summary>
    ''' SQL CE databases return True without creating the table. Otherwise AccessLog is created from
    ''' DataBase.GetCreaTbStr unless INFORMATION_SCHEMA already lists it, and only -1001 gives
    ''' False.
    ''' </summary>
    Public Shared Function CreaAccessLogTb(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele, cTbName, cZhi As String
        Dim bReturn As Boolean = False
        If oWj8RowV("DaType_n") = SjkTYpe.sqlCe Then Return True
        cTbName = "AccessLog"
        cSele = z_CheckTbSql(cTbName)
        cZhi = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cZhi IsNot Nothing AndAlso cZhi <> "" Then Return True
        cSele = DataBase.GetCreaTbStr(cTbName)
        Dim nReturnzx As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        If nReturnzx <> -1001 Then bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Adds jsfwms to the JL SearRecno table and returns z_ChangeJl's result.
    ''' </summary>
    Public Shared Function AddJsfwms() As Integer
        Dim cSele, cBmc, cSxmc As String, nReturn As Integer

        cBmc = "SearRecno"
        cSxmc = "jsfwms"
        cSele = "ALTER TABLE " & cBmc & " ADD " & cSxmc & " nVarChar(254) NOT NULL DEFAULT ''"
        nReturn = z_ChangeJl(cSele, cBmc, cSxmc, 0)
        ' The rows of SearRecno and SCondi are deleted only when the column was just added (1); a
        ' repeat call (0) keeps the data.
        If nReturn > 0 Then
            cSele = "Delete From " & cBmc
            claDatumBusi.ChangeJlTable(cSele)
            cBmc = "SCondi"
            cSele = "Delete From " & cBmc
            claDatumBusi.ChangeJlTable(cSele)
        End If
        Return nReturn
    End Function
    ''' <summary>
    ''' Same pattern as CreaAccessLogTb for the XxkModiLog table: skipped on SQL CE, created only
    ''' when missing, and False only on -1001.
    ''' </summary>
    Public Shared Function CreaXxkModiTb(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele, cTbName, cZhi As String
        Dim bReturn As Boolean = False
        If oWj8RowV("DaType_n") = SjkTYpe.sqlCe Then Return True
        cTbName = "XxkModiLog"
        cSele = z_CheckTbSql(cTbName)
        cZhi = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cZhi IsNot Nothing AndAlso cZhi <> "" Then Return True
        cSele = DataBase.GetCreaTbStr(cTbName)
        Dim nReturnzx As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        If nReturnzx <> -1001 Then bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Widens the classification columns in the JL database: wj2.wjfl and flsx to 18, then each
    ''' database's wj1_&lt;xxkbh&gt;.wjfl to 62, giving each a '' default. It returns "" in every
    ''' case.
    ''' </summary>
    Public Shared Function ModiWjfl_jl() As String
        Dim cSele, cTbName, cZhi As String, oWj8RowV As DataRowView, nReturn As Integer

        ' The whole step is skipped once wj2.flsx has length 18, so the per-database tables are
        ' not rechecked individually.
        cSele = z_CheckZdSql("wj2", "flsx", 18)
        cZhi = claDatumBusi.GetJlScalar(cSele)
        If cZhi IsNot Nothing AndAlso cZhi <> "" Then Return ""

        cTbName = "wj2"
        cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(18) NOT NULL"
        Dim nRet As Integer = claDatumBusi.ChangeJlTable(cSele)
        ' The NOT NULL change and the default are set in two separate statements, one after the
        ' other.
        cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl Set Default ''"
        nRet = claDatumBusi.ChangeJlTable(cSele)

        cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN flsx nVarChar(18) NOT NULL"
        nRet = claDatumBusi.ChangeJlTable(cSele)
        cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN flsx Set Default ''"
        nRet = claDatumBusi.ChangeJlTable(cSele)

        ' Every database listed in shaWJ8_v has its main table in the JL data collection, so these
        ' ALTERs go through ChangeJlTable.
        For Each oWj8RowV In shaWJ8_v
            cTbName = "wj1_" & oWj8RowV("xxkbh").ToString
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(62) NOT NULL"
            '数据集中
            nReturn = claDatumBusi.ChangeJlTable(cSele)
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl Set Default ''"
            nRet = claDatumBusi.ChangeJlTable(cSele)
        Next

        Return ""
    End Function
    ''' <summary>
    ''' Makes the same classification changes in one information database: wj2 columns to 18 and
    ''' each wj1_&lt;bmc&gt;.wjfl to 62. The guard is wj2.flsx already having length 18.
    ''' </summary>
    Public Shared Function ModiWjfl_xxk(ByVal oWj8RowV As DataRowView) As String
        Dim cSele, cTbName, cZhi As String, oTable As DataTable, oOneRow As DataRow

        cSele = z_CheckZdSql("wj2", "flsx", 18)
        cZhi = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cZhi IsNot Nothing AndAlso cZhi <> "" Then Return ""

        cTbName = "wj2"
        ' SQL Server gets both wj2 ALTERs in one batch and no default change; other types get each
        ' ALTER followed by a Set Default ''.
        If oWj8RowV("DaType_n") = SjkTYpe.sqlServer Then
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(18) NOT NULL;" & _
                    " ALTER TABLE " & cTbName & " ALTER COLUMN flsx nVarChar(18) NOT NULL"
            Dim nRet As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Else
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(18) NOT NULL"
            Dim nRet As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl Set Default ''"
            nRet = claDatumBusi.ChangeTable(oWj8RowV, cSele)

            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN flsx nVarChar(18) NOT NULL"
            nRet = claDatumBusi.ChangeTable(oWj8RowV, cSele)
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN flsx Set Default ''"
            nRet = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        End If

        '判断信息库表
        cSele = "Select bmc From wj5"
        oTable = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oTable IsNot Nothing AndAlso oTable.Rows.Count > 0 Then
        Else
            Return ""
        End If

        For Each oOneRow In oTable.Rows
            cTbName = "wj1_" + oOneRow("bmc").Trim
            ' The SQL Server branch only builds the ALTER, which the shared line after the If
            ' runs. The other branch runs the ALTER itself and leaves the Set Default statement
            ' for that shared line.
            If oWj8RowV("DaType_n") = SjkTYpe.sqlServer Then
                cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(62) NOT NULL"
            Else
                cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(62) NOT NULL"
                Dim nRet2 As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
                cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl Set Default ''"
            End If
            Dim nRet As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Next

        Return ""
    End Function
    ''' <summary>
    ''' Replaces wj8.Identity_n with PageRecNu_n and adds sortzd to SearRecno in the JL database. It
    ''' returns the sortzd step's result, or 0 when already done.
    ''' </summary>
    Public Shared Function AddSortZd() As Integer
        Dim cSele, cZhi As String, nRet1, nRet2, nReturn As Integer

        ' A non-Nothing result from reading PageRecNu_n means the column exists and the upgrade
        ' has run.
        cSele = "Select Top (1) xxkmc From wj8 Where PageRecNu_n>=0"
        cZhi = claDatumBusi.GetJlScalar(cSele)
        If cZhi IsNot Nothing Then
            Return 0
        End If
        cSele = "ALTER TABLE wj8 Drop COLUMN Identity_n"
        nRet2 = claDatumBusi.ChangeJlTable(cSele)
        cSele = "ALTER TABLE wj8 ADD PageRecNu_n Int DEFAULT 0 NOT NULL"
        nRet1 = claDatumBusi.ChangeJlTable(cSele)
        ' CHARINDEX = 1 matches paths starting with http. Those databases get a page size of 100,
        ' and all others keep the column default 0.
        cSele = "Update wj8 Set PageRecNu_n=100 Where (CHARINDEX('http', XXKLJ) = 1)"
        nReturn = claDatumBusi.ChangeJlTable(cSele)

        cSele = "ALTER TABLE SearRecno ADD sortzd nVarChar(17) NOT NULL DEFAULT ''"
        ' z_ChangeJl checks sortzd before adding it, so this step is guarded separately from the
        ' wj8 changes above.
        nReturn = z_ChangeJl(cSele, "SearRecno", "sortzd", 0)
        Return nReturn
    End Function
    ''' <summary>
    ''' Creates Wj1b and then Wj2 in the JL database when Wj1b is missing. It needs shaDataConllPath
    ''' to be set and returns False only when the last CREATE run gives -1001.
    ''' </summary>
    Public Shared Function CreaWj1b_sq() As Boolean
        Dim cSele, cTbName, cZhi As String
        If shaDataConllPath = "" Then
            MessageBox.Show("本过程须在当前‘数据集’路径确定后调用！", "编程错误 --modUpdate.CreaWj1b_sq")
            Return False
        End If
        cTbName = "Wj1b"
        cSele = z_CheckTbSql(cTbName)
        cZhi = claDatumBusi.GetJlScalar(cSele)
        If cZhi IsNot Nothing AndAlso cZhi <> "" Then Return True
        cSele = DataBase.GetCreaTbStr(cTbName)
        Dim nReturn As Integer = claDatumBusi.ChangeJlTable(cSele)
        ' Wj2 is created only if Wj1b was created, and its existence is not checked separately.
        If nReturn <> -1001 Then
            cTbName = "Wj2"
            cSele = DataBase.GetCreaTbStr(cTbName)
            nReturn = claDatumBusi.ChangeJlTable(cSele)
        End If
        Return (nReturn <> -1001)
    End Function
    ''' <summary>
    ''' Creates JL.sdf in the data collection by copying the model _JL.sdf and transferring the
    ''' tables from the older JL.mdf beside it. If JL.sdf already exists, only CreaWj1b_sq runs. It
    ''' returns False only when the file copy fails.
    ''' </summary>
    Public Shared Function CreaJlSjk_s() As Boolean
        Dim cSdfNewPath, cNaoeFJM, cNameMDF As String

        cSdfNewPath = shaDataConllPath & "/JL.sdf"
        If File.Exists(cSdfNewPath) Then
            CreaWj1b_sq()
            Return True
        End If
        ' FileSysOperation returns "" on success and error text otherwise; the text is shown and
        ' the method stops.
        cNameMDF = Model_Path(SjkTYpe.sqlCe) & "/_JL.sdf"
        cNaoeFJM = FileSysOperation(cNameMDF, cSdfNewPath, DatumOperDetail.CopyAs, True)
        If cNaoeFJM <> "" Then
            MessageBox.Show(cNaoeFJM, "modUpdate.CreaJlSjk --创建数据库（JL.sdf）有误！", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        cNameMDF = shaDataConllPath & "/JL.mdf"
        Dim nReturn As Integer = 0
        Dim cSelString As String
        Dim cConnString As String = claDatumBusi.LocaConnPara_jh(cNameMDF)
        Dim cConnStrings As String = claDatumBusi.LocaConnPara_jh(cSdfNewPath)

        ' Two connections stay open for the whole transfer: SqlConnection reads the old .mdf, and
        ' SqlCeConnection writes the new .sdf. Each table is read fully and then added with
        ' AddFromTable.
        Using oConnection As SqlConnection = DatumDea_m.GetConnectObj(cConnString)
            Using oConnections As SqlCeConnection = DatumDea_s.GetConnectObj(cConnStrings)
                oConnection.Open()
                oConnections.Open()
                cSelString = "OPENFJ"
                Dim oDataTable As DataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTable)
                oDataTable = Nothing

                cSelString = "SCondi"
                oDataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTable)
                oDataTable = Nothing

                cSelString = "SearRecno"
                oDataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTable)
                oDataTable = Nothing

                cSelString = "WJTSXX"
                oDataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTable)
                oDataTable = Nothing

                cSelString = "WJ8"

                Dim oDataTableWJ8 As DataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                ' The wj8 rows are copied before the loop changes their xxklj, so the new file
                ' keeps the stored paths; the loop works on the in-memory rows.
                nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTableWJ8)
                '逐个判断，是否为信息库表
                Dim oStrA, oStr1s As String
                Dim oDataView As DataView = oDataTableWJ8.DefaultView

                For Each oOneRow As DataRowView In oDataView
                    oStr1s = oOneRow("xxklj").ToString.Trim
                    ' Example: "<Sjjlj>/abc" becomes shaDataConllPath & "/abc". The expanded path
                    ' is used only for the row passed to CreaTb_sq.
                    If oStr1s.StartsWith("<Sjjlj>") Then
                        oOneRow("xxklj") = shaDataConllPath & oStr1s.Substring("<Sjjlj>".Length)
                    End If
                    ' If the bookmark table cannot be created, the error is shown and that
                    ' database's wj1_<xxkbh> table is not copied.
                    oStrA = claDatumBusi.CreaTb_sq(oOneRow)
                    If Not (oStrA = "") Then
                        MessageBox.Show(oStrA, "modUpdate.CreaJlSjk --创建‘书签’表有误！", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Continue For
                    End If
                    cSelString = "wj1_" & oOneRow("xxkbh").ToString
                    ' Databases without a wj1_<xxkbh> table in the old file give Nothing and are
                    ' skipped.
                    oDataTable = DatumDea_m.GetTable(oConnection, "", cSelString)
                    If oDataTable Is Nothing Then
                    Else
                        nReturn = DatumDea_s.AddFromTable(oConnections, cSelString, oDataTable)
                    End If
                    oDataTable = Nothing
                Next
            End Using
        End Using
        CreaWj1b_sq()
        Return True
    End Function
    ''' <summary>
    ''' Creates the 书签 table, code 998, in one database: it copies the table with the lowest xmsx
    ''' under key 998, registers it in wj5 and renumbers the other xmsx so that 998 sorts first. It
    ''' works under the fixed maintainer login, and each return path restores the caller's YhName
    ''' and AccessMm through z_CreaYhz1.
    ''' </summary>
    Public Shared Function CreaXm_sq(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cAccessMm As String, cYhName As String, cRet As String, nReturn As Integer, cBmc, ccma As String
        Dim cSqlCommand, cKey As String, cTopComm As String
        cYhName = oWj8RowV("YhName").Trim
        cAccessMm = oWj8RowV("AccessMm").Trim
        oWj8RowV("YhName") = "db-maintainer"
        oWj8RowV("AccessMm") = "<ACCESS_PASSWORD>"
        ' The method continues only when CreaXxkLog returns 1 after renaming wjdjcount to LogSet.
        ' When LogSet already exists (0), it restores the login and returns 0.
        cRet = CreaXxkLog(oWj8RowV)
        If cRet > 0 Then
        Else
            z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
            Return cRet
        End If
        cKey = "998"
        ccma = "Select bmc From wj5 Where bmc='" & cKey & "'"
        cSele = claDatumBusi.GetXmTbScalar(oWj8RowV, ccma)
        ' A wj5 row for 998 already exists, so nothing more is done.
        If cSele IsNot Nothing Then
            z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
            Return 0
        End If
        Dim nDaType As SjkTYpe = oWj8RowV("DaType_n")
        ' GetTopSqlComm builds the top-1 clause for this database type, so the query returns only
        ' the wj5 row with the lowest xmsx. That row is used as the template.
        cTopComm = DatumDea_.GetTopSqlComm(nDaType, 1)
        ccma = "Select " & cTopComm & " * From wj5 Order By xmsx "
        Dim oWj5Table As DataTable = claDatumBusi.GetXxkTable("wj5", oWj8RowV, ccma)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
            Return -1
        End If
        Dim oWj5Row As DataRow = oWj5Table.Rows(0)
        cSele = oWj5Row("bmc").Trim
        ' CopyXmTb receives the template table's bmc and the key 998.
        cBmc = claDatumBusi.CopyXmTb(oWj8RowV, cSele, cKey)
        ' The template row is reused for the new wj5 entry with a new code, label, xmsx 998 and a
        ' fresh bkey, so its other columns carry over.
        oWj5Row("bmc") = cKey
        oWj5Row("bxm") = "书签"
        oWj5Row("xmsx") = 998
        oWj5Row("bkey") = UniqueStr()
        '这里相当于依据虚拟表添加记录，所以首记录必须全有值。
        cSqlCommand = DataBase.InsertFdValExpe(oWj5Row, "")
        ccma = "Insert Into wj5 " & cSqlCommand
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, ccma)
        If nReturn > 0 Then
        Else
            z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
            Return 1
        End If
        ccma = "Select bmc, xmsx, bkey From wj5 Where bmc<>'001'" & " Order By xmsx DESC"
        oWj5Table = claDatumBusi.GetXxkTable("wj5", oWj8RowV, ccma)
        ' Ordered by xmsx DESC without 001. If 998 is already first, no renumbering is needed.
        If oWj5Table.Rows(0)("bmc").ToString().Trim = cKey Then
            z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
            Return 1
        End If
        ' The renumbering gives the remaining rows count-1, count-2 and so on in their current
        ' order, skipping 998. Example: X(1000), 998, A(5) gives count 3, so X becomes 2 and A
        ' becomes 1, leaving 998 highest.
        Dim bXmsx As Integer = oWj5Table.Rows.Count
        Dim bIndex As Integer
        For bIndex = 0 To oWj5Table.Rows.Count - 1
            If oWj5Table.Rows(bIndex)("bmc").ToString().Trim = cKey Then
            Else
                bXmsx = bXmsx - 1
                ccma = "Update wj5 Set xmsx=" & bXmsx.ToString & " Where bkey='" & oWj5Table.Rows(bIndex)("bkey").ToString.Trim & "'"
                claDatumBusi.ChangeTable(oWj8RowV, ccma)
            End If
        Next
        z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
        Return 1
    End Function

    ''' <summary>
    ''' Renames wj6.wjdjcount to LogSet and sets it to 0, returning 1. It returns 0 when reading
    ''' LogSet already succeeds. The sp_rename form is specific to SQL Server.
    ''' </summary>
    Private Shared Function CreaXxkLog(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSele, cZhi As String
        cSele = "Select zm From wj6 Where LogSet>=0"
        cZhi = claDatumBusi.GetXmTbScalar(oWj8RowV, cSele)
        If cZhi IsNot Nothing Then
            Return 0
        End If
        cSele = "sp_rename 'wj6.wjdjcount', 'LogSet', 'COLUMN'"
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        cSele = "Update wj6 Set LogSet=0 Where LogSet<>0"
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        Return 1
    End Function
    ''' <summary>
    ''' Drops SCondi and creates SCondi and SearRecno afresh in the JL database, as one batch of
    ''' statements.
    ''' </summary>
    Public Shared Function CreaSearRecno() As Integer
        Dim cSele As String, nReturn As Integer
        cSele = "Drop Table SCondi;"
        cSele = cSele & "CREATE TABLE SCondi (" & _
                "bh Int NOT NULL DEFAULT 0, " & _
                "jstj Int NOT NULL DEFAULT 0, " & _
                "jszd nVarChar(10) NOT NULL DEFAULT '', " & _
                "jsgx Int NOT NULL DEFAULT 0, " & _
                "jsnr1 nVarChar(28) NOT NULL DEFAULT '', " & _
                "jsnr2 nVarChar(20) NOT NULL DEFAULT '', " & _
                "parekey nVarChar(18) NOT NULL DEFAULT '', " & _
                "uniquekey nVarChar(18) NOT NULL DEFAULT '', " & _
                "PRIMARY KEY (uniquekey)" & _
                ");"
        cSele = cSele & "CREATE TABLE SearRecno (" & _
                "uniquekey nVarChar(18) NOT NULL DEFAULT '', " & _
                "xxkbh Int NOT NULL DEFAULT 0, " & _
                "bmc nVarChar(3) NOT NULL DEFAULT '', " & _
                "wjfl nVarChar(29) NOT NULL DEFAULT '', " & _
                "jstjms nText NOT NULL DEFAULT '', " & _
                "CreaDate DateTime NOT NULL DEFAULT '', " & _
                "PRIMARY KEY (uniquekey))"
        ' The guard is SearRecno.uniquekey. If SearRecno already has it, the whole batch is
        ' skipped, including the drop of SCondi, and 0 is returned.
        nReturn = z_ChangeJl(cSele, "SearRecno", "uniquekey", 0)
        Return nReturn
    End Function
    ''' <summary>
    ''' Adds bfkId to wj8 in the JL database; it returns 0 if present, 1 when added and -1001 on
    ''' failure.
    ''' </summary>
    Public Shared Function CreaWj8bfkId() As Integer
        Dim cSele As String, nReturn As Integer

        cSele = "ALTER TABLE wj8 ADD bfkId nVarChar(31) NOT NULL DEFAULT ''"
        nReturn = z_ChangeJl(cSele, "wj8", "bfkId", 0)
        Return nReturn
    End Function
    ''' <summary>
    ''' Adds Flfw_i and Flfw_m to YhzFwqx under the maintainer login. Only Flfw_i is checked, so an
    ''' existing Flfw_i means Flfw_m is not attempted. The original login is restored before
    ''' returning.
    ''' </summary>
    Public Shared Function AddFlfw_i(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cSele As String, cAccessMm, cYhName As String, nReturn As Integer
        Dim bReturn As Boolean = True
        cYhName = oWj8RowV("YhName").Trim
        cAccessMm = oWj8RowV("AccessMm").Trim
        oWj8RowV("YhName") = "db-maintainer"
        oWj8RowV("AccessMm") = "<ACCESS_PASSWORD>"

        cSele = "ALTER TABLE YhzFwqx ADD Flfw_i Int default 0 NOT NULL, Flfw_m nText NOT NULL DEFAULT ''"
        nReturn = ChangField(oWj8RowV, cSele, "YhzFwqx", "Flfw_i", 0)
        If nReturn = -1001 Then
            bReturn = False
        Else
            bReturn = True
        End If
        z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
        Return bReturn
    End Function
    ''' <summary>
    ''' Under the maintainer login, shifts every Xmqx_i of 3 or more up by one, but only while the
    ''' highest value is exactly 4. It returns False only when that update changes no rows.
    ''' </summary>
    Public Shared Function UpdateXmqx(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cAccessMm, cYhName As String
        Dim cSqlComm, cTopComm As String, nDaType As SjkTYpe
        Dim nReturn As Integer
        Dim bReturn As Boolean = True
        cYhName = oWj8RowV("YhName").Trim
        cAccessMm = oWj8RowV("AccessMm").Trim
        oWj8RowV("YhName") = "db-maintainer"
        oWj8RowV("AccessMm") = "<ACCESS_PASSWORD>"
        nDaType = oWj8RowV("DaType_n")
        cTopComm = DatumDea_.GetTopSqlComm(nDaType, 1)
        cSqlComm = "Select " & cTopComm & " Xmqx_i" & " From YhzFwqx" & " Order By Xmqx_i Desc"
        nReturn = claDatumBusi.GetXmTbScalar(oWj8RowV, cSqlComm)
        ' Example: values 3 and 4 become 4 and 5. A second call then finds 5 as the highest and
        ' changes nothing.
        If nReturn = 4 Then
            cSqlComm = "Update YhzFwqx Set Xmqx_i=Xmqx_i+1 Where Xmqx_i>=3"
            Dim nRet As Integer = claDatumBusi.ChangeTable(oWj8RowV, cSqlComm)
            If nRet > 0 Then
            Else
                bReturn = False
            End If
        End If
        z_CreaYhz1(oWj8RowV, cYhName, cAccessMm)
        Return bReturn
    End Function
    ''' <summary>
    ''' Adds ConnState_n to wj8 in the JL database, with the same 0 / 1 / -1001 results as the other
    ''' z_ChangeJl steps.
    ''' </summary>
    Public Shared Function CreaWj8ConnState_n() As Integer
        Dim cSele As String, nReturn As Integer
        cSele = "ALTER TABLE wj8 ADD ConnState_n Int default 0 NOT NULL"
        nReturn = z_ChangeJl(cSele, "wj8", "ConnState_n", 0)
        Return nReturn
    End Function
    ''' <summary>
    ''' Converts the older user tables (Wj_mm for users, WjYhfw for access rights) into the
    ''' group-based YhzCode, YhCode and YhzFwqx, then drops the old tables. If YhzFwqx already
    ''' exists, it only adds the columns that newer versions need. It runs under the maintainer
    ''' login, and each return path restores the caller's login.
    ''' </summary>
    Public Shared Function CreaYhz(ByVal oWj8RowV As DataRowView) As Boolean
        Dim cYhzName As String, yhmmallcod() As String, wymm, zsmm As String
        Dim oWjmmTable As DataTable
        Dim cSele, cGroupId, cCurGroupId, cBm, cXxkbhCode, cBmc, cYhfw, cAccessmm, cMm, cMmNote, cm2On, cYhName As String
        Dim nYhzNo, nNameMm, nYhyno As Integer, sj As Long, cncancode() As String
        Dim nXxkQuan, nWjdj, nXmQx, nMmFull As Integer
        Dim ncodeindex As Integer = -1
        wymm = oWj8RowV("YhName").Trim
        zsmm = oWj8RowV("AccessMm").Trim
        oWj8RowV("YhName") = "db-maintainer"
        oWj8RowV("AccessMm") = "<ACCESS_PASSWORD>"

        ' Where 1=2 returns no rows but still loads the column list, which is enough to test for
        ' YhzFwqx and its columns.
        cSele = "Select * From YhzFwqx Where 1=2"
        Dim oYhzFwqxTable As DataTable = claDatumBusi.GetXxkTable("YhzFwqx", oWj8RowV, cSele)
        If oYhzFwqxTable IsNot Nothing Then
            '判断是否是老版本
            If Not oYhzFwqxTable.Columns.Contains("zdfw_i") Then
                ' A YhzFwqx without zdfw_i gets Zdfw_i, Zdfw_m and fjgl_i together. One that has
                ' zdfw_i but lacks fjgl_i gets only fjgl_i.
                ModiYhzFwqx(oWj8RowV)
            ElseIf Not oYhzFwqxTable.Columns.Contains("fjgl_i") Then
                ModiYhzFwqx2(oWj8RowV)
            End If
            z_CreaYhz1(oWj8RowV, wymm, zsmm)
            Return True
        End If

        cSele = "Select * From WjYhfw Where 1=2"
        Dim oWjYhfwTable As DataTable = claDatumBusi.GetXxkTable("WjYhfw", oWj8RowV, cSele)
        ' If neither the new nor the old access table can be read, there is nothing to convert and
        ' False is returned.
        If oWjYhfwTable Is Nothing Then
            z_CreaYhz1(oWj8RowV, wymm, zsmm)
            Return False
        End If
        ' Users whose AccessQx is 完全 all join this built-in group. Each other user gets a group of
        ' its own.
        cGroupId = "Unlimited"
        cSele = DataBase.GetCreaTbStr("YhzCode")
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        cYhzName = "管理员组"
        cMmNote = "是信息库固有的用户组，该组成员对本信息库具有‘完全’操作权限，不能变更权限或删除。"
        cCurGroupId = cGroupId

        cBm = "GroupName, GroupNote, GroupId"
        cAccessmm = "'" & cYhzName & "', '" & cMmNote & "', '" & cCurGroupId & "'"
        cSele = "Insert into YhzCode (" & cBm & ") Values (" & cAccessmm & ")"
        claDatumBusi.ChangeTable(oWj8RowV, cSele)

        cSele = DataBase.GetCreaTbStr("YhzFwqx")
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        cSele = DataBase.GetCreaTbStr("YhCode")
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        '建立信息库用户代码-用户组代码对应表
        cSele = "Select * From Wj_mm"
        oWjmmTable = claDatumBusi.GetXxkTable("Wj_mm", oWj8RowV, cSele)
        ' Two parallel arrays indexed by the Wj_mm row position: one holds the user's AccessMm,
        ' the other the GroupId assigned to that user. An empty Wj_mm gives empty arrays.
        ReDim yhmmallcod(oWjmmTable.Rows.Count - 1)
        ReDim cncancode(oWjmmTable.Rows.Count - 1)
        sj = namEnvironment.UniqueLong()
        nYhzNo = 0
        ncodeindex = -1
        For Each cancode1 As DataRow In oWjmmTable.Rows
            ncodeindex = ncodeindex + 1
            If cancode1("AccessQx").Trim = "完全" Then
                cCurGroupId = cGroupId
            Else
                nYhzNo = nYhzNo + 1
                cYhzName = "用户组_" & nYhzNo.ToString
                cMmNote = ""
                ' Group ids come from UniqueStr2 on one base value plus a running number, so each
                ' new group in this run gets a distinct id; the names run 用户组_1, 用户组_2 and so on.
                cCurGroupId = UniqueStr2(sj + nYhzNo)
                cBm = "GroupName, GroupNote, GroupId"
                cAccessmm = "'" & cYhzName & "', '" & cMmNote & "', '" & cCurGroupId & "'"
                cSele = "Insert into YhzCode (" & cBm & ") Values (" & cAccessmm & ")"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
            End If
            cYhName = cancode1("YhName").Trim
            cMm = cancode1("AccessMm").Trim
            cMmNote = cancode1("MmNote").Trim
            cm2On = cancode1("UniqueKey").Trim
            ' Yhcan 不能 becomes Yhcan_i 0, and any other value becomes 1. IsForbid_i is always
            ' inserted as 0.
            If cancode1("Yhcan").Trim = "不能" Then
                nYhyno = 0
            Else
                nYhyno = 1
            End If
            nNameMm = 0
            '用户代码表
            cBm = "YhName, AccessMm, MmNote, UniqueKey, GroupId, Yhcan_i, IsForbid_i"
            cAccessmm = "'" & z_SqlText(cYhName) & "', '" & z_SqlText(cMm) & "', '" & z_SqlText(cMmNote) & "', '" & z_SqlText(cm2On) & "', '" & z_SqlText(cCurGroupId) & "', " & nYhyno.ToString & ", " & nNameMm.ToString
            cSele = "Insert into YhCode (" & cBm & ") Values (" & cAccessmm & ")"
            claDatumBusi.ChangeTable(oWj8RowV, cSele)
            yhmmallcod(ncodeindex) = cMm
            cncancode(ncodeindex) = cCurGroupId
        Next
        cSele = "Select * From WjYhfw"
        Dim oWjYhfwTable2 As DataTable = claDatumBusi.GetXxkTable("WjYhfw", oWj8RowV, cSele)
        If oWjYhfwTable2 IsNot Nothing Then
            nMmFull = 0
            cMmNote = ""
            nYhzNo = 0
            cBm = "bmc, Yhfw_m, Zdfw_m, UniqueKey, GroupId, XmQx_i, WjdjAllow_i, Yhfw_i, Zdfw_i, Fjgl_i"
            For Each oRow As DataRow In oWjYhfwTable2.Rows
                cXxkbhCode = oRow("xxkmm").Trim
                ' An old rights row belongs to the user whose AccessMm equals its xxkmm.
                ' Array.IndexOf takes the first match, so when two users share a value, the rights
                ' go to the first user's group. Rows with no match are dropped.
                ncodeindex = Array.IndexOf(yhmmallcod, cXxkbhCode)
                If ncodeindex >= 0 Then
                    cBmc = oRow("bmc").Trim
                    cYhfw = oRow("Yhfw_m").Trim
                    cm2On = oRow("UniqueKey").Trim
                    cCurGroupId = cncancode(ncodeindex)
                    nXmQx = oRow("XmQx_i")
                    nWjdj = oRow("WjdjAllow_i")
                    nXxkQuan = oRow("Yhfw_i")
                    ' Zdfw_m is written as '' and Zdfw_i and Fjgl_i as 0, because the old rights
                    ' table has no counterpart. The old Yhfw_i value is carried into Yhfw_i.
                    cSele = "'" & z_SqlText(cBmc) & "', '" & z_SqlText(cYhfw) & "', '" & z_SqlText(cMmNote) & "', '" & z_SqlText(cm2On) & "', '" & z_SqlText(cCurGroupId) & "', " & nXmQx.ToString & _
                            ", " & nWjdj.ToString & ", " & nXxkQuan.ToString & ", " & nMmFull.ToString & ", " & nYhzNo.ToString
                    cSele = "Insert into YhzFwqx (" & cBm & ") Values (" & cSele & ")"
                    claDatumBusi.ChangeTable(oWj8RowV, cSele)
                End If
            Next
        End If
        ' The old tables are dropped only after all the rows have been copied.
        cSele = "Drop Table WjYhfw; Drop Table Wj_mm; Drop Table Wj2_mm"
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
        z_CreaYhz1(oWj8RowV, wymm, zsmm)
        Return True
    End Function
    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a quoted SQL literal; for example
    ''' a'b becomes a''b. Nothing gives "".
    ''' </summary>
    Private Shared Function z_SqlText(ByVal cText As String) As String
        If cText Is Nothing Then Return ""
        Return cText.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Puts the caller's YhName and AccessMm back into the wj8 row.
    ''' </summary>
    Public Shared Sub z_CreaYhz1(ByVal oWj8RowV As DataRowView, ByVal cYhName As String, ByVal cAccessMm As String)
        oWj8RowV("YhName") = cYhName
        oWj8RowV("AccessMm") = cAccessMm
        ' AcceptChanges leaves the row unmodified after the temporary swap, so a later save of wj8
        ' does not pick up the maintainer values.
        oWj8RowV.Row.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Adds Zdfw_i, Zdfw_m and fjgl_i to YhzFwqx in one statement; ChangeTable's result is returned
    ''' as text.
    ''' </summary>
    Private Shared Function ModiYhzFwqx(ByVal oWj8RowV As DataRowView) As String
        Dim cSele As String

        cSele = "ALTER TABLE YhzFwqx ADD Zdfw_i Int default 0 NOT NULL, Zdfw_m nText NOT NULL DEFAULT '', fjgl_i Int default 0 NOT NULL"

        Return claDatumBusi.ChangeTable(oWj8RowV, cSele)
    End Function
    ''' <summary>
    ''' Adds only fjgl_i, for tables that already have the Zdfw columns.
    ''' </summary>
    Private Shared Function ModiYhzFwqx2(ByVal oWj8RowV As DataRowView) As String
        Dim cSele As String

        cSele = "ALTER TABLE YhzFwqx ADD fjgl_i Int default 0 NOT NULL"

        Return claDatumBusi.ChangeTable(oWj8RowV, cSele)
    End Function
    ''' <summary>
    ''' Makes sure wj1d exists in the form DataBase.GetCreaTbStr defines. A wj1d without a uniquekey
    ''' column is dropped and recreated, which discards its rows.
    ''' </summary>
    Public Shared Sub CreaWj1d(ByVal oWj8RowV As DataRowView)
        Dim cSele As String, oTable As DataTable

        cSele = "Select * From wj1d Where 1=2"
        oTable = claDatumBusi.GetXxkTable("wj1d", oWj8RowV, cSele)
        If oTable IsNot Nothing Then
            If oTable.Columns.Contains("uniquekey") Then
                Return
            Else
                cSele = "Drop Table wj1d"
                claDatumBusi.ChangeTable(oWj8RowV, cSele)
            End If
        End If
        cSele = DataBase.GetCreaTbStr("Wj1d")
        claDatumBusi.ChangeTable(oWj8RowV, cSele)
    End Sub
    Public Shared Sub CreaWj8SqlLogMm()
        Dim cSele As String, nReturn As Integer

        cSele = "ALTER TABLE wj8 ADD Sjkname nVarChar(130) default '' NOT NULL, Identity_n Int default 0 NOT NULL, SqlLogName nVarChar(24) default '' NOT NULL, SqlLogMm nVarChar(24) default '' NOT NULL"
        ' The guard is SqlLogMm, the last of the four columns. If it exists, the whole ADD is
        ' skipped, even if one of the other three is missing.
        nReturn = z_ChangeJl(cSele, "wj8", "SqlLogMm", 0)
    End Sub
    Public Shared Sub CreaWj8DaType_n()
        Dim cSele As String, nReturn As Integer

        cSele = "ALTER TABLE wj8 ADD DaType_n Int default 0 NOT NULL, DaServer nVarChar(20) default '' NOT NULL"
        ' Adds DaType_n and DaServer to wj8. The check on DaType_n covers both columns.
        nReturn = z_ChangeJl(cSele, "wj8", "DaType_n", 0)
    End Sub
    ''' <summary>
    ''' Sets wjfl to nVarChar(29) in each table listed in wj5. Tables already at length 29 are
    ''' skipped by ChangField, and "" is returned in every case.
    ''' </summary>
    Public Shared Function ModiWj1_Wjfl(ByVal oWj8RowV As DataRowView) As String
        Dim cSele, cSxmc, cTbName As String, nReturn As Integer
        '信息库表
        cSele = "Select bmc From wj5"
        Dim oWj5Table As DataTable = claDatumBusi.GetXxkTable("wj5", oWj8RowV, cSele)
        If oWj5Table IsNot Nothing AndAlso oWj5Table.Rows.Count > 0 Then
        Else
            Return ""
        End If

        For Each oWj5Row As DataRow In oWj5Table.Rows
            cSxmc = oWj5Row("bmc").Trim
            cTbName = "wj1_" & cSxmc
            cSele = "ALTER TABLE " & cTbName & " ALTER COLUMN wjfl nVarChar(29) NOT NULL"
            nReturn = ChangField(oWj8RowV, cSele, cTbName, "wjfl", 29)
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Adds WjdjAllow_i and XmQx_i to Wjyhfw. The check on WjdjAllow_i covers both, and "有误" is
    ''' returned only on -1001.
    ''' </summary>
    Public Shared Function CreaWjyhfw1(ByVal oWj8RowV As DataRowView) As String
        Dim cSele, cBmc As String, nReturn As Integer
        cBmc = "Wjyhfw"

        cSele = "ALTER TABLE Wjyhfw ADD WjdjAllow_i Int default 0 NOT NULL, XmQx_i Int default 0 NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, cBmc, "WjdjAllow_i", 0)
        If nReturn = -1001 Then Return "有误"
        Return ""
    End Function
    Public Shared Sub CreaWj8zdbf()
        Dim cSele As String, nReturn As Integer

        cSele = "ALTER TABLE wj8 ADD zdbf Bit default 0 NOT NULL"
        ' Adds zdbf (Bit, default 0) to wj8 unless it is present.
        nReturn = z_ChangeJl(cSele, "wj8", "zdbf", 0)
    End Sub
    Public Shared Sub CreaWj8Yhname()
        Dim cSele As String, nReturn As Integer
        cSele = "ALTER TABLE wj8 ADD YhName nVarChar(24) default '' NOT NULL"
        nReturn = z_ChangeJl(cSele, "wj8", "yhname", 0)
    End Sub
    ''' <summary>
    ''' Adds YhName to wj_mm; "有误" is returned only on -1001, and "" otherwise, including when the
    ''' column exists.
    ''' </summary>
    Public Shared Function CreaMmYhname(ByVal oWj8RowV As DataRowView) As String
        Dim cSele As String, nReturn As Integer
        cSele = "ALTER TABLE wj_mm ADD YhName nVarChar(24) default '' NOT NULL"
        nReturn = ChangField(oWj8RowV, cSele, "wj_mm", "yhname", 0)
        If nReturn = -1001 Then
            Return "有误"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds an INFORMATION_SCHEMA query that returns the column's DATA_TYPE. A non-empty result
    ''' means the column exists, with the given length when nZdLenth is above 0.
    ''' </summary>
    Public Shared Function z_CheckZdSql(ByVal cTbName As String, ByVal cZdmc As String, ByVal nZdLenth As Integer) As String
        Dim sql As String, cSele As String
        sql = ""
        ' Example: ("wj2", "flsx", 18) adds "AND Character_Maximum_length = 18", so a flsx of
        ' another length gives no row. With 0, any length matches.
        If nZdLenth > 0 Then sql = " AND Character_Maximum_length = " & nZdLenth.ToString
        cSele = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE (Table_name = '" & cTbName & _
                "') AND (COLUMN_NAME = '" & cZdmc & "'" & sql & ")"
        Return cSele
    End Function

    ''' <summary>
    ''' Builds a query returning the table's name when INFORMATION_SCHEMA.Tables lists it.
    ''' </summary>
    Public Shared Function z_CheckTbSql(ByVal cTbName As String) As String
        Dim sql As String
        sql = "SELECT Table_Name FROM INFORMATION_SCHEMA.Tables WHERE (Table_name = '" & cTbName & "') "
        Return sql
    End Function
    ''' <summary>
    ''' Runs z_CheckTbSql on the given database; it is True only when a non-empty table name comes
    ''' back.
    ''' </summary>
    Private Shared Function z_CheckTbExist(ByVal oWj8RowV As DataRowView, ByVal cTbName As String) As Boolean
        Dim sql As String, cTbm1 As String
        sql = z_CheckTbSql(cTbName)
        cTbm1 = claDatumBusi.GetXmTbScalar(oWj8RowV, sql)
        If cTbm1 IsNot Nothing AndAlso cTbm1 <> "" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Runs cSqlCommand on the database only when the column check finds nothing. It returns 0 when
    ''' the column already exists (with nLenth characters if nLenth &gt; 0), and otherwise
    ''' ChangeTable's result, which callers treat as failed when it is -1001.
    ''' </summary>
    Private Shared Function ChangField(ByVal oWj8RowV As DataRowView, ByVal cSqlCommand As String, ByVal cTbName As String, ByVal cZdmc As String, ByVal nLenth As Integer) As Integer
        Dim sql As String, cTbm1 As String
        Dim nReturn As Integer = 0
        sql = z_CheckZdSql(cTbName, cZdmc, nLenth)
        cTbm1 = claDatumBusi.GetXmTbScalar(oWj8RowV, sql)
        If cTbm1 IsNot Nothing AndAlso cTbm1 <> "" Then
            Return 0
        End If
        '更改表
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSqlCommand)
        Return nReturn
    End Function
    ''' <summary>
    ''' Same check as ChangField, but against the JL database. Any result other than -1001 is
    ''' reported as 1, so callers can tell "added" (1) from "already there" (0).
    ''' </summary>
    Public Shared Function z_ChangeJl(ByVal cSqlCommand As String, ByVal cTbName As String, ByVal cZdmc As String, ByVal nLenth As Integer) As Integer
        Dim sql As String, cTbm1 As String
        Dim nReturn As Integer, nReturn2 As Integer
        nReturn = 0
        sql = z_CheckZdSql(cTbName, cZdmc, nLenth)
        cTbm1 = claDatumBusi.GetJlScalar(sql)
        If cTbm1 IsNot Nothing AndAlso cTbm1 <> "" Then
            Return 0
        End If
        '更改表
        nReturn2 = claDatumBusi.ChangeJlTable(cSqlCommand)
        If nReturn2 = -1001 Then Return nReturn2
        Return 1
    End Function
    ''' <summary>
    ''' Adds one nullable nVarChar field to wj1_&lt;bmc&gt;, sets it to '' on existing rows and
    ''' records it in Wj1b. It returns 0 when the field exists, -1001 when the ALTER fails, and
    ''' otherwise z_Wj1bInsert's result.
    ''' </summary>
    Private Shared Function z_AddZd_WJ1_C(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cZdmc As String, ByVal nZdLen As Integer, ByVal cSxmc As String) As Integer
        '修改主表
        Dim cSele, cTbName, cSqlCommand As String, nReturn As Integer
        nReturn = 0
        cTbName = "wj1_" & cBmc
        cSele = "ALTER TABLE " & cTbName & " Add " & cZdmc & " nVarChar(" & nZdLen.ToString & ")"
        ' Length 0 makes the check match the column at any length, so a field that already exists
        ' with a different length is not added again or resized.
        nReturn = ChangField(oWj8RowV, cSele, cTbName, cZdmc, 0)
        If nReturn = -1001 OrElse nReturn = 0 Then
            Return nReturn
        End If

        ' The new column is declared without NOT NULL, so existing rows start as NULL. This update
        ' gives them '' before the attribute row is inserted.
        cSqlCommand = " Set " & cZdmc & "='' Where " & cZdmc & " Is Null"
        cSele = "Update  " & cTbName & cSqlCommand
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cSele)
        '添加属性表记录
        nReturn = z_Wj1bInsert(oWj8RowV, cBmc, cSxmc, cZdmc, nZdLen, "")
        Return nReturn
    End Function

End Class
