' Holds one item a recipient needs, with its price, currency, document type and a selection flag.
Imports Ixleza.ElvaLia.Logistics

Namespace Logistics.RoutePlanner
    Public Class RequiredItem
        Public Property ID As Integer = -1
        Public Property Name As String = ""
        Public Property TransportServiceID As Integer = -1
        ''' <summary>
        ''' Each item starts with its own new, empty Recipient until one is assigned.
        ''' </summary>
        Public Property Recipient As New Recipient

        ''' <summary>
        ''' Nothing leaves this at Date.MinValue, not an empty value.
        ''' </summary>
        Public Property [Date] As Date = Nothing
        Public Property Price As Decimal = 0
        Public Property CurrencyID As Integer = -1
        Public Property CurrencyName As String = ""
        Public Property DocType As DocType
        Public Property DocTypeText As String = ""

        Public Property IsSelected As Boolean = False
    End Class
End Namespace
