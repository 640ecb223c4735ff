' Wraps a list of CustomerItem, which starts empty, and names two view modes.
Namespace Entities

    Public Class Customers

        Public Property Items As List(Of CustomerItem) = New List(Of CustomerItem)

        Public Enum ViewModes
            Informations 'Informace
            Discounts 'Slevy
        End Enum

    End Class

End Namespace
