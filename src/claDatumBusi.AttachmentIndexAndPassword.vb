' Brings one attachment's row in the per-bmc wj1_…c table in step with the file on disk, and
' passes a new management password for a library to DatumBusin. Wj1cUpdate extracts the file's
' text and looks the row up by rqsj and upper-cased file name. It adds a row when none exists;
' otherwise it rewrites size, time and text only when size or modification time differs.
' YhCodeChangeMm sends the old and new passwords through DatumDealOper and repeats a successful
' change in the backup.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Partial Public Class claDatumBusi

#Region "文件本身的附件处理"


    Public Shared Function Wj1cUpdate(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                                      ByVal cFile As String, ByVal oExtractTex As dllLihe_cj2.claExtractTex) As Integer
        Dim cSQL As String
        Dim cWbnr As String
        Dim nRet As Integer = 0
        ' 0 is returned when the file is missing, the extractor gives Nothing, the lookup view is
        ' Nothing, or nothing changed. 1 is returned only after a successful update, and an insert
        ' returns Wj1cAddFromFile's value.
        If Not File.Exists(cFile) Then
            Return 0
        End If
        cWbnr = oExtractTex.ExtractTex(cFile)
        If cWbnr Is Nothing Then
            Return 0
        End If

        ' The table is wj1_ plus bmc plus c, so bmc X gives wj1_Xc. Quotes in rqsj and the
        ' upper-cased name are doubled for the SQL literals.
        Dim cTbm As String = "wj1_" & cBmc & "c"
        Dim cFileName As String = System.IO.Path.GetFileName(cFile)
        Dim cFileName_a As String = cFileName.ToUpper
        cSQL = "Select Uniquekey, xgrq_1c, wjcc_1c From " & cTbm & " Where rqsj_1c='" & VB.Replace(cRqsj, "'", "''") & "' and UPPER(wjmc_1c)='" & VB.Replace(cFileName_a, "'", "''") & "'"
        Dim vwDatum As DataView = GetXmTbView(cTbm, oWj8RowV, cSQL)
        If vwDatum Is Nothing Then
            Return 0
        End If
        If vwDatum.Count = 0 Then
            ' A missing row is created only when the extracted text is not blank.
            If cWbnr.Trim <> "" Then
                Dim cUniquekey As String = modUniqueId.UniqueStr
                nRet = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFileName, cFile, cUniquekey, cWbnr)
            End If
        Else
            Dim oDatumRowV As DataRowView = vwDatum(0)
            Dim cUniquekey As String = oDatumRowV.Item("uniquekey").ToString.Trim
            Dim nWjcc_1c As Int32 = oDatumRowV.Item("wjcc_1c")
            Dim dXgrq_1c As Date = oDatumRowV.Item("xgrq_1c")
            ' The size goes through z_ByteToKB, and the write time goes through DateToStr_s, the
            ' same form later written to xgrq_1c, before both are compared with the stored values.
            Dim nSzWjcc As Int32 = modSxAutoValue.z_ByteToKB(My.Computer.FileSystem.GetFileInfo(cFile).Length)
            Dim dLastWrite As Date = File.GetLastWriteTime(cFile)
            Dim dSzXgsj As Date = namDates.DateToStr_s(dLastWrite)

            If nWjcc_1c <> nSzWjcc OrElse Date.Compare(dXgrq_1c, dSzXgsj) <> 0 Then
                ' For the file named 题.doc in any case, wbnr_sy is also set from z_GetDocKeys_sy
                ' of the text.
                If cFileName_a = ("题.doc").ToUpper Then
                    Dim cMuRuShuYuN As String = modRepeatCheck.z_GetDocKeys_sy(cWbnr)
                    cSQL = "Update " & cTbm & " Set xgrq_1c='" & namDates.DateToStr_s(dLastWrite) & "', wjcc_1c=" & nSzWjcc.ToString _
                        & ", wbnr_1c='', wbnr_sy='" & VB.Replace(cMuRuShuYuN, "'", "''") & "' Where uniquekey='" & cUniquekey & "'"
                Else
                    cSQL = "Update " & cTbm & " Set xgrq_1c='" & namDates.DateToStr_s(dLastWrite) & "', wjcc_1c=" & nSzWjcc.ToString _
                        & ", wbnr_1c='' Where uniquekey='" & cUniquekey & "'"
                End If
                ' The first statement clears wbnr_1c and is paired with the value --NO--NO. When
                ' there is text, a second statement sets wbnr_1c through a ? parameter carrying
                ' the text. ChangeTable runs both with Change2, and only an empty result counts as
                ' success.
                Dim arrSql(0) As String
                Dim arrDataV(0) As String
                arrSql(0) = cSQL
                arrDataV(0) = "--NO--NO"
                If cWbnr IsNot Nothing AndAlso cWbnr.Length > 0 Then
                    cSQL = "Update " & cTbm & " Set wbnr_1c= ? Where uniquekey='" & cUniquekey & "'"
                    ReDim Preserve arrSql(1)
                    ReDim Preserve arrDataV(1)
                    arrSql(1) = cSQL
                    arrDataV(1) = cWbnr
                End If
                Dim cResult As String = ChangeTable(oWj8RowV, arrSql, arrDataV, dllLihe_cj.Enums.DatumOperDetail.Change2)
                If cResult IsNot Nothing AndAlso cResult = "" Then
                    nRet = 1
                End If
            End If
        End If
        Return nRet
    End Function


#End Region


#Region "维护信息库的管理密码"


    Public Shared Function YhCodeChangeMm(ByVal oWj8RowV As DataRowView, ByVal cAccessMm_new As String) As Integer
        Dim cLoginParameter As String
        Dim cAccessMm_old As String = z_GetXxkMM(oWj8RowV)
        Dim nRet As Integer
        Dim oDatumBusin As dllLihe_cj.DatumBusin.DatumBusin
        Dim struLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cLoginParameter = XxkConnPara_jh(oWj8RowV)
        ' The old password comes from z_GetXxkMM before the change, and the DatumBusin is built
        ' from the library's cUrlDatumFile.
        oDatumBusin = New dllLihe_cj.DatumBusin.DatumBusin(struLj.cUrlDatumFile)
        nRet = CInt(oDatumBusin.DatumDealOper(cAccessMm_old, cLoginParameter, cAccessMm_new, dllLihe_cj.Enums.DatumOperDetail.YhCodeChangeMm))
        ' Only a positive result updates the backup through modAutoBackup_s.YhCodeChangeMm; zero
        ' or negative is returned without it.
        If nRet > 0 Then
            modAutoBackup_s.YhCodeChangeMm(oWj8RowV, cAccessMm_new)
        End If
        Return nRet
    End Function

#End Region

End Class
