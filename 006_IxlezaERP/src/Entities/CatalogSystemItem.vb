' Serializable catalog entry with name, manufacturer, description and OE text, plus four lists of
' images, attributes, OE numbers and car applications.
Namespace Entities
<Serializable()>
Public Class CatalogSystemItem

    Public Property Name() As String
    Public Property Manufacturer() As String
    Public Property ShortDescription() As String
    Public Property OE() As String
    ''' <summary>
    ''' Each list property is created empty with the instance under either constructor, so items can
    ''' be added without a Nothing check.
    ''' </summary>
    Public Property Images() As New List(Of ProductImage)
    Public Property Attributes() As New List(Of ProductAttribute)
    Public Property OENumbers() As New List(Of ProductOENumber)
    Public Property CarApplications() As New List(Of ProductCarApplication)
    Public Property InlineAttributes() As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String, ByVal manufacturer As String, ByVal shortDescription As String)
        Me.Name = name
        Me.Manufacturer = manufacturer
        Me.ShortDescription = shortDescription
    End Sub

End Class
End Namespace
