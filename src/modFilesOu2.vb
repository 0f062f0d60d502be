' Names and manages report templates stored as .xls files. A template number maps to a fixed file
' name, and a template name maps to a file in a temporary folder. Renaming a template renames its
' file there. New template rows get the next free number and a default name, and name uniqueness
' is checked against the template table.
Imports dllCommon_cj.namFiles
Imports System.IO
Imports System.Data
Imports dllLihe_cj
Imports dllCommon_cj.namXls2k3
Imports dllCommon_cj.namDates
Imports dllLihe_cj.Enums
Public Class modFilesOu2

  '获取 样板 内容 的 Excel 格式文件名
  Public Shared Function z_GetYbName( _
      ByVal nYbbh As Integer _
      ) As String
    ' For example, template number 5 gives "ReportMod_5.xls".
    Return "ReportMod_" & nYbbh.ToString & ".xls"
  End Function


  '获取 输出的 样板 内容 的文件名
  Public Shared Function z_GetTempYbFile( _
      ByVal cYbTmpPath As String, _
      ByVal cYbmc As String _
      ) As String
    Return cYbTmpPath & "/" & cYbmc & ".xls"
  End Function


  '检查 样板名称
  '1.检查文件名称的合法性
  '2.改名
  '3.已存在判断。
  Public Shared Function z_YbmcChange( _
      ByVal cYbmc_new As String, _
      ByVal cYbmc_old As String, _
      ByVal cYbTmpPath As String _
     ) As Boolean
    Dim cYbFileNa_old, cYbFileNa_new As String, cYbFileNaNe_ts As String
    Dim cErrMsg As String


    ' Only an invalid new name returns False. A failed rename shows a message but still returns
    ' True, and no rename is attempted when the old file does not exist.
    If Not dllCommon_cj.namFiles.FNameOk(cYbmc_new, 0, True) Then Return False

    If cYbmc_old <> cYbmc_new Then

      cYbFileNa_old = z_GetTempYbFile(cYbTmpPath, cYbmc_old)
      cYbFileNa_new = z_GetTempYbFile(cYbTmpPath, cYbmc_new)

      ' The rename operation is given only the new file name, not its full path.
      cYbFileNaNe_ts = Path.GetFileName(cYbFileNa_new)

      If File.Exists(cYbFileNa_old) Then
        cErrMsg = modFileSystem.FileSysOperation(cYbFileNa_old, cYbFileNaNe_ts, DatumOperDetail.Renamee, False)
        If Not cErrMsg = "" Then
          MessageBox.Show("改名操作无效！" & vbCrLf & cErrMsg, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      End If
    End If
    Return True
  End Function

  Public Shared Function z_IsOk_Ybmc( _
        ByVal oWj1dView As DataView, _
        ByVal cYbmc As String, _
        ByVal nFlag As Integer _
        ) As Boolean
    Dim cWhere As String
    Dim kRows() As DataRow

    cWhere = "ybmc='" & Replace(cYbmc, "'", "''") & "'"
    kRows = oWj1dView.Table.Select(cWhere)
    ' nFlag is how many rows may already carry the name, e.g. 1 when the edited row itself holds
    ' it. With one match, nFlag 1 passes and nFlag 0 fails.
    If Not kRows Is Nothing AndAlso kRows.Length > 0 AndAlso kRows.Length > nFlag Then
      MessageBox.Show("当前的‘样板名称’有重名，需更改！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Return False
    End If

    Return True
  End Function

  Public Shared Function z_AddNewRow( _
      ByVal oWj1dView As DataView, _
      ByVal cBmc_ks As String _
      ) As DataRowView
    Dim nIndex As Integer

    Dim oRow As DataRow = oWj1dView.Table.NewRow()
    oRow.Item("bmc") = cBmc_ks
    oRow.Item("ybbh") = z_GetNewYbbh(oWj1dView)

    oRow.Item("ybmc") = "新增样板_" & oRow.Item("ybbh").ToString
    oRow.Item("ybgs") = ""
    oRow.Item("uniquekey") = modUniqueId.UniqueStr()
    oWj1dView.Table.Rows.Add(oRow)

    ' The returned item is the view's last entry, taken to be the row just added.
    nIndex = oWj1dView.Count - 1
    Return oWj1dView.Item(nIndex)

  End Function

  Private Shared Function z_GetNewYbbh( _
      ByVal oWj1dView As DataView _
      ) As Integer
    Dim nYbbh1 As Integer = 1


    ' The new number is one above the highest ybbh in the underlying table; for example, rows
    ' numbered 3 and 7 give 8, and an empty view gives 1.
    If oWj1dView.Count > 0 Then
      Dim oRow As DataRow
      For Each oRow In oWj1dView.Table.Rows
        If oRow.Item("ybbh") >= nYbbh1 Then
          nYbbh1 = oRow.Item("ybbh") + 1
        End If
      Next

    End If

    Return nYbbh1
  End Function

End Class
