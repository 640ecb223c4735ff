Namespace Entities.Allstar
    ''' <summary>
    ''' Allstar products grouped by OE number and manufacturer (CatalogResult.AllstarOEGroups).
    ''' </summary>
    Public Class OEGroups
        ''' <summary>
        ''' Created empty by the constructor, so callers can add items without checking for Nothing.
        ''' </summary>
        Public Property Items As List(Of OEGroupItem)

        Public Sub New()
            Items = New List(Of OEGroupItem)
        End Sub
    End Class

    ''' <summary>
    ''' One OE group row; the constructor copies every argument as given, with no check for empty
    ''' strings or negative counts.
    ''' </summary>
    Public Class OEGroupItem
        Public Property ID As Integer
        Public Property GroupID As Integer
        Public Property OE As String
        Public Property Name As String
        Public Property ManufacturerName As String
        Public Property ItemsCount As Integer
        Public Property IsSelected As Boolean

        Public Sub New(ByVal id As Integer, ByVal groupID As Integer, ByVal oe As String, ByVal name As String, ByVal manufacturerName As String, ByVal itemsCount As Integer)
            Me.ID = id
            Me.GroupID = groupID
            Me.OE = oe
            Me.Name = name
            Me.ManufacturerName = manufacturerName
            Me.ItemsCount = itemsCount
            ' Every new item starts unselected, whatever the other arguments are.
            Me.IsSelected = False
        End Sub
    End Class
End Namespace
