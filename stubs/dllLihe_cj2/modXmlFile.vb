' Stand-in for the maker's library dllLihe_cj2: modXmlFile, a table to and from an XML file, written from its callers in StudFiles.
Imports System.IO

Namespace dllLihe_cj2
    Public Module modXmlFile
        ''' <summary>Writes oTable with its schema to cFile (the folder is made when missing); False on failure.</summary>
        Public Function TableToXml(ByVal oTable As DataTable, ByVal cFile As String) As Boolean
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(cFile)))
                If oTable.TableName = "" Then oTable.TableName = "Table1"
                oTable.WriteXml(cFile, XmlWriteMode.WriteSchema)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>The table in cFile; Nothing when the file holds none or cannot be read.</summary>
        Public Function XmlToTable(ByVal cFile As String) As DataTable
            Try
                Dim oSet As New DataSet
                oSet.ReadXml(cFile)
                If oSet.Tables.Count = 0 Then Return Nothing
                Dim oTable As DataTable = oSet.Tables(0)
                oSet.Tables.Remove(oTable)
                Return oTable
            Catch
                Return Nothing
            End Try
        End Function
    End Module
End Namespace
