' Describes one unit node: identity fields, a child count behind HasChildren, the manufacturer,
' family and model, and optional lists of details and image pointers. The four parameterised
' constructors each fill a different subset; whatever a constructor skips keeps its type default.
' No constructor sets ManufacturerID, Manufacturer, Family or Model, and Details and ImagePointers
' stay Nothing unless passed in.
Namespace Entities.Levam
    Public Class UnitItem
        Public Property ID As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property Note As String
        Public Property ImageURL As String
        Public Property SSD As String
        Public Property ChildrenCount As Integer

        Public Property ManufacturerID As Integer
        Public Property Manufacturer As String
        Public Property Family As String
        Public Property Model As String

        Public Property Details As List(Of UnitItemDetail)
        Public Property ImagePointers As List(Of UnitItemImagePointer)

        Public ReadOnly Property HasChildren As Boolean
            Get
                ' Derived on each read rather than stored: ChildrenCount 3 gives True, 0 gives
                ' False, and a negative count also reads as False.
                Return Me.ChildrenCount > 0
            End Get
        End Property

        Public Sub New()

        End Sub


        ''' <summary>
        ''' Leaves ChildrenCount at 0, so HasChildren is False for units built this way.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal code As String, ByVal name As String, ByVal imageUrl As String, ByVal ssd As String)
            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.ImageURL = imageUrl
            Me.SSD = ssd
        End Sub

        ''' <summary>
        ''' The only overload that sets ChildrenCount; ssd comes after childrenCount in this
        ''' signature.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal code As String, ByVal name As String, ByVal imageUrl As String, ByVal childrenCount As Integer, ByVal ssd As String)
            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.ImageURL = imageUrl
            Me.ChildrenCount = childrenCount
            Me.SSD = ssd
        End Sub

        Public Sub New(ByVal id As Integer, ByVal code As String, ByVal name As String, ByVal note As String, ByVal imageUrl As String, ByVal ssd As String, ByVal details As List(Of UnitItemDetail))
            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.Note = note
            Me.ImageURL = imageUrl
            Me.SSD = ssd
            Me.Details = details
        End Sub

        ''' <summary>
        ''' Stores the passed list references directly, so later changes to those lists show through
        ''' this item.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal code As String, ByVal name As String, ByVal note As String, ByVal imageUrl As String, ByVal ssd As String, ByVal details As List(Of UnitItemDetail), ByVal imagePointers As List(Of UnitItemImagePointer))
            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.Note = note
            Me.ImageURL = imageUrl
            Me.SSD = ssd
            Me.Details = details
            Me.ImagePointers = imagePointers
        End Sub

    End Class
End Namespace
