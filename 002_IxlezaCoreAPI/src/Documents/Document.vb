' Base for invoices and delivery notes, holding header data, addresses, line items and totals.
Namespace Documents

Public MustInherit Class Document

    Inherits Ixleza.Core.API.APIObject

    Public Property ID As Integer = -1

    Public Property Type As DocumentTypes = DocumentTypes.unknown

    Public Property DateIssued As DateTime = Nothing

    Public Property No As String

    ''' <summary>
    ''' Items and both addresses start as new empty objects, so they are not Nothing after
    ''' construction unless they are reassigned.
    ''' </summary>
    Public Property Items As New List(Of DocumentItem)

    Public Property HeadAddress As New Partners.Info.Headquarter

    Public Property DeliveryAddress As New Partners.Info.Address

    Public Property TransportName As String = ""

    Public Property AmountNetto As Double = 0.0#

    Public Property AmountBrutto As Double = 0.0#

    Public Property Currency As Ixleza.ElvaLia.Culture.Currencies

End Class

End Namespace
