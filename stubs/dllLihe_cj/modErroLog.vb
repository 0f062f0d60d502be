' Stand-in for the maker's library dllLihe_cj: modErroLog (the error log file), written from its callers in StudFiles.
Namespace dllLihe_cj

    Public Module modErroLog
        ''' <summary>Appends one record (time, source, message) to ErroLog.txt in the program's folder.</summary>
        Public Sub z_PutToFile(ByVal cSource As String, ByVal cMessage As String)
            IO.File.AppendAllText(IO.Path.Combine(modGlobal.shaDefaultPath, "ErroLog.txt"),
                                  dllCommon_cj.namDates.DateToStr_s(Now) & "  " & cSource & vbCrLf & cMessage & vbCrLf & vbCrLf)
        End Sub
    End Module

End Namespace
