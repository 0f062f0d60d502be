' Mirrors changes in an information library into the backup location named by bfklj in its wj8
' row. Before doing any work, every public method except ReportOper checks the row with
' z_IsAutoBack. That check needs zdbf set, an accessfile type and an xxklj that is not a web path;
' when it fails, the method returns an empty result without acting. File work maps a library path
' onto the backup by swapping the xxklj prefix for bfklj, then calls
' modFileSystem.FileSysOperation. Table work runs the given commands against Slwl_wj.sdf under
' bfklj through DatumDea_s.
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj
Public Class modAutoBackup_s
    ''' <summary>
    ''' Only zdbf is checked, so this also runs for web paths and other types. For example, bfklj
    ''' "bak" and cRelaTarget "r.txt" give the target "bak/r.txt".
    ''' </summary>
    Public Shared Function ReportOper(ByVal oWj8RowV As DataRowView, ByVal cSourceFile As String, ByVal cRelaTarget As String) As String
        If Not oWj8RowV.Item("zdbf") Then Return ""
        Dim cTarget As String = oWj8RowV.Item("bfklj").ToString.Trim() + "/" + cRelaTarget

        Return modFileSystem.FileSysOperation(cSourceFile, cTarget, Enums.DatumOperDetail.AutoBackup_file, True)

    End Function
    Private Shared Function z_IsAutoBack(ByVal oWj8RowV As DataRowView) As Boolean
        ' OrElse stops at the first failing test, so the type and path checks run only when zdbf
        ' is set.
        If (Not oWj8RowV.Item("zdbf")) OrElse oWj8RowV.Item("DaType_n") <> Enums.SjkTYpe.accessfile OrElse modLiheJudge.IsWebPath(oWj8RowV.Item("xxklj")) Then
            Return False

        End If
        Return True
    End Function
    Private Shared Function z_GetBackConnPara(ByVal oWj8RowV As DataRowView) As String
        Dim cXxkPara As String
        cXxkPara = oWj8RowV.Item("bfklj").ToString.Trim + "/" + "Slwl_wj.sdf"
        Return cXxkPara
    End Function
    Public Shared Function FjOperate(ByVal oWj8RowV As DataRowView, ByVal cFjFile As String, ByVal nDetail As Enums.DatumOperDetail) As String
        If (Not z_IsAutoBack(oWj8RowV)) Then Return ""
        Dim cTargetFile As String
        Dim cResult As String
        Dim cTarget As String
        Dim cSource As String
        Dim nLenX As Integer
        ' cFjFile must begin with the library path xxklj; if it is shorter, Substring raises
        ' ArgumentOutOfRangeException. For example, xxklj "lib" has length 3, so "lib/a/b.doc"
        ' keeps "/a/b.doc", and with bfklj "bak" the result is "bak/a/b.doc".
        nLenX = oWj8RowV.Item("xxklj").ToString.Trim().Length
        cTargetFile = oWj8RowV.Item("bfklj").ToString().Trim() + cFjFile.Substring(nLenX)

        ' Backup operations copy from the library file to its mirrored backup path.
        If nDetail = Enums.DatumOperDetail.AutoBackup_file OrElse nDetail = Enums.DatumOperDetail.AutoBackup_dir Then
            cSource = cFjFile
            cTarget = cTargetFile
        ElseIf nDetail = Enums.DatumOperDetail.TClientWork_XmDel OrElse nDetail = Enums.DatumOperDetail.TClientWork_XmXgmc OrElse nDetail = Enums.DatumOperDetail.DelFjFile Then
            cSource = cTargetFile
            cTarget = ""
        ElseIf cFjFile.Contains("~,~") Then
            cSource = namStrings.GetFgfLeft(cTargetFile, "~,~")
            cTarget = namStrings.GetFgfRight(cTargetFile, "~,~")
        Else    ' one file or folder added, copied or changed in the library: its copy in the backup follows
            cSource = cFjFile
            cTarget = cTargetFile
        End If

        cResult = modFileSystem.FileSysOperation(cSource, cTarget, nDetail, True)
        Return cResult

    End Function
    ''' <summary>
    ''' Each name in aRqsj is joined to the folder that BmcToLjwjPath gives under xxklj and passed
    ''' to FjOperate. The individual results are dropped, so the method returns "" in every case.
    ''' </summary>
    Public Shared Function z_OperFj_jh(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal aRqsj() As String, ByVal nDeasil As Enums.DatumOperDetail) As String
        If (Not z_IsAutoBack(oWj8RowV)) Then Return ""
        If aRqsj Is Nothing OrElse aRqsj.Length <= 0 Then Return ""
        Dim cPath As String = modBmc_Xmml.BmcToLjwjPath(oWj8RowV.Item("xxklj").ToString.Trim(), cBmc)
        Dim cFileName As String
        For K As Integer = 0 To aRqsj.Length - 1
            cFileName = cPath + "/" + aRqsj(K)
            FjOperate(oWj8RowV, cFileName, nDeasil)
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Each overload runs its commands against the backup database alone and returns 0 or "" when
    ''' backup is off.
    ''' </summary>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String) As Integer
        If Not z_IsAutoBack(oWj8RowV) Then Return 0
        Return DatumDea_s.ExeNonQuery(z_GetBackConnPara(oWj8RowV), cCommandStr)
    End Function
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer) As Integer
        If Not z_IsAutoBack(oWj8RowV) Then Return 0
        Return DatumDea_s.ExeNonQPara(z_GetBackConnPara(oWj8RowV), cCommandStr, cPara1)
    End Function
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String) As String
        If Not z_IsAutoBack(oWj8RowV) Then Return ""
        Return DatumDea_s.DatumExec_Tran(z_GetBackConnPara(oWj8RowV), arrCommandStr)
    End Function
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String, ByVal arrParaStri() As String) As String
        If Not z_IsAutoBack(oWj8RowV) Then Return ""
        Return DatumDea_s.DatumExec3_Tran(z_GetBackConnPara(oWj8RowV), arrCommandStr, arrParaStri)
    End Function
    ''' <summary>
    ''' When backup is off, the Integer 0 becomes the String "0", not the "" that the ChangeTable
    ''' overloads return.
    ''' </summary>
    Public Shared Function CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String) As String
        If Not z_IsAutoBack(oWj8RowV) Then Return 0
        ' The template name and the new name travel as one string joined by "~,~".
        Return DatumDea_s.AddNewXm(z_GetBackConnPara(oWj8RowV), cBmc_mod + "~,~" + cBmc_new)
    End Function
    Public Shared Function CopyFltoAllXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        If Not z_IsAutoBack(oWj8RowV) Then Return 0
        Return DatumDea_s.CopyFltoAllXm(z_GetBackConnPara(oWj8RowV), cBmc)
    End Function
    Public Shared Function YhCodeChangeMm(ByVal oWj8RowV As DataRowView, ByVal cAccessMm_new As String) As Integer
        If Not z_IsAutoBack(oWj8RowV) Then Return 0
        Dim cConStr As String = z_GetBackConnPara(oWj8RowV)

        ' A user name or current password that contains an apostrophe is replaced by an empty
        ' string before z_XxkMmCahnge builds the command text.
        Dim cName As String = oWj8RowV.Item("Yhname").ToString.Trim()
        If cName.IndexOf("'") >= 0 Then
            cName = ""
        End If

        Dim cAccessmm As String = oWj8RowV.Item("AccessMm").ToString.Trim()
        If cAccessmm.IndexOf("'") >= 0 Then
            cAccessmm = ""
        End If


        Dim cCommand As String = DatumDea_.z_XxkMmCahnge(cName, cAccessmm, cAccessMm_new)
        Return DatumDea_s.ExeNonQuery(cConStr, cCommand)

    End Function
End Class
