' Holds one line of an invoice as a plain data object: product identity by IDs and codes, name,
' manufacturer, quantity, per-piece and total prices with and without VAT, discount, a type name
' and a delivery note number. Both constructors only copy their arguments into the properties and
' compute nothing, so net, VAT and total figures must already agree with each other when passed
' in.
Namespace Entities


    Public Class InvoiceProduct

        Public Property ID As Integer
        Public Property TypeID As Integer
        Public Property GroupID As Integer
        Public Property ProductID As Integer
        Public Property GroupCode As String
        Public Property ProductCode As String
        Public Property Name As String
        Public Property Manufacturer As String
        ''' <summary>
        ''' Double, so fractional quantities are accepted; nothing here checks that Amount times a
        ''' per-piece price equals TotalPrice.
        ''' </summary>
        Public Property Amount As Double
        ''' <summary> M/N cena za kus bez DPH </summary>
        Public Property PerPieceRetailPrice As Double
        ''' <summary> M/N cena za kus s DPH </summary>
        Public Property PerPieceRetailPriceWithVAT As Double
        ''' <summary> Cena za kus bez DPH </summary>
        Public Property PerPiecePrice As Double
        ''' <summary> Cena za kus s DPH </summary>
        Public Property PerPiecePriceWithVAT As Double
        ''' <summary> Cena za vše bez DPH </summary>
        Public Property TotalPrice As Double
        ''' <summary> Cena za vše s DPH </summary>
        Public Property TotalPriceWithVAT As Double
        ''' <summary> Sleva % </summary>
        Public Property Discount As Double
        ''' <summary>
        ''' Kept independently of TypeID; nothing in this class ties the name to the ID.
        ''' </summary>
        Public Property TypeName As String
        Public Property DeliveryNoteNumber As String


        ''' <summary>
        ''' This overload never sets PerPieceRetailPrice or PerPieceRetailPriceWithVAT, so they keep
        ''' the Double default of 0; use the longer overload when those prices are known.
        ''' </summary>
        Public Sub New(id As Integer, typeID As Integer, groupID As Integer, productID As Integer, groupCode As String, productCode As String,
                       name As String, manufacturer As String, amount As Double,
                       perPiecePrice As Double, perPiecePriceWithVAT As Double, totalPrice As Double, totalPriceWithVAT As Double,
                       discount As Double, typeName As String, deliveryNoteNumber As String)
            Me.ID = id
            Me.TypeID = typeID
            Me.GroupID = groupID
            Me.ProductID = productID
            Me.GroupCode = groupCode
            Me.ProductCode = productCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.Amount = amount
            Me.PerPiecePrice = perPiecePrice
            Me.PerPiecePriceWithVAT = perPiecePriceWithVAT
            Me.TotalPrice = totalPrice
            Me.TotalPriceWithVAT = totalPriceWithVAT
            Me.Discount = discount
            Me.TypeName = typeName
            Me.DeliveryNoteNumber = deliveryNoteNumber
        End Sub

        ''' <summary>
        ''' Same as the first constructor plus the two PerPieceRetailPrice values. Because every
        ''' price parameter is Double, swapping two of them, for example perPiecePrice and
        ''' perPiecePriceWithVAT, still compiles and stores wrong figures.
        ''' </summary>
        Public Sub New(id As Integer, typeID As Integer, groupID As Integer, productID As Integer, groupCode As String, productCode As String,
                       name As String, manufacturer As String, amount As Double,
                       perPieceRetailPrice As Double, perPieceRetailPriceWithVAT As Double,
                       perPiecePrice As Double, perPiecePriceWithVAT As Double, totalPrice As Double, totalPriceWithVAT As Double,
                       discount As Double, typeName As String, deliveryNoteNumber As String)

            Me.ID = id
            Me.TypeID = typeID
            Me.GroupID = groupID
            Me.ProductID = productID
            Me.GroupCode = groupCode
            Me.ProductCode = productCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.Amount = amount
            Me.PerPieceRetailPrice = perPieceRetailPrice
            Me.PerPieceRetailPriceWithVAT = perPieceRetailPriceWithVAT
            Me.PerPiecePrice = perPiecePrice
            Me.PerPiecePriceWithVAT = perPiecePriceWithVAT
            Me.TotalPrice = totalPrice
            Me.TotalPriceWithVAT = totalPriceWithVAT
            Me.Discount = discount
            Me.TypeName = typeName
            Me.DeliveryNoteNumber = deliveryNoteNumber
        End Sub

    End Class

End Namespace
