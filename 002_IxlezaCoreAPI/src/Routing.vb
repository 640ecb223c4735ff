''' <summary>
''' Holds the path segments that IController's APIRoute attributes join as section/sub. They are
''' Const because attribute arguments must be compile-time constants; Catalogs and
''' CatalogsItemsCheckingByID, for example, give "catalogs/items-checking-by-id".
''' </summary>
Public Module Routing
    ' Network Path //nodeName/apiPath/sub
    Public Const Common = "common"
    Public Const CommonAuthentication = "authentication"
    Public Const Partners = "partners"
    Public Const PartnersInfo = "info"
    Public Const PartnersCredit = "credit"
    Public Const Catalogs = "catalogs"
    Public Const CatalogsItemsChecking = "items-checking"
    Public Const CatalogsItemsCheckingByID = "items-checking-by-id"
    Public Const Documents = "documents"
    Public Const DocumentsInvoices = "invoices"
    Public Const DocumentsDeliveryNotes = "deliverynotes"
    Public Const Orders = "orders"
    Public Const OrdersValidation = "validation"
    Public Const OrdersSending = "sending"
End Module
