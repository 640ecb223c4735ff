' Computes a margin percentage from a purchase price and a sell price. MarginCalculator takes two
' numbers, and MarginCalculatorSQL builds the same formula as a T-SQL expression over two column
' expressions. Both inherit from MarginCalculatorBase, which holds the mode (trading margin, a
' markup on the purchase price, by default) and the screen location, and returns the translated
' label for a mode. The SQL variant first lets the location switch to a mode set in the user's
' configuration, then builds the expression for that mode.
Imports Ixleza.ERP.Config
Namespace Prices
	Partial Public Class Margin
		<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
		Public MustInherit Class MarginCalculatorBase
			Inherits ConfigurationBase

			<CustomConverter(CustomConverters.EnumDescConverter)>
			Public ReadOnly Property Mode As MarginCalculatorModes = Prices.MarginCalculatorModes.TradingMargin

			Public Property Location As MarginLocation = MarginLocation._NA

			Public ReadOnly Property Name As String
				Get
					Return Me.Name(Mode)
				End Get
			End Property

			''' <summary>
			''' Returns the translated label for profit margin or trading margin. Any other mode
			''' yields an empty string rather than an error.
			''' </summary>
			Public ReadOnly Property Name(Mode As MarginCalculatorModes) As String
				Get
					Select Case Mode
						Case MarginCalculatorModes.ProfitMargin : Return Culture.Translation.Translator.TranslateObject("Marže")
						Case MarginCalculatorModes.TradingMargin : Return Culture.Translation.Translator.TranslateObject("Přirážka")
						Case Else : Return ""
					End Select
				End Get
			End Property
		End Class


		Public Class MarginCalculator
			Inherits MarginCalculatorBase

			Dim PurchasePrice As Double = 0
			Dim SellPrice As Double = 0
			Public Sub New(PurchasePrice As Double, SellPrice As Double)
				Me.New(PurchasePrice, SellPrice, MarginLocation._NA)
			End Sub

			Public Sub New(PurchasePrice As Double, SellPrice As Double, Location As MarginLocation)
				Me.PurchasePrice = PurchasePrice
				Me.SellPrice = SellPrice
				Me.Location = Location
			End Sub

			Public ReadOnly Property ValueInPercent As Double
				Get
					Return Me.ValueInPercent(Mode)
				End Get
			End Property

			''' <summary>
			''' Profit margin divides the gain by the sell price, and trading margin divides it by
			''' the purchase price. For example, purchase 80 and sell 100 give 20 for ProfitMargin
			''' and 25 for TradingMargin. A zero divisor or an unknown mode returns 0 without
			''' dividing.
			''' </summary>
			Public ReadOnly Property ValueInPercent(Mode As MarginCalculatorModes) As Double
				Get
					Select Case Mode
						Case MarginCalculatorModes.ProfitMargin _
							: Return If(Me.SellPrice <> 0, ((SellPrice - PurchasePrice) / SellPrice) * 100, 0)
						Case MarginCalculatorModes.TradingMargin _
							: Return If(Me.PurchasePrice <> 0, ((SellPrice - PurchasePrice) / PurchasePrice) * 100, 0)
						Case Else : Return 0
					End Select
				End Get
			End Property
		End Class


		Public Class MarginCalculatorSQL
			Inherits MarginCalculatorBase

			Dim PurchasePriceField As String = ""
			Dim SellPriceField As String = ""
			Public Sub New(PurchasePriceField As String, SellPriceField As String)
				Me.New(PurchasePriceField, SellPriceField, MarginLocation._NA)
			End Sub

			Public Sub New(PurchasePriceField As String, SellPriceField As String, Location As MarginLocation)
				Me.PurchasePriceField = PurchasePriceField
				Me.SellPriceField = SellPriceField
				Me.Location = Location
			End Sub

			Public ReadOnly Property ValueInPercent(ReturnNull As Boolean) As String
				Get
					Dim Mode = Me.Mode
					' Only the two contact-center locations read the current user's ContactCenter
					' configuration, and a setting other than _Default replaces the mode. Every
					' other location keeps the base mode.
					Select Case Me.Location
						Case MarginLocation.ContactCenterBasket : Dim MarginSetting = ConfigurationUser(Of User.ContactCenter).O().BasketItemMargin : If MarginSetting <> User.ContactCenter.BasketItemMarginValueType._Default Then Mode = MarginSetting
						Case MarginLocation.ContactCenterSupplierSelection : Dim MarginSetting = ConfigurationUser(Of User.ContactCenter).O().SupplierSelectionMargin : If MarginSetting <> User.ContactCenter.BasketItemMarginValueType._Default Then Mode = MarginSetting
						Case MarginLocation.Dashboard
						Case MarginLocation.DocumentItems
						Case MarginLocation.OrderItems
						Case MarginLocation.Documents
						Case MarginLocation.Orders
						Case MarginLocation.Statisics
					End Select


					Return Me.ValueInPercent(Mode, ReturnNull)
				End Get
			End Property

			Public ReadOnly Property ValueInPercent(Mode As MarginCalculatorModes, ReturnNull As Boolean) As String
				Get
					Select Case Mode
						' Both prices are null-coalesced to 0 and rounded to two decimals before
						' use, so the zero test checks the same value that is later divided. A
						' zero divisor yields 0.00, or NULL when ReturnNull is set, and an unknown
						' mode yields NULL. The field strings are placed into the SQL text exactly
						' as given.
						Case MarginCalculatorModes.ProfitMargin : Return " CASE WHEN round(isnull(" & SellPriceField & ",0.0000),2) != 0.00 THEN (((round(isnull(" & SellPriceField & ",0.0000),2) - round(isnull(" & PurchasePriceField & ",0.0000),2)) / round(isnull(" & SellPriceField & ",0.0000),2)) * 100) ELSE " & If(Not ReturnNull, "0.00", "NULL") & " END "
						Case MarginCalculatorModes.TradingMargin : Return " CASE WHEN round(isnull(" & PurchasePriceField & ",0.0000),2) != 0.00 THEN (((round(isnull(" & SellPriceField & ",0.0000),2) - round(isnull(" & PurchasePriceField & ",0.0000),2)) / round(isnull(" & PurchasePriceField & ",0.0000),2)) * 100) ELSE " & If(Not ReturnNull, "0.00", "NULL") & " END "
						Case Else : Return " NULL "
					End Select
				End Get
			End Property

		End Class

	End Class
End Namespace
