' Serializable catalog entry carrying only an OE string, given at construction.
Namespace Entities
<Serializable()>
Public Class CatalogLaximoItem

    Public Property OE As String

    Public Sub New(ByVal oe As String)
        Me.OE = oe
    End Sub

End Class
End Namespace
