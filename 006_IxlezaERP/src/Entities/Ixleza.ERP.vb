' Holds one surcharge as a serializable record: a group code, a name, an amount, and purchase
' prices with and without VAT, kept in the base currency and in a foreign currency, per unit and
' as totals. No price is computed from another. Each constructor only copies its arguments, and
' any property it does not take keeps its default: 0 for prices and Nothing for strings.
Namespace Entities
''' <summary>
''' An object for creation of surcharges.
''' </summary>
<Serializable()> _
Public Class Surcharge
#Region "Properties"
	Public Property GroupCode As String
	Public Property Name As String
	Public Property Amount As Double

	''' <summary>
	''' Unit prices. The Total properties below are stored separately and are not derived here from
	''' these values and Amount.
	''' </summary>
	Public Property PurchasePrice As Double
	Public Property TotalPurchasePrice As Double
	Public Property PurchasePriceWithVAT As Double
	Public Property TotalPurchasePriceWithVAT As Double

	Public Property PurchasePriceInCurrency As Double
	Public Property TotalPurchasePriceInCurrency As Double
	Public Property PurchasePriceWithVATInCurrency As Double
	Public Property TotalPurchasePriceWithVATInCurrency As Double
#End Region


#Region "Constructors"

	''' <summary>
	''' Creates a surcharge instance.
	''' </summary>
	''' <param name="purchasePrice">Purchase price.</param>
	''' <param name="purchasePriceWithVAT">Purchase price with VAT.</param>
	Public Sub New(purchasePrice As Double, purchasePriceWithVAT As Double)
		' GroupCode and Name stay Nothing, Amount stays 0, and every InCurrency and Total price
		' stays 0. An unset price therefore reads the same as a zero one.
		Me.PurchasePrice = purchasePrice
		Me.PurchasePriceWithVAT = purchasePriceWithVAT
	End Sub

	''' <summary>
	''' The four Total prices stay 0 here, so use the longer overload wherever totals are read.
	''' </summary>
	Public Sub New(groupCode As String, name As String, amount As Double, purchasePrice As Double, purchasePriceWithVAT As Double, purchasePriceInCurrency As Double, purchasePriceWithVATInCurrency As Double)
		Me.GroupCode = groupCode
		Me.Name = name
		Me.Amount = amount
		Me.PurchasePrice = purchasePrice
		Me.PurchasePriceWithVAT = purchasePriceWithVAT
		Me.PurchasePriceInCurrency = purchasePriceInCurrency
		Me.PurchasePriceWithVATInCurrency = purchasePriceWithVATInCurrency
	End Sub

	Public Sub New(groupCode As String, name As String, amount As Double, purchasePrice As Double, purchasePriceWithVAT As Double, purchasePriceInCurrency As Double, purchasePriceWithVATInCurrency As Double, totalPurchasePrice As Double, totalPurchasePriceWithVAT As Double, totalPurchasePriceInCurrency As Double, totalPurchasePriceWithVATInCurrency As Double)
        ' NOTE: We have to keep a constructor that sets total cost values; otherwise, the code may use old DLLs that do not set TotalPurchasePrice, etc.
        Me.GroupCode = groupCode
        Me.Name = name
        Me.Amount = amount
		Me.PurchasePrice = purchasePrice
		Me.PurchasePriceWithVAT = purchasePriceWithVAT
		Me.PurchasePriceInCurrency = purchasePriceInCurrency
		Me.PurchasePriceWithVATInCurrency = purchasePriceWithVATInCurrency
		Me.TotalPurchasePrice = totalPurchasePrice
		Me.TotalPurchasePriceWithVAT = totalPurchasePriceWithVAT
		Me.TotalPurchasePriceInCurrency = totalPurchasePriceInCurrency
		Me.TotalPurchasePriceWithVATInCurrency = totalPurchasePriceWithVATInCurrency
    End Sub
#End Region
End Class
End Namespace
