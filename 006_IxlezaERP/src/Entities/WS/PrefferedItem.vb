' Pairs an item ID with a favourite flag for the service contract.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="PrefferedItem")>
    Public Class PrefferedItem
        <System.Runtime.Serialization.DataMember>
        Public Property ItemID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property IsFavorite As Boolean

        Sub New()
        End Sub

        Sub New(itemID As Integer, isFavorite As Boolean)
            Me.ItemID = itemID
            Me.IsFavorite = isFavorite
        End Sub

        ''' <summary>
        ''' A Nothing source leaves ItemID at 0 and IsFavorite at False, so PrefferedItems can
        ''' convert lists that hold Nothing entries without failing.
        ''' </summary>
        Sub New(prefferedItem As Entities.PrefferedItem)
            If prefferedItem IsNot Nothing Then
                Me.ItemID = prefferedItem.ItemID
                Me.IsFavorite = prefferedItem.IsFavorite
            End If
        End Sub

    End Class
End Namespace
