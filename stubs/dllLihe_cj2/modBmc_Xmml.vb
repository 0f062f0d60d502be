' Stand-in for the maker's library dllLihe_cj2: modBmc_Xmml, the attachment folders of a library, written from its callers in StudFiles.
Namespace dllLihe_cj2
    Public Module modBmc_Xmml
        ''' <summary>
        ''' Attachment folder of table cBmc in the library at cXxkPath (&lt;library&gt;/Slwl_fj/Ljwj_&lt;bmc&gt;); without cBmc the
        ''' attachment root &lt;library&gt;/Slwl_fj. An empty cXxkPath gives the same path relative to the library.
        ''' </summary>
        Public Function BmcToLjwjPath(ByVal cXxkPath As String, Optional ByVal cBmc As String = "") As String
            Dim cPath As String = IO.Path.Combine(cXxkPath, "Slwl_fj")
            If cBmc <> "" Then cPath = IO.Path.Combine(cPath, "Ljwj_" & cBmc)
            Return cPath
        End Function
    End Module
End Namespace
