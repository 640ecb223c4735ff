' Holds every choice a customer makes while placing an order: billing and delivery details, tax
' identifiers, carrier and pickup point, payment method, final document type, currency and
' registration wishes. The class has no behaviour of its own. Callers either fill the properties
' one by one after the parameterless constructor, or pass everything by position to the long
' constructor. Order status, the customer and branch identifiers, the order number and the XSLT
' data source are never set by either constructor, so later processing code must assign them.
Imports Ixleza.ERP.Documents.Orders
Imports Ixleza.ERP.Entities.XsltDataSources
Imports Ixleza.ERP.Entities.Orders
Imports Ixleza.ERP.Payments

Namespace Entities
    ''' <summary>
    ''' With .NET serialization, every type referenced by a property must also be serializable,
    ''' including Address, OperationResult and OrderComplete, or serialization fails at run time.
    ''' </summary>
    <Serializable>
    Public Class OrderSettings

        ''' <summary>
        ''' Leaves every property at its type default (False, 0 or Nothing), so GatewayCheckoutID is
        ''' 0 here rather than the -1 the other constructor assigns.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Arguments are matched by position, and many neighbouring parameters share the String,
        ''' Integer or Boolean type, so swapping two of them still compiles. The assignments below
        ''' run in a different order from the parameter list, so match by name when adding a
        ''' parameter.
        ''' </summary>
        Public Sub New(isCompany As Boolean, userLogin As String, emailSubscriber As String, phoneSubscriber As String, emailRecipient As String, phoneRecipient As String, billingCompanyName As String, billingFirstName As String, billingLastName As String, billingAddress As Address, ic As String, dic As String, icDPH As String, vatPayer As Boolean, isDeliveryAddressDifferent As Boolean, deliveryCompanyName As String, deliveryName As String, deliveryAddress As Address, deliveryID As Integer, transportMethodID As Integer, transportMethod As String, isZasilkovna As Boolean, transportZasilkovnaID As Integer, transportZasilkovna As String, isBalikovna As Boolean, transportBalikovnaID As Integer, transportBalikovna As String, isDpd As Boolean, transportDpdID As Integer, transportDpd As String, isPpl As Boolean, transportPplID As Integer, transportPpl As String, isPackageToPost As Boolean, transportPackageToPostID As Integer, transportPackageToPost As String, isPaczkomat As Boolean, transportPaczkomatID As Integer, transportPaczkomat As String, isPersonalPick As Boolean, transportPersonalPickID As Integer, transportPersonalPick As String, stockID As Integer, notes As String, sendOrderConfirmation As Boolean, orderProductsNotOnStock As Boolean, finalDocumentType As OrderFinalDocumentType, finalDocumentTypeName As String, orderType As Types, orderTypeName As String, ByVal separateOnSingleDocument As Boolean, paymentSubType As PaymentMethods, paymentSubTypeName As String, confirmationEmail As String, password As String, orderPassword As String, iWantToRegister As Boolean, customOrderNumber As String, ByVal isHeurekaOverenoConfirmed As Boolean, ByVal currencyCode As String, ByVal currencyID As Integer, ByVal expeditionType As Integer, ByVal settlementDate As DateTime?)
            ' Set explicitly so an order built here starts as not yet sent; this is the same value
            ' the parameterless constructor gets by default.
            IsSent = False
            Me.IsCompany = isCompany
            Me.UserLogin = userLogin
            Me.EmailSubscriber = emailSubscriber
            Me.PhoneSubscriber = phoneSubscriber
            Me.EmailRecipient = emailRecipient
            Me.PhoneRecipient = phoneRecipient
            Me.BillingCompanyName = billingCompanyName
            Me.BillingFirstName = billingFirstName
            Me.BillingLastName = billingLastName
            Me.BillingAddress = billingAddress
            Me.IC = ic
            Me.DIC = dic
            Me.ICDPH = icDPH
            Me.VatPayer = vatPayer
            Me.IsDeliveryAddressDifferent = isDeliveryAddressDifferent
            Me.DeliveryCompanyName = deliveryCompanyName
            Me.DeliveryName = deliveryName
            Me.DeliveryAddress = deliveryAddress
            Me.StockID = stockID
            Me.Notes = notes
            Me.DeliveryID = deliveryID
            Me.TransportMethodID = transportMethodID
            Me.TransportMethod = transportMethod
            ' Each carrier is stored as a flag, an identifier and a display name. They are copied
            ' independently, and nothing here ensures that only one carrier flag is True or that
            ' an identifier agrees with its name.
            Me.IsZasilkovna = isZasilkovna
            Me.TransportZasilkovnaID = transportZasilkovnaID
            Me.TransportZasilkovna = transportZasilkovna
            Me.IsBalikovna = isBalikovna
            Me.TransportBalikovnaID = transportBalikovnaID
            Me.TransportBalikovna = transportBalikovna
            Me.IsDpd = isDpd
            Me.TransportDpdID = transportDpdID
            Me.TransportDpd = transportDpd
            Me.IsPpl = isPpl
            Me.TransportPplID = transportPplID
            Me.TransportPpl = transportPpl
            Me.IsPackageToPost = isPackageToPost
            Me.TransportPackageToPostID = transportPackageToPostID
            Me.TransportPackageToPost = transportPackageToPost
            Me.IsPaczkomat = isPaczkomat
            Me.TransportPaczkomatID = transportPaczkomatID
            Me.TransportPaczkomat = transportPaczkomat
            Me.IsPersonalPick = isPersonalPick
            Me.TransportPersonalPickID = transportPersonalPickID
            Me.TransportPersonalPick = transportPersonalPick
            Me.SendOrderConfirmation = sendOrderConfirmation
            Me.OrderProductsNotOnStock = orderProductsNotOnStock
            Me.FinalDocumentType = finalDocumentType
            Me.FinalDocumentTypeName = finalDocumentTypeName
            Me.OrderType = orderType
            Me.OrderTypeName = orderTypeName
            Me.SeparateOnSingleDocument = separateOnSingleDocument
            Me.PaymentSubType = paymentSubType
            Me.PaymentSubTypeName = paymentSubTypeName
            Me.ConfirmationEmail = confirmationEmail
            Me.Password = password
            Me.OrderPassword = orderPassword
            Me.IWantToRegister = iWantToRegister
            Me.CustomOrderNumber = customOrderNumber
            Me.IsHeurekaOverenoConfirmed = isHeurekaOverenoConfirmed
            Me.CurrencyCode = currencyCode
            Me.CurrencyID = currencyID
            ' Not taken from the arguments. Every order built through this constructor starts with
            ' -1 here, which later code can compare against to tell whether a checkout identifier
            ' has been stored.
            Me.GatewayCheckoutID = -1
            Me.ExpeditionType = expeditionType
            Me.SettlementDate = settlementDate
        End Sub

        ''' <summary>
        ''' Neither member is referenced inside this class. _NA takes -1, outside the positive value
        ''' used by EmptyBasket.
        ''' </summary>
        Public Enum SendErrorTypes
            _NA = -1
            EmptyBasket = 1
        End Enum

        Public Property IsSent As Boolean
        ''' <summary>
        ''' Not set by either constructor; it stays Nothing until the code that submits the order
        ''' stores a result.
        ''' </summary>
        Public Property OrderStatus As OperationResult
        ''' <summary>
        ''' CustomerID, HeadquatersID and BranchID likewise have no constructor parameters and stay
        ''' 0 until assigned.
        ''' </summary>
        Public Property CustomerID As Integer
        Public Property HeadquatersID As Integer
        Public Property BranchID As Integer
        Public Property IsCompany As Boolean

        ''' <summary>
        ''' Kept apart from BillingCompanyName and DeliveryCompanyName, and not filled by the
        ''' constructor.
        ''' </summary>
        Public Property CompanyName As String

        Public Property UserLogin As String
        Public Property EmailSubscriber As String
        Public Property PhoneSubscriber As String
        Public Property EmailRecipient As String
        Public Property PhoneRecipient As String
        Public Property BillingCompanyName As String
        Public Property BillingFirstName As String
        Public Property BillingLastName As String
        Public Property BillingAddress As Address
        Public Property IC As String
        Public Property DIC As String
        Public Property ICDPH As String
        Public Property VatPayer As Boolean
        Public Property IsDeliveryAddressDifferent As Boolean
        Public Property DeliveryCompanyName As String
        Public Property DeliveryName As String
        Public Property DeliveryAddress As Address
        Public Property TransportMethodID As Integer
        Public Property TransportMethod As String
        ''' <summary>
        ''' Unlike TransportMethodID beside it, this has no constructor parameter and stays 0 unless
        ''' set afterwards.
        ''' </summary>
        Public Property TransportServiceID As Integer
        Public Property StockID As Integer
        Public Property Notes As String
        Public Property DeliveryID As Integer
        Public Property SendOrderConfirmation As Boolean
        Public Property OrderProductsNotOnStock As Boolean
        Public Property FinalDocumentType As OrderFinalDocumentType
        Public Property FinalDocumentTypeName As String
        ''' <summary>
        ''' PaymentType, PaymentTypeName and PaymentSubTypeID have no constructor parameters. Only
        ''' PaymentSubType and its name are passed in, so the other three must be set separately.
        ''' </summary>
        Public Property PaymentType As Orders.PaymentTypes
        Public Property PaymentTypeName As String
        Public Property SeparateOnSingleDocument As Boolean
        Public Property PaymentSubType As PaymentMethods
        Public Property PaymentSubTypeID As Integer
        Public Property PaymentSubTypeName As String
        Public Property ConfirmationEmail As String
        Public Property Password As String
        Public Property OrderPassword As String
        Public Property IWantToRegister As Boolean
        Public Property CurrencyCode As String

        Public Property CurrencyID As Integer

        Public Property IsZasilkovna As Boolean
        Public Property TransportZasilkovnaID As Integer
        Public Property TransportZasilkovna As String
        Public Property IsBalikovna As Boolean
        Public Property TransportBalikovnaID As Integer
        Public Property TransportBalikovna As String
        Public Property IsDpd As Boolean
        Public Property TransportDpdID As Integer
        Public Property TransportDpd As String
        Public Property IsPaczkomat As Boolean
        Public Property TransportPaczkomatID As Integer
        Public Property TransportPaczkomat As String
        Public Property IsPackageToPost As Boolean
        Public Property TransportPackageToPostID As Integer
        Public Property TransportPackageToPost As String
        Public Property IsPpl As Boolean
        Public Property TransportPplID As Integer
        Public Property TransportPpl As String
        Public Property IsPersonalPick As Boolean
        Public Property TransportPersonalPickID As Integer
        Public Property TransportPersonalPick As String
        ''' <summary>
        ''' Left unset by the constructor, while CustomOrderNumber is supplied by the caller; both
        ''' are held as strings.
        ''' </summary>
        Public Property OrderNumber As String
        Public Property CustomOrderNumber As String
        Public Property IsHeurekaOverenoConfirmed As Boolean
        Public Property OrderType As Types
        Public Property OrderTypeName As String
        ''' <summary>
        ''' Objekt pre XSLT transformáciu na HTML správu o objednávke
        ''' </summary>
        Public Property OrderCompleteXSLTDataSource As OrderComplete
        ''' <summary>
        ''' A plain Integer rather than an enum, so whatever value the caller passes is stored
        ''' without any range check.
        ''' </summary>
        Public Property ExpeditionType As Integer
        ''' <summary>
        ''' Declared as Long while the other identifiers here are Integer, so it can hold values
        ''' beyond the Integer range.
        ''' </summary>
        Public Property GatewayCheckoutID As Long

        ''' <summary>
        ''' Nullable, so Nothing records that no settlement date was given; readers must check
        ''' HasValue before using Value.
        ''' </summary>
        Public Property SettlementDate As DateTime?

    End Class

End Namespace
