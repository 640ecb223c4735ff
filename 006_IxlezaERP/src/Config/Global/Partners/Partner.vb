' Holds partner-wide defaults for invoicing, customer credit, supplier price policy, card
' ownership, the default price level and the GUS service connection. Every property wraps one
' typed GetValue/SetValue call of the Configuration(Of Partner) base, under a fixed numeric key
' and with the value to use when none is stored. The ComponentModel attributes only label,
' describe and group the properties for a property grid.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Partners
Public Class Partner
  Inherits Configuration(Of Partner)

  ''' <summary>
  ''' The enum is stored as its integer value and converted back implicitly on read, so renumbering
  ''' InvoicingPeriod members would change the meaning of saved settings. EnumDescConverter shows
  ''' the members by their descriptions.
  ''' </summary>
  <CustomConverter(CustomConverters.EnumDescConverter), DisplayName("Výchozí interval fakturace zákazníka"), Category("Fakturace"), Description("")>
  Public Property DefaultInvoicingPeriod As InvoicingPeriod
    Get
      Return GetValueInteger(5594458001L, 0)
    End Get
    Set(value As InvoicingPeriod)
      SetValueInteger(5594458001L, CInt(value))
    End Set
  End Property

  ''' <summary>
  ''' The plain and overdue credit amounts use neighbouring keys and both default to 100. The
  ''' percentage pair below defaults to 50 and 20 instead.
  ''' </summary>
  <DisplayName("Základní kredit zákazníka"), Category("Kredit"), Description("")>
  Public Property DefaultCustomerCredit As Double
    Get
      Return GetValueDouble(1009959901L, 100)
    End Get
    Set(value As Double)
      SetValueDouble(1009959901L, value)
    End Set
  End Property

  <DisplayName("Základní kredit zákazníka (po splatnosti)"), Category("Kredit"), Description("")>
  Public Property DefaultCustomerCreditOverdue As Double
    Get
      Return GetValueDouble(1009959902L, 100)
    End Get
    Set(value As Double)
      SetValueDouble(1009959902L, value)
    End Set
  End Property

  ''' <summary>
  ''' The description text ties this percentage to the average monthly turnover over
  ''' CustomerCreditReferenceMonths, which defaults to 6 months.
  ''' </summary>
  <DisplayName("Kredit zákazníka (%)"), Category("Kredit"), Description("Kredit zákazníka v procentech z průměrného měsíčního obratu za referenční období")>
  Public Property CustomerCreditPercent As Double
    Get
      Return GetValueDouble(1009959992L, 50)
    End Get
    Set(value As Double)
      SetValueDouble(1009959992L, value)
    End Set
  End Property

  <DisplayName("Kredit zákazníka (%) (po splatnosti)"), Category("Kredit"), Description("Kredit zákazníka v procentech z průměrného měsíčního obratu za referenční období")>
  Public Property CustomerCreditPercentOverdue As Double
    Get
      Return GetValueDouble(1009959993L, 20)
    End Get
    Set(value As Double)
      SetValueDouble(1009959993L, value)
    End Set
  End Property

  <DisplayName("Referenční období (počet měsíců)"), Category("Kredit"), Description("")>
  Public Property CustomerCreditReferenceMonths As Integer
    Get
      Return GetValueInteger(1009959994L, 6)
    End Get
    Set(value As Integer)
      SetValueInteger(1009959994L, value)
    End Set
  End Property

  ''' <summary>
  ''' The display name reads as the minimum turnover for the automatic calculation. It defaults to
  ''' 100, like the fixed credit amounts.
  ''' </summary>
  <DisplayName("Minimální obrat pro automatický výpočet"), Category("Kredit"), Description("")>
  Public Property CustomerCreditMinReferenceTurnover As Double
    Get
      Return GetValueDouble(1009959995L, 100)
    End Get
    Set(value As Double)
      SetValueDouble(1009959995L, value)
    End Set
  End Property

  <DisplayName("Globální cenová politika u nového dodavatele"), Category("Dodavatel"),
       Description("")>
  Public Property SupplierGlobalPricePolicyByDefault As Boolean
    Get
      Return GetValueBoolean(1009959815L, False)
    End Get
    Set(value As Boolean)
      SetValueBoolean(1009959815L, value)
    End Set
  End Property

  ''' <summary>
  ''' The description says that when this is on, the user who creates a new card becomes its owner.
  ''' It is off by default.
  ''' </summary>
  <DisplayName("Nastavit uživatele jako vlastníka"), Category("Odběratel"),
       Description("Nastavit u nově zavedené karty jako vlastníka uživatele, který kartu zavedl.")>
  Public Property ConsiderUserCreatedAsOwner As Boolean
    Get
      Return GetValueBoolean(1009549815L, False)
    End Get
    Set(value As Boolean)
      SetValueBoolean(1009549815L, value)
    End Set
  End Property


  ''' <summary>
  ''' Stored as a plain integer price-level identifier with default 0. The custom editor and
  ''' converter let the grid pick and show a level instead of the raw number.
  ''' </summary>
  <CustomEditor(CustomEditors.PriceLevelSelectorEditor), CustomConverter(CustomConverters.PriceLevelSelectorConverter),
   DisplayName("Výchozí cenová hladina"), Category("Výchozí nastavení karty partnera"),
   Description("Při zakládání nové karty bude nastavena vybraná cenová hladina")>
  Public Property DefaultSettingsCustomerPayer As Integer
    Get
      Return GetValueInteger(1009959912L, 0)
    End Get
    Set(value As Integer)
      SetValueInteger(1009959912L, value)
    End Set
  End Property

#Region "GUS"

  ''' <summary>
  ''' Browsable(True) keeps both GUS settings visible in the grid. The URL getter falls back to the
  ''' public GUS service endpoint when nothing is stored.
  ''' </summary>
  <Browsable(True), DisplayName("GUS SVC URL"), Category("Systém GUS"), Description("Nastavení URL služby GUS (SVC)")>
  Public Property GUSAPIURL As String
    Get
      Return GetValueString(45015001L, "https://wyszukiwarkaregon.stat.gov.pl/wsBIR/UslugaBIRzewnPubl.svc")
    End Get
    Set(ByVal Value As String)
      SetValueString(45015001L, Value)
    End Set
  End Property

  ''' <summary>
  ''' No access key is supplied by default. The key is stored through SetValueString like the other
  ''' string setting here.
  ''' </summary>
  <Browsable(True), DisplayName("Přístupový klíč"), Category("Systém GUS"), Description("Přístupový klíč ke službě GUS")>
  Public Property GUSAccessKey As String
    Get
      Return GetValueString(45015002L, "")
    End Get
    Set(ByVal Value As String)
      SetValueString(45015002L, Value)
    End Set
  End Property

#End Region

End Class
End Namespace
