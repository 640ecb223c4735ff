Namespace Logistics.Map

    ''' <summary>
    ''' One order as shown on the map; it is built per query row in
    ''' TransportManagement.FillTransportsAndCustomers.
    ''' </summary>
    Public Class OrderOnMap
        Public Property ID As Integer = -1
        Public Property Number As String = ""
        Public Property DateInserted As Date = Date.MinValue
        Public Property TotalPrice As Decimal = 0
        ''' <summary>
        ''' Both start as Nothing; TransportManagement.AddOrder reads Transport.ID and
        ''' Recipient.Key, so both must be set before an order is added.
        ''' </summary>
        Public Property Recipient As RecipientOnMap = Nothing
        Public Property Transport As TransportOnMap = Nothing

    End Class

End Namespace
