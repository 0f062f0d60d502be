' Keeps a local record database in a JL.sdf file under shaDataConllPath, and builds connection
' parameters for the data files that wj8 rows point to. Every read and write here goes through
' ChangeJlTable, GetJlTable or GetJlScalar. Each of these first tries the shared cached connection
' prepared by z_JLConn and otherwise passes a connection string to the DatumDea_s library. On that
' layer, the search methods load, create, match and trim SearRecno rows and their SCondi condition
' rows, which are linked by PareKey. OpenFjAdd logs opened files in OpenFj, and AddReco_Sq copies
' view rows into a wj1_ table named after the xxkbh number.
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj
Imports dllLihe_cj.Enums
Imports dllCommon_cj.namDates
Partial Public Class claDatumBusi
    ''' <summary>
    ''' The file path itself is the connection parameter, so SjjConnPara_jh routes through here to
    ''' keep local paths on one conversion point.
    ''' </summary>
    Public Shared Function LocaConnPara_jh(ByVal cSjkFile As String) As String
        Return cSjkFile
    End Function
    ''' <summary>
    ''' When the split path has no cUrlDatumFile, cXxkPath is treated as a folder and a default file
    ''' name is appended: .mdf when DaType_n equals SjkTYpe.ss_web, .sdf otherwise. For example
    ''' "D:/a" with another type gives "D:/a/Slwl_wj.sdf". Otherwise cXxkPath is returned unchanged.
    ''' </summary>
    Private Shared Function XxkConnPara_jh(ByVal oWj8RowV As DataRowView) As String
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        If oXxkLj.cUrlDatumFile = "" Then
            If oWj8RowV("DaType_n") = SjkTYpe.ss_web Then
                Return oXxkLj.cXxkPath & "/Slwl_wj.mdf"
            Else
                Return oXxkLj.cXxkPath & "/Slwl_wj.sdf"
            End If
        Else
            Return oXxkLj.cXxkPath
        End If
    End Function
    Private Shared Function SjjConnPara_jh(ByVal cSjjlj As String) As String
        ' For example, a folder of "C:/data" gives "C:/data/JL.sdf".
        Dim cSjkFile As String = cSjjlj & "/JL.sdf"
        Return LocaConnPara_jh(cSjkFile)
    End Function
#Region " --MdbConn "
    ''' <summary>
    ''' The shared connection is built only on the first call, so a later change to shaDataConllPath
    ''' does not move it. A connection that is not open is closed before reopening so it starts from
    ''' a reset state. False tells callers to fall back to a connection string.
    ''' </summary>
    Private Shared Function z_JLConn() As Boolean
        If zo_JLConnObj Is Nothing Then
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            zo_JLConnObj = dllLihe_cj.DatumDea_s.GetConnectObj(cConnPara)
        End If
        If zo_JLConnObj.State <> ConnectionState.Open Then
            zo_JLConnObj.Close()
            zo_JLConnObj.Open()
            If zo_JLConnObj.State <> ConnectionState.Open Then Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns the affected-row count reported by the library. In the fallback branch the library
    ''' opens its own connection from the string.
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal cCommandStr As String) As Integer
        If z_JLConn() Then
            Return dllLihe_cj.DatumDea_s.ExeNonQuery(zo_JLConnObj, cCommandStr)
        Else
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            Return dllLihe_cj.DatumDea_s.ExeNonQuery(cConnPara, cCommandStr)
        End If
    End Function
    ''' <summary>
    ''' cPara1 is bound to the single ? placeholder in the command. Callers use this to write values
    ''' such as unique_c and filenames without putting them into the SQL text.
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal cCommandStr As String, ByVal cPara1 As String) As Integer
        If z_JLConn() Then
            Return dllLihe_cj.DatumDea_s.ExeNonQPara(zo_JLConnObj, cCommandStr, cPara1)
        Else
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            Return dllLihe_cj.DatumDea_s.ExeNonQPara(cConnPara, cCommandStr, cPara1)
        End If
    End Function
    ''' <summary>
    ''' Runs all commands as one transaction and returns a message string. AddSCondi treats an empty
    ''' result as success.
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal arrCommandStr() As String) As String
        If z_JLConn() Then
            Return dllLihe_cj.DatumDea_s.DatumExec_Tran(zo_JLConnObj, arrCommandStr)
        Else
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            Return dllLihe_cj.DatumDea_s.DatumExec_Tran(cConnPara, arrCommandStr)
        End If
    End Function
    ''' <summary>
    ''' Callers treat a Nothing result as a failed query, not as an empty table.
    ''' </summary>
    Public Shared Function GetJlTable(ByVal cTbName As String, ByVal cSqlCommand As String) As DataTable
        Dim oDataTable As DataTable
        If z_JLConn() Then
            oDataTable = dllLihe_cj.DatumDea_s.GetTable(zo_JLConnObj, cSqlCommand, cTbName)
        Else
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            oDataTable = dllLihe_cj.DatumDea_s.GetTable(cConnPara, cSqlCommand, cTbName)
        End If
        Return oDataTable
    End Function
    ''' <summary>
    ''' For wj8, four empty Tmp_ columns are added before the view is made, and the view is sorted
    ''' by xxksx. ReportSet is sorted by ybbh, and other tables are left unsorted. Returns Nothing
    ''' when the query fails.
    ''' </summary>
    Public Shared Function GetJlView(ByVal TbName As String, ByVal cSqlCommand As String) As DataView
        Dim oRetuV As DataView = Nothing

        Dim oDTable As DataTable = claDatumBusi.GetJlTable(TbName, cSqlCommand)
        If oDTable Is Nothing Then Return oRetuV

        Dim cSortZd As String = ""
        If TbName.ToUpper = "wj8".ToUpper Then
            cSortZd = "xxksx"
            Dim oConnColu As New DataColumn("Tmp_nConn", GetType(Integer))
            oDTable.Columns.Add(oConnColu)
            Dim oRelaPathColu As New DataColumn("Tmp_cXxkRelaPath", GetType(String))
            oDTable.Columns.Add(oRelaPathColu)
            Dim oXxkFullColu As New DataColumn("Tmp_nXxkFull", GetType(Integer))
            oDTable.Columns.Add(oXxkFullColu)
            Dim oAcceKeepDaysColu As New DataColumn("Tmp_nAcceKeepDays", GetType(Integer))
            oDTable.Columns.Add(oAcceKeepDaysColu)
        ElseIf TbName.ToUpper() = "ReportSet".ToUpper() Then
            cSortZd = "ybbh"
        Else
            cSortZd = ""
        End If
        oRetuV = CreaTbView(oDTable, cSortZd)

        ' xxklj and bfklj are passed through GetXxkljAppl. A value is written back only when it
        ' differs, so unchanged rows are not marked as modified.
        If TbName.ToUpper = "wj8".ToUpper Then
            For Each oWj8RowV As DataRowView In oRetuV
                Dim cXxkLj As Object = oWj8RowV("xxklj").ToString().Trim()
                Dim cXxkLjInside As Object = claDatumBusi.GetXxkljAppl(cXxkLj)
                If cXxkLj <> cXxkLjInside Then oWj8RowV("xxklj") = cXxkLjInside

                Dim cBfkLj As Object = oWj8RowV("bfklj").ToString().Trim()
                Dim cBfkLjInside As Object = claDatumBusi.GetXxkljAppl(cBfkLj)
                If cBfkLj <> cBfkLjInside Then oWj8RowV("bfklj") = cBfkLjInside

                ' Web paths whose PageRecNu_n is zero or negative get 100. For example, 0 becomes
                ' 100 and 25 stays 25.
                If IsWebPath(oWj8RowV("xxklj")) AndAlso oWj8RowV("PageRecNu_n") <= 0 Then oWj8RowV("PageRecNu_n") = 100
            Next
        End If

        Return oRetuV
    End Function
    ''' <summary>
    ''' Returns the raw scalar, and callers cast it to the type they need.
    ''' </summary>
    Public Shared Function GetJlScalar(ByVal cCommandStr As String) As Object
        If z_JLConn() Then
            Return dllLihe_cj.DatumDea_s.ExeScalar(zo_JLConnObj, cCommandStr)
        Else
            Dim cConnPara As String = SjjConnPara_jh(shaDataConllPath)
            Return dllLihe_cj.DatumDea_s.ExeScalar(cConnPara, cCommandStr)
        End If
    End Function
#End Region
#Region " --包含 'GetRowView', il_utjh, il_utcb "

    Public Shared Function GetWj8RowV(ByVal oWJ8_v As DataView, ByVal nXxkbh As Integer) As DataRowView
        Dim oRowV As DataRowView = GetRowView(oWJ8_v, "xxkbh", nXxkbh)
        Return oRowV
    End Function
#End Region
#Region " --SearRecno "

    ''' <summary>
    ''' When a current FileMana form exists, its zo_SearRow is copied column by column into a new
    ''' row, so the caller does not hold the form's own row. Otherwise the newest SearRecno row by
    ''' creadate is loaded, or a default is built from claPubuni2's current values when the table is
    ''' empty. The main conditions come back through oSCondiView, and the return value is the
    ''' condition view under Unique_c.
    ''' </summary>
    Public Shared Function GetSearRecnoRow(ByRef oSearRow As DataRow, ByRef oSCondiView As DataView) As DataView
        Dim oLast_WjflView As DataView = Nothing
        Dim cSearKey As String = Nothing

        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            oSearRow = CreaSearRow()
            Dim cColuName As String
            For Each oColu As DataColumn In oSearRow.Table.Columns
                cColuName = oColu.ColumnName
                oSearRow(cColuName) = forFileMana_.zo_FileMana_cur.zo_SearRow(cColuName)
            Next
            ' Marks the copied values as the row's original state.
            oSearRow.AcceptChanges()
            cSearKey = oSearRow("UniqueKey").ToString().Trim()
        Else
            Dim cCommandStr As String = "Select Top (1) * From SearRecno Order By creadate Desc"
            Dim oDataTable As DataTable = GetJlTable("SearRecno", cCommandStr)
            ' A failed query returns before either ByRef argument is set, so they keep whatever
            ' the caller passed in.
            If oDataTable Is Nothing Then Return Nothing

            If oDataTable.Rows.Count > 0 Then
                oSearRow = oDataTable.Rows(0)
                cSearKey = oSearRow("UniqueKey").ToString().Trim()
            Else
                ' A default row has no stored conditions, so cSearKey stays Nothing and
                ' oSCondiView is set to Nothing below.
                oSearRow = z_CreaSearRow(dllLihe_cj2.claPubuni2.CurXxkbh, dllLihe_cj2.claPubuni2.CurBmc, dllLihe_cj2.claPubuni2.Curwjfl)
            End If
        End If
        If cSearKey IsNot Nothing Then
            oSCondiView = GetSCondiView(cSearKey)
        Else
            oSCondiView = Nothing
        End If
        ' Unique_c keys a second set of SCondi rows. DBNull or blank skips the lookup, so the
        ' result stays Nothing.
        If oSearRow IsNot Nothing AndAlso oSearRow("Unique_c") IsNot System.DBNull.Value AndAlso oSearRow("Unique_c").Trim <> "" Then
            oLast_WjflView = GetSCondiView(oSearRow("Unique_c").ToString.Trim())
        End If
        Return oLast_WjflView
    End Function
    ''' <summary>
    ''' The cUniqueKey value "--NO" skips the database and always yields a fresh default row from
    ''' the given arguments. A key that is not found does the same. An nFlag of 1 saves the result
    ''' at once through ChangeSearRec.
    ''' </summary>
    Public Shared Function GetSearRecnoRow(ByVal cUniqueKey As String, ByRef oSearRow As DataRow, ByRef oSCondiView As DataView, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer) As DataView
        Dim oLast_WjflView As DataView = Nothing
        Dim cSearKey As String = Nothing

        If cUniqueKey = "--NO" Then : Else
            Dim cCommandStr As String = "Select * From SearRecno Where UniqueKey='" & Replace(cUniqueKey, "'", "''") & "'"
            Dim oDataTable As DataTable = GetJlTable("SearRecno", cCommandStr)
            ' On a failed query the ByRef arguments are left untouched.
            If oDataTable Is Nothing Then Return oLast_WjflView

            If oDataTable.Rows.Count > 0 Then
                oSearRow = oDataTable.Rows(0)
                cSearKey = oSearRow("UniqueKey").ToString().Trim()
            End If
        End If
        If cSearKey IsNot Nothing Then
            oSCondiView = GetSCondiView(cSearKey)
            ' A blank Unique_c makes GetSCondiView return Nothing.
            oLast_WjflView = GetSCondiView(oSearRow("Unique_c").ToString().Trim())
        Else
            oSearRow = z_CreaSearRow(nXxkbh, cBmc, cWjfl)
            oSCondiView = Nothing
        End If
        If nFlag = 1 Then ChangeSearRec(oSearRow, oSCondiView, oLast_WjflView)

        Return oLast_WjflView
    End Function
    ''' <summary>
    ''' Builds an unsaved search row with a fresh UniqueKey and blank sortzd, bmc_c and Unique_c.
    ''' AcceptChanges makes these values the row's original state.
    ''' </summary>
    Private Shared Function z_CreaSearRow(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String) As DataRow
        Dim oSearRow As DataRow = CreaSearRow()
        oSearRow("xxkbh") = nXxkbh
        oSearRow("bmc") = cBmc
        oSearRow("wjfl") = cWjfl
        oSearRow("jsfwms") = GetJsfwms(oSearRow)
        oSearRow("jstjms") = modSearCondi.GetJstjms(Nothing, Nothing)
        oSearRow("CreaDate") = Now()
        oSearRow("UniqueKey") = UniqueStr()
        oSearRow("sortzd") = ""
        oSearRow("bmc_c") = ""
        oSearRow("Unique_c") = ""
        oSearRow.AcceptChanges()

        Return oSearRow
    End Function
    ''' <summary>
    ''' Returns Nothing for an empty key, a failed query or zero rows, so callers test Nothing to
    ''' mean "no conditions". Otherwise the rows are ordered by bh.
    ''' </summary>
    Private Shared Function GetSCondiView(ByVal cPareKey As String) As DataView
        If cPareKey Is Nothing OrElse cPareKey = "" Then Return Nothing

        Dim cCommandStr As String = "Select * From SCondi Where PareKey='" & Replace(cPareKey, "'", "''") & "'"
        Dim oSCondiTable As DataTable = GetJlTable("SCondi", cCommandStr)
        If oSCondiTable Is Nothing Then Return Nothing

        Dim nRowsCu As Integer = oSCondiTable.Rows.Count
        If nRowsCu <= 0 Then Return Nothing
        Return CreaTbView(oSCondiTable, "bh")
    End Function
    ''' <summary>
    ''' Returns 0 when nothing is saved, 2 when a new SearRecno row was inserted, and 1 when an
    ''' existing matching row had its date or sortzd refreshed. A match needs equal xxkbh, bmc,
    ''' bmc_c and wjfl, and the first 553 characters of the stored jstjms equal to the new jstjms.
    ''' Condition rows added for an existing match do not change the result.
    ''' </summary>
    Public Shared Function ChangeSearRec(ByVal oSearRow As DataRow, ByVal oSCondiView As DataView, ByVal oSCondiVie_c As DataView) As Integer
        Dim nFlag As Integer = 0
        If oSearRow Is Nothing Then Return 0

        Dim nXxkbh As Integer = oSearRow("Xxkbh")
        Dim cBmc As String = oSearRow("bmc").Trim()
        Dim cBmc_c As String = oSearRow("bmc_c").Trim()
        Dim cWjfl As String = oSearRow("wjfl").Trim()
        Dim cJstjms As String = oSearRow("jstjms").Trim()

        Dim cJsfwms As String = oSearRow("jsfwms").Trim()
        ' A search without a jsfwms description is not stored.
        If cJsfwms Is Nothing OrElse cJsfwms.Trim() = "" Then Return 0

        Dim cCommandStr As String = "Select sortzd, uniquekey, unique_c From SearRecno Where Xxkbh =" & nXxkbh.ToString() _
                & " AND bmc='" & Replace(cBmc, "'", "''") & "' AND bmc_c='" & Replace(cBmc_c, "'", "''") & "' AND wjfl='" & Replace(cWjfl, "'", "''") _
                & "' AND SUBSTRING(jstjms, 1, 553)='" & Replace(cJstjms, "'", "''") & "'"
        Dim oSeRecnoTable As DataTable = GetJlTable("SearRecno", cCommandStr)
        If oSeRecnoTable Is Nothing Then Return 0

        Dim cSearKey As String
        Dim cSortZd_old As String
        ' When several rows match, only the first returned row is used.
        If oSeRecnoTable.Rows.Count <= 0 Then
            cSearKey = Nothing
            cSortZd_old = Nothing
        Else
            cSearKey = oSeRecnoTable.Rows(0)("uniquekey")
            cSortZd_old = oSeRecnoTable.Rows(0)("sortzd")
        End If

        Dim nEffeRowNu As Integer
        ' Both new keys come from one UniqueLong value n: UniqueKey is UniqueStr2(n) and Unique_c
        ' is UniqueStr2(n+1). For example, n=500 gives keys from 500 and 501.
        If cSearKey Is Nothing Then
            Dim nKeyLong As Long = namEnvironment.UniqueLong
            Dim cNewUnique As String = UniqueStr2(nKeyLong)
            oSearRow("UniqueKey") = cNewUnique
            If oSCondiVie_c IsNot Nothing Then
                oSearRow("Unique_c") = UniqueStr2(nKeyLong + 1)
            Else : oSearRow("Unique_c") = ""
            End If
            FrashJsjlStrip(cNewUnique, cJsfwms, cJstjms)

            Dim cSearStripSear As String = dllLihe_cj.DataBase.InsertFdValExpe(oSearRow, "")
            cCommandStr = "Insert Into SearRecno " & cSearStripSear
            nEffeRowNu = ChangeJlTable(cCommandStr)
            ' Conditions are stored only after the insert reports a row. shaSearUnique then
            ' records the saved key for the rest of the class.
            If nEffeRowNu > 0 Then
                nFlag = 2
                AddSCondi(cNewUnique, oSCondiView)
                shaSearUnique = cNewUnique
                If oSCondiVie_c IsNot Nothing Then AddSCondi(oSearRow("Unique_c"), oSCondiVie_c)
            End If
        Else
            ' The caller's row takes the stored key, so later calls such as UpdateSortZd address
            ' the existing record.
            If oSearRow("UniqueKey") <> cSearKey Then oSearRow("UniqueKey") = cSearKey

            Dim cSortzdParasql As String = ""
            Dim cSortZd_new As String = oSearRow("sortzd").Trim()
            ' sortzd is compared without case, and only a real change adds the SET clause.
            If cSortZd_new.ToUpper() <> cSortZd_old.ToUpper() Then cSortzdParasql = ", sortzd='" & Replace(cSortZd_new, "'", "''") & "'"

            nEffeRowNu = FrashJsjlStrip(cSearKey)
            ' Refreshing creaDate moves the record up in the newest-first ordering. That ordering
            ' is used by the first GetSearRecnoRow overload and by DeleSearRecno's trimming.
            If nEffeRowNu > 0 OrElse cSortzdParasql <> "" Then
                nFlag = 1
                cCommandStr = "Update SearRecno Set creaDate='" & DateToStr_s(Now) & "'" & cSortzdParasql & " Where uniquekey='" & cSearKey & "'"
                nEffeRowNu = ChangeJlTable(cCommandStr)
            End If
            shaSearUnique = cSearKey

            ' Conditions are inserted only when the key has none yet. Existing SCondi rows are
            ' never replaced.
            If oSCondiView IsNot Nothing Then
                cCommandStr = "Select Count(*) From SCondi Where PareKey='" & cSearKey & "'"
                nEffeRowNu = CType(GetJlScalar(cCommandStr), Integer)
                If nEffeRowNu <= 0 Then nEffeRowNu = AddSCondi(cSearKey, oSCondiView)
            End If

            ' The stored unique_c is reused. When it is blank, a new key is made and written back
            ' through the parameterized update before any conditions are added under it.
            If oSCondiVie_c IsNot Nothing Then
                Dim cThirSearch As String = oSeRecnoTable.Rows(0)("unique_c").ToString().Trim()
                If cThirSearch = "" Then
                    cThirSearch = UniqueStr2(namEnvironment.UniqueLong)
                    ChangeJlTable("Update SearRecno Set unique_c=? Where uniquekey='" & cSearKey & "'", cThirSearch)
                End If
                If oSearRow("Unique_c").ToString().Trim() <> cThirSearch Then oSearRow("Unique_c") = cThirSearch
                cCommandStr = "Select Count(*) From SCondi Where PareKey='" & cThirSearch & "'"
                nEffeRowNu = CType(GetJlScalar(cCommandStr), Integer)
                If nEffeRowNu <= 0 Then nEffeRowNu = AddSCondi(cThirSearch, oSCondiVie_c)
            End If
        End If
        ' AcceptChanges runs only when a row was inserted or refreshed, so a failed save leaves
        ' the row's pending changes in place.
        If nFlag > 0 AndAlso oSearRow IsNot Nothing Then oSearRow.AcceptChanges()
        Return nFlag
    End Function
    ''' <summary>
    ''' The SET list is built from the row, with uniquekey excluded through the ",uniquekey," list.
    ''' Nothing is executed when the list is empty.
    ''' </summary>
    Public Shared Function UpdateSortZd(ByVal oSearRow As DataRow) As Integer
        Dim nEffeRowNu As Integer = 0
        Dim cParaSql As String = dllLihe_cj.DataBase.UpdateFdValExpe(oSearRow, ",uniquekey,")
        If cParaSql IsNot Nothing AndAlso cParaSql <> "" Then
            Dim cUniqueKey As String = oSearRow("uniquekey").Trim()
            Dim cCommandStr As String = "Update SearRecno Set " & cParaSql & " Where uniquekey='" & Replace(cUniqueKey, "'", "''") & "'"
            nEffeRowNu = ChangeJlTable(cCommandStr)
        End If
        If nEffeRowNu > 0 AndAlso oSearRow IsNot Nothing Then oSearRow.AcceptChanges()
        Return nEffeRowNu
    End Function
    ''' <summary>
    ''' The rows are first given new keys and the parent key by ChangeCondiView. Inserts are then
    ''' collected until the first row whose jstj is zero or less; later rows are skipped even if
    ''' positive. Returns 1 on success, -1001 when the transaction reports an error, and 0 when
    ''' nothing was collected.
    ''' </summary>
    Private Shared Function AddSCondi(ByVal cPareKey As String, ByVal oSCondiView As DataView) As Integer
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then Return 0

        ChangeCondiView(cPareKey, oSCondiView)
        Dim nEffeRowNu As Integer = 0

        Dim oSCondiStrip() As String = Nothing
        Dim nIns As Integer = -1
        For Each oRowView As DataRowView In oSCondiView
            If oRowView("jstj") <= 0 Then Exit For

            Dim cSCondiStrip As String = dllLihe_cj.DataBase.InsertFdValExpe(oRowView.Row, "")
            nIns = nIns + 1
            ReDim Preserve oSCondiStrip(nIns)
            oSCondiStrip(nIns) = "Insert Into SCondi " & cSCondiStrip
        Next
        If oSCondiStrip IsNot Nothing AndAlso oSCondiStrip.Length > 0 Then
            Dim cResultStr As String = ChangeJlTable(oSCondiStrip)
            If cResultStr = "" Then
                nEffeRowNu = 1
            Else
                nEffeRowNu = -1001
            End If
        End If
        Return nEffeRowNu
    End Function
    ''' <summary>
    ''' Rows get the keys UniqueStr2(base+1), UniqueStr2(base+2) and so on, in view order, and the
    ''' caller's rows are changed in place. For example, three rows with base 700 get keys from 701,
    ''' 702 and 703.
    ''' </summary>
    Private Shared Sub ChangeCondiView(ByVal cPareKey As String, ByVal oSCondiView As DataView)
        If oSCondiView Is Nothing Then Exit Sub
        If oSCondiView.Count <= 0 Then Exit Sub

        Dim nKeyLong As Long = namEnvironment.UniqueLong
        Dim nAddIndex As Integer = 0
        Dim cThisKey As String
        For Each oRowView As DataRowView In oSCondiView
            nAddIndex = nAddIndex + 1
            cThisKey = UniqueStr2(nKeyLong + nAddIndex)
            oRowView("Uniquekey") = cThisKey
            oRowView("PareKey") = cPareKey
        Next
    End Sub
    ''' <summary>
    ''' Keeps the 20 newest SearRecno rows by CreaDate. Rows at index 20 and later are deleted,
    ''' along with the SCondi rows under both their keys. For example, 23 rows removes indexes 20 to
    ''' 22. Returns the row count before deletion, or 0 when there was nothing to trim.
    ''' </summary>
    Public Shared Function DeleSearRecno() As Integer
        Const nCanMemoCount As Integer = 20
        Dim cCommandStr As String = "SELECT uniquekey, unique_c From SearRecno ORDER BY CreaDate DESC"
        Dim oSearTable As DataTable = GetJlTable("SearRecno", cCommandStr)
        If oSearTable Is Nothing Then Return 0
        If oSearTable.Rows.Count <= nCanMemoCount Then Return 0

        Dim nRowCount As Integer = oSearTable.Rows.Count
        Dim c_UniqueKey As String = ""
        Dim cThree_SearKey As String = ""
        For nInd As Integer = nCanMemoCount To nRowCount - 1
            c_UniqueKey += ",'" + oSearTable.Rows(nInd)("uniquekey").Trim() + "'"

            If oSearTable.Rows(nInd)("unique_c").Trim() <> "" Then
                cThree_SearKey += ",'" + oSearTable.Rows(nInd)("unique_c").Trim() + "'"
            End If
        Next
        ' Drops the leading comma that the loop puts before every entry.
        If c_UniqueKey <> "" Then c_UniqueKey = c_UniqueKey.Substring(1)
        If cThree_SearKey <> "" Then cThree_SearKey = cThree_SearKey.Substring(1)

        cCommandStr = "Delete SearRecno Where uniquekey IN (" & c_UniqueKey & ")"
        Dim nEffeRowNu As Integer = ChangeJlTable(cCommandStr)

        ' The three deletes run as separate commands, not as one transaction.
        cCommandStr = "Delete SCondi Where parekey IN (" & c_UniqueKey & ")"
        nEffeRowNu = ChangeJlTable(cCommandStr)

        If cThree_SearKey <> "" Then
            cCommandStr = "Delete SCondi Where parekey IN (" & cThree_SearKey & ")"
            nEffeRowNu = ChangeJlTable(cCommandStr)
        End If
        Return nRowCount
    End Function
#End Region
#Region " --OpenFj "
    ''' <summary>
    ''' Web paths look in a TempWebModify/&lt;rqsj&gt; folder under shaDataConllPath, and others
    ''' look in the folder from GetLjwjJ. Returns 0 for an empty name and -1 when the file is
    ''' missing. An existing entry matched on xxkbh, bmc, rqsj and the name without case only has
    ''' Rectime refreshed. Otherwise an entry is inserted with the file's last write time and wjcc
    ''' set to 0.
    ''' </summary>
    Private Shared Function OpenFjAdd(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView, ByVal cFileName As String) As Integer
        Const cTbName As String = "OpenFj"
        Dim nEffeRowNu As Integer = -1
        Dim cPassword As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim nXxkbh As Integer = oWj8RowV("xxkbh")
        Dim cBmc As String = oWj1Row("bmc").ToString().Trim()
        Dim cRqsj As String = oWj1Row("rqsj").ToString().Trim()

        Dim nWjcc As Integer = 0
        If cFileName.Length = 0 Then Return 0

        Dim cTmpTbNa As String
        Dim cLjwjJ As String
        If IsWebPath(oWj8RowV("xxklj")) Then
            cLjwjJ = shaDataConllPath & "/TempWebModify/" & cRqsj & "/" & cFileName
        Else
            cLjwjJ = GetLjwjJ(oWj8RowV, cBmc, cRqsj) & "/" & cFileName
        End If
        If Not System.IO.File.Exists(cLjwjJ) Then Return -1
        Dim cXgrq As Date = System.IO.File.GetLastWriteTime(cLjwjJ)
        cTmpTbNa = cFileName.ToUpper()
        Dim rect_time As Date = Now

        Dim cCommandStr As String = "Select Uniquekey From " & cTbName & " Where xxkbh=" & nXxkbh.ToString() & " and bmc='" & Replace(cBmc, "'", "''") _
            & "' and rqsj='" & Replace(cRqsj, "'", "''") & "' and UPPER(wjmc)='" & Replace(cTmpTbNa, "'", "''") & "'"
        ' A missing entry yields Nothing, which takes the insert branch.
        Dim cUniqueKey As String = GetJlScalar(cCommandStr)
        If cUniqueKey IsNot Nothing AndAlso cUniqueKey.Length > 0 Then
            cCommandStr = "Update OpenFj Set Rectime='" & DateToStr_s(rect_time) & "' Where Uniquekey='" & cUniqueKey & "'"
            nEffeRowNu = ChangeJlTable(cCommandStr)
        Else
            ' The name is kept as it is (matched above without case): modCheckOpenFj opens the file by it.
            cUniqueKey = UniqueStr()
            cCommandStr = "Insert into OpenFj (xxkbh, bmc, rqsj, wjmc, xgrq, wjcc, UniqueKey, Rectime) Values (" _
                & nXxkbh.ToString() & ", '" & Replace(cBmc, "'", "''") & "', '" & Replace(cRqsj, "'", "''") & "', '" & Replace(cFileName, "'", "''") & "', '" & DateToStr_s(cXgrq) & "', " _
                & nWjcc.ToString() & ", '" & cUniqueKey & "', '" & DateToStr_s(rect_time) & "')"
            nEffeRowNu = ChangeJlTable(cCommandStr)
        End If
        Return nEffeRowNu
    End Function
#End Region
#Region " --往““数据表””中添加记录 'AddReco_Sq'，一个““表单1””和所对应的多个““缩略图1”” "
    ''' <summary>
    ''' The Where 1=2 query returns no rows, only the table's columns. If the table cannot be read,
    ''' it is created with the first view row's bmc, and any error from creation is shown before
    ''' returning 0. Each view row is then inserted, and its filenames value is written separately.
    ''' Returns the view count, whatever the individual inserts reported.
    ''' </summary>
    Public Shared Function AddReco_Sq(ByVal oWj8RowV As DataRowView, ByVal oWj1View As DataView) As Integer
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then Return 0

        Dim nEffeRowNu As Integer
        Dim cTbName As String = "wj1_" & oWj8RowV("xxkbh").ToString()
        Dim cCommandStr As String = "Select * From " & cTbName & " Where 1=2"
        Dim oTabl_wj1 As DataTable = GetJlTable(cTbName, cCommandStr)
        If oTabl_wj1 Is Nothing Then
            Dim cThisBmc As String = oWj1View(0)("bmc").Trim()
            Dim cInefCau As String = CreaTb_sq(oWj8RowV, cThisBmc)
            If cInefCau <> "" Then
                MessageBox.Show("创建‘标签’表有误！" & vbCrLf & cInefCau, "提示 --claDatumBusi.AddReco_Sq", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
            ' The table is read again so its new columns are available to Wj1NewRow.
            oTabl_wj1 = GetJlTable(cTbName, cCommandStr)
        End If

        ' One row is reused for every insert, and each RowDataCopy overwrites it, leaving out
        ' WJZY.
        Dim oWjzyRow As DataRow = dllLihe_cj.DataBase.Wj1NewRow(oTabl_wj1, "")
        Dim cWjzyFdSt As String = "WJZY,"
        Dim nViewCount As Integer = oWj1View.Count
        Dim cThisrqsj As String
        For nInd As Integer = 0 To nViewCount - 1
            Dim oWjzyRowView As DataRowView = oWj1View(nInd)
            dllLihe_cj.DataBase.RowDataCopy(oWjzyRow, oWjzyRowView.Row, cWjzyFdSt)
            cThisrqsj = oWjzyRow("rqsj").ToString().Trim()

            ' Lists the columns left out of the INSERT. filenames is written afterwards as a bound
            ' parameter.
            Dim nFilenamesIsAloneCf As Object = ",wjzy,filenames,"
            cCommandStr = "Insert Into " & cTbName & " " & dllLihe_cj.DataBase.InsertFdValExpe(oWjzyRow, nFilenamesIsAloneCf)
            nEffeRowNu = ChangeJlTable(cCommandStr)

            If nEffeRowNu > 0 Then
                Dim oFilenames As Object = oWjzyRow("filenames")
                If nEffeRowNu > 0 AndAlso oFilenames.Length > 0 Then
                    ' rqsj identifies the just-inserted row, so every row in the table with the
                    ' same rqsj receives these filenames.
                    cCommandStr = "Update " & cTbName & " Set filenames= ? Where rqsj='" & Replace(cThisrqsj, "'", "''") & "'"
                    nEffeRowNu = ChangeJlTable(cCommandStr, oFilenames)
                End If
            End If
        Next
        Return nViewCount
    End Function
#End Region
End Class
