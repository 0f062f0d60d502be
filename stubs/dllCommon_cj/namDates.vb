' Stand-in for the maker's library dllCommon_cj, module namDates (date helpers), written from its callers in StudFiles.
Namespace dllCommon_cj
    Public Module namDates
        ' Fixed, culture-free texts: they go into SQL literals and sort as text the way they sort as dates.
        Public Function DateToStr_s(ByVal dDate As Date) As String
            Return dDate.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function
        Public Function DateToStr_d(ByVal dDate As Date) As String
            Return dDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Parses cStri (current culture, then invariant). Unparsable or empty text gives dDefault, which is
        ''' #12/30/1899# (the empty date forFilesIn tests for) when not given. Every caller passes nMode 1.
        ''' </summary>
        Public Function StrToDate(ByVal cStri As String, Optional ByVal dDefault As Date = #12/30/1899#, Optional ByVal nMode As Integer = 1) As Date
            Dim dResult As Date
            If Date.TryParse(cStri, dResult) OrElse Date.TryParse(cStri, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dResult) Then Return dResult
            Return dDefault
        End Function

        ''' <summary>Drops the fraction of a second, so the value equals StrToDate(DateToStr_s(dDate)).</summary>
        Public Function ConvToD_s(ByVal dDate As Date) As Date
            Return New Date(dDate.Ticks - dDate.Ticks Mod TimeSpan.TicksPerSecond, dDate.Kind)
        End Function

        ''' <summary>dTime1 - dTime2 in whole calendar units: nUnit 2 = days (natural days), 5 = seconds (whole seconds of the clock).</summary>
        Public Function TimesMinus(ByVal dTime1 As Date, ByVal dTime2 As Date, ByVal nUnit As Integer) As Integer
            Select Case nUnit
                Case 2 : Return (dTime1.Date - dTime2.Date).Days
                Case 5 : Return CInt((ConvToD_s(dTime1) - ConvToD_s(dTime2)).TotalSeconds)
            End Select
            Throw New ArgumentOutOfRangeException("nUnit")
        End Function
    End Module
End Namespace
