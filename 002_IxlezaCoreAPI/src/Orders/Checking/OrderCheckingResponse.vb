Namespace Orders.Checking
    Public Class Response
        Inherits API.Response
        Public Property Items As New List(Of ResponseItem)
    End Class

    ''' <summary>
    ''' Does not inherit Orders.ResponseItem, so it has no link to a request line or catalog item.
    ''' All quantities start at 0.
    ''' </summary>
    Public Class ResponseItem
        ''' <summary>
        ''' Množstvo objednané partnerom.
        ''' </summary>
        Public Property QtyOrdered As Double = 0

        ''' <summary>
        ''' Množstvo v objednávkach partnera, ktoré ešte neboli odoslané na finálne spracovanie.
        ''' </summary>
        Public Property QtyWaiting As Double = 0

        ''' <summary>
        ''' Množstvo v naľanármaných dodacích listoch tak ako sú uvedené v objednávkach.
        ''' </summary>
        Public Property QtyExpedited As Double = 0

        ''' <summary>
        ''' Množstvo objednané a neakceptované, ktoré už v prevádzke nebude akceptované.
        ''' </summary>
        Public Property QtyCancelled As Double = 0
    End Class
End Namespace
