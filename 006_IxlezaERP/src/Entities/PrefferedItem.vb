' Pairs item IDs with a favourite flag in data-contract form, and builds these objects from the WS
' service types by copying each field.
Imports System.Runtime.Serialization
Namespace Entities

    <DataContract>
    Public Class PrefferedItems

        <DataMember>
        Public Property Items As List(Of PrefferedItem) = New List(Of PrefferedItem)

        Public Sub New()

        End Sub

        Public Sub New(prefferedItems As WS.PrefferedItems)
            ' Select keeps the order of the service list, and a Nothing Items list on the service
            ' object makes Select throw ArgumentNullException.
            Me.Items = prefferedItems.Items.Select(Function(x) New PrefferedItem(x)).ToList
        End Sub

    End Class

    <DataContract>
    Public Class PrefferedItem

        <DataMember>
        Public Property ItemID As Integer

        <DataMember>
        Public Property IsFavorite As Boolean

        Public Sub New(itemID As Integer, isFavorite As Boolean)
            Me.ItemID = itemID
            Me.IsFavorite = isFavorite
        End Sub

        Public Sub New(prefferedItem As WS.PrefferedItem)
            Me.ItemID = prefferedItem.ItemID
            Me.IsFavorite = prefferedItem.IsFavorite
        End Sub

    End Class

End Namespace
