' Release-wide constants: a version string, release date, free-edition flag, an InsideVersion
' value, a flag string and a length.
Imports dllLihe_cj

Public Class modGlob_ver
    Public Const conReleaseVersion As String = "5.0.0.1"
    Public Const conReleaseDate As Date = #2/13/2014#
    Public Const conIsFree As Boolean = False
    Public Const conInsideVersion As Enums.InsideVersion = CType(4, Enums.InsideVersion)
    Public Const conForbidSet As String = "10100000"
    Public Const conWjflLen_Bj As Integer = 2
End Class
