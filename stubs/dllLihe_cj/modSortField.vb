' Stand-in for the maker's library dllLihe_cj: modSortField (the table sort spec wj5.bpxzd), written from its callers in StudFiles.
Namespace dllLihe_cj

    Public Module modSortField
        Public Structure struGridSort
            ''' <summary>Column to sort by ("" = none).</summary>
            Public cColName As String
            Public nSortDirection As ComponentModel.ListSortDirection
        End Structure

        ''' <summary>Reads a sort spec "field_ASC" / "field_DES" (forXsys writes them); a bare field sorts ascending.</summary>
        Public Function BpxzdToSort(ByVal cBpxzd As String) As struGridSort
            Dim oSort As New struGridSort With {.cColName = Trim(cBpxzd), .nSortDirection = ComponentModel.ListSortDirection.Ascending}
            Dim nAt As Integer = oSort.cColName.LastIndexOf("_"c)
            If nAt > 0 Then
                Select Case oSort.cColName.Substring(nAt + 1).ToUpperInvariant
                    Case "ASC"
                        oSort.cColName = oSort.cColName.Substring(0, nAt)
                    Case "DES", "DESC"
                        oSort.cColName = oSort.cColName.Substring(0, nAt)
                        oSort.nSortDirection = ComponentModel.ListSortDirection.Descending
                End Select
            End If
            Return oSort
        End Function
    End Module

End Namespace
