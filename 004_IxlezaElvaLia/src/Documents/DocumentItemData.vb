' Holds an item's base and foreign currency, exchange rate, VAT rate and measurement unit as a
' value that cannot change after construction: the fields are written only in the constructor and
' exposed through read-only properties.
Imports Ixleza.ElvaLia.Culture

Namespace Documents
	''' <summary>
	''' Lets property grids and designers expand the object and show its read-only values.
	''' </summary>
	<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
	Public Class DocumentItemData
		''' <summary>
		''' The constructor assigns every field, so these initial values are replaced on
		''' construction.
		''' </summary>
		Private _IDCurrencyBase As Currencies = Currencies._notset
		Private _IDCurrencyForeign As Currencies = Currencies._notset
		Private _ExRate As Double = 1.0
		Private _VATRate As Double = 0.0
		Private _IDMeasurementUnit As Integer = -1

		Public ReadOnly Property IDCurrencyBase As Currencies
			Get
				Return _IDCurrencyBase
			End Get
		End Property

		Public ReadOnly Property IDCurrencyForeign As Currencies
			Get
				Return _IDCurrencyForeign
			End Get
		End Property

		Public ReadOnly Property ExRate As Double
			Get
				Return _ExRate
			End Get
		End Property

		Public ReadOnly Property VATRate As Double
			Get
				Return _VATRate
			End Get
		End Property

		Public ReadOnly Property IDMeasurementUnit As Integer
			Get
				Return _IDMeasurementUnit
			End Get
		End Property

		Sub New(IDCurrencyBase As Currencies, IDCurrencyForeign As Currencies, ExRate As Double, VATRate As Double, IDMeasurementUnit As Integer)
			_IDCurrencyBase = IDCurrencyBase
			_IDCurrencyForeign = IDCurrencyForeign
			_ExRate = ExRate
			_VATRate = VATRate
			_IDMeasurementUnit = IDMeasurementUnit
		End Sub

	End Class
End Namespace
