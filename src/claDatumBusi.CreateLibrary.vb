' Creates new information databases from a template folder and a sample database, and handles
' related server and registration work for a database described by a row. In each method the row
' is first resolved into a password (z_GetXxkMM), path parts (SplitXxkLj) and connection
' parameters (XxkConnPara_jh), and the work is then handed to a DatumBusin object built on the
' row's cUrlDatumFile. CreateXxk copies the template files and then sends the database type to
' CreateXxk_m (SQL Server) or CreateXxk_s (SQL Server CE). Each of these opens the new database
' and fills its base tables from the sample through CopyXxkSetTb_m or CopyXxkSetTb_s. RegiCheck
' asks DatumBusin whether the database is unregistered or full, and RegiNote turns that answer
' into a dialog that also shows the identification code read through GetServ_Sbm and GetServPara.
' Most methods report success with an empty string and failure with message text.
Option Strict Off
Option Explicit On

Imports dllLihe_cj
Imports dllLihe_cj.Enums
Imports dllLihe_cj2
Imports System.Data.SqlClient

Imports System.Data.SqlServerCe
Imports System.IO

Partial Public Class claDatumBusi

   ''' <summary>（内部函数，请注意）将附件数据库的颜色处理复制到该信息库（非完整复制）</summary>
   Public Shared Function CopyFltoAllXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
      ' cMm holds the command sent to DatumDealOper; here that command is just the caller's cBmc.
      Dim cMm, cConnPara As String
      Dim cReturn As String = ""
      Dim cMm_da As String
      Dim nXxklj As struXxkLj

      cMm_da = z_GetXxkMM(oWj8RowV)
      nXxklj = SplitXxkLj(oWj8RowV)
      cConnPara = XxkConnPara_jh(oWj8RowV)
      cMm = cBmc
      Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj.cUrlDatumFile)
      ' An empty return means the copy succeeded, and only then is the local Wj2 data rebuilt
      ' below.
      cReturn = objDatumBusin.DatumDealOper(cMm_da, cConnPara, cMm, DatumOperDetail.其它_Wj2_复制附件相关的色)

      If cReturn = "" Then
         '删,加 wj2
         Dim cFlbh As String = oWj8RowV("xxkbh").ToString
         ' The rows are removed by this row's xxkbh, not by cBmc, and the quote doubling keeps the
         ' value inside the SQL literal.
         cMm = "Delete From Wj2 Where bmc='" & Replace(cFlbh, "'", "''") & "'"
         ChangeJlTable(cMm)
         ' The removed Wj2 rows are added back from cBmc, and the backup module's copy runs last,
         ' so it sees the rebuilt Wj2.
         claDatumBusi.AddXmSet_sq(oWj8RowV, cBmc, "Wj2")
         Call modAutoBackup_s.CopyFltoAllXm(oWj8RowV, cBmc)
      End If

      Return cReturn

   End Function

   ''' <summary>信息库附件的操作（目前主要用于rtf导入本信息附件后的复制）</summary>
   Private Shared Function XxkFOpera(ByVal oWj8RowV1 As DataRowView, ByVal cSourceF As String, ByVal oWj8RowV2 As DataRowView, _
                      ByVal cTargetF As String, ByVal nDetail As DatumOperDetail) As String

      ' Any operation code outside the accepted range leaves this marker as the result, so callers
      ' can tell "not handled" apart from a DatumBusin result.
      Dim cReturn As String = "XxkFOpera__No"
      ' Only operation codes 23 to 26 inclusive are passed on; for example, 22 or 27 return the
      ' marker without touching either database.
      If nDetail >= 23 AndAlso nDetail <= 26 Then
         Dim cMm_da1, cConnPara1 As String
         Dim cMm_da2, cConnPara2 As String

         cMm_da1 = z_GetXxkMM(oWj8RowV1)
         Dim nXxklj1 As struXxkLj = SplitXxkLj(oWj8RowV1)
         cConnPara1 = XxkConnPara_jh(oWj8RowV1)
         cMm_da2 = z_GetXxkMM(oWj8RowV2)
         cConnPara2 = XxkConnPara_jh(oWj8RowV2)
         ' Both source and target are reached through the first row's service address, and the
         ' second row supplies only its password and connection parameters.
         Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj1.cUrlDatumFile)
         cReturn = objDatumBusin.DatumFjToFj(cMm_da1, cConnPara1, cSourceF, cMm_da2, cConnPara2, cTargetF, nDetail)
      End If

      Return cReturn
   End Function

   ''' <summary>创建机构或人员的信息库</summary>
   Public Shared Function CreateXxk(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String

      Dim cReturn As String = ""
      Dim cYbDaPath, cMbPath, cMbDatumLj As String
      cMbDatumLj = oWj8RowV_new("xxklj").ToString.Trim
      ' The template is the _ModXxk folder under the model path for this database type, and it is
      ' copied into the new row's xxklj folder.
      cYbDaPath = modGloba2.Model_Path(CType(oWj8RowV_new("DaType_n"), SjkTYpe)) & "/" & "_ModXxk"
      cMbPath = cMbDatumLj
      cReturn = modFileSystem.FileSysOperation(cYbDaPath, cMbPath, DatumOperDetail.附件操作_复制文件, True)
      ' A failed copy stops here, so no connection is attempted against an incomplete folder.
      If cReturn.Length > 0 Then
         MessageBox.Show(cReturn, "claDatumBusi.CreateXxk --复制模板信息库有误！", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Return cReturn
      End If

      ' For the 机构 type, a Slwl_wj_log.LDF file that came with the template copy is deleted before
      ' the database is opened.
      If oWj8RowV_new("DaType_n") = SjkTYpe.机构 Then
         Dim cLogFile As String = cMbPath & "/" & "Slwl_wj_log.LDF"
         If File.Exists(cLogFile) Then
            File.Delete(cLogFile)
         End If
      End If

      ' The 机构 type uses the SqlConnection path and every other type uses the SqlCeConnection
      ' path, so both branches must keep the same table-copy behaviour.
      If oWj8RowV_new("DaType_n") = SjkTYpe.机构 Then
         cReturn = CreateXxk_m(oWj8RowV_new, oWj8RowV_yb)
      Else
         cReturn = CreateXxk_s(oWj8RowV_new, oWj8RowV_yb)
      End If

      ' Failures from either creation path are shown here as well as returned, so callers receive
      ' the text even when the dialog is dismissed.
      If cReturn.Length > 0 Then
         MessageBox.Show(cReturn, "提示__claDatumBusi.CreateXxk", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If

      Return cReturn

   End Function

   ''' <summary>创建机构信息库</summary>
   ''' <param name="oWj8RowV_new">新信息库</param>
   ''' <param name="oWj8RowV_yb">样板信息库</param>
   ''' <returns>无返回值，则为创建成功</returns>
   Private Shared Function CreateXxk_m(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String

      Dim cReturn As String = ""
      Dim cConnPara As String
      cConnPara = XxkConnPara_jh(oWj8RowV_new)
      ' The Using block closes the new database's connection after the copy, whether or not it
      ' succeeded.
      Using aConn As SqlConnection = DatumDea_m.GetConnectObj(cConnPara)
         Try
            aConn.Open()
            ' Passing 0 skips the account tables, so a new database gets only the base tables from
            ' the sample.
            cReturn = CopyXxkSetTb_m(oWj8RowV_yb, aConn, 0)
         Catch ex As Exception
            ' CopyXxkSetTb_m catches its own exceptions, so this message mainly covers failures to
            ' open the connection.
            cReturn = "claDatumBusi.CreateXxk_m --不能连接数据库！"
         End Try
      End Using

      Return cReturn
   End Function

   ''' <summary>创建信息库时，复制其系统基础数据（注，先不注数据记录数超标的函数）</summary>
   ''' <param name="oWj8RowV_yb">样本信息库</param>
   ''' <param name="ConnObj2">新库的连接</param>
   ''' <param name="nFlag">0，不复制账号数据；1，复制账号数据</param>
   Private Shared Function CopyXxkSetTb_m(ByVal oWj8RowV_yb As DataRowView, ByVal ConnObj2 As SqlConnection, ByVal nFlag As Integer) As String

      Dim cReturn As String = "", cConnPara_yb As String
      Dim cTbName As String
      ' The sample database is read through its own DatumBusin and password, while all writes go
      ' to ConnObj2.
      Dim cMm_da1 As String = z_GetXxkMM(oWj8RowV_yb)
      Dim nRows As Integer
      Dim dataDs_yb As DataSet
      Dim tbData_yb As DataTable

      Dim nXxklj_yb As struXxkLj = SplitXxkLj(oWj8RowV_yb)
      cConnPara_yb = XxkConnPara_jh(oWj8RowV_yb)

      Dim objDatumBusin_yb As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj_yb.cUrlDatumFile)
      Dim cMm As String, tbSort As DataTable
      Dim cSqlComm As String
      Dim tbData3 As DataTable
      Dim cTbName2 As String
      Dim Dr As DataRow

      Try

         ' Account data is copied only when nFlag is 1 or more; YhCode and YhzCode are emptied in
         ' the new database first, and YhzFwqx is appended without a delete.
         If nFlag >= 1 Then
            ''将使用者添加到本单位的信息库
            cTbName = "YhCode"
            cMm = "Delete From " & cTbName
            dllLihe_cj.DatumDea_m.ExeNonQuery(ConnObj2, cMm)
            ' A Nothing result from the sample becomes a Nothing table, and AddFromTable is then
            ' left to report the row count.
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)
            ' An empty YhCode copy aborts the whole copy, jumping past the Catch straight to the
            ' return.
            If nRows <= 0 Then
               tbData_yb = Nothing
               cReturn = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
               GoTo err_Label
            End If
            ''将使用者添加到本单位的信息库
            cTbName = "YhzCode"
            cMm = "Delete From " & cTbName
            dllLihe_cj.DatumDea_m.ExeNonQuery(ConnObj2, cMm)
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)

            ''将使用者添加到本单位的信息库 权限设置
            cTbName = "YhzFwqx"
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)
         End If
         ''wj1b 种类
         cTbName = "wj1b"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)

         ' wj1b is required: zero added rows abort with a message, while the row counts for wj1d,
         ' wj2, wj6 and wj5 are not checked.
         If nRows <= 0 Then
            tbData_yb = Nothing
            cReturn = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
            GoTo err_Label
         End If
         ''wj1d 目录
         cTbName = "wj1d"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)
         ''wj2 子系统
         cTbName = "wj2"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)
         ''wj6 分类
         cTbName = "wj6"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbData_yb)
         cTbName = "wj5"
         ' The wj5 rows are kept in tbSort because they drive the table-creation loop after they
         ' are copied.
         tbData_yb = Nothing
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbSort = Nothing
         Else
            tbSort = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, tbSort)

         cTbName2 = "wj1b"
         ' For each wj5 code, the matching wj1b rows are used to build and run two creation
         ' statements, one from Wj1CreateStr and one from Wj1c_CreateStr. For example, a row with
         ' bmc "12" selects the wj1b rows whose bmc is '12' and runs both statements for "12".
         For Each Dr In tbSort.Rows
            cMm = Dr("bmc").ToString.Trim
            ' Code "998" is skipped, so no tables are created for it.
            If cMm = "998" Then
               Continue For
            End If
            cSqlComm = "Select * From " & cTbName2 & " Where bmc='" & Replace(cMm, "'", "''") & "'"
            tbData3 = dllLihe_cj.DatumDea_m.GetTable(ConnObj2, cSqlComm, cTbName2)
            cSqlComm = DataBase.Wj1CreateStr(tbData3, cMm)
            dllLihe_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSqlComm)
            cSqlComm = dllLihe_cj.DataBase.Wj1c_CreateStr(cMm)
            dllLihe_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSqlComm)

         Next

      Catch ex As Exception
         ' Any exception in the sequence, including one raised partway through the loop, becomes
         ' the returned text; statements already run in the new database stay in place.
         cReturn = ex.Message
      End Try
      tbData_yb = Nothing

err_Label:
      ' Both the GoTo exits and the normal path end here with one return, so an empty cReturn
      ' means every step ran.
      Return cReturn
   End Function

   ''' <summary>创建人员信息库</summary>
   ''' <param name="oWj8RowV_new">新信息库</param>
   ''' <param name="oWj8RowV_yb">样板信息库</param>
   ''' <returns>无返回值，则为创建成功</returns>
   Private Shared Function CreateXxk_s(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String

      Dim cReturn As String = ""
      Dim cConnPara As String
      cConnPara = XxkConnPara_jh(oWj8RowV_new)
      ' This is the same flow as CreateXxk_m, but on a SqlCeConnection through DatumDea_s.
      Using aConn As SqlCeConnection = DatumDea_s.GetConnectObj(cConnPara)
         Try
            aConn.Open()
            ' As in the SQL Server path, flag 0 leaves out the YhCode, YhzCode and YhzFwqx account
            ' tables.
            cReturn = CopyXxkSetTb_s(oWj8RowV_yb, aConn, 0)
         Catch ex As Exception
            cReturn = "claDatumBusi.CreateXxk_s --不能连接数据库！"
         End Try
      End Using

      Return cReturn
   End Function

   ''' <summary>创建信息库时，复制其系统基础数据（注，先不注数据记录数超标的函数）</summary>
   ''' <param name="oWj8RowV_yb">样本信息库</param>
   ''' <param name="ConnObj2">新库的连接</param>
   ''' <param name="nFlag">0，不复制账号数据；1，复制账号数据</param>
   Private Shared Function CopyXxkSetTb_s(ByVal oWj8RowV_yb As DataRowView, ByVal ConnObj2 As SqlCeConnection, ByVal nFlag As Integer) As String

      Dim cReturn As String = "", cConnPara_yb, cMm As String
      Dim cTbName As String
      Dim cMm_da1 As String = z_GetXxkMM(oWj8RowV_yb)
      Dim nRows As Integer
      Dim dataDs_yb As DataSet
      Dim tbData_yb As DataTable

      Dim nXxklj_yb As struXxkLj = SplitXxkLj(oWj8RowV_yb)
      cConnPara_yb = XxkConnPara_jh(oWj8RowV_yb)
      Dim objDatumBusin_yb As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj_yb.cUrlDatumFile)
      Dim cSqlComm As String
      Dim tbSort As DataTable
      Dim tbData3 As DataTable
      Dim cTbName2 As String
      Dim Dr As DataRow

      ' A progress note is written to the MDI thread note area before copying starts; only this
      ' variant does so.
      cMm = vbCrLf & "复制数据库结构 …"
      forThreadMdi.z_AddNote(cMm, True)

      Try
         ' The steps match CopyXxkSetTb_m table for table, so a change to the table list or its
         ' order has to be made in both.
         If nFlag >= 1 Then
            ''将使用者添加到本单位的信息库
            cTbName = "YhCode"
            cMm = "Delete From " & cTbName
            dllLihe_cj.DatumDea_s.ExeNonQuery(ConnObj2, cMm)
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
            If nRows <= 0 Then
               tbData_yb = Nothing
               cReturn = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
               GoTo err_Label
            End If
            ''将使用者添加到本单位的信息库
            cTbName = "YhzCode"
            cMm = "Delete From " & cTbName
            dllLihe_cj.DatumDea_s.ExeNonQuery(ConnObj2, cMm)
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)

            ''将使用者添加到本单位的信息库 权限设置
            cTbName = "YhzFwqx"
            dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
            If dataDs_yb Is Nothing Then
               tbData_yb = Nothing
            Else
               tbData_yb = dataDs_yb.Tables(0)
            End If
            nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
         End If
         ''wj1b 种类
         cTbName = "wj1b"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
         ' wj1b is again the only table whose empty copy stops the process.
         If nRows <= 0 Then
            tbData_yb = Nothing
            cReturn = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
            GoTo err_Label
         End If
         ''wj1d 目录
         cTbName = "wj1d"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
         ''wj2 子系统
         cTbName = "wj2"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
         ''wj6 分类
         cTbName = "wj6"
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbData_yb = Nothing
         Else
            tbData_yb = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbData_yb)
         cTbName = "wj5"
         tbData_yb = Nothing
         dataDs_yb = objDatumBusin_yb.DatumDealAcce_ds(cMm_da1, cConnPara_yb, "", cTbName)
         If dataDs_yb Is Nothing Then
            tbSort = Nothing
         Else
            tbSort = dataDs_yb.Tables(0)
         End If
         nRows = dllLihe_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, tbSort)

         cTbName2 = "wj1b"
         ' The loop reads wj1b back through ConnObj2, so it depends on the wj1b copy above having
         ' written to the new database.
         For Each Dr In tbSort.Rows
            cMm = Dr("bmc").ToString.Trim
            If cMm = "998" Then
               Continue For
            End If
            cSqlComm = "Select * From " & cTbName2 & " Where bmc='" & Replace(cMm, "'", "''") & "'"
            tbData3 = dllLihe_cj.DatumDea_s.GetTable(ConnObj2, cSqlComm, cTbName2)
            cSqlComm = DataBase.Wj1CreateStr(tbData3, cMm)
            dllLihe_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSqlComm)
            cSqlComm = dllLihe_cj.DataBase.Wj1c_CreateStr(cMm)
            dllLihe_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSqlComm)

         Next

      Catch ex As Exception
         cReturn = ex.Message
      End Try
      tbData_yb = Nothing

err_Label:
      Return cReturn
   End Function

#Region "--1--（供服务器用）获取服务器信息库‘信息文件-相关文件’的路径、在服务器的上传路径(已停用--2019.05.19)"
   ''' <summary>（供服务器用）获取服务器信息库‘信息文件-相关文件’的路径（eg.   ~/_modxxk/a1/Slwl_fj/Ljwj_1   ）</summary>
   Public Shared Function GetXmml_down(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String

      ' Without a service address the result is a local path; with one, backslashes become slashes
      ' and the url is put in front. For example, url "U", path "a\b" and cBmc "1" give
      ' "U/a/b/Slwl_fj/Ljwj_1".
      Dim cReturn As String
      Dim nXxklj As struXxkLj = SplitXxkLj(oWj8RowV)
      If nXxklj.cUrlDatumFile = "" Then
         cReturn = nXxklj.cXxkPath & "/Slwl_fj/Ljwj_" & cBmc
      Else
         Dim xPath As String = nXxklj.cXxkPath.Replace("\", "/")
         cReturn = nXxklj.cUrl & "/" & xPath & "/Slwl_fj/Ljwj_" & cBmc
      End If

      Return cReturn
   End Function

   '''<summary>(适用范围：‘服务器’端调用；‘本机管理软件’没有自动同步回‘本地模式’时，不调用)将信息库‘服务器’模式数据同步到‘本地模式’ </summary>
   Public Shared Function ServXxkSyncBack(ByVal oWj8RowV As DataRowView) As Integer

      Dim aNameList() As String

      Dim cMm_da As String = z_GetXxkMM(oWj8RowV)
      Dim cConnPara As String, nXxklj As struXxkLj

      nXxklj = SplitXxkLj(oWj8RowV)
      cConnPara = XxkConnPara_jh(oWj8RowV)

      ' A row with no service address is local only and returns -1 with nothing synchronised.
      If nXxklj.cUrlDatumFile = "" Then
         Return -1 '有误
      End If

      Dim nNum As Integer = 0, cMm As String = ""
      Dim cServPara5 As String, cXxklj As String
      cXxklj = oWj8RowV("xxklj").Trim '指服务器网站的‘信息库路径’
      ' The returned setting is read as a leading digit followed by more text; for example, "2abc"
      ' gives nNum 2 and cMm "abc".
      cServPara5 = GetServPara(cXxklj, ServerPara.是否开启信息库的自动同步)
      If Not cServPara5 Is Nothing AndAlso cServPara5 <> "" Then
         nNum = CInt(Val(cServPara5.Substring(0, 1)))
         If cServPara5.Length > 1 Then
            cMm = cServPara5.Substring(1)
         End If
      End If
      ' Synchronisation runs only when the digit is non-zero and some text follows it; otherwise 0
      ' is returned.
      If nNum = 0 OrElse cMm = "" Then
         Return 0
      End If
      ReDim aNameList(0)
      ' Only the digit is sent to ServerOper as the single name-list entry, and the remaining text
      ' only decides whether the call happens.
      aNameList(0) = nNum.ToString

      Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj.cUrlDatumFile)
      Return objDatumBusin.ServerOper(cMm_da, cConnPara, aNameList, ServerOperDetail.机构到服务器同步数据)

   End Function

   ''' <summary>获取服务器参数信息</summary>
   ''' <param name="cXxklj">信息库路径</param>
   ''' <param name="enServerPara">参数种类</param>
   Public Shared Function GetServPara(ByVal cXxklj As String, ByVal enServerPara As dllLihe_cj.Enums.ServerPara) As Object

      ' This overload passes an empty cPara1, which the main overload replaces for the path-based
      ' parameter kinds.
      Return GetServPara(cXxklj, enServerPara, "")

   End Function

   ''' <summary>
   ''' 获取服务器参数信息
   ''' </summary>
   ''' <param name="cXxklj">信息库路径</param>
   ''' <param name="enServerPara">参数种类</param>
   ''' <param name="cPara1">一些获参参数1</param>
   Public Shared Function GetServPara(ByVal cXxklj As String, ByVal enServerPara As dllLihe_cj.Enums.ServerPara, ByVal cPara1 As String) As Object

      Dim nXxklj As struXxkLj = SplitXxkLj_a(cXxklj)
      Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj.cUrlDatumFile)
      ' For these four kinds, the parameter is always this database's own path, and a database
      ' with no service address yields Nothing without a server call.
      If enServerPara = ServerPara.网站机构数据库存放的相对路径 OrElse _
         enServerPara = ServerPara.网站机构信息库存放的相对路径 OrElse _
         enServerPara = ServerPara.是否开启信息库的自动同步 OrElse _
         enServerPara = ServerPara.自动同步的设置 Then
         If nXxklj.cUrlDatumFile = "" Then
            Return Nothing
         End If
         cPara1 = nXxklj.cXxkPath '用当前系统路径
      End If
      ' Other kinds pass the caller's cPara1 through unchanged to the server.
      Return objDatumBusin.ServerPara(enServerPara, cPara1)

   End Function

   ''' <summary>
   ''' Unlike GetServPara, this takes the service address directly and returns Nothing unless
   ''' modLiheJudge.IsWebPath accepts it.
   ''' </summary>
   Public Shared Function GetServPara2(ByVal cUrlDatumFile As String, ByVal enServerPara As Enums.ServerPara, ByVal cPara1 As String) As Object
      If Not modLiheJudge.IsWebPath(cUrlDatumFile) Then
         Return Nothing '非 http 路径
      End If
      Dim objDatumBusin As New DatumBusin.DatumBusin(cUrlDatumFile)
      Return objDatumBusin.ServerPara(enServerPara, cPara1)

   End Function

   ''' <summary>获取服务器信息库‘识别码’(即Sbm1)</summary>
   Private Shared Function GetServ_Sbm(ByVal cXxklj As String) As String

      Dim Sbm As String = Nothing
      ' The server answer is expected to hold the identification code to the left of the "~,~"
      ' separator; an empty or Nothing answer leaves Sbm as Nothing.
      Dim cServ_Sbm As String = CType(GetServPara(cXxklj, ServerPara.信息库的识别码和到期日), String)
      If Not cServ_Sbm Is Nothing AndAlso cServ_Sbm <> "" Then
         Sbm = dllCommon_cj.namStrings.GetFgfLeft(cServ_Sbm, "~,~")
      End If

      Return Sbm

   End Function

   ''' <summary>网站机构的‘软件密码、注册号码’--注册软件，并匹配相应的注册号码'cSbm'后，返回其对应的注册号码</summary>
   ''' <param name="cSbm">识别码</param>
   ''' <param name="cRjmm">软件密码（指wj1表ID为 002 的软件密码）</param>
   ''' <returns>注册号码（若为空，则表明机构的‘软件密码’或注册号码没通过验证）</returns>
   Public Shared Function RegistMm_zc(ByVal cSbm As String, ByVal cRjmm As String, ByVal oWj8RowV As DataRowView) As String

      ' Every failure result starts with "--NO", so callers can tell a registration number from an
      ' error by that prefix.
      If cSbm = "" Then
         Return "--NO‘识别码’不能为空值！"
      End If

      Dim cReturn As String, cConnPara As String, cMm As String
      Dim x As String = "1900-01-01"

      Dim cMm_mb As String, cJgmc As String
      Dim nXxklj As struXxkLj = SplitXxkLj(oWj8RowV)
      cConnPara = XxkConnPara_jh(oWj8RowV)
      ' The row for the given software password is looked up; wj1_c02 holds the identification
      ' code already stored against it and wj1_c03 holds its registration number.
      cMm = "Select wj1_c02, wj1_c03 From wj1_002 Where wj1_c01='" & Replace(cRjmm, "'", "''") & "'"
      cMm_mb = "wj1_002"
      Dim tbData As DataTable = claDatumBusi.CreaTable(x, cConnPara, nXxklj.cUrlDatumFile, cMm, cMm_mb)
      cReturn = "" : cJgmc = ""
      ' Nothing means the lookup could not reach the database, and no rows means the software
      ' password is unknown.
      If tbData Is Nothing Then
         cReturn = "网络不通，或‘注册网址’有误！"
      ElseIf tbData.Rows.Count = 0 Then
         cReturn = "‘软件密码’有误！" '即所谓的‘软件序列号’有误！"
      Else
         Dim Dr As DataRow = tbData.Rows(0), cSbm_a As String
         cSbm_a = Dr("wj1_c02").ToString.Trim
         ' An empty stored code means the password has not been used yet, so the number is derived
         ' from cSbm and written back together with the website domain.
         If cSbm_a = "" Then '尚没向服务器申请注册号码
            cJgmc = z_GetZcHm(cSbm, cRjmm) '由‘识别码’得到了‘注册号码’
            ' z_GetZcHm returns empty for a badly formed identification code, and that result
            ' becomes a format error.
            If cJgmc = "" Then
               cReturn = "识别码（" & cSbm & "）格式有误！"
            Else
               Dim cLjlj As String = oWj8RowV("xxklj").ToString.Trim
               Dim cWebSite As String = CType(GetServPara(cLjlj, ServerPara.信息中心的域名), String)
               ' Without the domain, nothing is updated; cJgmc is already set, however, so the
               ' derived number is still returned.
               If cWebSite Is Nothing Then
                  cReturn = "网络不通！"
               Else
                  Dim cJlmm As String, nReturn As Integer
                  cJlmm = "wj1_c02='" & Replace(cSbm, "'", "''") & _
                        "', wj1_c03='" & Replace(cJgmc, "'", "''") & "', wj1_t02='" & Replace(cWebSite, "'", "''") & _
                              "', wj1mtime='" & Replace(cWebSite, "'", "''") & "'"

                  cMm = "Update wj1_002 Set " & cJlmm & " Where wj1_c01='" & Replace(cRjmm, "'", "''") & "'"

                  Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj.cUrlDatumFile)
                  ' The update result is not checked, and the derived number is returned either
                  ' way.
                  nReturn = objDatumBusin.DatumDealOper(x, cConnPara, cMm, DatumOperDetail.其它_其它_更新数据)
               End If
            End If
         ElseIf cSbm_a = cSbm Then '已受到注册号码
            cJgmc = Dr("wj1_c03").ToString.Trim
         Else '已被其它设备注册了
            ' A different stored code means the password is bound to another machine, so
            ' registration is refused.
            cReturn = "该‘软件密码’已经被其它电脑用于注册了，不能重复注册！"
         End If
      End If
      Dim cReturn2 As String
      ' The outcome depends only on whether a registration number was found, and cReturn supplies
      ' the error text after the "--NO" prefix.
      If cJgmc = "" Then
         cReturn2 = "--NO" & cReturn
      Else
         cReturn2 = cJgmc
      End If

      Return cReturn2
   End Function

   ''' <summary>由‘识别码（cSbm）’得到‘注册号码’</summary>
   ''' <param name="cSbm">识别码</param>
   ''' <param name="cRjmm">软件密码，即软件的序列号</param>
   ''' <returns>注册号码</returns>
   Private Shared Function z_GetZcHm(ByVal cSbm As String, ByVal cRjmm As String) As String
      '//**************************************************************
      '//  职能：由‘识别码（cSbm）’得到‘注册号码’。
      '//  参数：cSbm－识别码；cRjmm－软件的序列号。
      '//  返回：‘注册号码’
      '//**************************************************************
      Dim cReturn As String = "", cZsz As String, cZsz0 As String
      ' The code must be exactly 8 characters and must not evaluate to 0, so "00000000" or an
      ' 8-letter string returns empty.
      If Val(cSbm) = 0 OrElse Len(cSbm) <> 8 Then
         Return ""
      End If
      Dim n As Integer = 1
      Dim cLs As String = "", cMm As String, n_Max As Integer
      ' Only the first 7 characters are used: the first is the base n_Max, and each of the next 6
      ' digits becomes the non-negative difference from it modulo 10.
      cZsz = Left(cSbm, 7) '获取左边的7位
      cZsz0 = ""
      n_Max = CInt(Val(Left(cZsz, 1)))
      For i As Integer = 1 To Len(cZsz) - 1
         n = CInt(Val(cZsz.Substring(i, 1)))
         ' This step is worked through for "31572940": the base is 3, and the digits 1, 5, 7, 2,
         ' 9, 4 map to 8, 2, 4, 9, 6, 1. The result is therefore cRjmm followed by "824961", and
         ' the eighth character never affects it.
         cMm = CStr(IIf(n >= n_Max, (n - n_Max), (n + 10 - n_Max)))
         cZsz0 &= cMm
      Next i
      cLs &= cZsz0
      cReturn = cRjmm & cLs

      Return cReturn
   End Function

#End Region


#Region "--2--信息库的流量设置（已停用--2019.05.19）"
   ''' <summary>得到信息库在服务器上的相对路径</summary>
   Private Shared Function z_XxkRelaPath(ByVal stXxkLj As struXxkLj) As String

      Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
      ' A Nothing answer from the server is normalised to an empty string, so callers can
      ' concatenate the result without a null check.
      Dim cXxkRelaPath As String = objDatumBusin.ServerPara(ServerPara.信息库在服务器上的相对路径, "")
      If cXxkRelaPath Is Nothing Then
         cXxkRelaPath = ""
      End If

      Return cXxkRelaPath
   End Function

#End Region

#Region "--3--（改进--2019.04.28）网站机构的注册验证，不予注册时的上限设置和注册提示"

   ''' <summary>在添加信息时，检查是否满额（指数据记录数）的“已注册”设置，以及不予注册时的上限设置</summary>
   ''' <param name="oWj8RowV">信息库（‘本地模式’或‘服务器’模式）</param>
   ''' <returns>工作流检查代号</returns>
   Public Shared Function RegiCheck(ByVal oWj8RowV As DataRowView) As Enums.XxkIsFull
      Dim cConnPara As String, cMm As String, cMm_da As String
      Dim nXxklj As struXxkLj = SplitXxkLj(oWj8RowV)
      Dim nIsFull As Enums.XxkIsFull
      cMm_da = z_GetXxkMM(oWj8RowV)
      cConnPara = XxkConnPara_jh(oWj8RowV)
      Dim objDatumBusin As New dllLihe_cj.DatumBusin.DatumBusin(nXxklj.cUrlDatumFile)

      cMm = ""
      ' The whole check runs in DatumBusin with an empty command; the integer it returns is cast
      ' to the XxkIsFull states.
      nIsFull = CType(objDatumBusin.DatumDealOper(cMm_da, cConnPara, cMm, DatumOperDetail.其它_其它_综合用判别信息库是否注册或满额), Enums.XxkIsFull)
      ' Only positive states lead to a dialog, and the state is returned either way so the caller
      ' can decide whether adding data may continue.
      If nIsFull > 0 Then
         Call RegiNote(oWj8RowV, nIsFull)
      End If

      Return nIsFull

   End Function

   '''<summary>显示"某信息库是否满额或者已注册或没注册"的消息</summary>
   Public Shared Sub RegiNote(ByVal oWj8RowV As DataRowView, ByVal nXxkIsFull As Enums.XxkIsFull)
      Dim cMm As String, cMm_da As String, bIsUpper As Boolean
      Dim nXxklj As struXxkLj = SplitXxkLj(oWj8RowV)
      cMm_da = oWj8RowV("xxkmc").Trim
      cMm = ""

      ' Each of the three handled states has two wordings. With no url the local software is asked
      ' to register; with a url the website is, and bIsUpper is set for the dialog.
      If nXxkIsFull = Enums.XxkIsFull.没注册_不满 Then
         If nXxklj.cUrl = "" Then
            bIsUpper = False
            cMm = "    本软件尚没注册，对管理本地信息库的容量有限制。" & vbCrLf & _
                  "信息库 ‘" & cMm_da & "’ 的数据记录数已接近‘限定容量’，当记录数达到‘限定容量’时，就不能再添加新数据了，请及早注册本软件！（注册后，信息库容量无限制）。"
         Else
            bIsUpper = True
            cMm = "    信息库 ‘" & cMm_da & "’ 的网站（" & nXxklj.cUrl & "）没有注册，对网站管理的信息库容量有限制，当记录数达到‘限定容量’时，就不能再添加新数据了，请及早将该网站注册！。"
         End If
      ElseIf nXxkIsFull = Enums.XxkIsFull.没注册_已满 Then
         If nXxklj.cUrl = "" Then
            bIsUpper = False
            ' The limit of 1000 records appears only in this message text; the actual check is
            ' made in DatumBusin.
            cMm = "    本地信息库 ‘" & cMm_da & "’ 数据记录数已满 " & (1000).ToString & "，不能再添加新数据了！" & vbCrLf & _
                  "本软件注册后，就无此限制了。"
         Else
            bIsUpper = True
            cMm = "    信息库 ‘" & cMm_da & "’ 的网站（" & nXxklj.cUrl & "）没有注册，该信息库数据记录数已满 " & (1000).ToString & "，不能再添加新数据了！" & vbCrLf & _
                  "将该网站注册后，就无此限制了。"
         End If
      ElseIf nXxkIsFull = Enums.XxkIsFull.没注册_过大 Then
         If nXxklj.cUrl = "" Then
            bIsUpper = False
            cMm = "    本软件尚没注册，对管理本地信息库的容量有限制。" & vbCrLf & _
                  "信息库 ‘" & cMm_da & "’ 的数据量较大，需软件注册后才能调用！ " & vbCrLf & _
                  "本软件注册后，就无此限制了。"
         Else
            bIsUpper = True
            cMm = "    信息库 ‘" & cMm_da & "’ 的网站（" & nXxklj.cUrl & "）没有注册，对网站管理的信息库容量有限制。" & vbCrLf & _
                  "信息库 ‘" & cMm_da & "’ 的数据量较大，需将该网站注册，然后才能调用！"
         End If
      End If

      ' Any other state leaves cMm empty, so no dialog is shown.
      If cMm <> "" Then
         ' The identification code comes from the server parameter through GetServ_Sbm and may be
         ' Nothing, which then appears as empty text in the message.
         Dim cSbm As String = claDatumBusi.GetServ_Sbm(oWj8RowV("xxklj"))
         If nXxklj.cUrl = "" Then
            cMm &= vbCrLf & vbCrLf & "本软件的识别码是：" & cSbm
         Else
            cMm &= vbCrLf & vbCrLf & "网站服务器的识别码是：" & cSbm
         End If
         ' The prompt is forced topmost and shown modally, so the caller waits until the user
         ' closes it.
         Dim fMessage As New forRegPrompt(cMm, bIsUpper)
         fMessage.TopMost = True
         fMessage.ShowDialog()
      End If

   End Sub

#End Region

End Class
