Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.namMessageBox
Imports dllLihe_cj2.claPubuni2

Public Class modDownloadWin

    ''' <summary>
    ''' 下载速率
    ''' </summary>  
    ''' <param name="tStartTime">下载工作程序 开始的时间</param>  
    ''' <param name="nNum">已下载的KB数</param>  
    ''' <returns>返回值 数字String</returns>  
    Public Shared Function z_Rate(ByVal tStartTime As Date, ByVal nNum As Double) As String

        Dim cRate As String = ""

        Dim tNow As Date = Now
        ' The value TimesMinus returns with mode 5 is taken as seconds and refined with the
        ' milliseconds of both times. For example, 3 seconds with now at 200 ms and start at 700
        ' ms gives 3000 + 200 - 700 = 2500 ms, or 2.5 s, and 500 KB then reads 200KB/s.
        Dim nIntervalSecond As Integer = dllCommon_cj.namDates.TimesMinus(tNow, tStartTime, 5)
        Dim mm1 As Integer = tNow.Millisecond
        Dim mm2 As Integer = tStartTime.Millisecond
        Dim nIntervalSecond1 As Integer = nIntervalSecond * 1000 + mm1 - mm2
        Dim nIntervalSecond2 As Double = System.Math.Round((CDbl(nIntervalSecond1) / 1000), 2)

        ' A zero or negative interval returns an empty string instead of being divided by.
        If nIntervalSecond2 > 0 Then
            cRate = (System.Math.Round((nNum / nIntervalSecond2), 1)).ToString & "KB/s"
        End If

        Return cRate
    End Function

    ''' <summary>
    ''' 已过时间
    ''' </summary>  
    ''' <param name="tStartTime">下载工作程序 开始的时间</param>  
    ''' <returns>返回值 数字String</returns>  
    Public Shared Function z_PastTime_c(ByVal tStartTime As Date) As String

        Dim cTimeStr As String = ""

        Dim nIntervalSecond As Integer = dllCommon_cj.namDates.TimesMinus(Now, tStartTime, 5)
        Dim nSecondOver As Integer = 0
        ' DivRem splits the seconds into minutes and seconds, so 125 gives 2分5秒. Under a minute,
        ' only the seconds appear.
        Dim nMinuteOver As Integer = System.Math.DivRem(nIntervalSecond, 60, nSecondOver)
        If nMinuteOver > 0 Then
            cTimeStr = nMinuteOver.ToString & "分"
        End If
        cTimeStr = cTimeStr & nSecondOver.ToString & "秒."

        Return cTimeStr

    End Function

    ''' <summary>
    ''' 估计剩余时间
    ''' </summary>  
    ''' <param name="nPercent">已下载完的百分比</param> 
    ''' <param name="tStartTime">下载工作程序 开始的时间</param>  
    ''' <returns>返回值 数字String</returns>  
    Public Shared Function z_LeftTime_c(ByVal nPercent As Integer, ByVal tStartTime As Date) As String

        Dim cTimeStr As String = ""
        ' Zero or negative progress returns an empty string, which also avoids dividing by zero.
        If nPercent <= 0 Then
            Return cTimeStr
        End If

        Dim nIntervalSecond As Integer = dllCommon_cj.namDates.TimesMinus(Now, tStartTime, 5)
        ' Elapsed time is scaled up to 100 percent and the elapsed part is subtracted. For
        ' example, 30 s at 20 percent gives Int(150) - 30 = 120 s, shown as 2分0秒.
        Dim nTotalSecond As Integer = Int(nIntervalSecond * 100 / nPercent) - nIntervalSecond
        ' Nothing is shown once the estimate reaches zero, for example at 100 percent.
        If nTotalSecond <= 0 Then
            Return cTimeStr
        End If
        Dim nSecondLeft As Integer = 0
        Dim nMinuteLeft As Integer = System.Math.DivRem(nTotalSecond, 60, nSecondLeft)
        If nMinuteLeft > 0 Then
            cTimeStr = nMinuteLeft.ToString & "分"
        End If
        cTimeStr = cTimeStr & nSecondLeft.ToString & "秒."
        Return cTimeStr

    End Function

End Class
