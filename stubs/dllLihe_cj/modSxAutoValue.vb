' Stand-in for the maker's library dllLihe_cj: modSxAutoValue (record fields the software fills by itself), written from its callers in StudFiles.
' The reserved fields are those the field editor offers by name (modCMStripCrea): WJ1_C99 用户名称, WJ1_C98 record id (= rqsj),
' WJ1_I01 文件尺寸_KB, WJ1_I99 记录编号, WJ1_T01 生成日期, WJ1_T02 修改日期, WJ1_Tad 添加日期; every other field is ordinary (0).
Namespace dllLihe_cj

    Public Module modSxAutoValue
        Public Enum enuAutoValueSx
            None = 0
            NotSet = 0
            enu_NoValue = 0
            无 = 0
            PasBasic = 0
            CustomText = 0
            YhName = 1          ' WJ1_C99: the user who saved the record
            YhowName = 1
            用户 = 1
            负责人 = 1
            wjc = 1
            enu_Sj = 1
            Rqsj = 2            ' WJ1_C98: the record id
            enu_Rq = 2
            NumZero = 3         ' WJ1_I01: attachment size, 0 until attachments come
            附件的文件内容 = 3
            NumAutoBh = 4       ' WJ1_I99: running number (largest + 1)
            UpperZdh = 4
            TimeCreate = 5      ' WJ1_T01
            TimeModify = 6      ' WJ1_T02, also the latest attachment time
            文件最后修改时间 = 6
            TimeSave = 7        ' WJ1_Tad
            TimeRegi = 8        ' time of a registration (vendor tables); no reserved field here
        End Enum

        Private ReadOnly za_Fields As New Dictionary(Of String, enuAutoValueSx)(StringComparer.OrdinalIgnoreCase) From {
            {"WJ1_C99", enuAutoValueSx.YhName}, {"WJ1_C98", enuAutoValueSx.Rqsj}, {"WJ1_I01", enuAutoValueSx.NumZero},
            {"WJ1_I99", enuAutoValueSx.NumAutoBh}, {"WJ1_T01", enuAutoValueSx.TimeCreate}, {"WJ1_T02", enuAutoValueSx.TimeModify},
            {"WJ1_Tad", enuAutoValueSx.TimeSave}}

        ''' <summary>Auto-value kind of field cZdmc (0 = ordinary field). The caption cSxmc does not change it.</summary>
        Public Function GetEnuValue(ByVal cSxmc As String, ByVal cZdmc As String) As enuAutoValueSx
            Return GetEnuValue(cZdmc)
        End Function
        Public Function GetEnuValue(ByVal cZdmc As String) As enuAutoValueSx
            Dim eKind As enuAutoValueSx
            Return If(za_Fields.TryGetValue(Trim(cZdmc), eKind), eKind, enuAutoValueSx.None)
        End Function

        ''' <summary>
        ''' The field that carries kind enKind ("" if none); with a field dictionary (wj1b view) only when the
        ''' table has that field. Kinds without a reserved field (e.g. 21, 32) give "".
        ''' </summary>
        Public Function AutoValSxZd(ByVal enKind As enuAutoValueSx, ByVal oWj1bView As DataView) As String
            Dim cZdmc As String = za_Fields.Where(Function(kv) kv.Value = enKind).Select(Function(kv) kv.Key).FirstOrDefault
            If cZdmc Is Nothing Then Return ""
            If oWj1bView IsNot Nothing AndAlso Not oWj1bView.Cast(Of DataRowView).Any(Function(r) String.Equals(r("sx_zd").ToString.Trim, cZdmc, StringComparison.OrdinalIgnoreCase)) Then Return ""
            Return cZdmc
        End Function

        ''' <summary>
        ''' The "field=value, " part of an UPDATE that refreshes a changed record's auto-value fields: the
        ''' modification date, and the user (when cYhname is given). The row takes the same values.
        ''' </summary>
        Public Function UpdaSqlCommand(ByVal oRow As DataRow, ByVal cYhname As String) As String
            Dim cSql As String = ""
            Dim cTime As String = AutoValSxZd(enuAutoValueSx.TimeModify, Nothing)
            If oRow.Table.Columns.Contains(cTime) Then
                Dim dNow As Date = dllCommon_cj.namDates.ConvToD_s(Now)
                oRow(cTime) = dNow
                cSql &= cTime & "='" & dllCommon_cj.namDates.DateToStr_s(dNow) & "', "
            End If
            Dim cUser As String = AutoValSxZd(enuAutoValueSx.YhName, Nothing)
            If cYhname IsNot Nothing AndAlso oRow.Table.Columns.Contains(cUser) Then
                oRow(cUser) = cYhname
                cSql &= cUser & "='" & cYhname.Replace("'", "''") & "', "
            End If
            Return cSql
        End Function

        ''' <summary>A file size in KB, rounded up (wjcc_1c, WJ1_I01).</summary>
        Public Function z_ByteToKB(ByVal nBytes As Long) As Integer
            Return CInt((nBytes + 1023) \ 1024)
        End Function
    End Module

End Namespace
