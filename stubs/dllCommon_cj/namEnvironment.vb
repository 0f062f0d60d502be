' Stand-in for the maker's library dllCommon_cj, module namEnvironment, written from its callers in StudFiles.
Namespace dllCommon_cj
    Public Module namEnvironment
        Private zn_LastUnique As Long
        Private ReadOnly zo_UniqueLock As New Object

        ''' <summary>
        ''' Time-based unique number: the UTC clock in 100 ns ticks (18 digits), strictly greater than the value
        ''' of any earlier call in this process. Callers take its last ten digits and add 1, 2, … for batches.
        ''' </summary>
        Public Function UniqueLong() As Long
            SyncLock zo_UniqueLock
                zn_LastUnique = Math.Max(Date.UtcNow.Ticks, zn_LastUnique + 1)
                Return zn_LastUnique
            End SyncLock
        End Function

        ''' <summary>
        ''' True when a file can be made in cDir, or, for a folder still to be made, in its nearest existing parent.
        ''' </summary>
        Public Function DirWriteOk(ByVal cDir As String, ByVal lShowMsg As Boolean) As Boolean
            Dim cTest As String = cDir
            While cTest IsNot Nothing AndAlso Not IO.Directory.Exists(cTest)
                cTest = IO.Path.GetDirectoryName(cTest)
            End While
            Try
                cTest = IO.Path.Combine(cTest, UniqueLong.ToString & ".tmp")
                IO.File.WriteAllText(cTest, "")
                IO.File.Delete(cTest)
                Return True
            Catch ex As Exception
                If lShowMsg Then MessageBox.Show("路径‘" & cDir & "’不能写入文件，请重新选择。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End Try
        End Function
    End Module
End Namespace
