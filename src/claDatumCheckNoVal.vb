' Checks whether a field value, or a pair of field values, already exists in a Wj1_ table before a
' record is kept, and shows an error box when it does. The public functions unpack the caller's
' arrays, and the private ones compose a Top (1) query and hand it to claDatumBusi.GetXmTbScalar
' with the caller's row, reading a Nothing result as no conflict. For bmc "001" the single-field
' check fans out over the tables listed in the row's xxkbh view.
Imports dllLihe_cj
Imports System.Windows.Forms

Public Class claDatumCheckNoVal
    ''' <summary>
    ''' aVal1 holds the value at index 0, the column name at index 1 and an optional label at index
    ''' 2. All three indexes are read unconditionally, so the array needs at least three elements.
    ''' Returns True when no conflicting row is found.
    ''' </summary>
    Public Shared Function z_CheckNoVal1(ByVal oWj8RowV As DataRowView, _
                                  ByVal cBmc As String, _
                                  ByVal aVal1() As String, _
                                  ByVal cRqsj As String _
                                 ) As Boolean
        Dim cZdVal1, cZdmc2, cZdVal2 As String
        cZdVal1 = aVal1(0)
        cZdVal2 = aVal1(1)
        cZdmc2 = aVal1(2)

        Dim lReturn As Boolean = True
        ' For "001", each trimmed bmc in the xxkbh view is checked in view order, skipping "001"
        ' and "998". An empty view leaves lReturn True. For example, with bmc values 001, 002 and
        ' 003, Wj1_002 is queried first, and Wj1_003 only if 002 had no match.
        If cBmc = "001" Then
            Dim oWj5View As DataView = modXxkCMStripAcce.GetWj5View(oWj8RowV("xxkbh"))
            Dim oWj5RowV As DataRowView
            For Each oWj5RowV In oWj5View
                Dim cVcbm As String = oWj5RowV("bmc").Trim
                If cVcbm = "001" OrElse cVcbm = "998" Then Continue For
                lReturn = z_CheckNoExit1(oWj8RowV, cVcbm, cZdVal1, cZdVal2, cRqsj)
                If Not lReturn Then Exit For
            Next
        Else
            lReturn = z_CheckNoExit1(oWj8RowV, cBmc, cZdVal1, cZdVal2, cRqsj)
        End If

        If Not lReturn Then
            ' The label and its full-width colon are prefixed only when the label is non-empty.
            Dim cAppendMsg As String = If(cZdmc2 IsNot Nothing AndAlso cZdmc2 <> "", cZdmc2 & "：", "")
            MessageBox.Show(cAppendMsg & cZdVal1 & _
                            vbCrLf & "数据库中已有该值，并有唯一性要求！，故须变更。", _
                           "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return lReturn
    End Function
    ''' <summary>
    ''' Both columns must match in the same row to count as a duplicate. Only the table for cBmc is
    ''' searched, with no "001" fan-out. In each array, index 0 is the value, index 1 the column and
    ''' index 2 the label shown in the message.
    ''' </summary>
    Public Shared Function z_CheckNoVal2(ByVal oWj8RowV As DataRowView, _
                                  ByVal cBmc As String, _
                                  ByVal aVal1() As String, _
                                  ByVal aVal2() As String, _
                                  ByVal cRqsj As String _
                                 ) As Boolean
        Dim lReturn As Boolean = True
        lReturn = z_CheckNoExit2(oWj8RowV, cBmc, aVal1(0), aVal2(0), aVal1(1), aVal2(1), cRqsj)
        If Not lReturn Then
            MessageBox.Show("在数据库中，已有‘" + aVal1(2) + "’+‘" + aVal2(2) + _
                            "’（= """ + aVal1(0) + """ + """ + aVal2(0) + """）相同的记录，不能重复添加！。", _
                            "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return lReturn
    End Function
    Private Shared Function z_CheckNoExit1(ByVal oWj8RowV As DataRowView, _
                                    ByVal cBmc As String, _
                                    ByVal cZdVal As String, _
                                    ByVal cZdmc As String, _
                                    ByVal cRqsj As String _
                                   ) As Boolean
        Dim oScalar As String, cGetNo As String
        Dim cWhere1 As String, cWhere2, cSqlComm, cTbName As String
        cTbName = "Wj1_" + cBmc
        cWhere2 = "Top (1) " : cSqlComm = "Select " + cWhere2 + cZdmc + _
                                     " From " + cTbName

        ' Single quotes in the value and in cRqsj are doubled, so they stay inside the string
        ' literals. A row whose rqsj equals cRqsj is not counted. With column bh, value O'K and
        ' bmc 002, the text becomes Select Top (1) bh From Wj1_002 Where bh='O''K' AND rqsj<>'…'
        ' AND wjfl<>'zzzzzz'.
        cWhere1 = " Where " + cZdmc + "='" + Replace(cZdVal, "'", "''") + _
                  "' AND rqsj<>'" + Replace(cRqsj, "'", "''") + _
                  "' AND wjfl<>'zzzzzz'"
        cGetNo = cSqlComm + cWhere1
        oScalar = claDatumBusi.GetXmTbScalar(oWj8RowV, cGetNo)

        ' Any non-Nothing result means a matching row exists, so the check fails.
        If oScalar Is Nothing Then Return True
        Return False
    End Function
    Private Shared Function z_CheckNoExit2(ByVal oWj8RowV As DataRowView, _
                                    ByVal cBmc As String, _
                                    ByVal cZdVal1 As String, _
                                    ByVal cZdVal2 As String, _
                                    ByVal cZdmc1 As String, _
                                    ByVal cZdmc2 As String, _
                                    ByVal cRqsj As String _
                                   ) As Boolean
        Dim oScalar As String, cGetNo As String
        Dim cWhere1 As String, cWhere2, cSqlComm, cTbName As String
        cTbName = "Wj1_" + cBmc
        cWhere2 = "Top (1) " : cSqlComm = "Select " + cWhere2 + cZdmc1 + _
                                     " From " + cTbName

        ' Same query shape as z_CheckNoExit1, with a second column condition joined by AND.
        cWhere1 = " Where " + cZdmc1 + "='" + Replace(cZdVal1, "'", "''") + _
                  "' AND " + cZdmc2 + "='" + Replace(cZdVal2, "'", "''") + _
                  "' AND rqsj<>'" + Replace(cRqsj, "'", "''") + _
                  "' AND wjfl<>'zzzzzz'"
        cGetNo = cSqlComm + cWhere1
        oScalar = claDatumBusi.GetXmTbScalar(oWj8RowV, cGetNo)
        If oScalar Is Nothing Then Return True
        Return False
    End Function
End Class
