' One line of a document, holding the product, quantity, prices with and without VAT, and
' references to the related delivery note, invoice and order.
Namespace Documents

Public Class DocumentItem

    Inherits Ixleza.Core.API.APIObject

    Public Property ID As Integer

    Public Property Type As DocumentItemTypes

    Public Property Code As String

    Public Property Brand As String

    Public Property Text As String

    Public Property Note As String

    Public Property Qty As Double = 0.0#

    Public Property PriceUnit As Double = 0.0#

    Public Property PriceTotal As Double = 0.0#

    Public Property PriceUnitIncVAT As Double = 0.0#

    Public Property PriceTotalIncVAT As Double = 0.0#

    Public Property VATRate As Double = 0.0#

    Public Property IntrastatCode As String = ""

    ''' <summary>
    ''' These references default to empty strings, while Code, Brand, Text and Note start as
    ''' Nothing.
    ''' </summary>
    Public Property DeliveryNote As String = ""

    Public Property Invoice As String = ""

    Public Property Order As String = ""

    Public Property UnitWeightNetto As Double = 0.0#

End Class

End Namespace
