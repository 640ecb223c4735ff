' Wraps a list of PrefferedItem for the service contract and converts a source
' Entities.PrefferedItems entry by entry.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="PrefferedItems")>
    Public Class PrefferedItems
        <System.Runtime.Serialization.DataMember>
        Public Property Items() As List(Of PrefferedItem)

        Sub New()
            Me.Items = New List(Of PrefferedItem)
        End Sub

        ''' <summary>
        ''' The source and its Items must not be Nothing; order is kept.
        ''' </summary>
        Sub New(prefferedItems As Entities.PrefferedItems)
            Me.Items = New List(Of PrefferedItem)
            Me.Items = prefferedItems.Items.Select(Function(x) New PrefferedItem(x)).ToList
        End Sub

    End Class
End Namespace
