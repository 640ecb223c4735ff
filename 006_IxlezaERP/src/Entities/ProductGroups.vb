' Models a list of product grouping nodes, each typed as group, subgroup, assortment, name or
' manufacturer, whose Count decides whether it has children.
Imports Ixleza.ERP.Entities.ProductGroupItem

Namespace Entities
Public Class ProductGroups

    Public Property Items As List(Of ProductGroupItem)


    Public Sub New()

        Items = New List(Of ProductGroupItem)

    End Sub

End Class

Public Class ProductGroupItem

    Public Property ID As Integer
    Public Property Type As Types
    Public Property Name As String
    Public Property Count As Integer
    ''' <summary>
    ''' True only when Count is positive; a Count of 0 or a negative Count reports no children.
    ''' </summary>
    Public ReadOnly Property HasChildren As Boolean
        Get
            If Me.Count > 0 Then Return True
            Return False
        End Get
    End Property

    Public Sub New(id As Integer, type As Types, name As String, count As Integer)
        Me.ID = id
        Me.Type = type
        Me.Name = name
        Me.Count = count
    End Sub

    Public Enum Types
        ''' <summary>
        ''' The value -1 lies outside the 1 to 5 range used by the named kinds.
        ''' </summary>
        _NA = -1
        ProductGroup = 1
        ProductSubgroup = 2
        Assortment = 3
        Name = 4
        Manufacturer = 5
    End Enum
End Class
End Namespace
