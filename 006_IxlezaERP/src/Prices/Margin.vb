Namespace Prices
	Partial Public Class Margin
		''' <summary> Typ marže </summary>
		Public Enum MarginLocation
			''' <summary>
			''' Zero is the default location; only the two contact center locations let user
			''' settings change the calculation mode.
			''' </summary>
			_NA = 0

			''' <summary> základny popis </summary>
			[ContactCenterSupplierSelection]

			''' <summary> Katalog / Nákupní seznam / Košík </summary>
			[ContactCenterBasket]

			''' <summary> Seznam dokumentů </summary>
			Documents

			''' <summary> Položky dokumentu </summary>
			DocumentItems

			''' <summary> Seznam objednávek </summary>
			Orders

			''' <summary> Položky objednávek </summary>
			OrderItems

			''' <summary> Statistiky </summary>
			Statisics

			''' <summary> Ovládací panel </summary>
			Dashboard
		End Enum

	End Class
End Namespace
