Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Documents.EshopBasket
Imports Ixleza.ERP.Documents

Namespace Documents.Orders.Customer.OrderRequest

  ''' <summary>
  ''' Resolves the items of an order request against the catalog for the request's customer, branch
  ''' and warehouse, and sorts them into usable, not found and unavailable for sale. Each usable
  ''' item also gets basket-item creation parameters with rounded quantity and priced amount; these
  ''' can then be turned into order item parameters.
  ''' </summary>
  Public Class Validator

#Region "Properties"

    Private Property OrderRequest As Order.OrderRequest
    ''' <summary>
    ''' Filled once by the constructor, with one entry per search pair item in search order. Each
    ''' entry has its status set, and only OK entries carry creation parameters.
    ''' </summary>
    Public Property ValidatedItems As List(Of ValidatedItem)
    ''' <summary>
    ''' Labels of items with no catalog match, in the form "code brand" with " (ExternalID:n)"
    ''' appended when the external ID is positive.
    ''' </summary>
    Public Property ItemsNotFound As New List(Of String)
    ''' <summary>
    ''' Labels, in the same form, of items that matched the catalog but have a zero retail price.
    ''' </summary>
    Public Property ItemsUnavailableForSale As New List(Of String)

#End Region

#Region "ReadOnly Properties"

    Public ReadOnly Property Status As Statuses
      Get
        ' OK only when both problem lists are empty. A single missing or unpriced item makes the
        ' whole request an error.
        Return If(Me.ItemsNotFound.Count = 0 AndAlso Me.ItemsUnavailableForSale.Count = 0, Validator.Statuses.OK, Validator.Statuses.[Error])
      End Get
    End Property

    Public ReadOnly Property ErrorDescription As String
      Get
        Dim text As String = ""
        If Me.ItemsNotFound.Count > 0 Then
          ' The newline prefix is added only when text already exists, so a single section never
          ' starts with a blank line.
          text &= If(text.Length > 0, vbNewLine, "") & "Items not found: " & String.Join(", ", Me.ItemsNotFound)
        End If
        If Me.ItemsUnavailableForSale.Count > 0 Then
          text &= If(text.Length > 0, vbNewLine, "") & "Items unavailable for sale: " & String.Join(", ", Me.ItemsUnavailableForSale)
        End If
        Return text
      End Get
    End Property

#End Region

#Region "Subs"

    Public Sub New(OrderRequest As Order.OrderRequest)
      Me.OrderRequest = OrderRequest
      Me.ItemsNotFound = New List(Of String)
      Me.ItemsUnavailableForSale = New List(Of String)
      ' Validation runs right away. Status, ErrorDescription and ValidatedItems are final once the
      ' object exists, and later changes to the request are not seen.
      Me.ValidatedItems = Validate()
    End Sub

#End Region

#Region "Functions"

    Private Function Validate() As List(Of ValidatedItem)
      Dim result As New List(Of ValidatedItem)
      ' Currency and sell-invoice exchange rate are read once per request and shared by every
      ' item's amount below.
      Dim customerCurrency = Ixleza.ERP.Partners.Partner.Currency(OrderRequest.CustomerID).ID
      Dim customerExRate = Ixleza.ERP.Culture.ExRates.ExchangeRate.GetExRate(Ixleza.ElvaLia.Culture.ExRates.ExRatePurposes.SellInvoice, customerCurrency, OrderRequest.CustomerID).exRate

      Dim searchPairOpts As New SearchPairParams(CatalogItemSearchScopes.CodeMain)
      Dim searchPairItems As New List(Of SearchPairItem)
      For Each it In OrderRequest.Items
        ' Codes are normalized here and again in the matching loop below. Both sides must use the
        ' same normalization, or no request item would be paired back.
        Dim si As New SearchPairItem(it.Code.NxNormalize, it.BrandName, it.ExternalID)
        searchPairItems.Add(si)
      Next

      Dim searchPair As New SearchPair(searchPairItems, searchPairOpts)
      ' One catalog list is built for all resolved IDs at once, scoped to the request's branch,
      ' warehouse and customer with the order-validation preset. Items are then looked up in it by
      ' ID instead of being queried one by one.
      Dim catalogList As New CatalogList(CatalogListTypes.CatalogItems, ArticleListPurpose.Standard, searchPair.IDs,
                            OrderRequest.SystemBranchID,
                            OrderRequest.WarehouseID,
                            OrderRequest.CustomerID,
                            OrderRequest.CustomerBranchID,
                            CatalogListPresets.ValidateOrder)
      catalogList.Options.Language = OrderRequest.Language
      catalogList.Process()

      For Each si In searchPair
        Dim processedItem As New ValidatedItem
        For Each it In OrderRequest.Items
          Dim code As String = it.Code.NxNormalize
          ' Links the search result back to the first request item with the same normalized code,
          ' brand and external ID. Duplicate request lines therefore all map to the first one.
          If code = si.Code And it.BrandName = si.Brand And it.ExternalID = si.ExternalID Then
            processedItem.RequestItem = it
            Exit For
          End If
        Next

        ' A non-positive catalog item ID means the search found no match.
        If si.CatalogItemID > 0 Then
          processedItem.CatalogItem = catalogList(si.CatalogItemID)
          ' A zero retail price marks the item as not sellable, even though it exists in the
          ' catalog.
          If processedItem.CatalogItem.Price.RetailPrice = 0 Then
            processedItem.Status = ItemStatuses.UnavailableForSale
            ItemsUnavailableForSale.Add(si.Code & " " & si.Brand & If(si.ExternalID > 0, " (ExternalID:" & si.ExternalID & ")", ""))
          Else
            processedItem.Status = ItemStatuses.OK
          End If

        Else
          processedItem.Status = ItemStatuses.NotFound
          ItemsNotFound.Add(si.Code & " " & si.Brand & If(si.ExternalID > 0, " (ExternalID:" & si.ExternalID & ")", ""))
        End If

        result.Add(processedItem)

      Next

      'Convert to EshopBasketItem.CreateParams
      For Each it In result
        ' Only OK items get creation parameters. The others keep Nothing there, and the conversion
        ' below skips them.
        If Not it.Status = ItemStatuses.OK Then Continue For
        Dim itemParams As New EshopBasketItem.CreateParams
        itemParams.PartnerID = OrderRequest.CustomerID
        itemParams.PartnerBranchID = OrderRequest.CustomerBranchID

        'Common values
        Dim UnitQty As Double = 1
        Select Case it.CatalogItem.Type
          Case CatalogItemTypes.Goods
            Dim catalogItemGoods As CatalogItem = CType(it.CatalogItem, CatalogItem)
            ' Goods are ordered through their prioritized product as the sub-item and use the
            ' catalog quantity multiple. Services use their own ID as the sub-item and keep a
            ' multiple of 1.
            itemParams.CatalogSubItemID = catalogItemGoods.ProductPriorized.ID
            itemParams.CatalogItemID = catalogItemGoods.ID
            itemParams.TypeID = Ixleza.ElvaLia.Documents.DocumentItemType.Zbozi
            UnitQty = catalogItemGoods.QtyMultiply
          Case CatalogItemTypes.Service
            Dim catalogItemService As CatalogItemService = CType(it.CatalogItem, CatalogItemService)
            itemParams.CatalogSubItemID = catalogItemService.ID
            itemParams.TypeID = Ixleza.ElvaLia.Documents.DocumentItemType.Sluzba
        End Select
        ' Guards against a zero or negative multiple, which would break the Mod and division
        ' below.
        If UnitQty <= 0 Then UnitQty = 1

        '1) Quantity
        Dim itemQty As Double = it.RequestItem.Quantity
        ' Rounds a quantity that is not a multiple up to the next one. For example, 7 with a
        ' multiple of 5 gives 7/5 = 1.4, converted to 1, so (1 + 1) * 5 = 10. A quantity of 10
        ' stays 10.
        If Not itemQty Mod UnitQty = 0 Then
          itemQty = ((itemQty / UnitQty).ToString.ToInt32WithTruncating + 1) * UnitQty
        Else
          itemQty = itemQty
        End If
        '2) Amount
        Dim itemAmount As New Documents.DocumentItemAmount
        ' The amount is set up in the base currency against the customer's currency and exchange
        ' rate, with the item's VAT rate and base unit.
        Dim itemAmountData As New Ixleza.ElvaLia.Documents.DocumentItemData(Ixleza.ERP.Culture.Currency.Info.ID, customerCurrency, customerExRate, it.CatalogItem.VATRate, CatalogItem.IDUnitBase(it.CatalogItem.ID))
        itemAmount.LoadDefaults(itemAmountData)
        ' Catalog prices are applied first and the quantity second. After that, positive customer
        ' prices from the request override the computed foreign unit prices, while zero or
        ' negative ones leave them unchanged.
        itemAmount.UpdateByPrice(it.CatalogItem.Price, True)
        itemAmount.QuantityComplex(itemQty, 0, 0)
        If it.RequestItem.UnitPriceCustomerForeign > 0 Then itemAmount.UnitPriceCustomerForeign = it.RequestItem.UnitPriceCustomerForeign
        If it.RequestItem.UnitPriceCustomerIncVATForeign > 0 Then itemAmount.UnitPriceCustomerIncVATForeign = it.RequestItem.UnitPriceCustomerIncVATForeign

        '3) Other
        itemParams.Amount = itemAmount
        itemParams.CurrencyID = itemAmount.IDCurrencyBase
        itemParams.CurrencyForeignID = itemAmount.IDCurrencyForeign
        itemParams.Quantity = itemQty
        itemParams.CustomerInfo1 = it.RequestItem.CustomerInfo1
        itemParams.CustomerInfo2 = it.RequestItem.CustomerInfo2
        itemParams.CustomerInfo3 = it.RequestItem.CustomerInfo3
        itemParams.CustomerCode = it.RequestItem.CustomerCode
        itemParams.CustomerCodeBrand = it.RequestItem.CustomerCodeBrand
        it.EshopBasketItemCreateParams = itemParams
      Next

      Return result
    End Function

    Public Function ConvertToOrderItemCreateParams() As List(Of OrderItem.CreateParams)
      Return ConvertToOrderItemCreateParams(Me)
    End Function

    ''' <summary>
    ''' Any exception is logged and gives an empty list. Callers cannot tell a failure apart from a
    ''' request with no valid items.
    ''' </summary>
    Public Shared Function ConvertToOrderItemCreateParams(Validator As Validator) As List(Of OrderItem.CreateParams)
      Try
        Dim result As New List(Of OrderItem.CreateParams)
        For Each it In Validator.ValidatedItems
          If it.EshopBasketItemCreateParams Is Nothing Then Continue For
          Dim ItemCreateParams = it.EshopBasketItemCreateParams
          Dim newItem As OrderItem.CreateParams = Nothing

          ' Fields the validation never set, such as the second foreign prices, vehicle and basket
          ' item ID, are copied from the basket parameters as they stand.
          newItem = New OrderItem.CreateItemParams(-1, it.EshopBasketItemCreateParams.TypeID, ItemCreateParams.CatalogSubItemID, ItemCreateParams.Quantity, ItemCreateParams.Amount)
          newItem.UnitPriceRetailForeign2 = ItemCreateParams.UnitPriceRetailForeign2
          newItem.UnitPriceRetailIncludeVATForeign2 = ItemCreateParams.UnitPriceRetailIncludeVATForeign2
          newItem.UnitPriceCustomerForeign2 = ItemCreateParams.UnitPriceCustomerForeign2
          newItem.UnitPriceCustomerIncludeVATForeign2 = ItemCreateParams.UnitPriceCustomerIncludeVATForeign2
          newItem.VehicleID = ItemCreateParams.VehicleID
          newItem.IsActionPrice = ItemCreateParams.IsActionPrice
          newItem.CustomerInfo1 = ItemCreateParams.CustomerInfo1
          newItem.CustomerInfo2 = ItemCreateParams.CustomerInfo2
          newItem.CustomerInfo3 = ItemCreateParams.CustomerInfo3
          newItem.CustomerCatalogItemCode = ItemCreateParams.CustomerCode
          newItem.CustomerCatalogItemBrandName = ItemCreateParams.CustomerCodeBrand
          newItem.EshopBasketItemID = ItemCreateParams.ID
          newItem.TypeID = ItemCreateParams.TypeID
          newItem.IDCurrency = ItemCreateParams.CurrencyID
          newItem.IDCurrencyForeign = ItemCreateParams.CurrencyForeignID
          newItem.FilteredAlternativeProductIDs = ItemCreateParams.FilteredAlternativeProductIDs

          result.Add(newItem)
        Next
        Return result
      Catch ex As Exception
        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        Return New List(Of OrderItem.CreateParams)
      End Try
    End Function

#End Region

#Region "Classes, Structures"

    Public Class ValidatedItem

      Public Property RequestItem As Order.OrderItemRequest
      Public Property CatalogItem As CatalogItemBase
      Public Property EshopBasketItemCreateParams As EshopBasketItem.CreateParams
      Public Property Status As ItemStatuses

    End Class

#End Region

#Region "Enums"
    Public Enum Statuses
      OK = 1
      [Error] = 2
    End Enum

    ''' <summary>
    ''' Per-item result. Only OK leads to creation parameters.
    ''' </summary>
    Public Enum ItemStatuses
      OK = 1
      NotFound = 2
      UnavailableForSale = 3
    End Enum

#End Region

  End Class

End Namespace
