' Holds two helpers for archiving into an information library. One builds a display name from the
' library, project and category names through the library's context-menu strip. The other refuses
' batch entries of more than 1000 records in a library whose Tmp_nXxkFull flag is set.
Imports dllLihe_cj.modLiheJudge



Imports dllCommon_cj.namArrays
Imports dllLihe_cj
Imports System.Data


'3.22.01009
Public Class modFilesIn
  '获取 信息库的名称
  Public Shared Function z_GetXxkFlName( _
        ByVal oWj8RowV0 As DataRowView, _
        ByVal cBmc0 As String, _
        ByVal cWjfl0 As String, _
        ByVal HoldWjfl As Boolean _
      ) As String

    Dim cBmcName As String = ""
    Dim cXxkName As String
    Dim cXmName As String
    Dim cWjflName As String
    Dim oCMSelectStrip As modXxkCMStripCrea.claXmFlCMStrip

    cXxkName = oWj8RowV0.Item("xxkmc")
    cXmName = Nothing
    cWjflName = Nothing

    oCMSelectStrip = modXxkCMStripAcce.GetXmFlCMStrip(oWj8RowV0.Item("xxkbh"))

    ' Without a strip, only the library name is returned. With one, the result is "library
    ' →project", followed by " →category" unless HoldWjfl is True or no category name is found.
    If Not oCMSelectStrip Is Nothing Then
      cXmName = modXxkCMStripAcce.GetXmName(oCMSelectStrip, cBmc0, 1)
      If Not HoldWjfl Then cWjflName = modXxkCMStripAcce.GetWjflName(oCMSelectStrip, cBmc0, cWjfl0)
    End If

    cBmcName = cXxkName
    If Not cXmName Is Nothing Then
      cBmcName = cBmcName & " →" & cXmName
      If Not cWjflName Is Nothing Then
        cBmcName = cBmcName & " →" & cWjflName
      End If
    End If

    Return cBmcName

  End Function


  '判断是否可以批量归档 nRecCount
  Public Shared Function z_CanBatchAdd( _
        ByVal oWj8RowV As DataRowView, _
        ByVal nRecCount As Integer _
        ) As Boolean
    Dim cTmp1, cMsgTxt As String

    ' The limit applies only when Tmp_nXxkFull is non-null and at least 0 and the count exceeds
    ' 1000; for example, 1000 records pass and 1001 are refused. DBNull or a negative flag means
    ' no limit.
    If Not oWj8RowV.Item("Tmp_nXxkFull") Is DBNull.Value AndAlso _
        oWj8RowV.Item("Tmp_nXxkFull") >= 0 AndAlso _
        nRecCount > 1000 Then

      ' The message names the web service for web-path libraries and the program itself for all
      ' others.
      If IsWebPath(oWj8RowV("xxklj")) Then
        cTmp1 = "目标信息库的‘恒通Web服务’网站尚未注册，"
      Else
        cTmp1 = "本软件尚未注册，"
      End If

      cMsgTxt = "该信息库只能管理 " & (1000).ToString & "条记录。" & _
                  "当前要批量录入的记录数已经超过此限制！。"
      MessageBox.Show(cTmp1 & cMsgTxt & vbCrLf & _
                  "注册后就无此限制了。", _
                  "提示", _
                  MessageBoxButtons.OK, _
                  MessageBoxIcon.Exclamation)
      Return False

    End If

    Return True
  End Function


End Class
