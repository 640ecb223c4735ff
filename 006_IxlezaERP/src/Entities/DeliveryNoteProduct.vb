' Holds one product line of a delivery note: identifiers, codes, quantity, unit and total prices
' with and without VAT, discount, and the linked invoice's number and date, all set by one
' positional constructor.
Namespace Entities

    Public Class DeliveryNoteProduct

        Public Property ID As Integer
        Public Property TypeID As Integer
        Public Property DeliveryNoteID As Integer
        Public Property InvoiceID As Integer
        Public Property GroupID As Integer
        Public Property ProductID As Integer
        Public Property GroupCode As String
        Public Property ProductCode As String
        Public Property Name As String
        Public Property Manufacturer As String

        Public Property Amount As Double
        Public Property PerPiecePrice As Double
        Public Property PerPiecePriceWithVAT As Double
        Public Property TotalPrice As Double
        Public Property TotalPriceWithVAT As Double
        Public Property Discount As Double

        Public Property TypeName As String
        Public Property InvoiceNumber As String
        Public Property IssueDate As Date

        ''' <summary>
        ''' DeliveryNoteItem.GetXMLFormat calls ToString on GroupCode, ProductCode, Name,
        ''' Manufacturer, TypeName and InvoiceNumber, so passing Nothing for any of them makes that
        ''' export throw; DeliveryNoteID, InvoiceID and IssueDate are not exported.
        ''' </summary>
        Public Sub New(id As Integer, typeID As Integer, deliveryNoteID As Integer, invoiceID As Integer, groupID As Integer, productID As Integer, groupCode As String, productCode As String, name As String, manufacturer As String, amount As Double, perPiecePrice As Double, perPiecePriceWithVAT As Double, totalPrice As Double, totalPriceWithVAT As Double, discount As Double, typeName As String, invoiceNumber As String, issueDate As Date)
            Me.ID = id
            Me.TypeID = typeID
            Me.DeliveryNoteID = deliveryNoteID
            Me.InvoiceID = invoiceID
            Me.GroupID = groupID
            Me.ProductID = productID
            Me.GroupCode = groupCode
            Me.ProductCode = productCode
            Me.Name = name
            Me.Manufacturer = manufacturer

            ' The totals are passed in rather than computed here, so nothing ties TotalPrice to
            ' Amount times PerPiecePrice or applies Discount.
            Me.Amount = amount
            Me.PerPiecePrice = perPiecePrice
            Me.PerPiecePriceWithVAT = perPiecePriceWithVAT
            Me.TotalPrice = totalPrice
            Me.TotalPriceWithVAT = totalPriceWithVAT
            Me.Discount = discount

            Me.TypeName = typeName
            Me.InvoiceNumber = invoiceNumber
            Me.IssueDate = issueDate
        End Sub
    End Class

End Namespace
