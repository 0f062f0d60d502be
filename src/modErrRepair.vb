' Silently registers a COM file with regsvr32 and reports, by timing the run, whether it finished:
' 0 when it ends within the wait, -1 when the file is missing or the wait runs out.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Public Class modErrRepair

    Public Shared Function z_Regsvr32(ByVal cFile As String) As Integer
        '加载COM, 须的文件
        Dim strCommand As String
        Dim iTimeApart As Double
        Dim iTimeStart As Double
        Dim iTimeEnd As Double
        Const iMsgInterval As Integer = 9000


        ' When the file is missing, the main MDI form is closed before returning -1.
        If Not System.IO.File.Exists(cFile) Then
            MessageBox.Show(cFile & vbNewLine & "共享文件已经丢失，需重新安装软件！" & vbNewLine, "提示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            StudFiles.MainMdiForm.Close()
            Return -1
        End If
        z_Regsvr32 = -1
        iTimeStart = VB.DateAndTime.Now.Ticks / TimeSpan.TicksPerMillisecond

        strCommand = "regsvr32.exe /s """ & cFile & """"

        VB.Shell(strCommand, AppWinStyle.Hide, True, iMsgInterval)
        iTimeEnd = VB.DateAndTime.Now.Ticks / TimeSpan.TicksPerMillisecond
        iTimeApart = iTimeEnd - iTimeStart

        ' Shell waits at most iMsgInterval milliseconds, so an elapsed time of 9000 ms or more
        ' means the wait ran out and the result is -1.
        If iTimeApart < iMsgInterval Then
            z_Regsvr32 = 0
        Else
            z_Regsvr32 = -1
        End If

    End Function
End Class
