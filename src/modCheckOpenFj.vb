' Reconciles the records of the OpenFj table with the files they point to. When a file's last
' write time differs from the Xgrq stored in its record, the entry in the matching Wj1_ table is
' rewritten, a backup operation runs, claDatumBusi.Wj1cUpdate is called, and for web libraries the
' file is uploaded again. The two public CheckOpenFj overloads choose which records to scan and
' pass each one to CheckOpenFj_1; an empty result from it marks a web library record for deletion.
' Before that, z_GetAutoSxzd_i decides which optional columns z_FilenamesUpdate may also set. The
' overload taking a library row then clears the local temporary web folder.
Imports dllCommon = dllCommon_cj
Imports dllLihe = dllLihe_cj
Imports dllLihe2 = dllLihe_cj2
Module modCheckOpenFj
    Public Sub CheckOpenFj()
        '------------20090630
        Dim cWhere As String = ""
        ' The loop below caches the library row and the column flags, so lookups are saved when
        ' records with the same xxkbh and bmc come one after another.
        Dim ojlView As DataView = claDatumBusi.GetJlView("OpenFj", cWhere)

        If Not ojlView Is Nothing AndAlso ojlView.Count > 0 Then
            Dim oWj8RowV_q As DataRowView = Nothing
            Dim cWj8Klj As String = ""
            Dim cBMc As String = ""
            Dim nAutoSxzdZs As Integer = 0
            Dim strPKeySelect As String = ""
            Dim oExtractTex As New dllLihe2.claExtractTex
            For Each oFjRowV As DataRowView In ojlView
                Dim xxkbh_n As Integer = oFjRowV("xxkbh")
                ' The library row is looked up again only when xxkbh changes. Resetting cBMc to an
                ' empty string forces the column flags to be recomputed for the new library,
                ' unless the record's bmc is itself empty.
                If oWj8RowV_q Is Nothing OrElse oWj8RowV_q("xxkbh") <> xxkbh_n Then
                    oWj8RowV_q = claDatumBusi.GetRowView(dllLihe2.modGloba2.shaWJ8_v, "xxkbh", xxkbh_n)
                    ' A record without a library row is skipped and never added to the deletion
                    ' keys; oWj8RowV_q stays Nothing, so the next record triggers a fresh lookup.
                    If oWj8RowV_q Is Nothing Then Continue For

                    cWj8Klj = claDatumBusi.GetServPara(oWj8RowV_q("xxklj").ToString.Trim, dllLihe.Enums.ServerPara.iSharePath)
                    cBMc = ""
                End If

                If cBMc <> oFjRowV("bmc").Trim Then
                    cBMc = oFjRowV("bmc").Trim
                    nAutoSxzdZs = z_GetAutoSxzd_i(oWj8RowV_q, cBMc)
                End If

                ' nAutoSxzdZs of -1 means the Wj1_ table's column list could not be read, so the
                ' record is left as it is.
                If Not oWj8RowV_q Is Nothing AndAlso nAutoSxzdZs >= 0 Then
                    ' cWj8Klj, the share path read through GetServPara, is passed in as the
                    ' parameter named cServTime.
                    Dim FileNamesth_er As String = CheckOpenFj_1(oWj8RowV_q, oFjRowV, cWj8Klj, nAutoSxzdZs, oExtractTex)
                    '--------------------------------------------------
                    If Not FileNamesth_er Is Nothing AndAlso FileNamesth_er = "" AndAlso dllLihe.modLiheJudge.IsWebPath(oWj8RowV_q("xxklj")) Then
                        If strPKeySelect = "" Then
                            ' Each key is single-quoted with embedded quotes doubled, building an
                            ' SQL IN list such as 'a','b'.
                            strPKeySelect = "'" & Replace(oFjRowV("UniqueKey").Trim, "'", "''") & "'"
                        Else
                            strPKeySelect = strPKeySelect & ",'" & Replace(oFjRowV("UniqueKey").Trim, "'", "''") & "'"
                        End If
                    End If
                End If
            Next

            Dim dateR As DateTime = Now.AddHours(-19)

            ' When no keys were collected, this deletes every OpenFj record at least 19 hours old.
            ' When keys were collected, it also deletes those keys, whatever their age.
            cWhere = "Delete From OpenFj Where RecTime<='" & dllCommon.namDates.DateToStr_s(dateR) & "'"
            If strPKeySelect <> "" Then
                cWhere = cWhere & " OR UniqueKey IN (" & strPKeySelect & ")"
            End If

            Dim njl_s As Integer = claDatumBusi.ChangeJlTable(cWhere)
        End If
    End Sub
    Public Sub CheckOpenFj(ByVal Wj8RowV As DataRowView, ByVal cBmc As String)
        Dim xxkbh_n As Integer = Wj8RowV("xxkbh")

        Dim strPKeySelect As String = ""
        Dim cSelect As String
        Dim cBMc_ As String
        Dim nAutoSxzd As Integer
        ' The values 001, an empty string and 998 all select every OpenFj record of the library,
        ' and the column flags then follow each record's own bmc. Any other value narrows the
        ' query to that bmc and reads the flags once.
        If cBmc = "001" OrElse cBmc = "" OrElse cBmc = "998" Then
            cSelect = "Select * From OpenFj Where xxkbh=" & xxkbh_n.ToString
            cBMc_ = ""
            nAutoSxzd = 0
        Else
            cSelect = "Select * From OpenFj Where xxkbh=" & xxkbh_n.ToString & " AND bmc='" & Replace(cBmc, "'", "''") & "'"
            cBMc_ = cBmc
            nAutoSxzd = z_GetAutoSxzd_i(Wj8RowV, cBMc_)
        End If
        Dim ojlView As DataView = claDatumBusi.GetJlView("OpenFj", cSelect)

        If Not ojlView Is Nothing AndAlso ojlView.Count > 0 Then
            ' The share path is resolved once here, since every record in this view belongs to the
            ' same library.
            Dim cWj8Klj As String = claDatumBusi.GetServPara(Wj8RowV("xxklj").ToString.Trim, dllLihe.Enums.ServerPara.iSharePath)
            Dim oExtractTex As New dllLihe2.claExtractTex
            For Each oFjRowV As DataRowView In ojlView
                ' In the all-categories case z_GetAutoSxzd_i runs again for every record, even
                ' when bmc repeats.
                If cBmc = "001" OrElse cBmc = "" OrElse cBmc = "998" Then
                    cBMc_ = oFjRowV("bmc").ToString.Trim
                    nAutoSxzd = z_GetAutoSxzd_i(Wj8RowV, cBMc_)
                End If

                If nAutoSxzd >= 0 Then
                    Dim FileNamesth_er As String = CheckOpenFj_1(Wj8RowV, oFjRowV, cWj8Klj, nAutoSxzd, oExtractTex)

                    If Not FileNamesth_er Is Nothing AndAlso FileNamesth_er = "" AndAlso dllLihe.modLiheJudge.IsWebPath(Wj8RowV("xxklj")) Then
                        If strPKeySelect = "" Then
                            strPKeySelect = "'" & Replace(oFjRowV("UniqueKey").Trim, "'", "''") & "'"
                        Else
                            strPKeySelect = strPKeySelect & ",'" & Replace(oFjRowV("UniqueKey").Trim, "'", "''") & "'"
                        End If
                    End If
                End If
            Next

            ' Only the collected keys are deleted; records that were skipped or failed stay for a
            ' later check, and this overload applies no age limit.
            If strPKeySelect <> "" Then
                cSelect = "Delete From OpenFj Where UniqueKey IN (" & strPKeySelect & ")"
                Dim njl_s As Integer = claDatumBusi.ChangeJlTable(cSelect)
            End If
            oExtractTex = Nothing
        End If

        ' This runs whether or not any records were found, clearing every subfolder of the
        ' temporary web folder.
        Call z_DeleWebTmpF()
    End Sub
    ''' <summary>
    ''' Returns an empty string when the record needs no more work, the upload error text when an
    ''' upload fails, or the exception message. For web libraries the final value is the result of
    ''' deleting the temporary copy, which replaces the upload result.
    ''' </summary>
    Private Function CheckOpenFj_1(ByVal Wj8RowV As DataRowView, ByVal FjRowV As DataRowView, ByVal cServTime As String, ByVal nAutoSxzd As Integer, ByVal oExtractTex As dllLihe2.claExtractTex) As String
        '根据该函数的返回值，确定UniqueKey.
        Dim cReturn As String = ""

        Try
            Dim cBmc As String = FjRowV("bmc").Trim
            Dim cRqsj_er As String = FjRowV("rqsj").Trim
            Dim cWjmc_er As String = FjRowV("wjmc").Trim
            Dim cUnique_er As String = FjRowV("Uniquekey").Trim
            Dim tWritTime_er As DateTime = FjRowV("RecTime")
            ' Xgrq holds the write time seen at the last check; ConvToD_s is applied to both sides
            ' so the comparison below uses the same normalisation.
            Dim tXgrq_er As DateTime = dllCommon.namDates.ConvToD_s(FjRowV("Xgrq"))


            Dim cBmlj_er As String = Wj8RowV("xxklj").Trim

            ' A record without a file name skips all steps and returns an empty string, so for a
            ' web library it is collected for deletion.
            If cWjmc_er.Length > 0 Then

                Dim cLjwj_ As String
                ' Web libraries are checked against the copy at TempWebModify/rqsj/wjmc under the
                ' local data folder. Local libraries are checked in place under the folder
                ' BmcToLjwjPath gives for the library and bmc.
                If dllLihe.modLiheJudge.IsWebPath(cBmlj_er) Then
                    cLjwj_ = dllLihe.modGlobal.shaDataConllPath & "/TempWebModify/" & cRqsj_er & "/" & cWjmc_er
                Else
                    cLjwj_ = dllLihe2.modBmc_Xmml.BmcToLjwjPath(cBmlj_er, cBmc) & "/" & cRqsj_er & "/" & cWjmc_er
                End If

                Dim tXgrq_s As DateTime
                ' A missing file leaves tXgrq_s as Nothing, which for a DateTime is
                ' DateTime.MinValue, so the update step below is skipped.
                If System.IO.File.Exists(cLjwj_) Then
                    tXgrq_s = IO.File.GetLastWriteTime(cLjwj_)
                    tXgrq_s = dllCommon.namDates.ConvToD_s(tXgrq_s)
                Else
                    '文件不存在时，就不改了吧。
                    tXgrq_s = Nothing

                End If
                ' Example: a stored Xgrq of 10:00 and a file written at 10:05 mean the file
                ' changed since the last check, so the file list is rewritten. Equal times go
                ' straight to the temporary copy cleanup.
                If tXgrq_s <> Nothing AndAlso tXgrq_s <> tXgrq_er Then
                    Dim nNumFilenamesU_i As Integer = z_FilenamesUpdate(Wj8RowV, cBmc, cRqsj_er, cLjwj_, cServTime, nAutoSxzd)

                    ' The backup, Wj1cUpdate and upload steps run only if updating the file list
                    ' changed at least one row.
                    If nNumFilenamesU_i > 0 Then
                        Call modAutoBackup_s.FjOperate(Wj8RowV, cLjwj_, dllLihe.Enums.DatumOperDetail.Ljwj_Modify)

                        Dim njldua_s As Integer = claDatumBusi.Wj1cUpdate(Wj8RowV, cBmc, cRqsj_er, cLjwj_, oExtractTex)
                        '-------------------------如果是互联网文件夹，则还需要上载。
                        If dllLihe.modLiheJudge.IsWebPath(cBmlj_er) Then
                            cReturn = claDatumBusi.z_UpLoadFile(Wj8RowV, cBmc, cRqsj_er, cLjwj_, "", True)
                            '------20090616
                            If Not cReturn Is Nothing AndAlso cReturn = "" Then
                            Else
                                Dim cUlError_er As String = "上载文件有误：" & cLjwj_
                                Return cUlError_er
                            End If
                        Else
                            '当文件为本地时，更新Xgrq字段，这on系关系到互联网FTP文件的添加。
                            Dim cUpdat_s As String = "Update OpenFj Set xgrq='" & dllCommon.namDates.DateToStr_s(tXgrq_s) & "' Where Uniquekey='" & Replace(cUnique_er, "'", "''") & "'"
                            Dim nJl As Integer = claDatumBusi.ChangeJlTable(cUpdat_s)
                        End If
                    End If
                End If

                ' The temporary copy of a web file is deleted whether or not it changed. If the
                ' delete fails, the new time is stored so the same change is not processed again,
                ' and the non-empty result keeps the record.
                If dllLihe.modLiheJudge.IsWebPath(cBmlj_er) Then
                    cReturn = dllLihe.modFileSystem.FileSysOperation(cLjwj_, "", dllLihe.Enums.DatumOperDetail.Ljwj_Del, True)
                    If cReturn <> "" Then
                        Dim cUpdat_s As String = "Update OpenFj Set xgrq='" & dllCommon.namDates.DateToStr_s(tXgrq_s) & "' Where Uniquekey='" & Replace(cUnique_er, "'", "''") & "'"
                        Dim nJl As Integer = claDatumBusi.ChangeJlTable(cUpdat_s)
                    End If
                End If
            End If

        Catch myE As Exception
            ' Any failure is logged and its message returned, which keeps the record from being
            ' deleted.
            dllLihe.modErroLog.z_PutToFile("modCheckOpenFj.CheckOpenFj_1", myE.Message)
            cReturn = myE.Message
        End Try

        Return cReturn
    End Function
    ''' <summary>
    ''' Each top-level folder under TempWebModify is passed to FileSysOperation with Lj_Clearall;
    ''' the results are ignored, and files lying directly in TempWebModify are not passed.
    ''' </summary>
    Private Sub z_DeleWebTmpF()
        Dim cTmpFile_Path As String = dllLihe.modGlobal.shaDataConllPath & "/TempWebModify"
        If Not IO.Directory.Exists(cTmpFile_Path) Then Exit Sub

        Dim cDir() As String = IO.Directory.GetDirectories(cTmpFile_Path, "*.*", IO.SearchOption.TopDirectoryOnly)
        If cDir Is Nothing OrElse cDir.Length <= 0 Then Exit Sub

        Dim nIndt_As As Integer
        For nIndt_As = 0 To cDir.Length - 1
            Call dllLihe.modFileSystem.FileSysOperation(cDir(nIndt_As), "", dllLihe.Enums.DatumOperDetail.Lj_Clearall, True)
        Next
    End Sub
    Private Function z_FilenamesUpdate(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFile As String, ByVal cServTime As String, ByVal nAutoSxzd As Integer) As Integer
        Dim nReturn As Integer = 0

        ' The table name is built from bmc, so each bmc maps to its own Wj1_ table, and rqsj picks
        ' the row in it.
        Dim cWj1c As String = "Wj1_" & cBmc

        Dim cFilenameth_er As String = "Select fileNames From " & cWj1c & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
        Dim cFilenames_er As String = claDatumBusi.GetXmTbScalar(oWj8RowV, cFilenameth_er)
        ' When the scalar lookup yields Nothing, 0 is returned, so CheckOpenFj_1 skips the backup
        ' and upload steps.
        If cFilenames_er Is Nothing Then Return nReturn

        Dim oFInfo As New IO.FileInfo(cFile)
        Dim cFilename As String

        '------------20090605
        If dllLihe.modLiheJudge.IsWebPath(oWj8RowV("xxklj")) Then
            cFilename = dllLihe.modLiheFunc.FInfoToFilenames(oFInfo, "", cServTime)
        Else
            cFilename = dllLihe.modLiheFunc.FInfoToFilenames(oFInfo, "")
        End If

        Dim cFilenames_newtext As String = ""
        Dim aFilenames_er() As String = dllCommon.namArrays.StrToArr(cFilenames_er, False)

        ' Without an existing list, the new text is just the single entry for this file.
        If aFilenames_er Is Nothing Then
            cFilenames_newtext = cFilename
        Else
            Dim cFgf As String = "~,~"
            ' Entries are matched on the text left of the ~,~ separator using a case-insensitive
            ' StartsWith, and the first match is replaced by the new entry.
            Dim cFgfLeft_er As String = dllCommon.namStrings.GetFgfLeft(cFilename, cFgf)
            Dim nMutiInd_er As Integer
            Dim nCount_s As Integer = aFilenames_er.Length
            For nMutiInd_er = 0 To nCount_s - 1
                If aFilenames_er(nMutiInd_er).StartsWith(cFgfLeft_er, StringComparison.CurrentCultureIgnoreCase) Then
                    aFilenames_er(nMutiInd_er) = cFilename
                    Exit For
                End If
            Next
            ' The For loop leaves the index equal to nCount_s only when no entry matched, so the
            ' entry is appended: with 3 entries and no match the array grows to 4 and the entry
            ' goes at index 3.
            If nMutiInd_er = nCount_s Then
                ReDim Preserve aFilenames_er(nCount_s)
                aFilenames_er(nCount_s) = cFilename
            End If
            cFilenames_newtext = dllCommon.namArrays.ArrToStr(aFilenames_er, False)
        End If

        ' The list is bound to the ? parameter through the cFilenames_newtext argument of
        ' ChangeTable, while wj1mtime takes cServTime as a literal with its quotes doubled.
        Dim cFilenameUp_er As String = "Update " & cWj1c & " Set filenames= ?, wj1mtime='" & Replace(cServTime, "'", "''") & "'"

        ' nAutoSxzd is the bit set from z_GetAutoSxzd_i: 1 adds WJ1_T02 from FilenamesToNewTime, 2
        ' adds WJ1_I01 from FilenamesToWjcc, and 3 adds both.
        If nAutoSxzd = 1 OrElse nAutoSxzd = 3 Then
            Dim dBakXgrq As Date = dllLihe.modLiheFunc.FilenamesToNewTime(cFilenames_newtext)
            cFilenameUp_er = cFilenameUp_er & ", WJ1_T02='" & dllCommon.namDates.DateToStr_s(dBakXgrq) & "'"
        End If

        If nAutoSxzd = 2 OrElse nAutoSxzd = 3 Then
            Dim njianshu_i As Integer = dllLihe.modLiheFunc.FilenamesToWjcc(cFilenames_newtext)
            cFilenameUp_er = cFilenameUp_er & ", WJ1_I01=" & njianshu_i.ToString
        End If

        cFilenameUp_er = cFilenameUp_er & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"

        ' CheckOpenFj_1 treats this result as a count and goes on only when it is above 0.
        nReturn = claDatumBusi.ChangeTable(oWj8RowV, cFilenameUp_er, cFilenames_newtext)

        Return nReturn
    End Function
    Private Function z_GetAutoSxzd_i(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As Integer
        ' -1 marks a table whose column list is missing or empty, which makes both CheckOpenFj
        ' overloads skip the record.
        Dim nReturn As Integer = -1

        Dim cWj1c As String = "Wj1_" & cBmc


        ' Column names come from INFORMATION_SCHEMA.COLUMNS filtered by table name alone, not by
        ' schema.
        Dim cSelect_Clist_er As String = "Select COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE Table_name='" & Replace(cWj1c, "'", "''") & "'"
        Dim dtSxzd_er As DataTable = claDatumBusi.GetXxkTable("TbFields", oWj8RowV, cSelect_Clist_er)
        If dtSxzd_er Is Nothing OrElse dtSxzd_er.Rows.Count <= 0 Then Return nReturn

        ' Each optional column adds its own bit: a table with WJ1_T02 and WJ1_I01 gives 1 + 2 = 3,
        ' one with only WJ1_I01 gives 2, and one with neither gives 0.
        nReturn = 0
        Dim dvrArr_er() As DataRow = dtSxzd_er.Select("COLUMN_NAME='WJ1_T02'")
        If Not dvrArr_er Is Nothing AndAlso dvrArr_er.Length > 0 Then
            nReturn = nReturn + 1
        End If

        dvrArr_er = dtSxzd_er.Select("COLUMN_NAME='WJ1_I01'")
        If Not dvrArr_er Is Nothing AndAlso dvrArr_er.Length > 0 Then
            nReturn = nReturn + 2
        End If

        Return nReturn
    End Function
End Module
