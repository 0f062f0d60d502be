' Stand-in for the maker's library dllLihe_cj: modUniqueId (unique keys for rqsj / UniqueKey columns and temp folders), written from its callers in StudFiles.
Imports dllCommon_cj

Namespace dllLihe_cj

    Public Module modUniqueId
        ''' <summary>
        ''' The key for a time number nTime (dllCommon_cj.namEnvironment.UniqueLong, i.e. UTC 100 ns ticks), as
        ''' 18 digits: keys fit rqsj (nvarchar(18)), sort in time order and stay distinct for nTime + 1, + 2 ….
        ''' </summary>
        Public Function UniqueStr2(ByVal nTime As Long) As String
            Return nTime.ToString("D18")
        End Function

        ''' <summary>A new unique key.</summary>
        Public Function UniqueStr() As String
            Return UniqueStr2(namEnvironment.UniqueLong)
        End Function
    End Module

End Namespace
