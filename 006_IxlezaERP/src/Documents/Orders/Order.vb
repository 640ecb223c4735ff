' Provides the base order types. The generic class holds an order's in-memory header fields with
' "unset" defaults. The non-generic class fixes its type parameters to the base amount and item
' types. Shared properties read or write single OBJEDNAVKY columns for a given order ID, each with
' its own SQLCommand, independent of any instance's fields. Some of them catch, log and return a
' fallback, while others let exceptions reach the caller.
Imports Ixleza.ERP.Documents.Properties
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Orders

''' <summary>
''' Closes the generic order over itself, OrderAmount and OrderItem, so code can refer to an order
''' without supplying type arguments.
''' </summary>
Public MustInherit Class Order : Inherits Order(Of Order, OrderAmount, OrderItem)

	Protected Sub New()
		MyBase.New
	End Sub
End Class

''' <summary>
''' TOrder is constrained to IOrder of itself, which lets the document base work with the concrete
''' order type.
''' </summary>
Public MustInherit Class Order(Of TOrder As IOrder(Of TOrder, TOrderAmount, TOrderItem), TOrderAmount As IOrderAmount, TOrderItem As IOrderItem)
	Inherits Document(Of TOrder, TOrderAmount, TOrderItem)
	Implements IOrder(Of TOrder, TOrderAmount, TOrderItem)

    ''' <summary>
    ''' Defaults mark unset values: -1 for IDs, _notset for currencies, _default for the final
    ''' document type, and empty strings for text.
    ''' </summary>
    Property Partner As New Partners.Partner
    Property DeliveryAddress As New Partners.Address
    Property SystemBranchID As Integer = -1
    Property TransportID As Integer = -1
    Property FinalDocumentType As OrderFinalDocumentType = OrderFinalDocumentType._default
    Property CustomerOrderNumber As String = ""
    Property CurrencyID As Currencies = Currencies._notset
    Property ForeignCurrencyID As Currencies = Currencies._notset
    Property Note As String = ""

	Public Sub New()
		' Passing -1 gives a new order that has no database ID yet.
		MyBase.New(-1)
	End Sub
	Public Sub New(ByVal ID As Integer)
		MyBase.New(ID)
	End Sub

	Public Shared ReadOnly Property Text(ByVal ID As Integer, ByVal Created As Boolean, ByVal Partner As Boolean) As String
		Get
			Try
				Using C As New SQLCommand()
					' The flags are sent as 1 or 0. For example, ID 5 with Created=True and
					' Partner=False gives SELECT dbo.fn_OrderText(5,1,0).
					C.CommandText = "SELECT dbo.fn_OrderText(" & ID & "," & If(Created, 1, 0) & "," & If(Partner, 1, 0) & ")"
					Return C.ScalarString("")
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				' "---" on error lets callers tell a failure apart from an empty text.
				Return "---"
			End Try
		End Get
	End Property

	Public Overloads Shared ReadOnly Property Number(ByVal ID As Integer) As String
		Get
			Return Database.Values.DBValue_String(ID, Database.TablesForValues.OBJEDNAVKY, "Cislo_Objednavky", "")
		End Get
	End Property

	Public Shared ReadOnly Property IDTyp(ByVal ID As Integer) As TypObjednavky
		Get
			Using C As New SQLCommand()
				Try
					C.CommandText = "SELECT ID_Typ FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' -1 is the default given to ScalarInt32. A stored 0 is then mapped to _NA,
					' while -1 passes through as the result.
					Dim Typ As TypObjednavky = C.ScalarInt32(-1)
					If (Typ = 0) Then Typ = TypObjednavky._NA
					Return Typ
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					Return TypObjednavky._NA
				End Try
			End Using
		End Get
	End Property

	Public Shared Property PartnerID(ByVal ID As Integer) As Integer
		Get

			' The getter has no Try, so query errors reach the caller. Any value of zero or below,
			' including the -1 default, is returned as -1.
			Using C As New SQLCommand("SELECT ID_Kontakt FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID)
				Dim r As Integer = C.ScalarInt32(-1)
				If (r > 0) Then Return r
				Return -1
			End Using

        End Get
		Set(ByVal value As Integer)
			Try
				' The setter logs and swallows errors, so the caller isn't told if the update
				' failed.
				Using C As New SQLCommand("UPDATE	OBJEDNAVKY	SET ID_Kontakt=" & value & " WHERE ID=" & ID)
					C.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property

	Public Shared Property PartnerBranchID(ByVal ID As Integer) As Integer
		Get
			' Follows the same rules as PartnerID, but for the ID_Prijemce column.
			Using C As New SQLCommand("SELECT ID_Prijemce FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID)
				Dim r As Integer = C.ScalarInt32(-1)
				If (r > 0) Then Return r
				Return -1
			End Using
		End Get
		Set(ByVal value As Integer)
			Try
				Using C As New SQLCommand("UPDATE	OBJEDNAVKY	SET ID_Prijemce=" & value & " WHERE ID=" & ID)
					C.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property

	Public Shared Property FinalDocumentSeparate(ByVal ID As Integer) As Boolean
		Get
			Try
				Using C As New SQLCommand()
					C.CommandText = "SELECT FinalDocumentSeparate FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' Any positive stored value counts as True. The default 0 makes the result
					' False.
					Return C.ScalarInt32(0) > 0
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Get
		Set(ByVal value As Boolean)
			Try
				Using C As New SQLCommand()
					C.CommandText = "UPDATE OBJEDNAVKY SET FinalDocumentSeparate=" & If(value, 1, 0) & " WHERE ID=" & ID
					C.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property


	Public Shared Property FinalDocumentType(ByVal ID As Integer) As OrderFinalDocumentType
		Get
			Try
				Using C As New SQLCommand()
					C.CommandText = "SELECT FinalDocumentType FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' Nothing converts to 0 for an Integer, so the enum value 0 is returned by
					' default and also on error.
					Return C.ScalarInt32(Nothing)
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return Nothing
			End Try
		End Get
		Set(ByVal value As OrderFinalDocumentType)
			Try
				Using C As New SQLCommand()
                    C.CommandText = "UPDATE	OBJEDNAVKY SET FinalDocumentType=" & value & " WHERE ID=" & ID
                    C.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property

	Public Shared ReadOnly Property IDStredisko(ByVal ID As Integer) As Integer
		Get
			Using C As New SQLCommand()
				Try
					C.CommandText = "SELECT ID_Stredisko FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' Nothing becomes 0 here, and 0 is mapped to -1. So an order without a center,
					' or with a stored 0, yields -1.
					Dim s As Integer = C.ScalarInt32(Nothing)
					If (s = 0) Then
						Return -1
					Else
						Return s
					End If
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					Return -1
				End Try
			End Using
		End Get
	End Property

	Public Shared Property CisloObjednavkyOdberatele(ByVal ID As Integer) As String
		Get
			Using C As New SQLCommand()
				Try
					C.CommandText = "SELECT Cislo_Objednavky_Odberatele FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					Return C.ScalarString("")
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Using
		End Get
		Set(ByVal value As String)
			Try
				' The value goes through CorrectSQLString with limit 80 before it is placed
				' between single quotes.
				Using C As New SQLCommand("UPDATE	OBJEDNAVKY	SET Cislo_Objednavky_Odberatele='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 80) & "' WHERE ID=" & ID)
					C.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property

	Public Shared ReadOnly Property CurrencyID(ByVal ID As Integer) As Currencies
		Get
			Using C As New SQLCommand("SELECT ID_Mena FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID)
				Dim r As Integer = C.ScalarInt32(-1)
				' Any value of zero or below falls back to the current culture's currency ID. For
				' example, ID_Mena = 0 gives Culture.Currency.Info.ID.
				If (r > 0) Then Return r
				Return Culture.Currency.Info.ID
			End Using
		End Get
	End Property

	Public Shared ReadOnly Property ForeignCurrencyID(ByVal ID As Integer) As Currencies
		Get
			Using C As New SQLCommand("SELECT ID_MenaCizi FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID)
				' Uses the same fallback as CurrencyID, but reads ID_MenaCizi.
				Dim r As Integer = C.ScalarInt32(-1)
				If (r > 0) Then Return r
				Return Culture.Currency.Info.ID
			End Using
		End Get
	End Property

	Public Shared Property Note(ByVal ID As Integer) As String
		Get
			Using C As New SQLCommand()
				' Neither accessor of Note catches exceptions. The setter passes the value through
				' CorrectSQLString with limit 150.
				C.CommandText = "Select Poznamka FROM OBJEDNAVKY With (nolock) WHERE ID=" & ID
				Return C.ScalarString("")
			End Using
		End Get
		Set(ByVal value As String)
			Using C As New SQLCommand()
				C.CommandText = "UPDATE OBJEDNAVKY Set Poznamka='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 150) & "' WHERE ID=" & ID
				C.ExecuteNonQuery()
			End Using
		End Set
	End Property

	Public Shared ReadOnly Property GetOrderItemsCount(ByVal OrderID As Integer) As Integer
		Get
			Using C As New SQLCommand()
				' Counts the item rows in OBJEDNAVKY_Polozky whose ID_Objednavka matches the
				' order, with 0 as the default.
				C.CommandText = "SELECT count(*)  FROM OBJEDNAVKY_Polozky with (nolock) WHERE OBJEDNAVKY_Polozky.ID_Objednavka=" & OrderID
				Return C.ScalarInt32(0)
			End Using
		End Get
	End Property

End Class

''' <summary>
''' Passes the order ID and price item type straight to DocumentAmount. Subclasses choose the type,
''' as InternalOrderAmount does with SupplierOrder.
''' </summary>
Public MustInherit Class OrderAmount
    Inherits DocumentAmount
    Implements IOrderAmount

    Public Sub New(ByVal OrderID As Integer, ByVal PriceItemType As PriceDetailItemType)
		MyBase.New(OrderID, PriceItemType)
	End Sub


End Class


End Namespace
