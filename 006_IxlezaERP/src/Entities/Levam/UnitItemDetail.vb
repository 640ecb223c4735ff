' Describes one row inside a unit: ID, category ID, name, quantity, note, OE code, image code, SSD
' and an IsCategory flag. The parameterless constructor leaves strings as Nothing, numbers at 0
' and the flag False; the other sets all nine fields in order.
Namespace Entities.Levam
    Public Class UnitItemDetail
        Public Property ID As Integer
        Public Property CategoryID As String
        Public Property Name As String
        Public Property Quantity As Integer
        Public Property Note As String
        Public Property OE As String
        Public Property ImageCode As String
        Public Property SSD As String
        Public Property IsCategory As Boolean

        Public Sub New()

        End Sub

        Public Sub New(ByVal id As Integer, ByVal categoryID As String, ByVal name As String, ByVal quantity As Integer, ByVal note As String, ByVal oe As String, ByVal imageCode As String, ByVal ssd As String, ByVal isCategory As Boolean)
            Me.ID = id
            Me.CategoryID = categoryID
            Me.Name = name
            Me.Quantity = quantity
            Me.Note = note
            Me.OE = oe
            Me.ImageCode = imageCode
            Me.SSD = ssd
            Me.IsCategory = isCategory
        End Sub
    End Class
End Namespace
