' Works out the pricing context for a partner and defines a product price type. The
' PartnerPriceConfiguration constructor runs three queries in a fixed order. The first may switch
' IDPartner to the parent contact. The second reads the branch's e-shop price level. The third
' reads the price settings, using the possibly switched IDPartner and the recipient. Price extends
' the library price with a product ID, a discount and a Valid flag. Its constructors take amounts
' directly, derive the foreign amounts from an exchange rate, or build a one-product PriceList and
' copy its entry.
Imports Ixleza.ERP.Partners
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Config
Imports Newtonsoft.Json

Namespace Prices.Product
  Public Class PartnerPriceConfiguration
    Public Property IDPartner As Integer = -1
    Public Property IDPartnerBranch As Integer = -1
    Public Property BranchCustomPrices As Boolean = False
    Public Property IDPartnerParent As Integer = -1
    Public Property IDPartnerSubordinate As Integer = -1
    Public Property IDPriceLevel As Integer = 0
    Public Property IDPriceArea As Integer = -1
    Public Property PriceType As CenovyRezimZakaznika = CenovyRezimZakaznika.Rabat_z_MOC
    Public Property IDPartnerCountry As Integer = -1
    Public Property RCLevel As Policy.RefferencePriceLevel = Policy.RefferencePriceLevel.SystemDefault
    Public Property IDCurrencyDefault As Integer = -1
    Public Property IDCurrencyPartner As Integer = -1
    Public Property IDCurrencyPrice As Integer = -1
    Public Property IDCurrencyAlternative As Integer = -1

    ''' <summary>
    ''' An IDPrijemce below 1 is replaced by IDPartner, so the partner then acts as its own
    ''' recipient.
    ''' </summary>
    Public Sub New(IDPartner As Integer, IDPrijemce As Integer, Optional branchID As Integer = -1)
      IDCurrencyDefault = CInt(Culture.Currency.Info.ID)
      Me.IDPartner = IDPartner
      If IDPrijemce < 1 Then IDPrijemce = IDPartner

      Me.IDPartnerBranch = IDPrijemce
      Using c As New SQLCommand
        Try
          c.CommandText = " 
	SELECT		ISNULL(ID_Materska, -1) as IDParent ,
				isnull(CenovaSkupina,0) as CenovaSkupina, 
				isnull(ID_Area,-1) as IDArea, 
				isnull(Price_RCLevel,0) as RCLevel, 
				isnull(Stat,0) as IDStat, 
				(SELECT isnull(ID_Mena,-1) FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & IDPartner & ") as IDMena, 
				isnull(Price_CustomerMode,0) as Price_CustomerMode 
	FROM		SYSTEM_Kontakty with (nolock) 
	WHERE		ID=" & IDPartner & " "

          ' When the partner row exists, the original ID is kept in IDPartnerSubordinate, and
          ' IDPartner switches to the parent if there is one. For example, partner 10 with
          ' ID_Materska 4 gives IDPartner 4, IDPartnerParent 4 and IDPartnerSubordinate 10.
          If c.Read Then
            IDPartnerSubordinate = Me.IDPartner
            IDPartnerParent = c.Reader("IDParent").ToString.ToInt32
            If Not (IDPartnerParent = -1) Then Me.IDPartner = IDPartnerParent
          End If

          'Eshop priceLevel
          Dim IDEshopPriceLevel As Integer = -1
          ' With the default branchID of -1, this only matches a row whose ID is -1; when nothing
          ' matches, IDEshopPriceLevel stays -1.
          c.CommandText = " 
	SELECT		ISNULL(IDEshopPriceLevel, -1) as IDEshopPriceLevel 
	FROM		PROVOZOVNY_CIS_Strediska with (nolock) 
	WHERE		ID=" & branchID & " "

          If c.Read Then
            IDEshopPriceLevel = c.Reader("IDEshopPriceLevel").ToString.ToInt32
          End If


          ' The WHERE subquery takes the recipient's own row only when both its Price_EnableCustom
          ' and Je_Provozovna are nonzero; otherwise it takes IDPartner's row. IDMena always comes
          ' from IDPartner. A recipient with no row makes the subquery NULL, so no row is read.
          c.CommandText = " 
	SELECT		ISNULL(ID_Materska, -1) as IDParent ,
				isnull(CenovaSkupina,0) as CenovaSkupina, 
				isnull(ID_Area,-1) as IDArea, 
				isnull(Price_RCLevel,0) as RCLevel, 
				isnull(Stat,0) as IDStat, 
				(SELECT isnull(ID_Mena,-1) FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & Me.IDPartner & ") as IDMena, 
				isnull(Price_CustomerMode,0) as Price_CustomerMode, 
				isnull(Price_EnableCustom,0) as Price_EnableCustom 
	FROM		SYSTEM_Kontakty with (nolock) 
	WHERE		ID=(SELECT CASE WHEN isnull(Price_EnableCustom,0)=0 Or isnull(Je_Provozovna,0)=0 THEN " & Me.IDPartner & " ELSE ID END  FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & IDPrijemce & ") "

          If c.Read Then
            ' IDPartner here is the constructor parameter, not the property that may now hold the
            ' parent. The price level is the contact's CenovaSkupina if it is 0 or more, else the
            ' e-shop level if it is 0 or more, else 0. For example, CenovaSkupina -1 with e-shop
            ' level 3 gives 3. When the parameter is 0 or less, the contact's level is ignored.
            If IDPartner > 0 Then
              If Not (c.Reader("CenovaSkupina").ToString.ToInt32 < 0) Then
                Me.IDPriceLevel = c.Reader("CenovaSkupina").ToString.ToInt32
              Else
                If Not (IDEshopPriceLevel < 0) Then
                  Me.IDPriceLevel = IDEshopPriceLevel
                Else
                  IDPriceLevel = 0
                End If
              End If
            Else
              If Not (IDEshopPriceLevel < 0) Then
                Me.IDPriceLevel = IDEshopPriceLevel
              Else
                IDPriceLevel = 0
              End If
            End If
            ' The remaining settings come from the chosen row; RCLevel and PriceType are integers
            ' converted implicitly to their enums.
            Me.IDPriceArea = c.Reader("IDArea").ToString.ToInt32(-1)
            Me.RCLevel = c.Reader("RCLevel").ToString.ToInt32
            Me.IDPartnerCountry = c.Reader("IDStat").ToString.ToInt32
            Me.PriceType = c.Reader("Price_CustomerMode").ToString.ToInt32
            Me.IDCurrencyPartner = c.Reader("IDMena").ToString.ToInt32(-1)
            Me.BranchCustomPrices = c.Reader("Price_EnableCustom").ToString.ToBoolean
            ' Only one of the two currency fields is set. If the partner currency differs from the
            ' default, IDCurrencyPrice takes the partner currency; if they are equal,
            ' IDCurrencyAlternative comes from configuration. A partner currency of -1 always
            ' counts as different.
            If Not (IDCurrencyDefault = IDCurrencyPartner) Then
              IDCurrencyPrice = IDCurrencyPartner
            Else
              IDCurrencyAlternative = Configuration(Of Global.Ixleza.ERP.Config.Global.Prices.All).O.Currencies.AlternativeCurrency
            End If
          Else
            ' Without a row, only the price level is decided, and the other properties keep their
            ' initial values.
            If Not (IDEshopPriceLevel < 0) Then
              Me.IDPriceLevel = IDEshopPriceLevel
            Else
              IDPriceLevel = 0
            End If
          End If
        Catch ex As Exception
          ' Exceptions go on to the caller, so construction has no fallback result.
          Throw ex
        End Try
      End Using
    End Sub
  End Class

  <JsonObject()>
  <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
  Partial Public Class Price
    Inherits ElvaLia.Prices.Product.Price

    ''' <summary>
    ''' This stays False until a constructor has filled in the amounts.
    ''' </summary>
    Public ReadOnly Property Valid() As Boolean = False
    Public ReadOnly Property IDProduct() As Integer = -1
    Public Property DiscountPercent() As Double = 0
    Public Sub New(IDProduct As Integer, IDCurrency As ElvaLia.Culture.Currencies,
                   RetailPrice As Double, RetailPriceForeign As Double, CustomerPrice As Double, CustomerPriceForeign As Double, DiscountPercent As Double, VATRate As Double, ExRate As Double)


      ' The base currency always comes from Culture.Currency.ID. The base constructor takes ExRate
      ' before VATRate, which is the reverse of this signature's order.
      MyBase.New(Culture.Currency.ID, IDCurrency, RetailPrice, RetailPriceForeign, CustomerPrice, CustomerPriceForeign, ExRate, VATRate)

      Me.IDProduct = IDProduct
      Me.DiscountPercent = DiscountPercent
      Me.VATRate = VATRate
      Valid = True
    End Sub

    Sub New(IDProduct As Integer, IDCurrency As ElvaLia.Culture.Currencies, ExRate As Culture.ExRates.ExchangeRate, RetailPrice As Double, CustomerPrice As Double, DiscountPercent As Double, VATRate As Double)
      ' The foreign amounts are derived from the base amounts. For example, with RetailPrice 100
      ' and exRate 25, Divide True gives 2500 and Divide False gives 4. An exRate of 0 with Divide
      ' False gives an infinite Double.
      MyBase.New(Culture.Currency.ID, IDCurrency, RetailPrice, If(ExRate.Divide, RetailPrice * ExRate.exRate, RetailPrice / ExRate.exRate), CustomerPrice, If(ExRate.Divide, CustomerPrice * ExRate.exRate, CustomerPrice / ExRate.exRate), ExRate.exRate, VATRate)

      Me.IDProduct = IDProduct
      Me.DiscountPercent = DiscountPercent
      Me.VATRate = VATRate
      Valid = True

    End Sub

    ''' <summary>
    ''' Builds a PriceList for this one product, using the customer, the branch and the e-shop and
    ''' deposit flags, then copies that product's entry.
    ''' </summary>
    Public Sub New(ByVal p As PriceParams)
      Me.New(p.IDProduct)
      Dim l As New List(Of Integer)
      l.Add(p.IDProduct)



      Dim pl As New PriceListParams(l, p.IDCustomer, p.IDCustomerBranch)
      pl.EshopDiscount = p.Eshop
      pl.Deposits = p.Deposits
      Dim pc As New PriceList(pl)

      ' If the list has no entry for the product, nothing is copied, and the instance keeps what
      ' the chained constructor set.
      If pc.ContainsKey(IDProduct) Then
        Dim p1 = pc.Item(Me.IDProduct)
        Me.IDCurrencyBase = p1.IDCurrencyBase
        Me.IDCurrencyForeign = p1.IDCurrencyForeign
        Me.RetailPrice = p1.RetailPrice
        Me.RetailPriceForeign = p1.RetailPriceForeign
        Me.CustomerPrice = p1.CustomerPrice
        Me.CustomerPriceForeign = p1.CustomerPriceForeign
        Me.ExRate = p1.ExRate
        Me.DiscountPercent = p1.DiscountPercent
        Me.VATRate = p1.VATRate
        ' Valid is copied from the list entry, so an entry that is not valid makes this price not
        ' valid as well.
        Me.Valid = p1.Valid

      End If
    End Sub
  End Class

End Namespace
