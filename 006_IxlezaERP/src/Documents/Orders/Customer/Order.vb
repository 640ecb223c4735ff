' Manages customer orders: it loads one order through the batch OrderList, creates new orders from
' CreateParams, and reads or writes single values of the OBJEDNAVKY table and its item and
' proforma-link tables by order ID. Create calls CreateOrderDetailed, which sends each item
' through CreateItemDetailedInternal. That method asks CreateOrderDetailedResult for one header
' per branch, warehouse, transport and transport branch, and a missing header is filled by
' FillRestOfTheInformation and written by CreateEmptyHeader before any item row is added. Once the
' items exist, their prices are recalculated and promotion items are appended along the same
' route, and an exception anywhere in this path rolls back the headers recorded so far. The other
' shared members are standalone accessors that open their own SQLCommand on each call.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Admin.Users
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Catalogs.Products.AutoSplitter
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global.Documents
Imports Ixleza.ERP.Config.Global.Localization
Imports Ixleza.ERP.Company
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Documents.Invoices.Issued
Imports Ixleza.ERP.Documents.Orders
Imports Ixleza.ERP.Documents.Orders.Customer.CustomOrders
Imports Ixleza.ERP.Documents.Orders.Customer.OrderItem
Imports Ixleza.ERP.Documents.Orders.Customer.SubcustomerInfo
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Marketing.Promotions
Imports Ixleza.ERP.Payments
Imports Ixleza.ERP.Prices
Imports Ixleza.ERP.Prices.Product
Imports Ixleza.ERP.Transportation
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Culture.ExRates
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Prices
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Users


Namespace Documents.Orders.Customer
''' <summary>
''' Instance members describe one loaded order. The shared members take an order ID and work
''' directly against the database, so they can be used without loading anything.
''' </summary>
Public Class Order

	Inherits Order(Of Order, CustomerOrderAmount, OrderItem)
	Implements ICustomerOrder

	''' <summary>
	''' This library holds no print form for a customer order; reading this property always throws.
	''' </summary>
	Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
		Get
			' Any caller that reads PrintableForm polymorphically through the base type must
			' expect this exception.
			Throw New NotImplementedException()
		End Get
	End Property

	''' <summary>
	''' Leaves ID at whatever the base type initialises it to.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Sets only the ID and loads nothing. LoadInternal returns such an object as a placeholder
	''' when the ID is not found.
	''' </summary>
	Public Sub New(ID As Integer)
		MyBase.New()

		Me.ID = ID
	End Sub

#Region "Load"

	''' <summary>
	''' The throwaway instance with ID -1 exists only so the instance method LoadInternal can be
	''' called. The order that is returned is a different object taken from the OrderList.
	''' </summary>
	Public Shared Function Load(ID As Integer, p As LoadParams) As Order
		Dim NewOrder As New Order(-1)
		Return NewOrder.LoadInternal(ID, p)
	End Function

	''' <summary>
	''' Internal sub pro nacitani pouze jedne objednavky.
	''' (Pokud se pouzivaji parenty tak neni zadouci pretezovat sdilenou Load().)
	''' </summary>
	Protected Function LoadInternal(ID As Integer, p As LoadParams) As Order
		' A one-element ID list lets the single-order load reuse the batch loader OrderList.
		Dim IDs As New List(Of Integer)
		IDs.Add(ID)

		Using oList As New OrderList(IDs, p)
			oList.Process()
			' When the loader produced nothing for the ID, a bare Order that carries the requested
			' ID is returned instead of Nothing. Callers must therefore not treat a non-null
			' result as proof that the row exists.
			If oList.ContainsKey(ID) Then
				Return oList(ID)
			Else
				Return New Order(ID)
			End If
		End Using
	End Function

	''' <summary>
	''' Controls what OrderList loads. By default temporary payments are included, the Customer
	''' price level is used, and neither prices nor items are loaded.
	''' </summary>
	Public Class LoadParams
		Public Property PaymentIncludeTemporary As Boolean = True
		Public Property PriceLevel As PriceLevels = PriceLevels.Customer
		Public Property Lang As Languages = Languages._NA
		Public Property IncludePrices As Boolean = False
		Public Property IncludeItems As Boolean = False
		Public Property ItemsParams As New OrderItem.LoadParams

		''' <summary>
		''' The default constructor takes the language of the current session rather than leaving it
		''' at _NA.
		''' </summary>
		Public Sub New()
			Lang = Session.Info.Language
		End Sub

		''' <summary>
		''' The four item-level flags are not kept on this object. They build a fresh
		''' OrderItem.LoadParams with the same language, which replaces the default ItemsParams.
		''' PriceLevel is not a parameter, so it stays at Customer unless the caller sets it
		''' afterwards.
		''' </summary>
		Public Sub New(Lang As Languages, IncludePrices As Boolean, IncludeItems As Boolean, PaymentIncludeTemporary As Boolean, IncludeItemPrices As Boolean, IncludeOrderItemJoins As Boolean, IncludeReleaseItems As Boolean, IncludeTransportPrepareItems As Boolean)
			Me.Lang = Lang
			Me.IncludePrices = IncludePrices
			Me.IncludeItems = IncludeItems
			Me.PaymentIncludeTemporary = PaymentIncludeTemporary
			ItemsParams = New OrderItem.LoadParams(Lang, IncludeItemPrices, IncludeOrderItemJoins, IncludeReleaseItems, IncludeTransportPrepareItems)
		End Sub
	End Class

#End Region
#Region "Create"

	''' <summary>
	''' Holds every header value for a new order plus the create parameters of its items. Most
	''' fields start at a sentinel (-1, "", _NA, Nothing or Date.MinValue), and
	''' FillRestOfTheInformation replaces each sentinel with a partner, configuration or session
	''' default before the header is written.
	''' </summary>
	Public Class CreateParams
		Public Property ID As Integer
		Public Property Session As Session
		Public Property OrderOriginID As OrderOrigins
		Public Property OrderType As DruhObjednavky
		Public Property Number As String
		Public Property PartnerID As Integer
		Public Property PartnerBranchID As Integer
		Public Property BillingInformation As BillingInformation
		Public Property DeliveryInformation As DeliveryInformation
		Public Property TransportID As Integer
		Public Property TransportBranchID As Integer
		Public Property PaymentType As PaymentTypes
		Public Property PaymentMethod As Payments.PaymentMethods
		''' <summary>
		''' The main currency is captured from Culture.Currency.Info when the object is constructed
		''' and cannot be set afterwards. A clone made by DeepCloneInternal therefore takes the
		''' current value again instead of copying it.
		''' </summary>
		Private _CurrencyMainID As Currencies = Culture.Currency.Info.ID
		Public ReadOnly Property CurrencyMainID As Currencies
			Get
				Return _CurrencyMainID
			End Get
		End Property
		Public Property CurrencyForeignID As Currencies
		Public Property ExRate As Double
		Public Property SubcustomerInfo As SubcustomerInfo.SubcustomerInfoBase
		Public Property BusinessCaseID As Integer
		Public Property Note As String
		Public Property CreatedDate As Date
		Public Property Expedition As OrderExpeditionStart
		Public Property ExpeditionDate As Date
		Public Property CustomerOrderNumber As String
		Public Property DistributedPartnerInfo As String
		Public Property SeparatedDocument As Boolean
		Public Property PackSeparately As Boolean
		Public Property FinalDocumentType As OrderFinalDocumentType
		Public Property WaitForNextOrder As Boolean
		Public Property LockRelease As Boolean?
		Public Property OrderOriginURL As String
		Public Property DoOrderMissingItems As Boolean
		Public Property DisableCustomOrder As Boolean
		Public Property Promotions As Promotions
		Public Property KeepBackOrder As Boolean
		Public Property ConfirmOptionalPromotionItems As Boolean

		''' <summary>
		''' Polozky, jenz maji byt vlozeny do objednavky.
		''' </summary>
		Public Property ItemsParams As New List(Of OrderItem.CreateParams)

		''' <summary>
		''' Derived from SubcustomerInfo: Nothing yields _NA, otherwise the type stored on the info
		''' object.
		''' </summary>
		Public ReadOnly Property SubcustomerType As SubcustomerTypes
			Get
				If SubcustomerInfo Is Nothing Then
					Return SubcustomerTypes._NA
				Else
					Return SubcustomerInfo.Type
				End If
			End Get
		End Property
		''' <summary>
		''' Only the Subcustomer type carries an ID, which is reached by casting to
		''' SubcustomerInfoSubcustomer. Every other type gives -1, and that is the value
		''' CreateEmptyHeader writes into ID_Podrizeny.
		''' </summary>
		Public ReadOnly Property SubcustomerID As Integer
			Get
				If SubcustomerType = SubcustomerTypes.Subcustomer Then
					Return DirectCast(SubcustomerInfo, SubcustomerInfoSubcustomer).Info.ID
				Else
					Return -1
				End If
			End Get
		End Property
		''' <summary>
		''' CreateOrderDetailed checks this to bypass custom-order splitting when the chosen payment
		''' method requires payment in advance.
		''' </summary>
		Public ReadOnly Property ShouldBePaidInAdvance As Boolean
			Get
				Return Payments.Payment.IsPaymentInAdvance(PaymentMethod)
			End Get
		End Property

		''' <summary>
		''' An ExRate of 1 means "not yet fetched": FillRestOfTheInformation replaces it with a real
		''' rate only when the currencies differ. LockRelease starts as Nothing so that
		''' configuration decides it later. DoOrderMissingItems and KeepBackOrder default to True.
		''' </summary>
		Public Sub New()
			ID = -1
			OrderOriginID = OrderOrigins._NA
			OrderType = DruhObjednavky.Bezna
			Number = ""
			PartnerID = -1
			PartnerBranchID = -1
			BillingInformation = Nothing
			DeliveryInformation = Nothing
			TransportID = -1
			TransportBranchID = -1
			PaymentType = PaymentTypes._NA
			PaymentMethod = Payments.PaymentMethods._NA
			CurrencyForeignID = Currencies._notset
			ExRate = 1
			SubcustomerInfo = Nothing
			BusinessCaseID = -1
			Note = ""
			CreatedDate = Nothing
			Expedition = OrderExpeditionStart._NA
			ExpeditionDate = Nothing
			CustomerOrderNumber = ""
			DistributedPartnerInfo = ""
			SeparatedDocument = False
			PackSeparately = False
			FinalDocumentType = OrderFinalDocumentType._default
			WaitForNextOrder = False
			LockRelease = Nothing
			OrderOriginURL = ""
			DoOrderMissingItems = True
			DisableCustomOrder = False
			Promotions = Nothing
			KeepBackOrder = True
			ConfirmOptionalPromotionItems = False
		End Sub

		''' <summary>
		''' The partner doubles as the recipient branch here.
		''' </summary>
		Public Sub New(Session As Session, PartnerID As Integer)
			Me.New()

			Me.Session = Session
			Me.PartnerID = PartnerID
			PartnerBranchID = PartnerID
			' The transport comes from the customer's transport service as of the current time,
			' looked up by PartnerID.
			TransportID = Partners.Customer.IDTransportService(PartnerID, Date.Now)
			' Expedition is set up front from configuration. It would otherwise be set to the same
			' value by FillRestOfTheInformation.
			Expedition = If(Configuration(Of Output).O.NewOrderSetEntireOnly, OrderExpeditionStart.EntireOnly, OrderExpeditionStart.Immediately)
		End Sub

		''' <summary>
		''' Same as the two-argument constructor, except that the transport is supplied rather than
		''' looked up.
		''' </summary>
		Public Sub New(Session As Session, PartnerID As Integer, TransportID As Integer)
			Me.New()

			Me.Session = Session
			Me.PartnerID = PartnerID
			PartnerBranchID = PartnerID
			Me.TransportID = TransportID
			Expedition = If(Configuration(Of Output).O.NewOrderSetEntireOnly, OrderExpeditionStart.EntireOnly, OrderExpeditionStart.Immediately)
		End Sub

		''' <summary>
		''' Expedition is left at _NA here. FillRestOfTheInformation later sets it from the same
		''' configuration switch.
		''' </summary>
		Public Sub New(Session As Session, PartnerID As Integer, PartnerBranchID As Integer, TransportID As Integer, IDBusinessCase As Integer)
			Me.New()

			Me.Session = Session
			Me.PartnerID = PartnerID
			Me.PartnerBranchID = PartnerBranchID
			Me.TransportID = TransportID
			BusinessCaseID = IDBusinessCase
		End Sub

		''' <summary>
		''' PaymentMethod and Expedition are taken as given. A value of _NA for either is still
		''' replaced by FillRestOfTheInformation.
		''' </summary>
		Public Sub New(Session As Session, PartnerID As Integer, PartnerBranchID As Integer, TransportID As Integer, IDBusinessCase As Integer, Note As String, Expedition As OrderExpeditionStart, CustomerOrderNumber As String, PaymentMethod As Payments.PaymentMethods)
			Me.New()

			Me.Session = Session
			Me.PartnerID = PartnerID
			Me.PartnerBranchID = PartnerBranchID
			Me.TransportID = TransportID
			Me.PaymentMethod = PaymentMethod
			BusinessCaseID = IDBusinessCase
			Me.Note = Note
			Me.Expedition = Expedition
			Me.CustomerOrderNumber = CustomerOrderNumber
		End Sub

		''' <summary>
		''' No Session is assigned by this constructor. One must be set before the params reach
		''' FillRestOfTheInformation or CreateOrderDetailed, both of which read members of Session.
		''' </summary>
		Public Sub New(OrderOriginID As OrderOrigins, PartnerID As Integer, PartnerBranchID As Integer, TransportID As Integer)
			Me.New()

			Me.OrderOriginID = OrderOriginID
			Me.PartnerID = PartnerID
			Me.PartnerBranchID = PartnerBranchID
			Me.TransportID = TransportID
		End Sub

		''' <param name="ClearForNewRecord">Clear specific parameters for new record, for example ID, Number. ID and Number are cleared by default for now, because it is only way that you should use this method.</param>
		Public Function DeepClone(ClearForNewRecord As Boolean) As CreateParams
			' GetExistingOrderOrCreateNewOne calls this with True. Resetting ID to -1 and Number
			' to "" makes FillRestOfTheInformation allocate a new OBJEDNAVKY row and draw a new
			' number from the series.
			Dim c As CreateParams = DeepCloneInternal(Me)
			If ClearForNewRecord = True Then
				c.ID = -1
				c.Number = ""
			End If
			Return c
		End Function

		''' <summary>
		''' The clone gets its own Session with the same branch and warehouse, but it shares the
		''' User object. BillingInformation, DeliveryInformation, SubcustomerInfo and each item's
		''' create params are shared references, so changing them through the clone also changes the
		''' source. Promotions, KeepBackOrder and ConfirmOptionalPromotionItems are not copied, so
		''' the clone holds the constructor defaults (Nothing, True, False).
		''' </summary>
		Private Function DeepCloneInternal(Cloned As CreateParams) As CreateParams
			Dim c As New CreateParams
			c.ID = Cloned.ID
			c.Session = New Session(Cloned.Session.IDStredisko, Cloned.Session.IDSklad)
			c.Session.User = Cloned.Session.User
			c.OrderOriginID = Cloned.OrderOriginID
			c.OrderType = Cloned.OrderType
			c.Number = Cloned.Number
			c.PartnerID = Cloned.PartnerID
			c.PartnerBranchID = Cloned.PartnerBranchID
			c.BillingInformation = Cloned.BillingInformation
			c.DeliveryInformation = Cloned.DeliveryInformation
			c.TransportID = Cloned.TransportID
			c.TransportBranchID = Cloned.TransportBranchID
			c.PaymentType = Cloned.PaymentType
			c.PaymentMethod = Cloned.PaymentMethod
			c.CurrencyForeignID = Cloned.CurrencyForeignID
			c.ExRate = Cloned.ExRate
			c.SubcustomerInfo = Cloned.SubcustomerInfo
			c.BusinessCaseID = Cloned.BusinessCaseID
			c.Note = Cloned.Note
			c.CreatedDate = Cloned.CreatedDate
			c.Expedition = Cloned.Expedition
			c.ExpeditionDate = Cloned.ExpeditionDate
			c.CustomerOrderNumber = Cloned.CustomerOrderNumber
			c.DistributedPartnerInfo = Cloned.DistributedPartnerInfo
			c.SeparatedDocument = Cloned.SeparatedDocument
			c.PackSeparately = Cloned.PackSeparately
			c.FinalDocumentType = Cloned.FinalDocumentType
			c.WaitForNextOrder = Cloned.WaitForNextOrder
			c.LockRelease = Cloned.LockRelease
			c.OrderOriginURL = Cloned.OrderOriginURL
			c.DoOrderMissingItems = Cloned.DoOrderMissingItems
			c.DisableCustomOrder = Cloned.DisableCustomOrder
			' The list itself is new, but its elements are the same OrderItem.CreateParams objects
			' as in the source.
			For Each ItemParams As OrderItem.CreateParams In Cloned.ItemsParams : c.ItemsParams.Add(ItemParams) : Next

			Return c
		End Function

	End Class

	''' <summary>
	''' Set only by the CreateResult constructors. The numeric values are part of the public enum.
	''' </summary>
	Public Enum CreateResultStatus
		WritingOK = 1
		NoOrdersCreated = 2
		WritingError = 10
	End Enum

	''' <summary>
	''' Result returned by Create, flattened from CreateOrderDetailedResult into plain lists.
	''' </summary>
	Public Class CreateResult

		Public Property Status As CreateResultStatus

		Public Property StatusText As String = ""

		Public Property CreatedOrders As New List(Of CreateResultOrder)

		Public Property CreatedItems As New List(Of CreateResultOrderItem)

		''' <summary>
		''' A result starts as NoOrdersCreated until the other constructor finds orders or an error
		''' text.
		''' </summary>
		Public Sub New()
			Status = CreateResultStatus.NoOrdersCreated
		End Sub

		''' <summary>
		''' Precedence: any created order gives WritingOK even when error text is present. With no
		''' orders, a non-empty error text gives WritingError and is stored in StatusText. With no
		''' orders and empty text the status stays NoOrdersCreated. For example, an empty list with
		''' "Timeout" gives WritingError.
		''' </summary>
		Public Sub New(Orders As List(Of CreateResultOrder), CreatedItems As List(Of CreateResultOrderItem), ErrorText As String)
			Me.New()

			CreatedOrders = Orders
			Me.CreatedItems = CreatedItems
			' ErrorText must not be Nothing when Orders is empty, because its Length is read.
			' Create passes "" when there is no exception.
			If Orders.Count > 0 Then
				Status = CreateResultStatus.WritingOK
			ElseIf ErrorText.Length > 0 Then
				Status = CreateResultStatus.WritingError
				StatusText = ErrorText
			End If
		End Sub

	End Class

	''' <summary>
	''' Summary of one header written by Create. All IDs default to -1.
	''' </summary>
	Public Class CreateResultOrder

		Public Sub New()
			Number = ""
			ID = -1
			IDPartner = -1
			IDPartnerBranch = -1
			IDBranch = -1
			IDWarehouse = -1
			IDTransport = -1
		End Sub

		Public Property Number As String
		Public Property ID As Integer
		Public Property IDPartner As Integer
		Public Property IDPartnerBranch As Integer
		Public Property IDBranch As Integer
		Public Property IDWarehouse As Integer
		Public Property IDTransport As Integer

	End Class

	Public Class CreateResultOrderItem

		''' <summary>
		''' Snapshot of one written item row, built by CreateItemDetailedInternal right after
		''' OrderItem.Create.
		''' </summary>
		Public Sub New(GUID As String, ID As Integer, IDOrder As Integer, OrderNo As String, OrderNote As String, Qty As Double, QtyCanceled As Double, UnitPriceForeign As Double)
			Me.GUID = GUID
			Me.ID = ID
			Me.IDOrder = IDOrder
			Me.OrderNo = OrderNo
			Me.OrderNote = OrderNote
			Me.Qty = Qty
			Me.QtyCanceled = QtyCanceled
			Me.UnitPriceForeign = UnitPriceForeign
			' The total is computed once, here, from the net quantity. For example, unit price
			' 12.5, Qty 10 and QtyCanceled 2 give 12.5 × 8 = 100. Changing Qty or UnitPriceForeign
			' later through their setters does not update it.
			_TotalPriceForeign = UnitPriceForeign * (Qty - QtyCanceled)
		End Sub

		''' <summary>
		''' Read-only, so only the constructor can set it. It carries the GUID of the item create
		''' params, letting callers match results to what they submitted.
		''' </summary>
		Public ReadOnly Property GUID As String = ""
		Public Property ID As Integer = -1
		Public Property IDOrder As Integer = -1
		Public Property OrderNo As String = ""
		Public Property OrderNote As String = ""
		Public Property Qty As Double = 0.0
		Public Property QtyCanceled As Double = 0.0
		Public Property UnitPriceForeign As Double = 0.0
		Private _TotalPriceForeign As Double = 0.0
		Public ReadOnly Property TotalPriceForeign As Double
			Get
				Return _TotalPriceForeign
			End Get
		End Property

	End Class

	''' <summary>
	''' Objekt pro pripravu objednavek a polozek pred zapisem.
	''' </summary>
	Public Class CreateOrderDetailedResult

		''' <summary>
		''' [SystemBranchID][WarehouseID][TransportID][TransportBranchID]=OrderID
		''' </summary>
		Private Property OrdersTree As New Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of Integer, Integer))))

		''' <summary>
		''' Set only on the fresh result that CreateOrderDetailed returns after an exception. In
		''' that case Orders and Items are empty.
		''' </summary>
		Public Property Exception As Exception = Nothing

		''' <summary>
		''' [OrderID]
		''' </summary>
		Public Property Orders As New Dictionary(Of Integer, CreateParams)

		''' <summary>
		''' Filled in write order by CreateItemDetailedInternal. It includes both the split rows and
		''' the back-order rows.
		''' </summary>
		Public Property Items As New List(Of CreateResultOrderItem)
		''' <summary>
		''' Builds a new list on every read, so it reflects items added since the previous read.
		''' CreateOrderDetailed reads it again at each stage for that reason.
		''' </summary>
		Public ReadOnly Property ItemIDs As List(Of Integer)
			Get
				Dim IDs As New List(Of Integer)
				For Each Item As CreateResultOrderItem In Items
					IDs.Add(Item.ID)
				Next
				Return IDs
			End Get
		End Property

		''' <summary>
		''' Keeps one header per combination of branch, warehouse, transport and transport branch,
		''' so items routed to the same combination share an order. A hit returns the stored
		''' CreateParams object itself. A miss clones the template params, points the clone at the
		''' requested keys and writes a header through CreateEmptyHeader.
		''' </summary>
		Public Function GetExistingOrderOrCreateNewOne(SystemBranchID As Integer, WarehouseID As Integer, TransportID As Integer, TransportBranchID As Integer, CreateParams As CreateParams) As CreateParams
			Dim Order As CreateParams = GetOrder(SystemBranchID, WarehouseID, TransportID, TransportBranchID)
			' Lookups that miss produce a new CreateParams whose ID is -1, so ID > 0 is the test
			' for a hit.
			If Order.ID > 0 Then
				Return Order
			Else

				' Clearing the clone forces a new database row and a new number, even when the
				' template already has an ID.
				Dim CreateParams_ As CreateParams = CreateParams.DeepClone(True)
				'mame nove udaje, ale uzivatele prebereme
				Dim CloneUser As SessionUser = CreateParams_.Session.User
				CreateParams_.Session = New Session(SystemBranchID, WarehouseID)
				CreateParams_.Session.User = CloneUser
				CreateParams_.TransportID = TransportID
				CreateParams_.TransportBranchID = TransportBranchID
				' CreateEmptyHeader fills the clone in place and returns it. On failure it returns
				' an empty CreateParams with ID -1, which the callers turn into an exception.
				Order = CreateEmptyHeader(CreateParams_)

				' Only written headers are recorded, so a failed attempt is not remembered and the
				' same key will be tried again on the next lookup.
				If Order.ID > 0 Then
					AddOrder(Order)
				End If

				Return Order
			End If
		End Function

		''' <summary>
		''' Walks the four nested levels. Any missing level leaves OrderID at -1.
		''' </summary>
		Private Function GetOrder(SystemBranchID As Integer, WarehouseID As Integer, TransportID As Integer, TransportBranchID As Integer) As CreateParams
			Dim OrderID As Integer = -1
			If OrdersTree.ContainsKey(SystemBranchID) Then
				If OrdersTree(SystemBranchID).ContainsKey(WarehouseID) Then
					If OrdersTree(SystemBranchID)(WarehouseID).ContainsKey(TransportID) Then
						If OrdersTree(SystemBranchID)(WarehouseID)(TransportID).ContainsKey(TransportBranchID) Then
							OrderID = OrdersTree(SystemBranchID)(WarehouseID)(TransportID)(TransportBranchID)
						End If
					End If
				End If
			End If

			' AddOrder stores only headers with an ID above 0, so -1 is never a key here and a
			' miss falls through to an empty CreateParams.
			If Orders.ContainsKey(OrderID) Then
				Return Orders(OrderID)
			Else
				Return New CreateParams
			End If
		End Function

		''' <summary>
		''' Files the header under the branch, warehouse and transport it ended up with after
		''' CreateEmptyHeader. FillRestOfTheInformation can have changed those values from the ones
		''' that were requested.
		''' </summary>
		Private Sub AddOrder(Order As CreateParams)
			If Order Is Nothing Then Exit Sub

			Dim IDStredisko As Integer = Order.Session.IDStredisko
			Dim IDSklad As Integer = Order.Session.IDSklad
			Dim IDDoprava As Integer = Order.TransportID
			Dim IDDopravaPodd As Integer = Order.TransportBranchID

			' Each missing level of the tree is created on demand, from the outermost level
			' inward.
			If OrdersTree.ContainsKey(IDStredisko) = False Then OrdersTree.Add(IDStredisko, New Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of Integer, Integer))))
			If OrdersTree.Item(IDStredisko).ContainsKey(IDSklad) = False Then OrdersTree.Item(IDStredisko).Add(IDSklad, New Dictionary(Of Integer, Dictionary(Of Integer, Integer)))
			If OrdersTree.Item(IDStredisko).Item(IDSklad).ContainsKey(IDDoprava) = False Then OrdersTree.Item(IDStredisko).Item(IDSklad).Add(IDDoprava, New Dictionary(Of Integer, Integer))
			' If the leaf already holds an ID, the first ID is kept and never overwritten.
			If OrdersTree.Item(IDStredisko).Item(IDSklad).Item(IDDoprava).ContainsKey(IDDopravaPodd) = False Then OrdersTree.Item(IDStredisko).Item(IDSklad).Item(IDDoprava).Add(IDDopravaPodd, Order.ID)
			If Orders.ContainsKey(Order.ID) = False Then Orders.Add(Order.ID, Order)
		End Sub

		''' <summary>
		''' Returns the exact match, or otherwise the first entry at each nested level as enumerated
		''' by the Dictionary. An empty level anywhere gives an empty CreateParams with ID -1.
		''' </summary>
		Public Function GetOrderOrFirstFound(SystemBranchID As Integer, WarehouseID As Integer, TransportID As Integer, TransportBranchID As Integer) As CreateParams
			Dim Order As CreateParams = GetOrder(SystemBranchID, WarehouseID, TransportID, TransportBranchID)
			If Order.ID > 0 Then
				Return Order
			Else

				If OrdersTree.Count = 0 Then
					Return New CreateParams
				ElseIf OrdersTree.First.Value.Count = 0 Then
					Return New CreateParams
				ElseIf OrdersTree.First.Value.First.Value.Count = 0 Then
					Return New CreateParams
				ElseIf OrdersTree.First.Value.First.Value.First.Value.Count = 0 Then
					Return New CreateParams
				Else
					Dim OrderID As Integer = OrdersTree.First.Value.First.Value.First.Value.First.Value
					If Orders.ContainsKey(OrderID) Then
						Return Orders(OrderID)
					Else
						Return New CreateParams
					End If
				End If

			End If
		End Function

		''' <summary>
		''' Deletes every recorded header with ForceDelete True, which skips the user permission
		''' check. Exceptions are logged and not rethrown, so the caller still returns its own
		''' failure result.
		''' </summary>
		Public Sub Rollback()
			Try
				' Only header rows are removed through Delete. The item IDs in Items are not
				' passed anywhere here.
				If Orders.Count > 0 Then Delete(Orders.Keys.ToList, True)
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub
	End Class

	''' <summary>
	''' Plain input holder with -1, _NA and "" defaults. The constructor fills only the routing and
	''' customer fields.
	''' </summary>
	Public Class OrderRequest
		Public Property SystemBranchID As Integer = -1
		Public Property WarehouseID As Integer = -1
		Public Property Language As Languages = Languages._NA
		Public Property CustomerID As Integer = -1
		Public Property CustomerBranchID As Integer = -1
		Public Property TransportID As Integer = -1
		Public Property BillingInformation As BillingInformation = Nothing
		Public Property DeliveryInformation As DeliveryInformation = Nothing
		Public Property OrderType As DruhObjednavky = DruhObjednavky.Bezna
		Public Property OrderNote As String = ""
		Public Property DistributedPartnerInfo As String = ""
		Public Property Items As New List(Of OrderItemRequest)

		Public Sub New(SystemBranchID As Integer, WarehouseID As Integer, Language As Languages, CustomerID As Integer, CustomerBranchID As Integer)
			Me.SystemBranchID = SystemBranchID
			Me.WarehouseID = WarehouseID
			Me.Language = Language
			Me.CustomerID = CustomerID
			Me.CustomerBranchID = CustomerBranchID
		End Sub
	End Class

	''' <summary>
	''' Plain holder for one requested line. Prices and customer codes default to 0 and "" unless
	''' they are set after construction.
	''' </summary>
	Public Class OrderItemRequest
		Public Property ExternalID As String = ""
		Public Property Code As String = ""
		Public Property BrandName As String = ""
		Public Property Quantity As Double = 0.0
		Public Property UnitPriceCustomerForeign As Double = 0.0
		Public Property UnitPriceCustomerIncVATForeign As Double = 0.0
		Public Property CustomerInfo1 As String = ""
		Public Property CustomerInfo2 As String = ""
		Public Property CustomerInfo3 As String = ""
		Public Property CustomerCode As String = ""
		Public Property CustomerCodeBrand As String = ""

		Public Sub New(ExternalID As String, Code As String, BrandName As String, Quantity As Double)
			Me.ExternalID = ExternalID
			Me.Code = Code
			Me.BrandName = BrandName
			Me.Quantity = Quantity
		End Sub
	End Class

	''' <summary>
	''' Carries the three gateway columns that PaymentGatewayState reads and writes for an order
	''' number.
	''' </summary>
	Public Class PaymentGatewayInfo
		Public Property ID As String
		Public Property Status As PaymentGatewayStatus
		Public Property ReceivedDate As Date

		Public Sub New(GatewayID As String, Status As PaymentGatewayStatus, ReceivedDate As Date)
			ID = GatewayID
			Me.Status = Status
			Me.ReceivedDate = ReceivedDate
		End Sub
	End Class

	''' <summary>
	''' Completes the header params in a fixed order, because later steps read values that earlier
	''' steps fill. The currency must be known before the rate and the billing information. The
	''' branch must be settled before LockRelease and the number series. The database row is
	''' allocated last. It returns False when no number can be drawn or an exception occurs.
	''' CreateParams is a class, so the changes reach the caller through the object itself.
	''' </summary>
	Private Shared Function FillRestOfTheInformation(ByRef p As CreateParams) As Boolean
		Try
			' An explicit _NA order type falls back to Bezna.
			If p.OrderType = DruhObjednavky._NA Then p.OrderType = DruhObjednavky.Bezna
			' A missing foreign currency is taken from the partner's currency.
			If p.CurrencyForeignID = Currencies._notset Then p.CurrencyForeignID = Partners.Partner.IDCurrency(p.PartnerID)
			' The rate is fetched only when the currencies differ and ExRate is still 1, so an
			' explicit rate such as 25.3 is kept. A rate of 1 deliberately passed for a foreign
			' currency is replaced by the SellInvoice sell rate for that currency and partner.
			If p.CurrencyMainID <> p.CurrencyForeignID And p.ExRate = 1 Then p.ExRate = Culture.ExRates.ExchangeRate.GetExRate(ExRatePurposes.SellInvoice, CInt(p.CurrencyForeignID), p.PartnerID).exRateSell
			' Billing information is resolved against the customer in the order currency, and
			' delivery information against the recipient branch.
			If p.BillingInformation Is Nothing Then p.BillingInformation = Partners.Partner.GetBillingInformation(p.PartnerID, p.CurrencyForeignID)
			If p.DeliveryInformation Is Nothing Then p.DeliveryInformation = Partners.Partner.GetDeliveryInformation(p.PartnerBranchID)

			' A missing SubcustomerInfo ends up as an info object, so CreateEmptyHeader has
			' something to Store.
			If p.SubcustomerInfo Is Nothing Then
				Select Case p.SubcustomerType
					Case SubcustomerTypes.Subcustomer
						If p.SubcustomerID > 0 Then p.SubcustomerInfo = New SubcustomerInfoSubcustomer
					Case SubcustomerTypes.Calrovex
						p.SubcustomerInfo = New SubcustomerInfoEmpty
					Case Else
						p.SubcustomerInfo = New SubcustomerInfoEmpty
				End Select
			End If

			' A transport left at -1 is resolved from the recipient branch's transport service.
			' The constructors use PartnerID for the same lookup.
			If p.TransportID = -1 Then p.TransportID = Partners.Customer.IDTransportService(p.PartnerBranchID, Date.Now)

			' With the call centre enabled, the session is replaced by the partner's own session:
			' the recipient branch's when one is set, otherwise the customer's.
			If ConfigurationUser(Of Config.User.ContactCenter).O.CallCenterEnabled Then
				' The current user is cloned before the session is replaced, so the order keeps
				' the operator as its author.
				Dim CloneUser As SessionUser = DirectCast(p.Session.User.Clone, SessionUser)
				If p.PartnerBranchID > 0 Then
					p.Session = Partners.Partner.CSI(p.PartnerBranchID)
				Else
					p.Session = Partners.Partner.CSI(p.PartnerID)
				End If
				p.Session.User = CloneUser
				' Any branch, warehouse or site ID below 1 in the partner session falls back to
				' the current session's value.
				If p.Session.IDSklad < 1 Then p.Session.IDSklad = Session.Info.IDSklad
				If p.Session.IDProvozovna < 1 Then p.Session.IDProvozovna = Session.Info.IDProvozovna
				If p.Session.IDStredisko < 1 Then p.Session.IDStredisko = Session.Info.IDStredisko
			End If

			' A personal pickup with a chosen pickup branch moves the order to that branch and its
			' main warehouse. This runs after the call-centre step and overrides it.
			If TransportService.PickupType(p.TransportID) = TransportMethodItem.Types.PersonalPick And p.TransportBranchID > 0 Then
				p.Session.IDStredisko = p.TransportBranchID
				p.Session.IDSklad = Ixleza.ERP.Company.Warehouse.IDHlavniSkladStrediska(p.TransportBranchID)
			End If

			' Branch and warehouse still at exactly -1 are resolved from the recipient branch
			' first and then from the customer. A value of 0 is left as it is.
			If p.Session.IDStredisko = -1 Then p.Session.IDStredisko = Partners.Partner.SystemBranchID(p.PartnerBranchID)
			If p.Session.IDStredisko = -1 Then p.Session.IDStredisko = Partners.Partner.SystemBranchID(p.PartnerID)
			If p.Session.IDSklad = -1 Then p.Session.IDSklad = Partners.Partner.WarehouseID(p.PartnerBranchID)
			If p.Session.IDSklad = -1 Then p.Session.IDSklad = Partners.Partner.WarehouseID(p.PartnerID)

			' A missing user is replaced by the EDI or e-shop system user, depending on the
			' origin. Other origins keep user ID -1, and that value is written to ID_Uzivatel.
			If p.Session.User.ID = -1 Then
				Select Case p.OrderOriginID
					Case OrderOrigins.EDI
						p.Session.User = SessionUser.UserEDI
					Case OrderOrigins.Eshop, OrderOrigins.EshopMaloobchod, OrderOrigins.EshopExterni
						p.Session.User = SessionUser.UserEShop
				End Select
			End If

			' NotSetCashOnly counts as unset as well, so the customer's configured payment type
			' applies.
			If p.PaymentType = PaymentTypes._NA Or p.PaymentType = PaymentTypes.NotSetCashOnly Then p.PaymentType = Partners.Customer.PaymentType(p.PartnerID)
			' A payment method is derived from the transport's configuration only when a transport
			' is known and the compatibility switch is on. The second argument says whether the
			' payment type is wire transfer.
			If p.PaymentMethod = Payments.PaymentMethods._NA And p.TransportID > 0 Then
				If Configuration(Of Config.Global.Development.Options).O.Compatibility.WritePrefferedPaymentToOrder Then p.PaymentMethod = TransportService.TransportConfiguration(p.TransportID, p.PaymentType = PaymentTypes.Wiretransfer, Payments.PaymentMethods._NA).CustomerDefaultPayment
			End If

			' The number is built from the customer-order series as prefix + series number +
			' suffix, where the prefix and suffix depend on the order origin. With prefix "E",
			' number "1042" and suffix "", the result is "E1042".
			If p.Number = "" Then
				Dim NumberSerie As Serie = Series.GetFinal(p.Session, SeriesDocuments.Objednavka_Odberatel)
				If NumberSerie.Valid Then
					Dim Prefix As String = Configuration(Of Config.Global.Orders.CustomerOrder).O.NumberingPrefix(p.OrderOriginID)
					Dim Suffix As String = Configuration(Of Config.Global.Orders.CustomerOrder).O.NumberingSuffix(p.OrderOriginID)
					p.Number = Prefix & NumberSerie.Number & Suffix
				Else
					' An invalid series stops the fill before any row is allocated, so
					' CreateEmptyHeader returns an empty result and writes nothing.
					Return False
				End If
			End If

			' Same configuration switch that the constructors use for Expedition.
			If p.Expedition = OrderExpeditionStart._NA Then
				If Configuration(Of Output).O.NewOrderSetEntireOnly Then
					p.Expedition = OrderExpeditionStart.EntireOnly
				Else
					p.Expedition = OrderExpeditionStart.Immediately
				End If
			End If

			' Needs the final branch, which is why it comes after every branch-resolution step.
			If Not p.LockRelease.HasValue Then p.LockRelease = Configuration(Of Config.Global.Orders.CustomerOrder).O.LockReleaseOnNewOrder(p.Session.IDStredisko)
			' Date fields left at Nothing equal Date.MinValue and are replaced with the current
			' time.
			If p.CreatedDate = Date.MinValue Then p.CreatedDate = Date.Now
			If p.ExpeditionDate = Date.MinValue Then p.ExpeditionDate = Date.Now
			' The row is allocated last. From here on ID > 0, and CreateEmptyHeader deletes the
			' row if its UPDATE fails. A preset positive ID is reused without allocating.
			If Not p.ID > 0 Then p.ID = CInt(Database.Table.AddRow("OBJEDNAVKY"))

			Return True

		Catch ex As Exception
			' An exception anywhere in the fill is logged and reported only as False, with no
			' detail passed back to the caller.
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return False
		End Try
	End Function

	''' <param name="params">Pokud je null, jsou vytvoreny defaultni parametry.</param>
	Public Shared Function Create(params As CreateParams) As CreateResult
		' Does the real work. On failure the detailed result has empty Orders and only its
		' Exception set.
		Dim DetailedResult As CreateOrderDetailedResult = CreateOrderDetailed(params)

		'Predelani na nejjednodussi strukturu se kterou umim pracovat = list objednavek. Jedna objednavka na kazdou kombinaci atributu, ktera se deli opet do polozek.
		Dim NewOrders As New List(Of CreateResultOrder)
		' Each written header becomes one flat CreateResultOrder, taking its branch and warehouse
		' from the header's final session.
		For Each Order As CreateParams In DetailedResult.Orders.Values
			Dim NewOrder As New CreateResultOrder
			With NewOrder
				.ID = Order.ID
				.Number = Order.Number
				.IDBranch = Order.Session.IDStredisko
				.IDWarehouse = Order.Session.IDSklad
				.IDPartner = Order.PartnerID
				.IDPartnerBranch = Order.PartnerBranchID
				.IDTransport = Order.TransportID
			End With
			NewOrders.Add(NewOrder)
		Next

		'Vysledek a zarazeni objednavek k rychlemu uvolneni.
		Dim NewResult As New CreateResult(NewOrders, DetailedResult.Items, If(DetailedResult.Exception Is Nothing, "", DetailedResult.Exception.ToString))
		' Queues each written header for fast release with ForceConfiguration False, so a header
		' is queued only when configuration marks its type and warehouse as Immediate.
		For Each Order As CreateResultOrder In NewResult.CreatedOrders
			If Order.ID > 0 Then AddToFastRelease(Order.ID, False)
		Next

		' The two events are raised once per call, not once per order, and only when at least one
		' order was written.
		If NewResult.CreatedOrders.Count > 0 Then
			Controler.Init()
			Controler.UIPublic.AddEvent(Events.ESHOP_NewOrderCreated)
			Controler.UIPublic.AddEvent(Events.ORDERS_NewCreated)
		End If
		Return NewResult
	End Function

	''' <summary>
	''' Routes every requested item into headers. Items either follow the custom-order rules or go
	''' to the session's branch and warehouse. Prices are then recalculated at customer and then
	''' subcustomer level, and promotion items are evaluated and routed the same way. Any exception
	''' rolls back all headers recorded so far.
	''' </summary>
	Private Shared Function CreateOrderDetailed(CreateParams As CreateParams) As CreateOrderDetailedResult
		Dim Result As New CreateOrderDetailedResult

		Try

			' The custom-order configuration is looked up by recipient branch and transport, once
			' per call, and it applies to both regular and promotion items.
			Dim CustomOrderConfig As New CustomOrderConfiguration(CreateParams.PartnerBranchID, CreateParams.TransportID)
			For Each Item As OrderItem.CreateParams In CreateParams.ItemsParams
				' Splitting by rules applies only when a custom order exists and is allowed for
				' this order type, payment is not in advance, splitting is not disabled, and the
				' type is not Vyroba. AndAlso keeps Configurations from being indexed when
				' HasCustomOrder is False.
				If (CustomOrderConfig.HasCustomOrder AndAlso CustomOrderConfig.Configurations(CreateParams.OrderType).Allow AndAlso CreateParams.ShouldBePaidInAdvance = False) And CreateParams.DisableCustomOrder = False And CreateParams.OrderType <> DruhObjednavky.Vyroba Then

					' The remaining quantity is passed ByRef, and each rule call subtracts what it
					' placed. For example, with 10 requested, rule A placing 6 and rule B placing
					' 3, 1 remains.
					Dim QuantityCustomREMAIN As Double = Item.Qty
					For Each ConfigRule As CustomOrderConfigurationRule In CustomOrderConfig.Configurations(CreateParams.OrderType).Rules
						If QuantityCustomREMAIN <= 0 Then Exit For
						' Rules run with KeepBackOrder False, so they place only what the splitter
						' finds available under the rule's stock limitation.
						CreateItemDetailedInternal(Result, CreateParams, ConfigRule.SystemBranchID, ConfigRule.WarehouseID, ConfigRule.TransportID, ConfigRule.TransportBranchID, False, Item, ConfigRule.StockLimitation, QuantityCustomREMAIN)
					Next

					'Nepokryte mnozstvi bere bezne z alternativniho skladu
					If QuantityCustomREMAIN > 0 And CustomOrderConfig.Configurations(CreateParams.OrderType).TakeBO = True Then
						' Whatever the rules leave (the 1 in the example above) goes to the
						' configured alternative warehouse and its branch with back orders kept,
						' so the full requested quantity is recorded.
						Dim IDAlternativeStock As Integer = CustomOrderConfig.Configurations(CreateParams.OrderType).IDAlternativeStock
						Dim IDAlternativeBranch As Integer = Ixleza.ERP.Company.Warehouse.IDStredisko(IDAlternativeStock)
						Dim IDAlternativeTransportCommon As Integer = CustomOrderConfig.Configurations(CreateParams.OrderType).IDTransport
						' The alternative route has no transport branch.
						Dim IDAlternativeTransportBranchCommon As Integer = -1
						CreateItemDetailedInternal(Result, CreateParams, IDAlternativeBranch, IDAlternativeStock, IDAlternativeTransportCommon, IDAlternativeTransportBranchCommon, True, Item, StockLimitations.NoLimitation, QuantityCustomREMAIN)
					End If

				Else
					' Without custom-order splitting, the whole quantity goes to the session's
					' branch and warehouse, and the params decide whether unavailable stock is
					' kept as a back order.
					CreateItemDetailedInternal(Result, CreateParams, CreateParams.Session.IDStredisko, CreateParams.Session.IDSklad, CreateParams.TransportID, CreateParams.TransportBranchID, CreateParams.KeepBackOrder, Item, StockLimitations.NoLimitation, Item.Qty)
				End If
			Next

			' Recalculation happens only after every item row exists, because the amounts are
			' loaded from the database by item ID.
			Dim ItemIDs As List(Of Integer) = Result.ItemIDs

			'Prepocteni cen na nabídkové:
			Dim Amounts As List(Of DocumentItemAmount) = DocumentItemAmount(Of OrderItem).LoadItems(ItemIDs, PriceLevels.Customer)
			For Each Amount As DocumentItemAmount(Of OrderItem) In Amounts
				Amount.SaveItem()
			Next

			' Read again, although no items are added between the two price passes.
			ItemIDs = Result.ItemIDs
			'Prepocteni cen na podrizeneho:
			Dim AmountSubcustomer As List(Of DocumentItemAmount) = DocumentItemAmount(Of OrderItem).LoadItems(ItemIDs, PriceLevels.Subcustomer)
			' The second pass saves the amounts at Subcustomer price level over the same items.
			For Each Amount As DocumentItemAmount(Of OrderItem) In AmountSubcustomer
				Amount.SaveItem()
			Next

			'Pokud neexistuji promo v parametrech (Upravene promo), je metoda v rezimu bezneo vypocitani.
			If CreateParams.Promotions Is Nothing Then
				' Promotions supplied by the caller are used as they are. Otherwise they are
				' evaluated against the partner's currency from the items just written, reloaded
				' with prices.
				Dim PromoEvaluation As New Marketing.Promotions.PromoEvaluation(CreateParams.PartnerID, Partners.Partner.IDCurrency(CreateParams.PartnerID))
				Dim OrderItemList As New OrderItemList(Result.ItemIDs, New OrderItem.LoadParams With {.IncludePrices = True})
				OrderItemList.Process()
				For Each Item As OrderItem In OrderItemList.Values
					' Each written row is fed in separately, with its ordered quantity and
					' customer totals in both currencies.
					PromoEvaluation.Add(New PromoEvaluationItem(Item.CatalogItemID, Item.QtyOrdered, Item.Amount.TotalPriceCustomer, Item.Amount.TotalPriceCustomerForeign))
				Next
				' Evaluated with the flag False and accessibility Anywhere.
				Dim Promotions As New Marketing.Promotions.Promotions(PromoEvaluation, False, ItemConditioned.AccessibilityOptions.Anywhere)

				'Pokud je nastaveno potvrzeni volitelnych polozek, kazda plne dostupna polozka cekajici na potvrzeni se oznaci k dodani.
				If CreateParams.ConfirmOptionalPromotionItems Then
					' Only conditioned items that are completely available and waiting for
					' confirmation are switched to Deliver. Other states keep their ApplyStatus.
					For Each Promo As Marketing.Promotions.Promotion In Promotions.Values
						For Each OptionalItemConditioned As ItemConditioned In Promo.ConditionedItems.Values
							If OptionalItemConditioned.Availability = ItemConditioned.AvailabilityStates.AvailableComplete Then
								If OptionalItemConditioned.ApplyStatus = ItemConditioned.ApplyStatuses.Confirm Then OptionalItemConditioned.ApplyStatus = ItemConditioned.ApplyStatuses.Deliver
							End If
						Next
					Next
				End If

				' Writes back into the caller's params object, so a later Create with the same
				' params skips evaluation and reuses these promotions.
				CreateParams.Promotions = Promotions
			End If

			' Promotion items are added after both price passes, so they are not part of those two
			' recalculations.
			If CreateParams.Promotions IsNot Nothing Then
				'Promotions  
				Dim NewCreateItems As New List(Of OrderItem.CreateParams)
				For Each p As Marketing.Promotions.Promotion In CreateParams.Promotions.Values
					' Each promotion yields its own create params for the session's warehouse.
					' Nothing or an empty list contributes no items.
					Dim PromoItemsCreateParams As List(Of OrderItem.CreateParams) = p.GetItemsToAddIntoOrder(CreateParams.Session.IDSklad)
					If PromoItemsCreateParams IsNot Nothing AndAlso PromoItemsCreateParams.Count > 0 Then
						NewCreateItems.AddRange(PromoItemsCreateParams)
					End If
				Next

				If NewCreateItems.Count > 0 Then
					For Each Item As OrderItem.CreateParams In NewCreateItems
						' Same routing rule as for regular items, applied to every promotion item.
						If (CustomOrderConfig.HasCustomOrder AndAlso CustomOrderConfig.Configurations(CreateParams.OrderType).Allow AndAlso CreateParams.ShouldBePaidInAdvance = False) And CreateParams.DisableCustomOrder = False And CreateParams.OrderType <> DruhObjednavky.Vyroba Then

							Dim QuantityCustomREMAIN As Double = Item.Qty
							For Each ConfigRule As CustomOrderConfigurationRule In CustomOrderConfig.Configurations(CreateParams.OrderType).Rules
								If QuantityCustomREMAIN <= 0 Then Exit For
								CreateItemDetailedInternal(Result, CreateParams, ConfigRule.SystemBranchID, ConfigRule.WarehouseID, ConfigRule.TransportID, ConfigRule.TransportBranchID, False, Item, ConfigRule.StockLimitation, QuantityCustomREMAIN)
							Next

							'Nepokryte mnozstvi bere bezne z alternativniho skladu
							If QuantityCustomREMAIN > 0 And CustomOrderConfig.Configurations(CreateParams.OrderType).TakeBO = True Then
								Dim IDAlternativeStock As Integer = CustomOrderConfig.Configurations(CreateParams.OrderType).IDAlternativeStock
								Dim IDAlternativeBranch As Integer = Ixleza.ERP.Company.Warehouse.IDStredisko(IDAlternativeStock)
								Dim IDAlternativeTransportCommon As Integer = CustomOrderConfig.Configurations(CreateParams.OrderType).IDTransport
								Dim IDAlternativeTransportBranchCommon As Integer = -1
								CreateItemDetailedInternal(Result, CreateParams, IDAlternativeBranch, IDAlternativeStock, IDAlternativeTransportCommon, IDAlternativeTransportBranchCommon, True, Item, StockLimitations.NoLimitation, QuantityCustomREMAIN)
							End If

						Else
							' Same single-destination path as for regular items.
							CreateItemDetailedInternal(Result, CreateParams, CreateParams.Session.IDStredisko, CreateParams.Session.IDSklad, CreateParams.TransportID, CreateParams.TransportBranchID, CreateParams.KeepBackOrder, Item, StockLimitations.NoLimitation, Item.Qty)
						End If
					Next
				End If
			End If

		Catch ex As Exception
			' Rollback deletes the headers written before the failure.
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Result.Rollback()
			' The partial result is discarded. The caller receives only the exception, with empty
			' Orders and Items.
			Return New CreateOrderDetailedResult With {.Exception = ex}
		End Try

		Return Result
	End Function

	''' <summary>
	''' Writes one requested item into the header for the given route. Quantity is ByRef and is
	''' reduced by whatever this call places. The shared Item params object is modified for each row
	''' written. Afterwards only the product and stock card are restored, so Qty, IDOrder,
	''' DoNotOrder and DoNotReserve keep the values of the last row written.
	''' </summary>
	Private Shared Sub CreateItemDetailedInternal(ByRef DetailedResult As CreateOrderDetailedResult, CreateParams As CreateParams, SystemBranchID As Integer, WarehouseID As Integer, TransportID As Integer, TransportBranchID As Integer, KeepBackOrder As Boolean, Item As OrderItem.CreateParams, StockLimitation As StockLimitations, ByRef Quantity As Double)
		Try

			Select Case Item.TypeID

				Case DocumentItemType.Zbozi

					' The splitter divides the quantity across available stock of the product and
					' its allowed alternatives in this warehouse, leaving out quantity that is not
					' available.
					Dim Splitter As New AutoSplitter(Item.IDCatalogSubItem, WarehouseID, Quantity, AutoSplitter.NotAvailableBehaviaor.ExcludeNotAvailableQty, False, StockLimitation, Item.FilteredAlternativeProductIDs)

					' When nothing is available and back orders are off, no header is created and
					' Quantity is unchanged, so the caller's next rule can try.
					If Splitter.SplittedItems.Count > 0 Or KeepBackOrder Then
						Dim OrigItemIDCatalogSubItem As Integer = Item.IDCatalogSubItem
						Dim NewOrder As CreateParams = Nothing
						' Gets or creates the header for this exact route. Several items routed
						' the same way share it.
						NewOrder = DetailedResult.GetExistingOrderOrCreateNewOne(SystemBranchID, WarehouseID, TransportID, TransportBranchID, CreateParams)

						If NewOrder.ID > 0 Then

							For Each SplitterItem As AutoSplitterItem In Splitter.SplittedItems
								'Nove parametry objednavky
								Item.IDOrder = NewOrder.ID
								' A split item may point to an alternative product, so the product
								' and stock card come from the splitter rather than from the
								' request.
								Item.IDCatalogSubItem = SplitterItem.IDProdukt
								Item.IDStockSubItem = SplitterItem.IDSkladKarta
								Item.Qty = SplitterItem.QtySplitted
								' Rows taken from available stock are marked as not to be ordered.
								Item.DoNotOrder = SplitterItem.Available

								' For Skladova and SkladovaVyrobce orders, none of the rows
								' reserve stock.
								If CreateParams.OrderType = DruhObjednavky.Skladova Or CreateParams.OrderType = DruhObjednavky.SkladovaVyrobce Then
									Item.DoNotReserve = True
								End If

								'Zapis polozky
								Dim NewOrderItemID As Integer = Customer.OrderItem.Create(Item).ID
								' A missing item ID is turned into an exception so that
								' CreateOrderDetailed rolls back the headers.
								If NewOrderItemID <= 0 Then Throw New Exception("ERROR: OrderItem was not created.")
								DetailedResult.Items.Add(New CreateResultOrderItem(Item.GUID, NewOrderItemID, NewOrder.ID, NewOrder.Number, NewOrder.Note, Item.Qty, Item.QtyCanceled, Item.ItemAmount.UnitPriceCustomerForeign))

								' For example, 10 requested with splits of 4 and 3 leaves Quantity
								' at 3.
								Quantity = Quantity - SplitterItem.QtySplitted
							Next


							'Pokud je nastaven keepbackorder, pridame tam nedostupne zbozi, aby se zachovalo puvodni objednane mnozstvi.
							If Quantity > 0 And KeepBackOrder = True Then

								' With back orders kept, the rest (3 in the example above) is
								' written on the originally requested product and its stock card
								' in this warehouse, with DoNotOrder False so it can be ordered.
								' Quantity then drops to 0.
								Item.IDOrder = NewOrder.ID
								Item.IDCatalogSubItem = OrigItemIDCatalogSubItem
								Item.IDStockSubItem = WhsCard.GetID(Item.IDCatalogSubItem, WarehouseID, False)
								Item.Qty = Quantity
								Item.DoNotOrder = False

								If CreateParams.OrderType = DruhObjednavky.Skladova Or CreateParams.OrderType = DruhObjednavky.SkladovaVyrobce Then
									Item.DoNotReserve = True
								End If

								'Zapis polozky
								Dim BackOrderID As Integer = Customer.OrderItem.Create(Item).ID
								If BackOrderID <= 0 Then Throw New Exception("ERROR: OrderItem was not created.")
								DetailedResult.Items.Add(New CreateResultOrderItem(Item.GUID, BackOrderID, NewOrder.ID, NewOrder.Number, NewOrder.Note, Item.Qty, Item.QtyCanceled, Item.ItemAmount.UnitPriceCustomerForeign))

								' Zeroing Quantity stops the caller's rule loop and suppresses the
								' alternative-warehouse step.
								Quantity = Quantity - Quantity
							End If

						Else
							Throw New Exception("ERROR: Order was not created.")
						End If

						'Vraceni puvodnich hodnot polozky pro dalsi zpracovani.
						Item.IDCatalogSubItem = OrigItemIDCatalogSubItem
						' Restoring the product lets the next rule or route start from the
						' requested product again. The stock card is reset to -1.
						Item.IDStockSubItem = -1

					End If

				' Non-stock items go to the route's header as a single row with their own Qty and
				' are never ordered or reserved. Quantity is not changed in this branch.
				Case DocumentItemType.Ostatni

					Dim NewOrder As CreateParams = DetailedResult.GetExistingOrderOrCreateNewOne(SystemBranchID, WarehouseID, TransportID, TransportBranchID, CreateParams)
					If NewOrder.ID > 0 Then

						'Nove parametry objednavky
						Item.IDOrder = NewOrder.ID
						Item.DoNotOrder = True
						Item.DoNotReserve = True

						'Zapis polozky
						Dim NewOrderItemID As Integer = Customer.OrderItem.Create(Item).ID
						If NewOrderItemID <= 0 Then Throw New Exception("ERROR: OrderItem was not created.")
						DetailedResult.Items.Add(New CreateResultOrderItem(Item.GUID, NewOrderItemID, NewOrder.ID, NewOrder.Number, NewOrder.Note, Item.Qty, Item.QtyCanceled, Item.ItemAmount.UnitPriceCustomerForeign))
					Else
						Throw New Exception("ERROR: Order was not created.")
					End If

				Case Else
					' Any other item type aborts creation, with the translated type name in the
					' message.
					Throw New Exception("ERROR: Can't create item of the " & Item.TypeID.Translate & " type.")
			End Select

		Catch ex As Exception
			' Rethrown so CreateOrderDetailed can log the exception and roll back.
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Fills the params and then writes the header into the row that the fill allocated. The
	''' caller's params are completed in place and also returned. A failed fill or a failed write
	''' returns an empty CreateParams with ID -1. A failed write also deletes the allocated row.
	''' </summary>
	Public Shared Function CreateEmptyHeader(ByRef p As CreateParams) As CreateParams
		Dim HeaderFilled As Boolean = FillRestOfTheInformation(p)

		' Nothing has been inserted at this point, because the fill allocates the row only at its
		' end.
		If HeaderFilled = False Then Return New CreateParams

		' Both ID_Kontakt and ID_Objednatel take PartnerID, and ID_Prijemce takes the branch. Text
		' and date values go through parameters, with length limits on the customer order number,
		' distributed info and note. LockRelease Nothing is written as 0. PaymentMethod is stored
		' in the PaymentType column, and PaymentType in ID_FormaUhrady.
		Using cmd As New SQLCommand
			Try
				'Update
				cmd.CommandText = "
	UPDATE	OBJEDNAVKY 
	SET		ID_Typ						=	" & CInt(TypObjednavky.Odberatele) & ", 
			ID_OdeslaniZpusob			=	" & CInt(p.OrderType) & ", 
			ID_Kontakt					=	" & p.PartnerID & ", 
			ID_Objednatel				=	" & p.PartnerID & ", 
			ID_Prijemce					=	" & p.PartnerBranchID & ", 
			ID_Stredisko				=	" & p.Session.IDStredisko & ", 
			ID_Sklad					=	" & p.Session.IDSklad & ", 
			ID_Doprava					=	" & p.TransportID & ", 
			ID_Doprava_Poddoprava		=	" & p.TransportBranchID & ", 
			ID_Mena						=	" & CInt(p.CurrencyMainID) & ", 
			ID_MenaCizi					=	" & CInt(p.CurrencyForeignID) & ", 
			Kurz						=	" & cmd.AddParameter("ExRate", SqlDbType.Decimal, p.ExRate) & " , 
			Datum						=	" & cmd.AddParameter("CreatedDate", SqlDbType.DateTime, p.CreatedDate) & " , 
			Cislo_Objednavky			=	" & cmd.AddParameter("Number", SqlDbType.NVarChar, p.Number) & ", 
			ID_FormaUhrady				=	" & CInt(p.PaymentType) & ", 
			PaymentType					=	" & CInt(p.PaymentMethod) & ", 
			Cislo_Objednavky_Odberatele	=	" & cmd.AddParameter("CustomerOrderNumber", SqlDbType.NVarChar, p.CustomerOrderNumber, 80) & " , 
			DistributedPartnerInfo		=	" & cmd.AddParameter("DistributedPartnerInfo", SqlDbType.NVarChar, p.DistributedPartnerInfo, 150) & " , 
			Poznamka					=	" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, p.Note, 600) & ", 
			Odeslani					=	" & CInt(p.Expedition) & " , 
			ID_Podrizeny				=	" & p.SubcustomerID & ", 
			Je_Vyrizeno					=	0, 
			ID_Uzivatel					=	" & p.Session.User.ID & ", 
			LockRelease					=	" & If(p.LockRelease.GetValueOrDefault(), 1, 0) & ", 
			Termin						=	" & cmd.AddParameter("ExpeditionDate", SqlDbType.DateTime, p.ExpeditionDate) & " , 
			FinalDocumentSeparate		=	" & If(p.SeparatedDocument, 1, 0) & ", 
			FinalDocumentType			=	" & CInt(p.FinalDocumentType) & ", 
			AdditionalInfoType			=	" & CInt(p.SubcustomerType) & ", 
			ID_ImportSourceType			=	" & CInt(p.OrderOriginID) & ", 
			SourceOfOrder				=	" & cmd.AddParameter("OrderOriginURL", SqlDbType.NVarChar, p.OrderOriginURL) & ", 
			WaitForNextOrder			=	" & If(p.WaitForNextOrder, 1, 0) & ", 
			PackSeparately				=	" & If(p.PackSeparately, 1, 0) & " 
	WHERE	ID=" & p.ID
				cmd.ExecuteNonQuery(SQLCommand.QueryReturnType.NoValue)

				If p.SubcustomerInfo IsNot Nothing Then
					' Stored only after the header UPDATE, against the same order ID.
					p.SubcustomerInfo.Store(p.ID, SubcustomerInfo.TableEnum.OBJEDNAVKY)
				End If

				' The supplier block uses the main currency, which selects the branch bank account
				' that gets printed. The customer and recipient blocks come from the information
				' resolved during the fill.
				ImportInfoDodavatel(p.Session.IDStredisko, p.ID, p.CurrencyMainID)
				ImportInfoOdberatel(p.ID, p.BillingInformation)
				ImportInfoPrijemce(p.ID, p.DeliveryInformation)

				' The ImportInfo methods log their own errors and return normally, so a failure
				' there does not trigger the delete below.
				Return p

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				' The row allocated by the fill is removed with ForceDelete True, so the user's
				' permissions do not matter here.
				If p.ID > 0 Then Delete(p.ID, True)
				Return New CreateParams
			End Try
		End Using
	End Function

#End Region

	Public Shared ReadOnly Property IDProformaInvoice(ID As Integer) As Integer
		Get
			Using oSQL As New SQLCommand
				oSQL.CommandText = "SELECT	ProformaInvoiceID FROM OBJEDNAVKY_Vazby_Zalohy with (nolock) WHERE OrderID=" & ID
				' The value passed to ScalarInt32 is -1. GetProformaInvoice treats anything not
				' above 0 as "no proforma".
				Return oSQL.ScalarInt32(-1)
			End Using
		End Get
	End Property

#Region "Objednavka > Db Values"

	''' <summary>Returns order's customer name.</summary>
	''' <param name="ID">ID of order</param>
	''' <returns>Customer name from order.</returns>
	Public Shared ReadOnly Property OdberatelNazev(ID As Integer) As String
		Get
			Using cmd As New SQLCommand

				Try

					' Reads the name stored on the order header by ImportInfoOdberatel, not the
					' current partner record.
					cmd.CommandText = "SELECT Adresa_ODB_Nazev FROM OBJEDNAVKY with (nolock) WHERE ID= " & ID
					Return cmd.ScalarString

				Catch ex As Exception
					' Query errors are logged and reported as "".
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try

			End Using
		End Get
	End Property

	''' <summary>
	''' Country of customer
	''' </summary>
	Public Shared ReadOnly Property CustomerCountryCode(ID As Integer) As String
		Get
			Using cmd As New SQLCommand

				Try

					' Unlike OdberatelNazev, this reads the current contact record of the ordering
					' partner, not the header copy.
					cmd.CommandText = "SELECT SYSTEM_Kontakty.Stat 
									      FROM OBJEDNAVKY
									      LEFT JOIN SYSTEM_Kontakty ON SYSTEM_Kontakty.ID=OBJEDNAVKY.ID_Objednatel
									      WHERE OBJEDNAVKY.ID=" & ID
					Dim IDCountry As Integer = cmd.ScalarInt32(-1)
					Dim country As Countries = 15797
					' A positive ID is converted to the Countries enum and returned as its member
					' name. Anything else gives "".
					If IDCountry > 0 Then
						country = IDCountry
						Return country.ToString
					Else
						Return ""
					End If

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try

			End Using
		End Get
	End Property

	Public Shared Property IDDruh(ID As Integer) As DruhObjednavky
		Get
			Using cmd As New SQLCommand
				Try

					cmd.CommandText = "SELECT ID_OdeslaniZpusob FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' The integer is converted implicitly to DruhObjednavky. Errors give Bezna.
					Return cmd.ScalarInt32(0)

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return DruhObjednavky.Bezna
				End Try
			End Using
		End Get
		Set(value As DruhObjednavky)
			Using cmd As New SQLCommand

				Try

					' Errors in the setter are only logged, and the caller is not told.
					cmd.CommandText = "UPDATE	OBJEDNAVKY SET ID_OdeslaniZpusob=" & CInt(value) & " WHERE ID=" & ID
					cmd.ExecuteNonQuery()

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try

			End Using
		End Set
	End Property

	''' <summary>Vraci kurz dane objednavky.</summary>
	''' <param name="id">ID objednavky.</param>
	''' <returns>Kurz dane objednavky. Vraci cislo (double).</returns>
	Public Overloads Shared ReadOnly Property Kurz(id As Integer) As Double
		Get

			Using oSQL As New SQLCommand
				oSQL.CommandText = "SELECT Kurz FROM OBJEDNAVKY with (nolock) WHERE ID=" & id
				Kurz = oSQL.ScalarDouble()
				' A stored 0 is reported as 1, so callers can multiply or divide by the rate
				' without a zero check.
				If Kurz = 0.0 Then Kurz = 1
			End Using
		End Get
	End Property

	''' <summary>Vrati středisko dané objednávky.</summary>
	''' <param name="id">ID objednávky.</param>
	''' <returns>Vrátí ID střediska dané objednávky.</returns>
	Public Shared ReadOnly Property IDStredisko(id As Integer) As Integer
		Get
			' Errors are logged and give -1, the same value AddToFastRelease then passes on.
			Using cmd As New SQLCommand
				Try

					cmd.CommandText = "SELECT ID_Stredisko FROM OBJEDNAVKY with (nolock) WHERE ID=" & id
					Return cmd.ScalarInt32(-1)

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return -1
				End Try
			End Using
		End Get
	End Property

	''' <summary>Vrati sklad z dané objednávky.</summary>
	''' <param name="id">ID objednávky.</param>
	''' <returns>Vrátí ID skladu dané objednávky.</returns>
	Public Shared ReadOnly Property IDSklad(id As Integer) As Integer
		Get
			' Errors give -1, as for IDStredisko.
			Using cmd As New SQLCommand
				Try

					cmd.CommandText = "SELECT ID_Sklad FROM OBJEDNAVKY with (nolock) WHERE ID=" & id
					Return cmd.ScalarInt32(-1)

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return -1
				End Try
			End Using
		End Get
	End Property

	Public Shared ReadOnly Property ExpeditionStart(ID As Integer) As OrderExpeditionStart
		Get
			Using cmd As New SQLCommand
				cmd.CommandText = "SELECT Odeslani FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
				' -1 is the value passed to ScalarInt32 for this read.
				Dim oExpeditionStart As Integer = cmd.ScalarInt32(-1)

				If oExpeditionStart = -1 Then
					' An unset value follows the same configuration switch used when creating
					' orders.
					Return If(Configuration(Of Output).O.NewOrderSetEntireOnly, OrderExpeditionStart.EntireOnly, OrderExpeditionStart.Immediately)
				ElseIf oExpeditionStart = OrderExpeditionStart.EntireOnly Then
					' Only EntireOnly is kept. Every other stored value reads as Immediately.
					Return OrderExpeditionStart.EntireOnly
				Else
					Return OrderExpeditionStart.Immediately
				End If
			End Using
		End Get
	End Property

#End Region
#Region "Zalohove listy"

	''' <summary>Aktualizuje polozky do objednavky pri zmene meny nebo kurzu.</summary>
	''' <param name="ID">ID polozky objednavky.</param>
	Private Shared Function UpdateItemPrice(ID As Integer) As Prices.Product.Price
		' Reprices one item row from the current price calculation for its product, customer and
		' recipient, and writes unit prices, totals, discount, VAT, currency and rate. It returns
		' the price object so UpdateItemsPrice can compare currency and rate, or Nothing on error.
		Try
			Dim OrderID As Integer = Orders.OrderItem.IDObjednavka(ID)
			Dim ProdukID As Integer = Orders.OrderItem.IDSkupina(ID)
			Dim IDOdberatel As Integer = Order(Of Order, CustomerOrderAmount, OrderItem).PartnerID(OrderID)
			Dim IDPrijemce As Integer = Order(Of Order, CustomerOrderAmount, OrderItem).PartnerBranchID(OrderID)
			Dim MnozstviVObjednavce As Double = Orders.OrderItem.Quantity(ID)
			Dim NeuvadejDPH As Boolean = False
			Dim NewCenaMJ As Double = 0, NewCenaMJ_Cizi As Double = 0
			Dim NewCenaMJPoSleve As Double = 0, NewCenaMJPoSleve_Cizi As Double = 0

			Dim PriceParams As New PriceParams(ProdukID, IDOdberatel, IDPrijemce)
			Dim oPriceCalc As New Prices.Product.Price(PriceParams)
			Dim SystemBranchID As Integer = IDStredisko(OrderID)
			Dim VATRate As VATRate = Catalogs.Products.CatalogItem.VAT(Catalogs.Products.CatalogItemProduct.IDCatalogItem(ProdukID), SystemBranchID)

			' All four unit prices are rounded to the configured currency digits before anything
			' is derived from them.
			NewCenaMJPoSleve = Math.Round(oPriceCalc.CustomerPrice, Configuration(Of Rounding).O.CurrencyDigits)
			NewCenaMJ = Math.Round(oPriceCalc.RetailPrice, Configuration(Of Rounding).O.CurrencyDigits)
			NewCenaMJPoSleve_Cizi = Math.Round(oPriceCalc.CustomerPriceForeign, Configuration(Of Rounding).O.CurrencyDigits)
			NewCenaMJ_Cizi = Math.Round(oPriceCalc.RetailPriceForeign, Configuration(Of Rounding).O.CurrencyDigits)

			' VAT is computed from the discounted unit price at the calculator's VAT rate, and
			' only its amount is written.
			Dim DPH As CoreOld.structure_DPH = CoreOld.NUMERIC_DPH_Vypocet(NewCenaMJPoSleve, CInt(oPriceCalc.VATRate))
			Dim DPH_Cizi As CoreOld.structure_DPH = CoreOld.NUMERIC_DPH_Vypocet(NewCenaMJPoSleve_Cizi, CInt(oPriceCalc.VATRate))
			DPH.DPHCastka = Math.Round(DPH.DPHCastka, Configuration(Of Rounding).O.CurrencyDigits)
			DPH_Cizi.DPHCastka = Math.Round(DPH_Cizi.DPHCastka, Configuration(Of Rounding).O.CurrencyDigits)

			Using cmd As New SQLCommand
				Dim strSQL As String = "UPDATE     OBJEDNAVKY_Polozky SET        "
				' For a negative quantity every unit price is made negative, and totals use the
				' absolute quantity, so totals come out negative too. For example, quantity -2 at
				' 50 gives a unit price of -50 and a total of -100.
				If MnozstviVObjednavce < 0 Then
					MnozstviVObjednavce = Math.Abs(MnozstviVObjednavce)
					NewCenaMJPoSleve = Math.Abs(NewCenaMJPoSleve) * -1
					NewCenaMJ = Math.Abs(NewCenaMJ) * -1
					NewCenaMJPoSleve_Cizi = Math.Abs(NewCenaMJPoSleve_Cizi) * -1
					NewCenaMJ_Cizi = Math.Abs(NewCenaMJ_Cizi) * -1
				End If
				strSQL &= "Cena_MJ = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJ) & ", "
				strSQL &= "Cena_MJ_Cizi = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJ_Cizi) & ", "
				strSQL &= "Cena_Celkem = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat((NewCenaMJ * Math.Abs(MnozstviVObjednavce))) & ", "
				strSQL &= "Cena_Celkem_Cizi = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat((NewCenaMJ_Cizi * Math.Abs(MnozstviVObjednavce))) & ", "
				strSQL &= "Cena_MJ_DPH = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(If(NeuvadejDPH = False, DPH.DPHCastka, 0)) & ", "
				strSQL &= "Cena_MJ_PoSleve = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJPoSleve) & ", "
				strSQL &= "Cena_MJ_PoSleve_Cizi=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJPoSleve_Cizi) & ", "
				strSQL &= "Cena_Celkem_PoSleve = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJPoSleve * Math.Abs(MnozstviVObjednavce)) & ", "
				strSQL &= "Cena_Celkem_PoSleve_Cizi=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(NewCenaMJPoSleve_Cizi * Math.Abs(MnozstviVObjednavce)) & ", "
				strSQL &= "Sleva_Procenta = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(oPriceCalc.DiscountPercent) & ", "
				' The discount amount is the unit difference times the quantity. For example,
				' retail 120, customer 100 and quantity 3 give 60.
				strSQL &= "Sleva_Castka = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat((NewCenaMJ - NewCenaMJPoSleve) * Math.Abs(MnozstviVObjednavce)) & ", "
				strSQL &= "Sleva_Castka_Cizi=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat((NewCenaMJ_Cizi - NewCenaMJPoSleve_Cizi) * Math.Abs(MnozstviVObjednavce)) & ", "
				' The item's currency and rate are overwritten with the calculator's, which may
				' differ from the header.
				strSQL &= "ID_Mena=" & CInt(oPriceCalc.IDCurrencyForeign) & ", "
				strSQL &= "Kurz=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(oPriceCalc.ExRate) & " "
				strSQL &= "WHERE ID=" & ID

				cmd.CommandText = strSQL
				cmd.ExecuteNonQuery(CType(5, SQLCommand.QueryReturnType))
			End Using

			Return oPriceCalc

		Catch ex As Exception

			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return Nothing
		End Try
	End Function

	''' <summary>Prepocita ceny jednotlivych polozek.</summary>
	''' <param name="OrderID">ID objednavky.</param>
	Public Shared Sub UpdateItemsPrice(OrderID As Integer)

		' Reprices every item of the order, then aligns the header's foreign currency and rate
		' with what the items received.
		Try

			' Both the header values and the customer values start equal, so the header is updated
			' only if some item differs.
			Dim MenaZalohovehoListu As Integer = CInt(ForeignCurrencyID(OrderID))
			Dim MenaZakaznika As Integer = MenaZalohovehoListu
			Dim KurzZL As Double = Kurz(OrderID)
			Dim KurzZakaznika As Double = KurzZL

			Using cmd As New SQLCommand

				cmd.CommandText = "SELECT * FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID_Objednavka=" & OrderID
				' Each UpdateItemPrice call opens its own command, so the read loop on this
				' command is not disturbed.
				Do While cmd.Read

					Dim itemID As Integer = cmd.ReadInt32("ID", -1)

					If itemID > 0 Then

						Dim InvoiceItemPrice As Prices.Product.Price = UpdateItemPrice(itemID)
						' When several items differ, the last differing item's currency and rate
						' win. For example, header EUR with items priced in EUR, USD, EUR leaves
						' the header in USD.
						If InvoiceItemPrice IsNot Nothing AndAlso InvoiceItemPrice.IDCurrencyForeign <> MenaZalohovehoListu Then MenaZakaznika = InvoiceItemPrice.IDCurrencyForeign
						If InvoiceItemPrice IsNot Nothing AndAlso KurzZL <> InvoiceItemPrice.ExRate Then KurzZakaznika = InvoiceItemPrice.ExRate

					End If

				Loop

				' Written only when changed, so an unchanged order produces no header UPDATE.
				If MenaZakaznika <> MenaZalohovehoListu Then
					cmd.CommandText = "UPDATE OBJEDNAVKY SET ID_MenaCizi=" & MenaZakaznika & " WHERE ID=" & OrderID
					cmd.ExecuteNonQuery(SQLCommand.QueryReturnType.NoValue)
				End If

				If KurzZakaznika <> KurzZL Then
					cmd.CommandText = "UPDATE OBJEDNAVKY SET Kurz=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(KurzZakaznika) & " WHERE ID=" & OrderID
					cmd.ExecuteNonQuery(SQLCommand.QueryReturnType.NoValue)
				End If

			End Using

		Catch ex As Exception

			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

#End Region
#Region "Platebni operace"

	''' <summary>
	''' Query errors are logged and read as False.
	''' </summary>
	Public Shared ReadOnly Property PackSeparately(ID As Integer) As Boolean
		Get
			Using oSQL As New SQLCommand
				Try
					oSQL.CommandText = "Select PackSeparately FROM OBJEDNAVKY With (nolock) WHERE ID=" & ID
					Return oSQL.ScalarBoolean
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return False
				End Try
			End Using

		End Get
	End Property

	Public Shared Property Printed(ID As Integer) As Boolean
		Get
			Using oSQL As New SQLCommand
				oSQL.CommandText = "Select Printed FROM OBJEDNAVKY With (nolock) WHERE ID=" & ID
				' Only a stored value of 1 counts as printed.
				Return oSQL.ScalarInt32(0) = 1
			End Using
		End Get
		Set(value As Boolean)
			Using oSQL As New SQLCommand
				oSQL.CommandText = "UPDATE OBJEDNAVKY Set Printed=" & If(value = True, 1, 0) & "  WHERE ID=" & ID
				oSQL.ExecuteNonQuery()
			End Using
		End Set
	End Property

	''' <summary>
	''' Zpusob proplaceni uhrady k objednavce. 
	''' </summary>
	Public Shared Property PaymentMethod(ID As Integer) As Payments.PaymentMethods
		Get
			' The method is kept in the PaymentType column, matching what CreateEmptyHeader
			' writes. The payment type itself lives in ID_FormaUhrady.
			Return CType(Database.Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY, "PaymentType", -1, True), Payments.PaymentMethods)
		End Get
		Set(value As Payments.PaymentMethods)
			Database.Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY, "PaymentType", 0, False) = CInt(value)
		End Set
	End Property

#End Region
#Region "Další metody"

	''' <param name="ID">ID objednávky.</param>
	''' <remark>Vrátí celkovou hodnotu dané objednávky bez DPH</remark>
	Public Shared ReadOnly Property TotalAmount(ID As Integer) As Double
		Get
			' IDs below 1 return 0 without touching the database.
			If ID < 1 Then Return 0.0

			Using cmd As New SQLCommand
				' Sums the after-discount totals of every item row of the order.
				cmd.CommandText = "Select Sum(Cena_Celkem_PoSleve) As Castka FROM OBJEDNAVKY_Polozky With (nolock) WHERE ID_Objednavka=" & ID
				Return cmd.ScalarDouble()
			End Using
		End Get
	End Property

	''' <param name="ID">ID objednávky.</param>
	''' <remark>Vrátí celkovou hodnotu dané objednávky bez DPH v cizí měně</remark>
	Public Shared ReadOnly Property TotalAmountForeign(ID As Integer) As Double
		Get
			' IDs below 1 return 0, as in TotalAmount.
			If ID < 1 Then Return 0.0

			Using cmd As New SQLCommand
				cmd.CommandText = "Select Sum(Cena_Celkem_PoSleve_Cizi) As Castka FROM OBJEDNAVKY_Polozky With (nolock) WHERE ID_Objednavka=" & ID
				Return cmd.ScalarDouble()
			End Using
		End Get
	End Property

	''' <summary>Vraci hodnoty polozky proformy pro jednotlive zadane objednavky.</summary>
	''' <param name="OrderIDs">Seznam ID objednavek.</param>
	''' <returns>Vraci SortedList(Of Integer, Integer) : OrderID, ProformaID</returns>
	Public Shared ReadOnly Property GetOrdersAndProformaIDs(OrderIDs As List(Of Integer)) As SortedList(Of Integer, Integer)
		Get

			Try

				' Nothing or an empty list gives an empty result without a query.
				If OrderIDs Is Nothing Then Return New SortedList(Of Integer, Integer)
				If OrderIDs.Count = 0 Then Return New SortedList(Of Integer, Integer)

				' Every requested order appears in the result. Orders without a proforma keep -1,
				' and duplicate IDs collapse to one key.
				Dim outList As New SortedList(Of Integer, Integer)
				For Each orderID As Integer In OrderIDs
					If outList.ContainsKey(orderID) = False Then outList.Add(orderID, -1)
				Next

				Using cmd As New SQLCommand
					cmd.CommandText = " 
	Select		OrderID, 
				ProformaInvoiceID 
	FROM		OBJEDNAVKY_Vazby_Zalohy		With (nolock) 
	WHERE		OrderID	In (" & String.Join(",", OrderIDs) & ")"
					Do While cmd.Read
						' Only the first positive proforma read for an order is kept. Later rows
						' for the same order are ignored once it is set.
						If outList(cmd.Reader("OrderID").ToString.ToInt32) = -1 And cmd.Reader("ProformaInvoiceID").ToString.ToInt32 > 0 Then outList(cmd.Reader("OrderID").ToString.ToInt32) = cmd.Reader("ProformaInvoiceID").ToString.ToInt32
					Loop
				End Using

				Return outList
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				' On error the partly filled list is discarded, and an empty one is returned.
				Return New SortedList(Of Integer, Integer)()
			End Try
		End Get
	End Property

	''' <summary>Vrati zalohovy list k dane objednavce.</summary>
	''' <param name="OrderID">ID objednavky.</param>
	Public Shared Function GetProformaInvoice(OrderID As Integer) As Invoices.Issued.Invoice
		Try

			' Resolves the joined proforma and then loads it through the invoice batch loader.
			Dim ProformaID As Integer = IDProformaInvoice(OrderID)
			If ProformaID > 0 Then
				Dim ProformaList As New InvoiceList(New List(Of Integer) From {ProformaID}, New Invoices.Issued.Invoice.LoadParams)
				ProformaList.Process()
				Return ProformaList(ProformaID)
			Else
				' An order without a proforma gives an Invoice with ID -1, and so does an error.
				Return New Invoices.Issued.Invoice(-1)
			End If

		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New Invoices.Issued.Invoice(-1)
		End Try
	End Function

	Public Shared Property IDTransport(ID As Integer) As Integer
		Get
			' Reads pass -1 as the default and writes pass 0.
			Return Database.Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY, "ID_Doprava", -1, True)
		End Get
		Set(value As Integer)
			Database.Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY, "ID_Doprava", 0, False) = value
		End Set
	End Property

	Public Shared ReadOnly Property IDUserCreated(ID As Integer) As Integer
		Get
			' The creator written by CreateEmptyHeader, which can be -1 for origins that
			' FillRestOfTheInformation did not map to a system user.
			Return Database.Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY, "ID_Uzivatel", -1, True)
		End Get
	End Property

	Public Shared Property TransportTrackingURL(IDOrder As Integer) As String
		Get
			Using oSQL As New SQLCommand
				Try
					' A missing row or a failed query reads as "".
					oSQL.CommandText = "Select TransportTrackingURL from OBJEDNAVKY With (NOLOCK) WHERE ID=" & IDOrder
					Return oSQL.ScalarString("")
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Using
		End Get
		Set(value As String)
			Using oSQL As New SQLCommand
				Try
					' The URL is passed as a parameter. Errors are logged only.
					oSQL.CommandText = "UPDATE OBJEDNAVKY Set TransportTrackingURL=@TransportTrackingURL WHERE ID=" & IDOrder
					oSQL.AddParameter("TransportTrackingURL", SqlDbType.NVarChar, value)
					oSQL.ExecuteNonQuery()
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Set
	End Property

	Public Shared ReadOnly Property GetOldestOrderNumberFromList(OrderList As List(Of Integer)) As String
		Get
			Using oSQL As New SQLCommand
				Try
					' Returns the number of the order with the earliest Datum among the IDs. With
					' an empty list the IN clause is empty, the query fails, and the catch returns
					' "".
					oSQL.CommandText = "Select top 1 Cislo_Objednavky FROM OBJEDNAVKY WHERE ID In (" & String.Join(",", OrderList) & ") ORDER BY DATUM ASC"
					Return oSQL.ScalarString()
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Using
		End Get
	End Property

	''' <summary>
	''' Keyed by order number rather than ID. Reading takes the first matching row, and writing
	''' updates every order that carries that number.
	''' </summary>
	Public Shared Property PaymentGatewayState(orderNumber As String) As PaymentGatewayInfo
		Get

			Try

				Using cmd As New SQLCommand

					Dim query As New Database.Query
					query.Append("Select [PaymentGatewayID],")
					query.Append("       [PaymentGatewayState],")
					query.Append("       [PaymentGatewayReceivedDate]")
					query.Append("FROM   [OBJEDNAVKY]")
					query.Append("WHERE  [Cislo_Objednavky] = " & cmd.AddParameter("OrderNumber", SqlDbType.NVarChar, orderNumber))

					cmd.CommandText = query.Text

					' A missing row gives gateway ID -1 and state _NA, the same as an error.
					If cmd.Read Then
						Return New PaymentGatewayInfo(cmd.ReadString("PaymentGatewayID", -1),
													  cmd.ReadEnum("PaymentGatewayState", PaymentGatewayStatus._NA),
													  cmd.ReadDateTime("PaymentGatewayReceivedDate", Nothing))
					Else
						Return New PaymentGatewayInfo(-1, PaymentGatewayStatus._NA, Nothing)
					End If

				End Using

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return New PaymentGatewayInfo(-1, PaymentGatewayStatus._NA, Nothing)
			End Try

		End Get
		Set(value As PaymentGatewayInfo)

			Try

				Using cmd As New SQLCommand

					Dim query As New Database.Query
					query.Append("UPDATE [OBJEDNAVKY]")
					' All three values go through parameters. Comma() adds the separator between
					' the SET assignments.
					query.Append("Set    [PaymentGatewayID] = " & cmd.AddParameter("ID", SqlDbType.NVarChar, value.ID)).Comma()
					query.Append("       [PaymentGatewayState] = " & cmd.AddParameter("State", SqlDbType.Int, value.Status)).Comma()
					query.Append("       [PaymentGatewayReceivedDate] = " & cmd.AddParameter("PaymentGatewayReceivedDate", SqlDbType.DateTime, value.ReceivedDate))
					query.Append("WHERE  [Cislo_Objednavky] = " & cmd.AddParameter("OrderNumber", SqlDbType.NVarChar, orderNumber))

					cmd.CommandText = query.Text
					cmd.ExecuteNonQuery()

				End Using

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try

		End Set
	End Property

#End Region
#Region " ImportInfo"

	''' <summary>
	''' Vyplni informace Dodavatele v hlavicce objednavky
	''' </summary>
	''' <param name="CurrencyID">For specific currency could be bank account changed.</param>
	Public Shared Sub ImportInfoDodavatel(SystemBranchID As Integer, OrderID As Integer, CurrencyID As Currencies)

		' Copies the branch headquarters address and the branch bank account for the given
		' currency into the supplier columns of the header. Each value is passed with its column
		' length. Errors are logged only.
		Try

			Dim addr As Adresa = Company.Branch.HeadquartersAddress(SystemBranchID)
			Using cmd As New SQLCommand
				' BankAccount is called twice, once for the bank name and once for the printable
				' account number.
				cmd.CommandText = " 
	UPDATE	OBJEDNAVKY 
	Set		Adresa_DOD_Nazev='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.Nazev, 140) & "', 
			Adresa_DOD_Ulice='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrUlice, 100) & "', 
			Adresa_DOD_Mesto='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrMesto, 140) & "', 
			Adresa_DOD_PSC='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrPSC, 10) & "', 
			Adresa_DOD_Okres='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrOkres, 50) & "', 
			Adresa_DOD_Kraj='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrKraj, 30) & "', 
			Adresa_DOD_Stat='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrStat, 50) & "', 
			Adresa_DOD_ICO='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.ICO, 20) & "', 
			Adresa_DOD_DIC='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.DIC, 20) & "', 
			Adresa_DOD_ICDPH='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.DIC2, 20) & "', 
			DOD_Telefon='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrTelefon, 30) & "', 
			DOD_Fax='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrFax, 30) & "', 
			DOD_Mobil='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrMobil, 30) & "', 
			DOD_Email='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrEmail, 60) & "', 
			DOD_Www='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(addr.AdrWww, 50) & "', 
			DOD_Banka_Nazev='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Company.Branch.BankAccount(SystemBranchID, CurrencyID).NazevBanky, 120) & "', 
			DOD_Banka_Ucet='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Company.Branch.BankAccount(SystemBranchID, CurrencyID).CisloUctuProTisk, 50) & "' 
	FROM	OBJEDNAVKY 
	WHERE	ID = " & OrderID
				cmd.ExecuteNonQuery()

			End Using

		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>
	''' Vyplni informace Odberatele v hlavicce objednavky
	''' </summary>
	Public Shared Sub ImportInfoOdberatel(OrderID As Integer, IDOdberatel As Integer, CurrencyID As Currencies)

		' Resolves billing information from the partner in the given currency and delegates to the
		' overload below.
		Dim BillingInformation As BillingInformation = Partners.Partner.GetBillingInformation(IDOdberatel, CurrencyID)
		ImportInfoOdberatel(OrderID, BillingInformation)

	End Sub

	''' <summary>
	''' Vyplni informace Odberatele v hlavicce objednavky
	''' </summary>
	Public Shared Sub ImportInfoOdberatel(OrderID As Integer, BillingInformation As BillingInformation)

		Try

			Using cmd As New SQLCommand
				' Writes a snapshot of the billing information into the customer columns, so later
				' partner edits do not change existing orders. The state ID is written as a
				' number. The bank account uses the complete account number.
				cmd.CommandText = " 
	UPDATE	OBJEDNAVKY 
	SET		Adresa_ODB_Nazev='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.GetCustomerName, 120) & "', 
			Adresa_ODB_Ulice='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.Street, 100) & "', 
			Adresa_ODB_Mesto='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.City, 140) & "', 
			Adresa_ODB_PSC='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.ZIPCode, 10) & "', 
			Adresa_ODB_Okres='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.District, 50) & "', 
			Adresa_ODB_Kraj='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.Region, 30) & "', 
			Adresa_ODB_Stat='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.Address.State, 50) & "', 
			Adresa_ODB_IDStat=" & BillingInformation.Address.StateID & ", 
			Adresa_ODB_ICO='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.CompanyInformation.Ico, 20) & "', 
			Adresa_ODB_DIC='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.CompanyInformation.Dic, 20) & "', 
			Adresa_ODB_ICDPH='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.CompanyInformation.Dic2, 20) & "', 
			ODB_Telefon='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.ContactInformation.PhoneNumber, 30) & "', 
			ODB_Fax='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.ContactInformation.FaxNumber, 30) & "', 
			ODB_Mobil='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.ContactInformation.PhoneNumber2, 30) & "', 
			ODB_Email='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.ContactInformation.Email, 60) & "', 
			ODB_Www='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.ContactInformation.WebAddress, 50) & "', 
			ODB_Banka_Nazev='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.CompanyInformation.BankAccount.NazevBanky, 120) & "', 
			ODB_Banka_Ucet='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(BillingInformation.CompanyInformation.BankAccount.Ucet_Kompletni, 50) & "' 
	FROM	OBJEDNAVKY 
	WHERE	ID = " & OrderID

				cmd.ExecuteNonQuery()
			End Using

		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>
	''' Vyplni informace Prijemce v hlavicce objednavky
	''' </summary>
	Public Shared Sub ImportInfoPrijemce(OrderID As Integer, PartnerBranchID As Integer)

		' Resolves delivery information from the recipient branch and delegates to the overload
		' below.
		Dim DeliveryInformation As DeliveryInformation = Partners.Partner.GetDeliveryInformation(PartnerBranchID)
		ImportInfoPrijemce(OrderID, DeliveryInformation)

	End Sub

	''' <summary>
	''' Vyplni informace Prijemce v hlavicce objednavky
	''' </summary>
	Public Shared Sub ImportInfoPrijemce(OrderID As Integer, DeliveryInformation As DeliveryInformation)

		Try

			Using cmd As New SQLCommand
				' Writes the recipient columns. Company IDs and bank fields are cleared to ''
				' because delivery information provides none.
				cmd.CommandText = " 
	UPDATE	OBJEDNAVKY 
	SET		Adresa_PRJ_Nazev='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.CompanyName, 120) & "', 
			Adresa_PRJ_Ulice='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.Street, 100) & "', 
			Adresa_PRJ_Mesto='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.City, 140) & "', 
			Adresa_PRJ_PSC='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.ZIPCode, 10) & "', 
			Adresa_PRJ_Okres='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.District, 50) & "', 
			Adresa_PRJ_Kraj='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.Region, 30) & "', 
			Adresa_PRJ_Stat='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.Address.State, 50) & "', 
			Adresa_PRJ_IDStat=" & DeliveryInformation.Address.StateID & ", 
			Adresa_PRJ_ICO='', 
			Adresa_PRJ_DIC='', 
			PRJ_Telefon='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.ContactInformation.PhoneNumber, 30) & "', 
			PRJ_Fax='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.ContactInformation.FaxNumber, 30) & "', 
			PRJ_Mobil='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.ContactInformation.PhoneNumber2, 30) & "', 
			PRJ_Email='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.ContactInformation.Email, 60) & "', 
			PRJ_Www='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DeliveryInformation.ContactInformation.WebAddress, 50) & "', 
			PRJ_Banka_Nazev='', 
			PRJ_Banka_Ucet='' 
	FROM	OBJEDNAVKY 
	WHERE	ID = " & OrderID

				cmd.ExecuteNonQuery()
			End Using

		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>
	''' Prida objednavku do seznamu FastRelease
	''' </summary>
	Public Shared Sub AddToFastRelease(ID As Integer, ForceConfiguration As Boolean)

		' Queues the order for fast release when its type and warehouse are configured as
		' Immediate, or always when forced. Create calls it only after the header has been
		' written, because branch, warehouse and type are read back from the database.
		Using cmd As New SQLCommand
			Try

				Dim IDBranch As Integer = IDStredisko(ID)
				Dim IDWarehouse As Integer = IDSklad(ID)
				Dim OrderType As DruhObjednavky = IDDruh(ID)

				' Nothing checks for an existing queue row, so two calls queue the order twice.
				If Config.Configuration(Of Config.Global.Products.General).O.UvolneniObjednavky(OrderType, IDWarehouse) = Config.Global.Products.General.OrderReleaseInterval.Immediate Or ForceConfiguration = True Then

					' The row is inserted with server time and Commited 0.
					cmd.CommandText = "INSERT INTO	OBJEDNAVKY_FastRelease 
														(
														IDSklad, 
														IDStredisko, 
														IDObjednavka, 
														DateCreated, 
														Commited 
														) SELECT			" & IDWarehouse & " , 
														" & IDBranch & " , 
														" & ID & " , 
														GetDate() , 
														0  "
					cmd.ExecuteNonQuery() 'vloz do seznamu uvolnenych

				End If

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Using

	End Sub

	Public Shared Property PaymentInfo(OrderID As Integer) As PaymentInfo
		Get
			' The getter returns a new object that Init fills from the order.
			Dim info As New PaymentInfo
			info.Init(OrderID)

			Return info
		End Get
		Set(value As PaymentInfo)

			Try

				Using cmd As New SQLCommand

					' An empty gateway ID is stored as NULL. The date and state are written
					' inline.
					cmd.CommandText = "
	UPDATE		OBJEDNAVKY 
	SET			PaymentGatewayID = " & If(value.PaymentGatewayID = "", "NULL", cmd.AddParameter("PaymentGatewayID", SqlDbType.NVarChar, value.PaymentGatewayID)) & ", 
				PaymentGatewayReceivedDate = " & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(value.ReceivedDate) & ", 
				PaymentGatewayState = " & value.StateIntegerValue & " 
	WHERE		ID = " & OrderID & " "
					cmd.ExecuteNonQuery()

					' The proforma link follows the value: a positive proforma ID is joined,
					' otherwise every proforma link of the order is removed.
					If value.ProformaInvoice IsNot Nothing AndAlso value.ProformaInvoice.ID > 0 Then
						OrderAndProformaInvoiceJoin(OrderID, value.ProformaInvoice.ID)
					Else
						OrderAndProformaInvoicesUnjoin(OrderID)
					End If

				End Using

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Set
	End Property

	''' <summary>Displays code of order origin kod. (eshop, url, xml bylo zadáno manuálně apod.)</summary>
	''' <param name="ID">ID objednávky.</param>
	Public Shared Property OrderOriginID(ID As Integer) As OrderOrigins
		Get

			Try
				Using cmd As New SQLCommand
					' NULL reads as -1, and any value up to 0 becomes _NA.
					cmd.CommandText = "SELECT isNull(ID_ImportSourceType, -1) FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					Dim kod As Integer = cmd.ScalarInt32(-1)
					If kod <= 0 Then Return OrderOrigins._NA

					Return CType(kod, OrderOrigins)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return OrderOrigins._NA
			End Try

		End Get
		Set(value As OrderOrigins)

			Try
				Using cmd As New SQLCommand
					' Errors in the setter are only logged.
					cmd.CommandText = "UPDATE OBJEDNAVKY SET ID_ImportSourceType=" & CInt(value) & " WHERE ID=" & ID
					cmd.ExecuteNonQuery(SQLCommand.QueryReturnType.NoValue)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try

		End Set
	End Property

	Public Shared Sub OrderAndProformaInvoiceJoin(OrderID As Integer, ProformaInvoiceID As Integer)

		Try
			Using cmd As New SQLCommand

				' An existing pair is left alone, so repeated calls do not add duplicate links.
				If OrderAndProformaInvoiceAreJoined(OrderID, ProformaInvoiceID) = False Then

					' AddRow runs while the SQL text is built, creating the link row before the
					' UPDATE fills it with the order, the proforma, and the amount, foreign
					' amount, rate and currency copied from the document. Missing values become 0,
					' 0, 1 and -1.
					cmd.CommandText = "
	UPDATE		OBJEDNAVKY_Vazby_Zalohy 
	SET			OrderID = " & OrderID & ", 
				ProformaInvoiceID = " & ProformaInvoiceID & ", 
				TotalPriceCustomer = isnull((SELECT Castka FROM DOKLADY with (nolock) WHERE ID = " & ProformaInvoiceID & "), 0), 
				TotalPriceCustomerForeign = isnull((SELECT Castka_Cizi FROM DOKLADY with (nolock) WHERE ID = " & ProformaInvoiceID & "), 0), 
				ExRate = isnull((SELECT Kurz2 FROM DOKLADY with (nolock) WHERE ID = " & ProformaInvoiceID & "), 1), 
				CurrencyID = isnull((SELECT ID_Mena_Cizi FROM DOKLADY with (nolock) WHERE ID = " & ProformaInvoiceID & "), -1) 
	WHERE		ID = " & Database.Table.AddRow("OBJEDNAVKY_Vazby_Zalohy") & " "
					cmd.ExecuteNonQuery()
				End If
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>Vraci, zda jsou objednavka a polozka proformy spolu sparovany.</summary>
	''' <param name="OrderID">ID objednavky.</param>
	''' <param name="ProformaInvoiceID">ID proformy.</param>
	Public Shared Function OrderAndProformaInvoiceAreJoined(OrderID As Integer, ProformaInvoiceID As Integer) As Boolean

		Try
			Using cmd As New SQLCommand
				cmd.CommandText = "
	IF EXISTS(SELECT * FROM OBJEDNAVKY_Vazby_Zalohy with (nolock) WHERE OrderID = " & OrderID & "  AND ProformaInvoiceID = " & ProformaInvoiceID & ") 
		SELECT 1 
	ELSE 
		SELECT 0 "
				' On an exception the function ends without a Return, and Visual Basic then yields
				' False.
				Return cmd.ScalarInt32 = 1
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Function

	''' <summary>Vraci, jestli je k objednavce spojena nejaka proforma.</summary>
	''' <param name="OrderID">ID objednavky.</param>
	Public Shared Function OrderHasProformaInvoice(OrderID As Integer) As Boolean

		Try
			Using cmd As New SQLCommand
				cmd.CommandText = "
	IF EXISTS(SELECT * FROM OBJEDNAVKY_Vazby_Zalohy with (nolock) WHERE OrderID = " & OrderID & " ) 
		SELECT 1 
	ELSE 
		SELECT 0 "
				' Errors likewise end without a Return, which yields False.
				Return cmd.ScalarInt32 = 1
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Function

	''' <summary>Rozpoji objednavku od proformy.</summary>
	''' <param name="OrderID">ID objednavky.</param>
	''' <param name="ProformaInvoiceID">ID proformy.</param>
	''' <remarks>Provede unjoin objednavky a proformy (podporovane zvlast na jednu objednavku/polozku).</remarks>
	Public Shared Sub OrderAndProformaInvoiceUnjoin(OrderID As Integer, ProformaInvoiceID As Integer)
		Try
			Using cmd As New SQLCommand

				' Removes only the link for this pair. Other proformas of the order stay linked.
				cmd.CommandText = "
	DELETE 
	FROM		OBJEDNAVKY_Vazby_Zalohy 
	WHERE		OrderID = " & OrderID & " 
			AND	ProformaInvoiceID = " & ProformaInvoiceID & " "
				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Shared Sub OrderAndProformaInvoicesUnjoin(OrderID As Integer)
		Try
			Using cmd As New SQLCommand

				' Removes every proforma link of the order. The PaymentInfo setter uses this when
				' no proforma is given.
				cmd.CommandText = "
	DELETE 
	FROM		OBJEDNAVKY_Vazby_Zalohy 
	WHERE		OrderID = " & OrderID & " "
				cmd.ExecuteNonQuery()

			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Shared Function Delete(ID As Integer, ForceDelete As Boolean) As Boolean
		' ForceDelete skips the permission check. Rollback and CreateEmptyHeader use that to clean
		' up their own rows.
		If Users.Access.Controler.OveritOpravneni(390) = False And ForceDelete = False Then Return False
		Using cmd As New SQLCommand
			' A long timeout is set for the delete.
			cmd.CommandTimeout = 600
			Try

				' The number is read before the delete so the security log can still name the
				' order.
				Dim NumberInfo As String = Order(Of Order, CustomerOrderAmount, OrderItem).Number(ID)
				' Deletes only the OBJEDNAVKY row by ID.
				cmd.CommandText = "DELETE OBJEDNAVKY WHERE ID = " & ID
				cmd.ExecuteNonQuery(SQLCommand.QueryReturnType.NoValue)
				Security.Logger.WriteLog(ID, Security.RecordTypes.ORDER_CUSTOMER, Security.RecordChangeTypes.Delete, "Smazání objednávky: " & NumberInfo)
				Return True

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Using
	End Function

	Public Shared Function Delete(IDs As List(Of Integer), ForceDelete As Boolean) As Boolean
		Dim Success As Boolean = True
		For Each ID As Integer In IDs
			' And rather than AndAlso, so every ID is tried even after a failure. The result is
			' True only when all deletes succeed, and an empty list gives True.
			Success = Success And Delete(ID, ForceDelete)
		Next
		Return Success
	End Function

	''' <summary>
	''' Provides character that specifies whether there is only name of order or specific object.
	''' </summary>
	''' <param name="ID">ID of Order</param>
	Public Shared Property SubcustomerType(ID As Integer) As SubcustomerInfo.SubcustomerTypes
		Get
			Using cmd As New SQLCommand

				Try

					cmd.CommandText = "SELECT AdditionalInfoType FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
					' The integer is converted to the enum. Errors give _NA.
					Return cmd.ScalarInt32(-1)

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return SubcustomerInfo.SubcustomerTypes._NA
				End Try

			End Using
		End Get
		Set(value As SubcustomerInfo.SubcustomerTypes)

			Using cmd As New SQLCommand
				Try

					' The setter passes the value as an Int parameter.
					cmd.CommandText = "UPDATE OBJEDNAVKY SET AdditionalInfoType = " & cmd.AddParameter("@AdditionalInfoType", SqlDbType.Int, value) & " WHERE ID=" & ID
					cmd.ExecuteNonQuery()

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Set
	End Property

	Public Shared Function GetItemIDs(OrderID As Integer) As List(Of Integer)
		Try
			Using cmd As New SQLCommand
				' Returns every item row of the order, including fully canceled ones.
				cmd.CommandText = "SELECT ID FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID_Objednavka = " & OrderID & " "
				Return cmd.ExecuteList()
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New List(Of Integer)
		End Try
	End Function

	Public Shared Function GetItemIDsWithHeaderID(OrderIDs As List(Of Integer)) As Dictionary(Of Integer, Integer)
		Try

			Dim OutItems As New Dictionary(Of Integer, Integer)
			Using cmd As New SQLCommand
				' Order IDs are passed through a one-column bulk table. Only rows with a non-zero
				' remaining quantity (ordered minus canceled) are returned, as item ID to order
				' ID.
				cmd.CommandText = " 
	SELECT		ID, 
				ID_Objednavka 
	FROM		OBJEDNAVKY_Polozky		with (nolock) 
	WHERE		ID_Objednavka IN (SELECT ID FROM " & cmd.Bulk.Add1ColumnTable("IDs", "ID", OrderIDs) & ") 
			AND	(Mnozstvi - Mnozstvi_Zruseno) <> 0 "
				Do While cmd.Read
					OutItems.Add(cmd.ReadInt32("ID"), cmd.ReadInt32("ID_Objednavka"))
				Loop

				Return OutItems
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New Dictionary(Of Integer, Integer)
		End Try
	End Function

	Public Overloads Shared Function GetAmount(ID As Integer, PriceLevel As PriceLevels, IncludeTemporaryPayments As Boolean) As CustomerOrderAmount

		' Loads the order with prices, items and item prices, but without item joins, release
		' items or transport-preparation items.
		Dim p As LoadParams = New LoadParams(Session.Info.Language, True, True, IncludeTemporaryPayments, True, False, False, False)
		p.PriceLevel = PriceLevel
		' Returns the Amount of the loaded order. For an unknown ID that is the Amount of the
		' placeholder Order that LoadInternal returns.
		Return Load(ID, p).Amount

	End Function

#End Region
End Class
End Namespace
