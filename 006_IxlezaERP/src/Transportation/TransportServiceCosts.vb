Namespace Transportation
	''' <summary>
	''' Class contains object properties
	''' </summary>
	Public Class TransportServiceCosts

		#Region "FIELDS"
		Private _ID As Integer = -1
		Private _IDTransport As Integer = -1
		Private _Payment As Payments.PaymentMethods = Payments.PaymentMethods._NA
		#End Region

		#Region "CONSTRUCTOR AND LOADER METHODS"
		''' <summary>
		''' Class constructor with the identifier
		''' </summary>
		Public Sub New(ID As Integer, IDTransport As Integer, Payment As Payments.PaymentMethods)
			' ID, IDTransport and Payment are fixed here and read-only afterwards; the other
			' properties stay settable.
			_ID = ID
			_IDTransport = IDTransport
			_Payment = Payment
		End Sub
		#End Region

		#Region "PROPERTIES"
		''' <summary>
		''' Class object identifier
		''' </summary>
		Public ReadOnly Property ID As Integer
		    Get
		        Return _ID
		    End Get
		End Property

		''' <summary>
		''' Identifier sended transport service
		''' </summary>
		Public ReadOnly Property IDTransport As Integer
		    Get
		        Return _IDTransport
		    End Get
		End Property

		''' <summary>
		''' Payment method
		''' </summary>
		Public ReadOnly Property Payment As Payments.PaymentMethods
		    Get
		        Return _Payment
		    End Get
		End Property

		''' <summary>
		''' Identifier connection to product transport costs price
		''' </summary>
		Public Property IDCatalogCard As Integer = -1

		''' <summary>
		''' Transport cost product price
		''' </summary>
		Public Property Price As Documents.DocumentItemAmount

		''' <summary>
		''' Custom transport cost product text
		''' </summary>
		Public Property CatalogCardText As String = ""

		''' <summary>
		''' Idnetifier transprot costs price currency
		''' </summary>
		Public Property IDCurrency As ElvaLia.Culture.Currencies = ElvaLia.Culture.Currencies._notset
		#End Region
	End Class
End Namespace
