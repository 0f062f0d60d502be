' Stand-in for the maker's web service (WebDatumDeal.asmx, fileUpload.aspx and the files it serves), written from the
' program's callers (DatumBusin's web branch, forUploadWin, forDownloadWin, claDatumBusi.z_GetUpdateLink).
' Start: mono LiheService.exe <port> <folder>. It answers on http://127.0.0.1:<port>/, the URL path being a path in <folder>.
Imports System.Net
Imports dllLihe_cj
Imports dllLihe_cj.Enums

Module LiheService
    Private zc_Root As String

    Sub Main(ByVal aArgs As String())
        zc_Root = IO.Path.GetFullPath(aArgs(1))
        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://127.0.0.1:" & aArgs(0) & "/")
        oListener.Start()
        Console.WriteLine("LiheService: http://127.0.0.1:" & aArgs(0) & "/ serves " & zc_Root)
        Do
            Dim oCtx As HttpListenerContext = oListener.GetContext()
            Try
                z_Answer(oCtx)
            Catch ex As Exception
                Console.WriteLine(oCtx.Request.Url.ToString & vbLf & ex.ToString)
                oCtx.Response.StatusCode = 500
            End Try
            oCtx.Response.Close()
        Loop
    End Sub

    ''' <summary>cRela (either separator) below folder cDir.</summary>
    Private Function z_Path(ByVal cDir As String, ByVal cRela As String) As String
        Return IO.Path.Combine(cDir, cRela.Replace("\", "/").TrimStart("/"c))
    End Function

    ''' <summary>A POST to …/WebDatumDeal.asmx is a DatumBusin call, one to …/fileUpload.aspx a piece of an uploaded file;
    ''' anything else asks for a file.</summary>
    Private Sub z_Answer(ByVal oCtx As HttpListenerContext)
        Dim cFile As String = z_Path(zc_Root, Uri.UnescapeDataString(oCtx.Request.Url.AbsolutePath))
        Dim cDir As String = IO.Path.GetDirectoryName(cFile)
        Dim aBody As Byte()
        Using oStream As New IO.MemoryStream
            oCtx.Request.InputStream.CopyTo(oStream)
            aBody = oStream.ToArray
        End Using
        Dim aAnswer As Byte() = Nothing
        If cFile.EndsWith(".asmx", StringComparison.OrdinalIgnoreCase) Then
            aAnswer = z_Datum(cDir, Text.Encoding.UTF8.GetString(aBody), oCtx.Request.Url)
        ElseIf IO.Path.GetFileName(cFile).Equals("fileUpload.aspx", StringComparison.OrdinalIgnoreCase) Then
            z_Upload(cDir, oCtx.Request.QueryString, aBody)
        ElseIf IO.File.Exists(cFile) Then
            aAnswer = IO.File.ReadAllBytes(cFile)
        Else
            oCtx.Response.StatusCode = 404
        End If
        If aAnswer IsNot Nothing Then oCtx.Response.OutputStream.Write(aAnswer, 0, aAnswer.Length)
    End Sub

    ''' <summary>
    ''' Runs a DatumBusin call as a local one on the libraries below cDir (the folder of the .asmx): the library path
    ''' cConnPara becomes its Slwl_wj.sdf there, the attachment paths of the file operations become paths there. The
    ''' service itself answers the parameters of its host (update link, file size, number of libraries) and the file list
    ''' of a folder (WJJ_CHILDFILES).
    ''' </summary>
    Private Function z_Datum(ByVal cDir As String, ByVal cWire As String, ByVal oUrl As Uri) As Byte()
        Dim cMethod As String = ""
        Dim aArgs As Object() = DatumBusin.DatumBusin.z_ReadCall(cWire, cMethod)
        Dim nDetail As Integer = CInt(Val(aArgs.Last))
        ' A bare name (the new name of a rename) stays a name.
        Dim fPaths As Func(Of String, String) = Function(c) String.Join("~,~", c.Split({"~,~"}, StringSplitOptions.None).Select(Function(p) If(IO.Path.GetFileName(p) = p, p, z_Path(cDir, p))))
        Select Case cMethod
            Case "ServerPara"
                Dim cAnswer As String = z_ServerPara(cDir, CType(CInt(aArgs(0)), ServerPara), aArgs(1), oUrl)
                If cAnswer IsNot Nothing Then Return DatumBusin.DatumBusin.z_WireResult(cAnswer)
            Case "DatumFjToFj"
                aArgs(2) = z_Path(cDir, aArgs(2)) : aArgs(5) = z_Path(cDir, aArgs(5))
            Case Else
                aArgs(1) = IO.Path.Combine(z_Path(cDir, aArgs(1)), "Slwl_wj.sdf")
                If cMethod = "DatumDealOper" Then
                    If nDetail = DatumOperDetail.WJJ_CHILDFILES Then
                        Dim aFiles As String() = modFileSystem.GetRelaFiles(z_Path(cDir, aArgs(2)))
                        Return DatumBusin.DatumBusin.z_WireResult(If(aFiles Is Nothing, "", String.Join(vbCrLf, aFiles)))
                    End If
                    If nDetail >= DatumOperDetail.DelFjFile AndAlso nDetail <= DatumOperDetail.DelFjFolder OrElse
                       nDetail >= DatumOperDetail.CopyFjToFj AndAlso nDetail <= DatumOperDetail.MoveFjToFj OrElse
                       nDetail = DatumOperDetail.FjsTime_infoPath Then aArgs(2) = fPaths(aArgs(2))
                ElseIf cMethod = "DatumOpera3" AndAlso nDetail = DatumOperDetail.FjGetDiffFiles Then
                    aArgs(2) = CType(aArgs(2), String()).Select(fPaths).ToArray
                End If
        End Select
        Return DatumBusin.DatumBusin.z_WireResult(CallByName(New DatumBusin.DatumBusin(""), cMethod, CallType.Method, aArgs))
    End Function

    ''' <summary>
    ''' GetUpdateLink (cPara: identification code, user type, version a line): the files an update offers when
    ''' LiheUpdate_new/LiheUpdate.txt below cDir names a newer version on its first line — the addresses of the files named on
    ''' its other lines (in LiheUpdate_new), one a line; "" when the version asked about is as new. 源文件尺寸: the size of
    ''' file cPara, -1 when there is none. CoWjTS: the number of libraries below cDir, -1 when there is none. Nothing for the
    ''' others, which a local library's host answers.
    ''' </summary>
    Private Function z_ServerPara(ByVal cDir As String, ByVal enPara As ServerPara, ByVal cPara As String, ByVal oUrl As Uri) As String
        Select Case enPara
            Case ServerPara.GetUpdateLink
                Dim aUpdate As String() = dllCommon_cj.namArrays.FileToArr(z_Path(cDir, "LiheUpdate_new/LiheUpdate.txt"), False)
                If aUpdate Is Nothing OrElse New Version(aUpdate(0)) <= New Version(cPara.Split({vbCrLf}, StringSplitOptions.None)(2)) Then Return ""
                Return String.Join(vbCrLf, aUpdate.Skip(1).Select(Function(c) New Uri(oUrl, "LiheUpdate_new/" & c).ToString))
            Case ServerPara.源文件尺寸
                Dim cFile As String = z_Path(cDir, cPara)
                Return If(IO.File.Exists(cFile), New IO.FileInfo(cFile).Length, -1).ToString
            Case ServerPara.CoWjTS
                Dim nLibraries As Integer = IO.Directory.GetFiles(cDir, "Slwl_wj.sdf", IO.SearchOption.AllDirectories).Length
                Return If(nLibraries > 0, nLibraries, -1).ToString
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' A piece of a file as forUploadWin sends it: t3 the folder below cDir, t4 the name the pieces gather under, t6 the
    ''' piece's length; the last piece names the file (t5), which then takes the gathered pieces. An empty file comes as
    ''' one piece without t4.
    ''' </summary>
    Private Sub z_Upload(ByVal cDir As String, ByVal oQuery As Specialized.NameValueCollection, ByVal aBody As Byte())
        Dim cFolder As String = z_Path(cDir, oQuery("t3"))
        IO.Directory.CreateDirectory(cFolder)
        Dim cPieces As String = IO.Path.Combine(cFolder, oQuery("t4"))
        If oQuery("t4") = "" Then
            IO.File.WriteAllBytes(IO.Path.Combine(cFolder, oQuery("t5")), {})
            Return
        End If
        Using oFile As New IO.FileStream(cPieces, IO.FileMode.Append)
            oFile.Write(aBody, 0, CInt(oQuery("t6")))
        End Using
        If oQuery("t5") = "" Then Return
        Dim cTarget As String = IO.Path.Combine(cFolder, oQuery("t5"))
        If IO.File.Exists(cTarget) Then IO.File.Delete(cTarget)
        IO.File.Move(cPieces, cTarget)
    End Sub
End Module
