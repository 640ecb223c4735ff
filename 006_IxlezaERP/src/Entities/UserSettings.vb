' Holds one customer's session and preference data: identity, where the customer sits in the
' branch and sub-customer hierarchy, currency, catalogue and delivery display defaults, and
' permissions. The class carries both Serializable and DataContract, so DataContractSerializer
' copies only the members marked DataMember, while formatters driven by Serializable copy every
' backing field. Two read-only properties work out login and sub-customer state from ID and
' ParentID, so those two fields decide both states.
Imports System
Imports Ixleza.ERP.Entities.Orders
Imports System.Runtime.Serialization
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture

Namespace Entities
<Serializable()>
<DataContract()>
Public Class UserSettings
  <DataMember()> Public Property ID As Integer = -1
  Public Property OriginID As String
  <DataMember()> Public Property HeadquatersID As Integer ' pro pobocky
  <DataMember()> Public Property ParentID As Integer ' pro podzakazniky
  <DataMember()> Public Property ParentBranchID As Integer ' pro podzakazniky
  <DataMember()> Public Property BranchID As Integer
  ''' <summary>
  ''' A new GUID is made for each instance. DataContractSerializer runs no constructors or
  ''' initializers, so after a data-contract round trip this property and every other property
  ''' without DataMember holds its type default. For example, SessionGUID, Branch and
  ''' BillingInformation become Nothing.
  ''' </summary>
  Public Property SessionGUID As String = System.Guid.NewGuid().ToString()
  Public Property FirstName As String
  Public Property LastName As String
  <DataMember()> Public Property CompanyName As String = ""
  Public Property PhoneNumber As String
  Public Property PhoneUserOwner As String
  Public Property Login As String
  Public Property Password As String
  Public Property IC As String
  Public Property DIC As String
  Public Property DIC2 As String
  ''' <summary>
  ''' The address starts with empty parts and -1, so a new instance never holds Nothing here.
  ''' Because it is a DataMember, it is also carried through data-contract serialization.
  ''' </summary>
  <DataMember()> Public Property Address As Address = New Address("", "", "", "", -1, "")
  Public Property SendOrderConfirmationEmail As Boolean
  Public Property OrderConfirmationEmail As String
  Public Property VatPayer As Boolean
  Public Property PreferredLanguage As Languages = Languages._NA
  Public Property Administrator As Boolean
  Public ReadOnly Property IsLogged As Boolean
    Get
      ' Only a positive ID counts as logged in. The default -1 gives False, 0 also gives False,
      ' and 15 gives True.
      IsLogged = ID > 0
    End Get
  End Property
  Public ReadOnly Property IsSubCustomer As Boolean
    Get
      ' Any ParentID from 0 upward marks a sub-customer. For example, -1 gives False, while 0 or 7
      ' give True.
      IsSubCustomer = ParentID > -1
    End Get
  End Property
  ''' <summary>
  ''' The Currency* members describe the currency in use and the DefaultCurrency* members describe
  ''' the fallback currency. Only the IDs, codes, format masks and exchange rate are DataMembers, so
  ''' the symbols are lost in a data-contract round trip.
  ''' </summary>
  <DataMember()> Public Property CurrencyID As Integer
  <DataMember()> Public Property CurrencyCode As String
  Public Property CurrencySymbol As String
  <DataMember()> Public Property CurrencyFormatMask As String
  Public Property CurrencyCodeInCurrency As String
  <DataMember()> Public Property CurrencyExchangeRate As Double
  <DataMember()> Public Property DefaultCurrencyID As Integer
  <DataMember()> Public Property DefaultCurrencyCode As String
  <DataMember()> Public Property DefaultCurrencyFormatMask As String
  ''' <summary>
  ''' This object is separate from the serialized CurrencyExchangeRate Double and is not a
  ''' DataMember.
  ''' </summary>
  Public Property ExchangeRate As ExRates.ExchangeRate
  Public Property DefaultCurrencySymbol As String
  Public Property IsChilrenRegistrationEnabled As Boolean = False
  Public Property OrderAuthenticationPassword As String
  <DataMember()> Public Property StockSettings As StockSettings
  Public Property IsBranch As Boolean
  Public Property Branch As Branch = New Branch()
  Public Property Branches As Branches
  Public Property DefaultManufacturersView As DefaultManufacturersViews
  Public Property DefaultProductSorting As CatalogResult.Sorting = CatalogResult.Sorting._NA
  Public Property DefaultProductViewMode As CatalogResult.ViewModes = CatalogResult.ViewModes._NA
  Public Property AreOtherTecDocNumbersUsed As Boolean
  Public Property IsOnStockOnlyVisible As Boolean
  Public Property IsPurchasePricePriorizedToDisplay As Boolean
  ''' <summary>
  ''' The values are explicit and Default is 0, so a DefaultManufacturersView that was never
  ''' assigned reads as Default.
  ''' </summary>
  Public Enum DefaultManufacturersViews
    [Default] = 0
    Favorite = 1
    All = 2
  End Enum
  Public Property DefaultLaximoViewType As Ixleza.ERP.Entities.Laximo.VehicleDetail.ViewModes = Ixleza.ERP.Entities.Laximo.VehicleDetail.ViewModes._NA
  Public Property DefaultLevamViewType As Ixleza.ERP.Entities.Levam.VehicleDetail.ViewModes = Ixleza.ERP.Entities.Levam.VehicleDetail.ViewModes._NA
  Public Property PaymentType As PaymentTypes
  Public Property PaymentParentID As Integer
  Public Property TransportParentID As Integer
  Public Property ParentBillingStateID As Integer
  Public Property DeliveryTimesToCustomer As DeliveryTimesToCustomer
  Public Property DeliveryTimesToBranch As DeliveryTimesToBranch
  Public Property DeliveryTimesToSupplier As DeliveryTimesToBranch
  Public Property DefaultSearchMethod As Search.SearchTypes = Search.SearchTypes.Number
  Public Property FastFinishOrder As Integer
  Public Property BasketSettings As BasketSettings
  Public Property OrderSettings As OrderSettings
  Public Property LaximoEnabled As Boolean
  Public Property TransportID As Integer = -1
  Public Property TransportBranchID As Integer = -1
  Public Property Shortcut As String
  Public Property ViewCustomersDiscountInPercent As Boolean = True
  Public Property RegistrationDateTime As String
  Public Property ViewBonusInfo As Boolean
  Public Property ViewSellInfo As Boolean
  Public Property ViewInvoices As Boolean
  Public Property ViewOrders As Boolean
  Public Property PaymentMethods As PaymentMethods
  ''' <summary>
  ''' This is stamped with the local time when the instance is built, not when it is filled with
  ''' data.
  ''' </summary>
  Public Property LastUpdated As Date = Date.Now
  Public Property IsZasilkovnaEnabled As Boolean
  Public Property VariableSymbol As String
  Public Property TimeShift As Integer = 0
  Public Property GoogleID As String
  Public Property ZavedlID As Integer
  Public Property IgnoreProductGroupsHiding As Boolean = False
  Public Property IsSmartSearchEnabled As Boolean = False
  Public Property IsLevamEnabled As Boolean = False
  Public Property IsFreshlyLogged As Boolean
  Public Property PersonalPickupBranchID As Integer
  Public Property ProductReturnPermission As ProductReturns.Permissions
  Public Property ReclamationPermission As Reclamations.Permissions
  ''' <summary>
  ''' Nullable Booleans let Nothing mean "not set", which is kept apart from an explicit False.
  ''' </summary>
  Public Property ShowCredits As Boolean? = Nothing
  Public Property ForceDeliveryNotesConfirmation As Boolean? = Nothing
  Public Property BillingInformation As BillingInformation = New BillingInformation()
  Public Property DeliveryInformation As DeliveryInformation = New DeliveryInformation()
  Public Property ShowLicensePlateCreatedByHeadquater As Boolean = False
  Public Property SuperiorCustomerActiveToken As String
  Public Property ShowDayNamesInDeliveryTimes As Boolean
  Public Property ShowPriceWithVatPreffered As Boolean
  Public Property PriceWithVatSetting As PriceVATSetting
  ''' <summary>
  ''' This enum has no access modifier, so as a nested type in a class it is Public. Default is 0,
  ''' which matches an unassigned PriceWithVatSetting.
  ''' </summary>
  Enum PriceVATSetting
    [Default] = 0
    ShowWithVAT = 1
    ShowWithoutVAT = 2
  End Enum
  Public Property DeliveryTimeViewType As DeliveryTimeViews
  ''' <summary>
  ''' Here Default is -1 rather than 0. An unassigned DeliveryTimeViewType therefore holds 0, which
  ''' matches none of the named members.
  ''' </summary>
  Enum DeliveryTimeViews
    [Default] = -1
    DayNumberStartWithToday = 1
    DayNameAndDate = 2
    DayNameAndDateStartWithToday = 3
  End Enum
  Public Property ShowAllDeliveryTimesExpanded As Boolean = False
  ''' <summary>
  ''' The members have implicit values starting at 0, so OK is 0 and BranchNotAllowed is 8.
  ''' Reordering or inserting members changes any stored numbers.
  ''' </summary>
  Enum LoginStates
    OK
    BadUsernameOrPassword
    BadCPUID
    Blocked
    BlockedIP
    Archived
    BadEmail
    BadPassword
    BranchNotAllowed
  End Enum
End Class
End Namespace
