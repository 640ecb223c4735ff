Namespace Documents.EshopBasket

    ''' <summary>
    ''' Binds the generic document contract to the e-shop basket's concrete header, amount and item
    ''' classes; there is no separate amount interface.
    ''' </summary>
    Public Interface IEshopBasket
        Inherits IDocument(Of EshopBasket, EshopBasketAmount, EshopBasketItem)
    End Interface

    ''' <summary>
    ''' Beyond IDocumentItem, each line carries the basket GUIDs, partner and branch, catalogue IDs
    ''' with codes and names, a currency pair, Foreign2 retail and customer prices with and without
    ''' VAT, surcharge amounts and the customer's own reference fields.
    ''' </summary>
    Public Interface IEshopBasketItem
        Inherits IDocumentItem
        Property GUID As String
        Property SessionGUID As String
        Property PartnerID As Integer
        Property PartnerBranchID As Integer
        Property CatalogSubItemID As Integer
        Property CatalogItemID As Integer
        Property CatalogItemCode As String
        Property CatalogItemBrandName As String
        Property CatalogItemName As String
        Property CatalogSubItemCode As String
        Property CurrencyID As Integer
        Property CurrencyForeignID As Integer
        Property Note As String
        Property Quantity As Double
        Property UnitPriceRetailForeign2 As Double
        Property UnitPriceRetailIncludeVATForeign2 As Double
        Property UnitPriceCustomerForeign2 As Double
        Property UnitPriceCustomerIncludeVATForeign2 As Double
        Property Cena_Priplatky As Double
        Property Cena_Priplatky_Cizi As Double
        Property Cena_Priplatky_sDPH As Double
        Property Cena_Priplatky_sDPH_Cizi As Double
        Property IsActionPrice As Boolean
        Property VehicleID As Integer
        Property CustomerItemID As String
        Property CustomerBranch As String
        Property CustomerInfo1 As String
        Property CustomerInfo2 As String
        Property CustomerInfo3 As String
        Property CustomerCode As String
        Property CustomerCodeBrand As String
        ''' <summary>
        ''' Typed as a mutable List(Of Integer) of product IDs, so callers can add to or clear the
        ''' list through the getter without assigning a new one.
        ''' </summary>
        Property FilteredAlternativeProductIDs As List(Of Integer)
    End Interface

End Namespace
