' Stand-in for the maker's library dllLihe_cj: modules StudFiles names only in Imports lines (none of their members is used).
Namespace dllLihe_cj
    Public Module modDatum : End Module
    Public Module modDatumOper : End Module
    Public Module modFileOper : End Module
    Public Module modDownCopy : End Module
    Public Module modAutoValue : End Module
    Public Module modGridPara_st : End Module
    Public Module modLiheDatabase : End Module
    Public Module STR_ConnectPara : End Module
End Namespace
