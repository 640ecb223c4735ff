' Serializable catalog entry holding an ID, an OE string and a manufacturer name, all required by
' its only constructor.
Namespace Entities

<Serializable()>
Public Class CatalogAllstarItem

    Public Property ID() As Integer
    Public Property OE() As String
    Public Property ManufacturerName As String

    Public Sub New(ByVal id As Integer, ByVal oe As String, ByVal manufacturerName As String)
        Me.ID = id
        Me.OE = oe
        Me.ManufacturerName = manufacturerName
    End Sub

End Class
End Namespace
