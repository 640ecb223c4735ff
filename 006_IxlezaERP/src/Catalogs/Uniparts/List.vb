' Returns the ID_Skupina values of each link row in SKLAD_Produkty_EshopStructure_Connection whose
' ID_Slozka matches the given folder; database errors propagate to the caller.
Namespace Catalogs.Uniparts
    Public Class List


        Public Shared Function CatalogItems(IDFolder As Integer) As List(Of Integer)
            Try
                Using c As New ElvaLia.SQLClient.SQLCommand
                    c.CommandText = "SELECT ID_Skupina FROM SKLAD_Produkty_EshopStructure_Connection Links with (nolock) WHERE ID_Slozka=" & IDFolder
                    Return c.ExecuteList("ID_Skupina")
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function


    End Class
End Namespace
