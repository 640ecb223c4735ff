' Holds one purchased product line, linking it to its order, delivery note, invoice, reclamation
' and return, with quantities, price with VAT and currency display data; it has no logic of its
' own.
Namespace Entities
Public Class PurchasedProductItem

#Region "Properties"

    Public Property ID As Integer

    Public Property GroupID As Integer

    Public Property GroupCode As String

    Public Property ProductID As Integer

    Public Property ProductCode As String

    Public Property Manufacturer As String

    Public Property Name As String

    Public Property OrderID As Integer

    Public Property OrderNumber As String

    ''' <summary>
    ''' Each linked document is carried twice, as an integer ID and as its display number; nothing
    ''' here keeps the two in step.
    ''' </summary>
    Public Property DeliveryNoteID As Integer

    Public Property DeliveryNoteNumber As String

    Public Property InvoiceID As Integer

    Public Property InvoiceNumber As String

    Public Property ReclamationID As Integer

    Public Property ReclamationNumber As String

    Public Property ReturnID As Integer

    Public Property ReturnNumber As String

    Public Property PurchaseDate As Date

    Public Property IsCanceled As Boolean

    Public Property IssuedQuantity As Double

    Public Property ReturnedQuantity As Double

    Public Property TotalPriceWithVAT As Double

    Public Property CurrencyCode As String

    Public Property CurrencySymbol As String

    Public Property CurrencyFormatMask As String

    ''' <summary>
    ''' These are stored values only; no return deadline is worked out here from PurchaseDate.
    ''' </summary>
    Public Property IsReturnable As Boolean

    Public Property DaysToReturn As Integer

#End Region

End Class
End Namespace
