Namespace Entities.XsltDataSources
    ''' <summary>
    ''' Plain data for one ordered product line. No property is computed or validated, so prices and
    ''' totals hold only what the caller set. Double amounts allow fractional quantities.
    ''' </summary>
    Public Class OrderCompleteProductItem
        Public Property GroupCode As String

        Public Property Manufacturer As String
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
        ''' Počet objednaných kusů na sklade
        ''' </summary>
        ''' <value>Počet objednaných kusů na sklade</value>
        ''' <returns>Počet objednaných kusů na sklade</returns>
        Public Property AmountToDeliver As Double
        ''' <summary>
        ''' Počet objednaných kusů na dodávku u dodavatele
        ''' </summary>
        ''' <value>Počet objednaných kusů dodávku u dodavatele</value>
        ''' <returns>Počet objednaných kusů dodávku u dodavatele</returns>
        Public Property AmountToOrder As Double


        ''' <summary>
        ''' Sleva v %
        ''' </summary>
        ''' <value>Sleva v %</value>
        ''' <returns>Sleva v %</returns>
        Public Property DiscountInPercent As Double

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

        ''' <summary>
        ''' Celková cena bez DPH
        ''' </summary>
        ''' <value>Celková cena bez DPH</value>
        ''' <returns>Celková cena bez DPH</returns>
        Public Property TotalPurchase As Double

        ''' <summary>
        ''' Celková cena s DPH
        ''' </summary>
        ''' <value>Celková cena s DPH</value>
        ''' <returns>Celková cena s DPH</returns>
        Public Property TotalPurchaseWithVAT As Double

        ''' <summary>
        ''' Původní MO cena bez DPH za kus
        ''' </summary>
        ''' <value>Původní MO cena bez DPH za kus</value>
        ''' <returns>Původní MO cena bez DPH za kus</returns>
        Public Property RetailPricePerPiece As Double

        ''' <summary>
        ''' Původní MO cena s DPH za kus
        ''' </summary>
        ''' <value>Původní MO cena s DPH za kus</value>
        ''' <returns>Původní MO cena s DPH za kus</returns>
        Public Property RetailPricePerPieceWithVAT As Double

        ''' <summary>
        ''' Původní MO cena bez DPH celkem
        ''' </summary>
        ''' <value>Původní MO cena bez DPH celkem</value>
        ''' <returns>Původní MO cena bez DPH celkem</returns>
        Public Property TotalRetail As Double

        ''' <summary>
        ''' Původní MO cena s DPH celkem
        ''' </summary>
        ''' <value>Původní MO cena s DPH celkem</value>
        ''' <returns>Původní MO cena s DPH celkem</returns>
        Public Property TotalRetailWithVAT As Double
        Public Property ReturnInformations As String

        ''' <summary>
        ''' The added time is held as separate integer parts with no validation, so an impossible
        ''' date such as day 31 of month 2 passes through unchanged.
        ''' </summary>
        Public Property AddedDay As Integer
        Public Property AddedMonth As Integer
        Public Property AddedYear As Integer
        Public Property AddedHour As Integer
        Public Property AddedMinute As Integer

        ''' <summary>
        ''' The list is created with each instance, so it is not Nothing unless set so explicitly.
        ''' XmlSerializer writes it as a Surcharges element with one child per entry, and the
        ''' element is empty when there are none.
        ''' </summary>
        Public Property Surcharges As New List(Of OrderCompleteProductSurchargeItem)
    End Class
End Namespace
