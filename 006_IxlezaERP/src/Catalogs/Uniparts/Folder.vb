' Looks up the Nazev column of one SKLAD_Produkty_EshopStructure row by ID and rethrows any
' database error to the caller instead of logging it.
Namespace Catalogs.Uniparts
    Public Class Folder

        Public Shared Function Name(ID As Integer) As String
            Try
                Using c As New ElvaLia.SQLClient.SQLCommand

                    c.CommandText = "SELECT Nazev FROM SKLAD_Produkty_EshopStructure with (nolock) WHERE ID=" & ID
                    Return c.ScalarString("Nazev")
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function


    End Class
End Namespace
