' Plain data row for a VAT summary that pairs base-currency amounts with their foreign-currency
' counterparts under one VAT rate; each VAT amount has a round-error field beside it, and every
' amount starts at zero.
Imports Newtonsoft.Json

Namespace Documents
	Public Class VATOverviewItem
		Public Property VATRateValue As Decimal = Decimal.Zero
		Public Property VATRateName As String = ""
		Public Property PriceWithoutVAT As Decimal = Decimal.Zero
		Public Property PriceVAT As Decimal = Decimal.Zero
		Public Property PriceVATRoundErr As Decimal = Decimal.Zero
		Public Property PriceWithVAT As Decimal = Decimal.Zero

		Public Property PriceWithoutVATForeign As Decimal = Decimal.Zero
		Public Property PriceVATForeign As Decimal = Decimal.Zero
		Public Property PriceVATRoundErrForeign As Decimal = Decimal.Zero
		Public Property PriceWithVATForeign As Decimal = Decimal.Zero
		Public Property IsRounding As Boolean = False

	End Class
End Namespace
