' Holds a single catalog name, supplied when the object is created.
Namespace Entities.Laximo

    Public Class CatalogInfo
        Public Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class
End Namespace
