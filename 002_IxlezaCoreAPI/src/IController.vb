' Declares the contract an API implementation fulfils: each function takes one typed request and
' returns the matching typed response. Its APIRoute attribute joins a section constant and a sub
' constant from Routing with a slash, so PartnersInfo is reached at "partners/info" and
' CatalogsItemCheckingByID at "catalogs/items-checking-by-id".
Imports Ixleza.Core.API.Partners

''' <summary>
''' Definuje rozhrani jednotlivych komunikatnich bodu.
''' Tedy kazda metoda reprezentuje jeden cely koncovy transakční bod
''' </summary>
''' <summary>
''' Each method is one complete endpoint, and its route is section/sub, e.g. "partners/info".
''' </summary>
Public Interface IController
    <APIRoute(Routing.Common & "/" & Routing.CommonAuthentication)>
    Function Authentication(Request As Common.Authentication.Request) As Common.Authentication.Response

    <APIRoute(Routing.Partners & "/" & Routing.PartnersInfo)>
    Function PartnersInfo(Request As Info.Request) As Info.Response

    <APIRoute(Routing.Partners & "/" & Routing.PartnersCredit)>
    Function PartnersCredit(Request As Credit.Request) As Credit.Response

    <APIRoute(Routing.Catalogs & "/" & Routing.CatalogsItemsChecking)>
    Function CatalogsItemChecking(Request As Catalogs.ItemChecking.Request) As Catalogs.ItemChecking.Response

    <APIRoute(Routing.Catalogs & "/" & Routing.CatalogsItemsCheckingByID)>
    Function CatalogsItemCheckingByID(Request As Catalogs.ItemCheckingByID.Request) As Catalogs.ItemCheckingByID.Response

    ''' <summary>
    ''' OrdersValidation and OrdersSending take the same Orders.Request type and differ only in
    ''' route and response type, so one order payload fits either endpoint.
    ''' </summary>
    <APIRoute(Routing.Orders & "/" & Routing.OrdersValidation)>
    Function OrdersValidation(Request As Orders.Request) As Orders.Validation.Response

    <APIRoute(Routing.Orders & "/" & Routing.OrdersSending)>
    Function OrdersSending(Request As Orders.Request) As Orders.Sending.Response

    <APIRoute(Routing.Documents & "/" & Routing.DocumentsInvoices)>
    Function DocumentsInvoices(Request As Documents.Invoices.Request) As Documents.Invoices.Response

    <APIRoute(Routing.Documents & "/" & Routing.DocumentsDeliveryNotes)>
    Function DocumentsDeliveryNotes(Request As Documents.DeliveryNotes.Request) As Documents.DeliveryNotes.Response

End Interface
