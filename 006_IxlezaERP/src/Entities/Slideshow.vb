' Keeps slideshow items in a list that is created on first access, and Add accepts each ID only
' once. Both Items and Add create the list when it is still Nothing, so either can be called
' first.
Namespace Entities
Public Class Slideshow


#Region "Private fields"

    Private _items As List(Of SlideshowItem)

#End Region

#Region "Properties"

    Public ReadOnly Property Items As List(Of SlideshowItem)
        Get
            If _items Is Nothing Then
                _items = New List(Of SlideshowItem)
            End If
            Return _items
        End Get
    End Property

#End Region

#Region "Public methods"

    Public Function Add(item As SlideshowItem) As Boolean
        If _items Is Nothing Then
            _items = New List(Of SlideshowItem)
        End If
        ' Matches by ID alone. For example, adding an item with ID 5 when ID 5 is already present
        ' returns False and leaves the list unchanged, even if the other fields differ. The check
        ' scans the whole list.
        If Not Items.Exists(Function(x) x.ID = item.ID) Then
            _items.Add(item)
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
End Namespace
