Namespace Entities.XsltDataSources
    ''' <summary>
    ''' A surcharge belonging to a product line through its Surcharges list. Its prices are set by
    ''' the caller and are not derived from Amount.
    ''' </summary>
    Public Class OrderCompleteProductSurchargeItem
        Public Property GroupCode As String

        ''' <summary>
        ''' Číslo – Je dáno SKU
        ''' </summary>
        Public Property Name As String

        ''' <summary>
        ''' Počet objednaných kusů
        ''' </summary>
        ''' <value>Počet objednaných kusů</value>
        ''' <returns>Počet objednaných kusů</returns>
        Public Property Amount As Double

        ''' <summary>
        ''' Cena bez DPH za kus po odečtení slevy
        ''' </summary>
        ''' <value>Cena bez DPH za kus po odečtení slevy</value>
        ''' <returns>Cena bez DPH za kus po odečtení slevy</returns>
        Public Property PurchasePricePerPiece As Double

        ''' <summary>
        ''' Cena s DPH za kus po odečtení slevy
        ''' </summary>
        ''' <value>Cena s DPH za kus po odečtení slevy</value>
        ''' <returns>Cena s DPH za kus po odečtení slevy</returns>
        Public Property PurchasePricePerPieceWithVAT As Double

    End Class
End Namespace
