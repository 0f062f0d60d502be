' Stand-in for the maker's library dllLihe_cj: modLiheJudge (judgements on paths, rights and files), written from its callers in StudFiles.
Imports dllLihe_cj.Enums

Namespace dllLihe_cj

    Public Module modLiheJudge
        ''' <summary>True for a library on a web data service ("http://host/dir:relpath").</summary>
        Public Function IsWebPath(ByVal cPath As String) As Boolean
            Dim cTrim As String = Trim(cPath)
            Return cTrim.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse cTrim.StartsWith("https://", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Store type of a library path: web, a folder holding Slwl_wj.mdf (SQL Server), else SQL CE (Slwl_wj.sdf).</summary>
        Public Function GetSjkType(ByVal cXxklj As String) As SjkTYpe
            If IsWebPath(cXxklj) Then Return SjkTYpe.ss_web
            If IO.File.Exists(IO.Path.Combine(Trim(cXxklj), "Slwl_wj.mdf")) Then Return SjkTYpe.sqlServer
            Return SjkTYpe.SqlCe
        End Function

        ''' <summary>True when a library of that store type really lies at cPath on this machine (its database file exists).</summary>
        Public Function IsLocalXxk(ByVal cPath As String, ByVal enType As SjkTYpe) As Boolean
            If cPath Is Nothing OrElse Trim(cPath) = "" OrElse IsWebPath(cPath) Then Return False
            Dim cFile As String = If(enType = SjkTYpe.sqlServer OrElse enType = SjkTYpe.ss_web, "Slwl_wj.mdf", "Slwl_wj.sdf")
            Return IO.File.Exists(IO.Path.Combine(Trim(cPath), cFile))
        End Function

        ''' <summary>
        ''' Whether the user may change this record with table right enQx: below 修改自建 never, Limited only
        ''' records whose owner field WJ1_C99 is blank or the library's user, from 更改 on always.
        ''' </summary>
        Public Function IsCanModi(ByVal enQx As XmAccessQx, ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As Boolean
            If enQx < XmAccessQx.修改自建 Then Return False
            If enQx > XmAccessQx.Limited Then Return True
            If oWj1Row Is Nothing OrElse Not oWj1Row.Table.Columns.Contains("WJ1_C99") Then Return True
            Dim cOwner As String = oWj1Row("WJ1_C99").ToString.Trim
            Return cOwner = "" OrElse cOwner = oWj8RowV("yhname").ToString.Trim
        End Function

        ''' <summary>True if the file has any of the attributes in eAttr.</summary>
        Public Function IsFileAttri(ByVal oFile As IO.FileInfo, ByVal eAttr As IO.FileAttributes) As Boolean
            Return (oFile.Attributes And eAttr) <> 0
        End Function

        ''' <summary>True if category cWjfl is one of aList or lies under one of them (codes are hierarchical prefixes).</summary>
        Public Function z_IsInclWjfl(ByVal cWjfl As String, ByVal aList As String()) As Boolean
            If aList Is Nothing Then Return False
            Return aList.Any(Function(c) Trim(c) <> "" AndAlso cWjfl.StartsWith(Trim(c), StringComparison.OrdinalIgnoreCase))
        End Function
    End Module

End Namespace
