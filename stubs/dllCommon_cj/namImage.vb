' Stand-in for the maker's library dllCommon_cj: colour helper, written from its caller in StudFiles (forWebBrowsMdi).
Namespace dllCommon_cj
    Public Module namImage
        Public Structure struRGB
            Public RGB_r As Integer
            Public RGB_g As Integer
            Public RGB_b As Integer
        End Structure
        ' An OLE colour is 0x00BBGGRR.
        Public Function RGBSplit(ByVal nOleColor As Integer) As struRGB
            Dim oRGB As struRGB
            oRGB.RGB_r = nOleColor And &HFF
            oRGB.RGB_g = (nOleColor >> 8) And &HFF
            oRGB.RGB_b = (nOleColor >> 16) And &HFF
            Return oRGB
        End Function
    End Module
End Namespace
