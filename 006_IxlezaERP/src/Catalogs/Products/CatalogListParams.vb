' Gathers everything a catalog listing request needs for one customer or for no customer, plus
' Boolean switches that choose which optional data to load. Each constructor first reads the base
' currency. It then fills customer data when the customer ID is not -1, and company or session
' defaults otherwise. Next it loads the exchange rate and transport services, and last it applies
' a preset to the switches. The effective branch is fixed inside the constructors and cannot be
' changed afterwards.
Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Partners

Namespace Catalogs.Products

    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid show this object as an expandable node
    ''' listing its properties instead of a single text value.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogListParams

#Region "Properties"

#Region "General"


        ''' <summary>
        ''' -1 marks "no customer"; both constructors branch on this value to choose between
        ''' customer data and company defaults.
        ''' </summary>
        Public Property IDCustomer As Integer = -1
        Public Property IDCustomerBranch As Integer = -1
        Public Property IDCustomerCountry As Countries = Countries._notset
        Public Property IDCurrencyBase As Currencies = Currencies._notset
        Public Property IDCurrencyCustomer As Currencies = Currencies._notset
        Public Property Language As Languages = 0
        ''' <summary>
        ''' Filled at the end of each constructor with the transport services valid for the weekday
        ''' of construction.
        ''' </summary>
        Public Property AvailableTransports As List(Of Integer) = New List(Of Integer)
        Public Property ExRate As ExRates.ExchangeRate
        ''' <summary>
        ''' Placeholder for no customer and no warehouse; both constructors replace it.
        ''' </summary>
        Public Property Warehouses As Partners.Customer.AssignedWarehouses = New Partners.Customer.AssignedWarehouses(-1, -1)
        Public Property WarehousesExternal As Supplier.SupplierWhsConfigAll = New Supplier.SupplierWhsConfigAll
        Public Property AssignedCategories As List(Of Integer) = New List(Of Integer)

        ''' <summary>
        ''' Backing field for the effective branch; written only inside the constructors, so
        ''' IDBranch is fixed after construction.
        ''' </summary>
        Private _IDBranch As Integer = -1
        Public ReadOnly Property IDBranch As Integer
            Get
                Return _IDBranch
            End Get
        End Property

        ''' <summary>
        ''' On leaving either constructor this equals IDBranch. A positive branch assigned to the
        ''' customer wins; otherwise the branch passed in is copied here. Example: passed 3 with
        ''' assigned 7 gives 7 for both, while assigned 0 gives 3 for both.
        ''' </summary>
        Public Property IDBranchAssigned As Integer = -1
        ''' <summary>
        ''' Time of the request for catalog items from the ERP.
        ''' </summary>
        Public Property DecisionTime As Date = Date.Now
        Public Property NegativeAsZero As Boolean = True
        ''' <summary>
        ''' Set by the constructors from the customer, or built for -1 when there is no customer.
        ''' </summary>
        Private _DeliveryTimesOptions As CatalogItemDeliveryOptionsConfiguration
        Public ReadOnly Property DeliveryTimesOptions() As CatalogItemDeliveryOptionsConfiguration
            Get
                Return _DeliveryTimesOptions
            End Get
        End Property

#End Region

#Region "Data required"

#Region "Products"


        ''' <summary>
        ''' Builds the parameters from an authenticated partner and throws when IDBranch is -1.
        ''' IDWarehouse is read only when the partner ID is -1.
        ''' </summary>
        Public Sub New(IDBranch As Integer, IDWarehouse As Integer, Partner As Partners.Authentication, Preset As CatalogListPresets)

            If IDBranch = -1 Then Throw New Exception("ID of the branch hasn't been provided.")
            GetSystemDefaults()
            _IDBranch = IDBranch
            IDCustomer = Partner.IDPartner
            IDCustomerBranch = Partner.IDPartnerBranch
            IDCurrencyCustomer = Partner.IDPartnerCurrency

            ' A partner ID of -1 means an anonymous request: warehouses, external warehouses and
            ' country come from the requested warehouse, the session's branch and company
            ' headquarters instead of the partner.
            If Partner.IDPartner <> -1 Then
                Warehouses = Partner.Warehouses
                WarehousesExternal = Partner.WarehousesExternal
                IDBranchAssigned = Partner.IDBranch
                IDCustomerCountry = Partner.Country
                _DeliveryTimesOptions = Partner.DeliveryTimesOptions
                AssignedCategories = Partner.AssignedCategories

                ' A positive assigned branch overrides the branch passed in; otherwise the passed
                ' branch is recorded as the assigned one.
                If IDBranchAssigned > 0 Then
                    _IDBranch = IDBranchAssigned
                Else
                    IDBranchAssigned = Me.IDBranch
                End If
            Else
                Warehouses = Partners.Customer.AssignedWarehouses.Load(-1, IDWarehouse)
                WarehousesExternal = Company.Branch.WarehousesExternal(Session.Info.IDStredisko)
                IDCustomerCountry = Company.Headquarters.IDCountry
                IDBranchAssigned = Me.IDBranch
                _DeliveryTimesOptions = New CatalogItemDeliveryOptionsConfiguration(-1)
                AssignedCategories = New List(Of Integer)
            End If


            ' Needs the customer currency and customer ID, so it runs after both are set.
            ExRate = ExRates.ExchangeRate.GetExRate(ExRates.ExRatePurposes.SellPriceCalculation, IDCurrencyCustomer, IDCustomer)
            ' Replaces the country set in either branch above with the country of the customer
            ' branch; this is the value the transport lookup receives.
            IDCustomerCountry = Partners.Partner.IDCountry(IDCustomerBranch)

            ' Depends on today's weekday and on the effective branch, so it must follow the branch
            ' override above.
            AvailableTransports = Customer.TransportServices(Date.Now.DayOfWeek, Me.IDBranch, IDCustomer, IDCustomerBranch, IDCustomerCountry)
            ' Runs last and changes only the switches the preset names; every other switch keeps
            ' its initializer value.
            ApplyPreset(Preset)
        End Sub


        ''' <summary>
        ''' Builds the parameters from raw customer IDs, loading each customer attribute by ID, and
        ''' throws when IDBranch is -1.
        ''' </summary>
        Public Sub New(IDBranch As Integer, IDWarehouse As Integer, IDCustomer As Integer, IDCustomerBranch As Integer, Preset As CatalogListPresets)
            If IDBranch = -1 Then Throw New Exception("ID of the branch hasn't been provided.")
            ' Must run before the no-customer branch below, which copies IDCurrencyBase into the
            ' customer currency.
            GetSystemDefaults()
            _IDBranch = IDBranch
            Me.IDCustomer = IDCustomer
            ' A missing branch falls back to the customer ID itself: customer 500 with branch -1
            ' gives branch 500, and customer -1 with branch -1 stays -1.
            Me.IDCustomerBranch = If(IDCustomerBranch <> -1, IDCustomerBranch, IDCustomer)

            ' Warehouses, country and system branch are looked up by the customer branch, while
            ' currency, delivery options and categories are looked up by the customer ID.
            If IDCustomer <> -1 Then
                IDCurrencyCustomer = Partners.Partner.IDCurrency(Me.IDCustomer)
                Warehouses = Customer.AssignedWarehouses.Load(Me.IDCustomerBranch, IDWarehouse)
                WarehousesExternal = Customer.WarehousesExternal(Me.IDCustomerBranch)
                ExRate = ExRates.ExchangeRate.GetExRate(ExRates.ExRatePurposes.SellPriceCalculation, IDCurrencyCustomer, Me.IDCustomer)
                IDCustomerCountry = Partners.Partner.IDCountry(Me.IDCustomerBranch)
                ' When positive, the partner's system branch replaces the branch passed in, as in
                ' the other constructor.
                IDBranchAssigned = Partners.Partner.SystemBranchID(Me.IDCustomerBranch)
                _DeliveryTimesOptions = New CatalogItemDeliveryOptionsConfiguration(IDCustomer)
                AssignedCategories = Partners.Customer.AssignedCategories(IDCustomer)
                If IDBranchAssigned > 0 Then
                    _IDBranch = IDBranchAssigned
                Else
                    IDBranchAssigned = Me.IDBranch
                End If

            Else
                ' Without a customer, prices are calculated in the base currency.
                IDCurrencyCustomer = IDCurrencyBase
                Warehouses = Partners.Customer.AssignedWarehouses.Load(-1, IDWarehouse)
                WarehousesExternal = Company.Branch.WarehousesExternal(Session.Info.IDStredisko)
                ExRate = ExRates.ExchangeRate.GetExRate(ExRates.ExRatePurposes.SellPriceCalculation, IDCurrencyCustomer, Me.IDCustomer)
                IDCustomerCountry = Company.Headquarters.IDCountry
                IDBranchAssigned = Me.IDBranch
                _DeliveryTimesOptions = New CatalogItemDeliveryOptionsConfiguration(-1)
                AssignedCategories = New List(Of Integer)
            End If

            ' Runs after the branch override so the effective branch is used.
            AvailableTransports = Partners.Customer.TransportServices(Date.Now.DayOfWeek, Me.IDBranch, Me.IDCustomer, Me.IDCustomerBranch, IDCustomerCountry)
            ApplyPreset(Preset)
        End Sub


        ''' <summary>
        ''' Only reads the base currency from culture settings; both constructors call it first.
        ''' </summary>
        Private Sub GetSystemDefaults()

            IDCurrencyBase = ERP.Culture.Currency.Info.ID

        End Sub

        ''' <summary>
        ''' Sets only the switches listed for the preset; unlisted ones keep their current value, so
        ''' calling this again on an existing object layers presets instead of resetting them.
        ''' </summary>
        Public Sub ApplyPreset(Preset As CatalogListPresets)
            Select Case Preset
                ' Turns off codes, services, attributes and e-commerce data while keeping
                ' deposits; the next preset sets exactly the same values.
                Case CatalogListPresets.ReplacingList
                    GetCatalogItemEANCode = False
                    GetServices = False
                    GetCatalogItemOECode = False
                    GetProductsDeposits = True
                    GetCatalogItemAttributes = False
                    GetEcommerceSpecificData = False

                Case CatalogListPresets.UnivarsalPartsList
                    GetCatalogItemEANCode = False
                    GetServices = False
                    GetCatalogItemOECode = False
                    GetProductsDeposits = True
                    GetCatalogItemAttributes = False
                    GetEcommerceSpecificData = False

                ' Same as the two list presets above, plus supplier details.
                Case CatalogListPresets.ValidateOrder
                    GetCatalogItemEANCode = False
                    GetServices = False
                    GetCatalogItemOECode = False
                    GetProductsDeposits = True
                    GetCatalogItemAttributes = False
                    GetEcommerceSpecificData = False
                    GetProductsSupplierDetails = True

                ' Keeps EAN codes, conditions and supplier details but switches off product
                ' loading, deposits, both availability sources, cash-back and attributes.
                Case CatalogListPresets.DocumentItem
                    GetCatalogItemEANCode = True
                    GetServices = False
                    GetCatalogItemConditions = True
                    GetCatalogItemOECode = False
                    GetProducts = False
                    GetProductsDeposits = False
                    GetProductsAvailabilityInternal = False
                    GetProductsAvailabilitySupplier = False
                    GetProductsCashBack = False
                    GetCatalogItemAttributes = False
                    GetEcommerceSpecificData = False
                    GetProductsSupplierDetails = True

                ' Only switches data on: images, bonus info, conditions, supplier details,
                ' delivery times, e-commerce data, SEO and bonus points. EcommerceDetail sets the
                ' same values.
                Case CatalogListPresets.EcommerceList
                    GetCatalogItemImages = True
                    GetCatalogItemBonusInfo = True
                    GetCatalogItemConditions = True
                    GetProductsSupplierDetails = True
                    GetProductsDeliveryTimes = True
                    GetEcommerceSpecificData = True
                    GetEcommerceSEOData = True
                    GetProductsBonusPoints = True

                Case CatalogListPresets.EcommerceDetail
                    GetCatalogItemImages = True
                    GetCatalogItemBonusInfo = True
                    GetCatalogItemConditions = True
                    GetProductsSupplierDetails = True
                    GetProductsDeliveryTimes = True
                    GetEcommerceSpecificData = True
                    GetEcommerceSEOData = True
                    GetProductsBonusPoints = True

                ' Any other preset value only disables e-commerce data and enables supplier
                ' details.
                Case Else
                    GetEcommerceSpecificData = False
                    GetProductsSupplierDetails = True

            End Select
        End Sub

#End Region

#End Region

#Region "Data optional"

#Region "Catalog item"
        ''' <summary>
        ''' DefaultValue attributes match the initializers so designers and serializers treat
        ''' unchanged switches as default; keep both in step when changing a default.
        ''' </summary>
        <DefaultValue(True)>
        Public Property GetServices As Boolean = True
        <DefaultValue(True)>
        Public Property GetCatalogAdditional As Boolean = True
        <DefaultValue(True)>
        Public Property GetCatalogItemEANCode As Boolean = True
        <DefaultValue(True)>
        Public Property GetCatalogItemOECode As Boolean = True
        <DefaultValue(True)>
        Public Property GetCatalogItemAttributes As Boolean = True
        <DefaultValue(False)>
        Public Property GetCatalogItemImages As Boolean = False
        <DefaultValue(True)>
        Public Property GetCatalogItemAvailabilityProduction As Boolean = True
        <DefaultValue(False)>
        Public Property GetCatalogItemBonusInfo As Boolean = False
        <DefaultValue(True)>
        Public Property GetCatalogItemConditions As Boolean = True

#End Region

#Region "Products"

        <DefaultValue(True)>
        Public Property GetProducts As Boolean = True
        <DefaultValue(True)>
        Public Property GetProductsDeposits As Boolean = True
        <DefaultValue(True)>
        Public Property GetProductsCashBack As Boolean = True

        ''' <summary>
        ''' Left untouched by ReplacingList and UnivarsalPartsList and switched on by every other
        ''' branch of ApplyPreset.
        ''' </summary>
        <DefaultValue(False)>
        Public Property GetProductsSupplierDetails As Boolean = False
        <DefaultValue(True)>
        Public Property GetProductsAvailabilityInternal As Boolean = True
        <DefaultValue(True)>
        Public Property GetProductsAvailabilitySupplier As Boolean = True
        <DefaultValue(False)>
        Public Property GetProductsDeliveryTimes As Boolean = False
        <DefaultValue(False)>
        Public Property GetProductsBonusPoints As Boolean = False
#End Region

#Region "Product extensions"
        ''' <summary>
        ''' ApplyPreset sets this to true for the two e-commerce presets and to false for every
        ''' other preset.
        ''' </summary>
        <DefaultValue(False)>
        Public Property GetEcommerceSpecificData As Boolean = False
        <DefaultValue(False)>
        Public Property GetEcommerceSEOData As Boolean = False
#End Region

#End Region

#End Region


    End Class

End Namespace
