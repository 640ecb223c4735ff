Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports Ixleza.Core.Data.TecDOC
Imports Ixleza.ERP.Catalogs.Annotations
Imports Ixleza.ERP.Config.[Global]
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Prices.Product
Imports Ixleza.ERP.General.UnitConversion
Namespace Catalogs.Products

    ''' <summary> 
    ''' Radek se zbozím vloženým v katalogu Karty produktů
    ''' </summary>
    Public Class CatalogItem
        Inherits CatalogItemBase

#Region "Class definition"

        ''' <summary> Konstruktor katalogové položky 
        ''' </summary>
        Public Sub New(ByVal Owner As CatalogList, ByVal ID As Int32)
            MyBase.New(Owner, ID)
        End Sub

        ''' <summary> Konstruktor katalogové položky 
        ''' </summary>
        ''' <param name="ID">ID katalogové položky</param>
        Public Sub New(ByVal ID As Int32)
            MyBase.New(ID)
        End Sub

        ''' <summary> Konstruktor katalogové položky </summary>
        Public Sub New()
            ' -1 is the ID of an item that is not stored yet, the same value the default rule uses
            ' for its empty variant.
            MyBase.New(-1)
        End Sub

        ''' <summary> Typ katalogové položky </summary>
        Public Overrides ReadOnly Property Type As CatalogItemTypes
            Get
                Return CatalogItemTypes.Goods
            End Get
        End Property

#End Region 'Class definition

#Region "Main properties"
        ''' <summary>
        ''' ID značky
        ''' </summary>
        Public Property IDBrand As Integer = -1

        ''' <summary>
        ''' ID názvu zboží
        ''' </summary>
        Public Property IDName As Integer = -1

        ''' <summary>
        ''' Kód položky dle TecDOC
        ''' </summary>
        Public Property CodeTecDoc As String = ""


        ''' <summary> Násobný koeficient </summary>
        Public Property QtyMultiply As Double = 1.0

        ''' <summary> množství v balení </summary>
        Public Property QtyPackage As Double = 1.0


        ''' <summary>
        ''' Vrací nebo nastavuje jetli je zboží nové
        ''' </summary>
        Public Property IsNew As Boolean = False

        ''' <summary>
        ''' Vrací nebo nastavuje jetli je zboží v akci
        ''' </summary>
        Public Property IsPromo As Boolean = False

        ''' <summary>
        ''' Vrací nebo nastavuje jestli je zboží v akci
        ''' </summary>
        Public Property IsSale As Boolean = False

        ''' <summary>
        ''' Skrytí položky v e-shopu
        ''' </summary>
        Public Property EcommerceHidden As Boolean = False

#End Region 'Main properites

#Region "Products"

        ''' <summary>
        ''' Kolekce produktů. Index položek v kolekci je orientován na prioritu. Čím vyší priorita (hodnota vlastnosti Priority objektu CatalogItemProduct) tím víš míry se přihlíží k danému produktu pokud se vybírá prioritní varinata
        ''' (SortedDictionary využívá interní mechanismus roztřídění položek dle klíče, kterým je Priority popisující prioritu produktu a tudíž položky jsou v kolekci již zároveň recently seřazeny dle své priority)
        ''' </summary>
        Public ReadOnly Property Products As SortedDictionary(Of Integer, CatalogItemProduct) = New SortedDictionary(Of Int32, CatalogItemProduct)

        ''' <summary> Nastavení dodacích termínů </summary>
        Public ReadOnly Property DeliveryTimes As CatalogItemDeliveryOptions = New CatalogItemDeliveryOptions(Me)


        ''' <summary>
        ''' Vrací varinatu s nejvyší prioritou
        ''' </summary>
        Public ReadOnly Property ProductPriorized As CatalogItemProduct
            Get
                Return Me.ProductPriorized(CatalogItemProductPriorityRule._default)
            End Get
        End Property

        ''' <summary>
        ''' Vrací priotizovanou variantu vůči zadaného pravidla
        ''' </summary>
        ''' <param name="Rule">Plvaidlo dle kterého se zvolí nejvyšší priorita</param>
        Public ReadOnly Property ProductPriorized(ByVal Rule As CatalogItemProductPriorityRule) As CatalogItemProduct
            Get
                Select Case Rule
                    Case CatalogItemProductPriorityRule._default

                        If (Me.Products.Count > 0) Then
                            Dim sortedList As SortedList(Of String, CatalogItemProduct) = New SortedList(Of String, CatalogItemProduct)()

                            For Each o In Me.Products.Values
                                ' Add throws ArgumentException when two variants share the same
                                ' SortKey, so SortKey must be unique across the variants of one
                                ' item.
                                sortedList.Add(o.SortKey, o)
                            Next

                            ' SortedList orders its String keys with the default comparer, so this
                            ' returns the variant whose SortKey sorts first, not the one with the
                            ' highest Priority key.
                            Return sortedList(sortedList.Keys.Item(0))
                        End If

                        ' With the default rule the result is never Nothing: an item without
                        ' variants gets a new CatalogItemProduct(-1), which callers that only test
                        ' for Nothing will read as a real variant.
                        Return New CatalogItemProduct(-1)

                    Case CatalogItemProductPriorityRule.Cheapest
                        ' Vrací a produkt s nejnižší cenou
                        Dim cheapest As CatalogItemProduct = Nothing

                        For Each p As CatalogItemProduct In Me.Products.Values
                            If cheapest Is Nothing Then
                                cheapest = p
                            End If

                            ' The strict comparison keeps the earlier variant on a tie, and
                            ' Products iterates in ascending Priority key order. On the first pass
                            ' the variant is compared with itself. An empty collection returns
                            ' Nothing.
                            If cheapest.Price.CustomerPriceForeign > p.Price.CustomerPriceForeign Then
                                cheapest = p
                            End If
                        Next

                        Return cheapest
                    Case CatalogItemProductPriorityRule.MostExpensive
                        ' Vrací produkt s nejvyší cenou
                        Dim mostExpensive As CatalogItemProduct = Nothing

                        For Each p As CatalogItemProduct In Me.Products.Values
                            If mostExpensive Is Nothing Then
                                mostExpensive = p
                            End If

                            ' Ties keep the earlier variant, the one with the lower Priority key.
                            ' An empty collection returns Nothing.
                            If mostExpensive.Price.CustomerPriceForeign < p.Price.CustomerPriceForeign Then
                                mostExpensive = p
                            End If
                        Next

                        Return mostExpensive

                    Case Else
                        ' Any rule not handled above returns Nothing, so callers passing other
                        ' rules must handle Nothing.
                        Return Nothing
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Určuje v main katalogu se kterého zdroje se použijí preferované informace což jsou názvy, křehičky údaje etc..
        ''' </summary>
        Public Property PrefferedSourceOfGeneral As PrefferedInformationSource = PrefferedInformationSource.UseDefault


        ''' <summary>
        ''' Určuje v main katalogu se kterého zdroje se použijí preferované informace a obrázky
        ''' </summary>
        Public Property PrefferedSourceOfImages As PrefferedInformationSource = PrefferedInformationSource.UseDefault

        ''' <summary>
        ''' Určuje v main katalogu se kterého zdroje se použijí preferované informace a atributy
        ''' </summary>
        Public Property PrefferedSourceOfAttributes As PrefferedInformationSource = PrefferedInformationSource.UseDefault

        ''' <summary>
        ''' True pokud je zboží vlastní a existuje u něj aktuální cash backová akce. V opačném případě je hodnota False
        ''' </summary>
        Public ReadOnly Property CashBackExist As Boolean
            Get
                For Each Product In Me.Products.Values
                    ' One variant with at least one cashback entry is enough. An item without
                    ' variants gives False.
                    If Product.Cashbacks.Count > 0 Then Return True
                Next
                Return False
            End Get
        End Property

#End Region 'Products

#Region "Availability"

        ''' <summary>
        ''' Nastevení a vrací počet kusů dostupných v rámci výroby ('SKLAD_Produkty.MOJ_AVK 1)
        ''' </summary>
        Public Property QtyAvailableProduction As Double = 0


        ''' <summary>
        ''' Vrací celkový počet kusů dle variant náležících do main katalogu včetně variant které jsou otevřeny pro supply ale jsou zároveň přiřazeny main katalogu, když hodnota CatalogItemAvailabilityInternalConfiguration.WhenOtherCouldBeSupplied = False.
        ''' Do výsledné hodnotu se tak promítne jak real-time dostupná zásoba ale i supply dostupnost pokud je pro variantu nastaven supply deficite a zvolené pravidlo pro supply dostupnost 
        ''' (CatalogItemAvailabilityInternalConfiguration.RuleForGetPotetialStockDepositAvailableQty).
        ''' CatalogItemAvailabilityInternalConfiguration.WhenOtherCouldBeSupplied = True
        ''' </summary>
        Public ReadOnly Property QtyAvailableMain As Double
            Get
                Dim q As Double = 0.0

                For Each p As CatalogItemProduct In Me.Products.Values
                    For Each av As CatalogItemAvailabilityInternal In p.AvailabilityInternal.Values
                        ' In a single-line If both statements depend on the condition. Continue
                        ' For only moves to the next record of the same variant. Enabled is not
                        ' checked here, unlike in QtyAvailableOther.
                        If av.Configuration.IsMain Then q += av.Qty : Continue For
                    Next
                Next

                Return q
            End Get
        End Property

        ''' <summary>
        ''' Vrací detailní informace o dostupnosti v main katalogu dle zdrojů sloučené do jednoho záznamu
        ''' </summary>
        Public ReadOnly Property QtyAvailableMainDetailed As CatalogItemAvailabilityInternal
            Get
                Dim q As CatalogItemAvailabilityInternal = Nothing

                For Each p As CatalogItemProduct In Me.Products.Values
                    For Each av As CatalogItemAvailabilityInternal In p.AvailabilityInternal.Values
                        If av.Configuration.IsMain Then
                            ' The first main record is copied into a new object, so adding to
                            ' q.Qty never changes the variant's own record. ID, branch and names
                            ' come from that first record. The result is Nothing when no main
                            ' record exists.
                            If q Is Nothing Then q = New CatalogItemAvailabilityInternal(av.ID, av.IDBranch, av.Name, av.NameEshop, av.Qty, av.Configuration) : Continue For
                            q.Qty += av.Qty : Continue For
                        End If
                    Next
                Next

                Return q
            End Get
        End Property


        ''' <summary>
        ''' Vrací celkový počet kusů dle variant náležících do 'ostatních katalogů' v kterých jsou pro položku zadané kódy které jsou v shodě s hodnotou místa vlastnosti Identifikator C(Product.PartNumber)
        ''' Do výsledné hodnotu se tak promítne jak real-time dostupná zásoba ale i supply dostupnost pokud je pro variantu nastaven supply deficite a zvolené pravidlo pro supply dostupnost (CatalogItemAvailabilityInternalConfiguration.RuleForGetPotetialStockDepositAvailableQty)
        ''' pokud není nastaven v uložené kongiguraci 'CatalogItemAvailabilityInternalConfiguration' proměnná 'WhenOtherCouldBeSupplied' na hodotu TRUE
        ''' </summary>
        Public ReadOnly Property QtyAvailableOther As Double
            Get
                Dim q As Double = 0.0
                For Each p As CatalogItemProduct In Me.Products.Values
                    For Each av As CatalogItemAvailabilityInternal In p.AvailabilityInternal.Values
                        ' Only records that are not main and are enabled are counted.
                        If av.Configuration.IsMain = False And av.Configuration.Enabled = True Then q += av.Qty : Continue For
                    Next
                Next

                Return q
            End Get
        End Property


        ''' <summary>
        ''' Vrací detailní informace o dostupnosti v ostatních katalozích dle zdrojů
        ''' </summary>
        Public ReadOnly Property QtyAvailableOtherDetailed As List(Of CatalogItemAvailabilityInternal)
            Get
                Dim dic_internal As New SortedList(Of Integer, CatalogItemAvailabilityInternal)
                For Each p As CatalogItemProduct In Me.Products.Values
                    For Each av As CatalogItemAvailabilityInternal In p.AvailabilityInternal.Values
                        ' Unlike QtyAvailableOther, Enabled is not checked here, so the quantities
                        ' in this list can add up to more than QtyAvailableOther.
                        If av.Configuration.IsMain = False Then
                            ' Entries are merged by source ID across variants and the list comes
                            ' back in ascending ID order. Example: variant A holds 2 pieces and
                            ' variant B holds 3 pieces in source 5, giving one entry for source 5
                            ' with Qty 5.
                            If dic_internal.ContainsKey(av.ID) = False Then dic_internal.Add(av.ID, New CatalogItemAvailabilityInternal(av.ID, av.IDBranch, av.Name, av.NameEshop, av.Qty, av.Configuration)) : Continue For
                            dic_internal(av.ID).Qty += av.Qty : Continue For
                        End If
                    Next
                Next

                Return dic_internal.Values.ToList
            End Get
        End Property

        ''' <summary>
        ''' Vrací celkový počet kusů které jsou dostupné u dodavatele (ve vlastnosti Product.AvailabilitySupplier)
        ''' </summary>
        Public ReadOnly Property QtyAvailableSupplier As Double
            Get
                Dim q As Double = 0.0
                For Each p As CatalogItemProduct In Me.Products.Values
                    For Each av As CatalogItemAvailabilitySupplier In p.AvailabilitySupplier.Values
                        ' Every supplier record of every variant is counted. No IsMain or Enabled
                        ' filter applies here.
                        q += av.Qty
                    Next
                Next

                Return q
            End Get
        End Property

        ''' <summary>
        ''' Vrací True pokud je zboží skladem
        ''' </summary>
        Public ReadOnly Property IsAvailable As Boolean
            Get
                ' Any single positive source is enough. Example: main 0, other -2, production 0,
                ' supplier 1 gives True. Or evaluates all four properties, and each one walks
                ' every variant.
                If Me.QtyAvailableMain > 0 Or Me.QtyAvailableOther > 0 Or Me.QtyAvailableProduction > 0 Or Me.QtyAvailableSupplier > 0 Then Return True
                Return False
            End Get
        End Property

        ''' <summary> Cena začleněná do nadřazené položky (pouze u položek typu kit+ a katalogových položek typu bundle)
        ''' </summary>
        Public Overrides Property Price As Price
            Get
                ' An item with variants reads the prioritised variant's price, and an item
                ' without variants reads the base price.
                If Me.Products.Count > 0 Then
                    Return Me.ProductPriorized.Price
                End If

                Return MyBase.Price
            End Get
            Set(value As Price)
                ' The value assigned here goes to the base, while the getter reads from
                ' ProductPriorized when variants exist, so then reading Price back does not
                ' return what was set.
                MyBase.Price = value
            End Set
        End Property

#End Region 'Availability 

#Region "Identifier settings"

        ''' <summary>
        ''' Kolekce OE kódů
        ''' </summary>
        Public ReadOnly Property OECodes As New List(Of CatalogItemOEcode)

        ''' <summary>
        ''' Kolekce čárových kódů 
        ''' </summary>
        Public ReadOnly Property BarCodes As New List(Of String)

        ''' <summary>
        ''' Kolekce skladů
        ''' </summary>
        Public ReadOnly Property Deposits As List(Of CatalogItemDeposit)
            Get
                ' For the same reason an item without variants gets the Deposits of a new
                ' CatalogItemProduct(-1), not the empty list below.
                If Me.ProductPriorized IsNot Nothing Then Return ProductPriorized.Deposits
                Return New List(Of CatalogItemDeposit)
            End Get
        End Property


#End Region 'Identifier settings

#Region "Logistics settings"

        ''' <summary>
        ''' Intrastat kód
        ''' </summary>
        Public Property IntrastatCode As String = ""

        ''' <summary> Hmotnost </summary>
        Public Property WeightKg As Double = 0


#End Region 'Logistics settings

#Region " Classification parameters"


        ''' <summary>
        ''' Obecný volně zadaný identifikátor A 
        ''' Odpovídá kódu kategorie uloženém v tabulce KatalogyProduktu_PolozkyKategorie ve vlastnosti 
        ''' </summary>
        Public Property IdentifierA As String = ""

        ''' <summary>
        ''' Obecný volně zadaný identfifikátor B 
        ''' Odpovídá kódu podkategorie uloženém v tabulce KatalogyProduktu_PolozkyKategorie 
        ''' Dále je identifikátor používám při vstupu zboží v MPK jako identifikátor dílu za pomocí kterého může docházet k přesunům CatalogItems dle 
        ''' </summary>
        Public Property IdentifierB As String = ""

        ''' <summary>
        ''' Obecný volně zadaný identfifikátor C
        ''' Odpovídá kódu podskupiny další úrovně klasifikace. V případě že není definována jiná úroveň vrací kód kategorie
        ''' </summary>
        Public Property IdentifierC As String = ""

        ''' <summary>
        ''' Priorita položky v rámci katalogu
        ''' </summary>
        Public Property Priority As Integer = 0

        ''' <summary>
        ''' Index kvality
        ''' </summary>
        Public Property QualityLevel As Integer = 0

#End Region 'Classification parameters

#Region "Instances"

        ''' <summary>
        ''' Vrací načtenou katalogovou položku dle zadaného ID
        ''' </summary>
        ''' <param name="ID">ID katalogové položky</param>
        Public Shared ReadOnly Property Info(ByVal ID As Int32) As CatalogItem
            Get
                Dim IDs As New List(Of Integer)
                IDs.Add(ID)
                ' The item is loaded for the session's branch and warehouse. The returned item
                ' stays usable after the list is disposed.
                Using catalog As New CatalogList(CatalogListTypes.CatalogItems, ArticleListPurpose.Standard, IDs, Session.Info.IDStredisko, Session.Info.IDSklad, -1, -1, CatalogListPresets.None)
                    catalog.Process()
                    ' DirectCast throws InvalidCastException if the loaded entry is not a
                    ' CatalogItem.
                    If catalog.ContainsKey(ID) Then Return DirectCast(catalog(ID), CatalogItem)
                    ' An ID that was not loaded gives an unfilled item with that ID instead of
                    ' Nothing.
                    Return New CatalogItem(ID)
                End Using
            End Get
        End Property

#End Region 'Instances

#Region "Units and dimensions settings"
        ''' <summary>
        ''' Vrací nebo nastavuje název značky dle TecDOC
        ''' </summary>
        Public Shared Overloads Property BrandName(ByVal ID As Int32) As String
            Get
                Using SQL As New SQLCommand("SELECT Tecdoc_BrandName FROM SKLAD_Produkty with (nolock) where ID=" & ID)
                    Return SQL.ScalarString.Trim
                End Using
            End Get
            Set(ByVal value As String)
                ' Errors are only logged. The caller cannot tell that the brand name was not
                ' stored.
                Try
                    Using SQL As New SQLCommand("UPDATE SKLAD_Produkty SET Tecdoc_BrandName='" & Utils.Strings.CorrectSQLString(value, 80) & "' where ID=" & ID)
                        SQL.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' TCD kód
        ''' </summary>
        ''' <param name="ID">ID zboží</param>
        Public Shared ReadOnly Property CodeTCD(ID As Integer) As String
            Get
                Using SQL As New SQLCommand()
                    SQL.CommandText = "SELECT TecDoc_Kod FROM SKLAD_Produkty with (nolock) where ID=" & ID
                    Return SQL.ScalarString
                End Using
            End Get
        End Property


        ''' <summary>
        ''' ID značky TCD kód a vrací objekt Brand
        ''' </summary>
        ''' <param name="ID">ID zboží</param>
        Public Shared Property IDBrandTCD(ID As Integer) As Integer
            Get
                Using SQL As New SQLCommand()
                    SQL.CommandText = "SELECT TecDoc_BrandID FROM SKLAD_Produkty with (nolock) where ID=" & ID
                    Return SQL.ScalarInt32(-1)
                End Using
            End Get

            Set(value As Integer)
                Using SQL As New SQLCommand()
                    ' Unlike the other setters, this one has no Try, so database errors reach the
                    ' caller.
                    SQL.CommandText = "UPDATE SKLAD_Produkty SET Tecdoc_BrandID=" & value & " where ID=" & ID
                    SQL.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Vrací nebo nastavuje ID základní měrné jednotky
        ''' </summary>
        ''' <param name="ID">ID zboží</param>
        Public Shared Property IDUnitBase(ID As Integer) As Integer
            Get
                Try
                    Using SQL As New SQLCommand("SELECT ID_MJ_Zakladni FROM SKLAD_Produkty with (nolock) where ID=" & ID)
                        ' A stored ID below 1 falls back to the configured default unit, and so
                        ' does any exception. Example: ID_MJ_Zakladni = 0 returns
                        ' KartaProduktuMerneJednotky.
                        Dim IDUnit As Int32 = SQL.ScalarInt32(-1).ToString.ToInt32
                        If IDUnit < 1 Then Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                        Return IDUnit
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                End Try
            End Get
            Set(ByVal value As Integer)
                Try
                    Using SQL As New SQLCommand("UPDATE SKLAD_Produkty SET ID_MJ_Zakladni=" & value & " WHERE ID=" & ID)
                        SQL.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Vrací nebo nastavuje ID jednotky nákupní
        ''' </summary>
        ''' <param name="ID">ID zboží</param>
        Public Shared Property IDUnitPurchase(ID As Integer) As Integer
            Get
                Try
                    Using SQL As New SQLCommand("SELECT ID_MJ_Nakupni FROM SKLAD_Produkty with (nolock) where ID=" & ID)
                        ' Same fallback as IDUnitBase: IDs below 1, and errors, return the
                        ' configured default unit.
                        Dim IDUnit As Int32 = SQL.ScalarInt32(-1).ToString.ToInt32
                        If IDUnit < 1 Then Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                        Return IDUnit
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                End Try
            End Get
            Set(ByVal value As Integer)
                Try
                    Using SQL As New SQLCommand("UPDATE SKLAD_Produkty SET ID_MJ_Nakupni=" & value & " WHERE ID=" & ID)
                        SQL.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Vrací ID jednotky prodejní
        ''' </summary>
        ''' <param name="ID">ID zboží</param>
        Public Shared ReadOnly Property IDUnitSell(ID As Integer) As Integer
            Get
                Try
                    Using SQL As New SQLCommand("SELECT ID_MJ_Prodejni FROM SKLAD_Produkty with (nolock) where ID=" & ID)
                        ' Same fallback as IDUnitBase: IDs below 1, and errors, return the
                        ' configured default unit.
                        Dim IDUnit As Int32 = SQL.ScalarInt32(-1).ToString.ToInt32
                        If IDUnit < 1 Then Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                        Return IDUnit
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return Configuration(Of Config.[Global].Products.General).O.KartaProduktuMerneJednotky
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Vrací nebo nastavuje VATRate s objektem pro sazbu DPH
        ''' </summary>
        ''' <param name="IDCatalogItem">ID položky</param>
        ''' <param name="IDBranch">ID pobočky</param>
        Public Shared Property VAT(IDCatalogItem As Int32, IDBranch As Int32) As Accounting.VATRate
            Get
                Dim vatt As New Accounting.VATRate
                Try
                    ' The read goes through CatalogItemProduct.IDCatalogItem, but the write below
                    ' uses IDCatalogItem unchanged. Both address the same row only when that call
                    ' returns its argument.
                    Using SQL As New SQLCommand("SELECT ID_SazbaDPH FROM SKLAD_Produkty with (nolock) where ID=" & CatalogItemProduct.IDCatalogItem(IDCatalogItem))
                        Dim IDSazba As Int32 = SQL.ScalarInt32.ToString.ToInt32
                        ' A rate ID of 0 or less leaves the new VATRate with its defaults. A
                        ' failed query also returns that default object, after logging.
                        If IDSazba > 0 Then
                            vatt.IDSazba = IDSazba
                            vatt.Sazba = Accounting.VATRate.GetDPHValue(IDSazba, IDBranch)
                        End If
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
                Return vatt
            End Get
            Set(ByVal value As Accounting.VATRate)
                Try
                    ' A Nothing value makes value.IDSazba throw. The exception is caught and
                    ' logged, and nothing is written.
                    Using SQL As New SQLCommand("UPDATE SKLAD_Produkty SET ID_SazbaDPH=" & value.IDSazba & "  where ID=" & IDCatalogItem)
                        SQL.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

#End Region 'Units
#Region "Names and groups"

        ''' <summary>
        ''' Vrací název katalogové položky
        ''' </summary>
        ''' <param name="IDSkupina"></param>
        Public Shared ReadOnly Property Nazev(ByVal IDSkupina As Integer) As String
            Get
                ' Default form: no assortment and with the second name.
                Return Nazev(IDSkupina, False, True)
            End Get
        End Property

        ''' <summary> 
        ''' Vrací název katalogové položky(Aktualizováno o 'Nazev_2')
        ''' </summary>
        ''' <param name="IDSkupina"></param>
        ''' <param name="ZobrazitSortiment"></param>
        ''' <param name="ZobrazitNazev2"></param>
        Public Shared ReadOnly Property Nazev(ByVal IDSkupina As Int32, ByVal ZobrazitSortiment As Boolean, ByVal ZobrazitNazev2 As Boolean) As String
            Get
                ' The given ID is resolved through CatalogItemProduct.IDCatalogItem first, and
                ' Nazev2 below uses the resolved ID, not IDSkupina.
                Dim L_NazevIDSkupina As Integer = CatalogItemProduct.IDCatalogItem(IDSkupina)
                Dim L_Nazev As Integer = 0

                Using SQL As New SQLCommand()
                    SQL.CommandText = "SELECT ID_Nazev FROM SKLAD_Produkty with (nolock) where ID=" & L_NazevIDSkupina
                    L_Nazev = SQL.ScalarInt32(0)
                End Using

                ' Trim removes the joining space when the second name is off or empty. Example:
                ' "Filtr" & " " & "" gives "Filtr".
                Return (Names.Nazev(L_Nazev, ZobrazitSortiment) & " " & If(ZobrazitNazev2, [CatalogItem].Nazev2(L_NazevIDSkupina), "")).Trim
            End Get
        End Property

        ''' <summary>
        ''' Druhý název položky
        ''' </summary>
        ''' <param name="IDSkupina">ID položky</param>
        Public Shared ReadOnly Property Nazev2(IDSkupina As Integer) As String
            Get
                Using SQL As New SQLCommand()
                    SQL.CommandText = "SELECT Nazev_2 FROM SKLAD_Produkty with (nolock) where ID=" & IDSkupina
                    Return SQL.ScalarString
                End Using
            End Get
        End Property


#End Region 'Groups

#Region "Retail"

        ''' <summary> Vrací nebo nastavuje počet bodů které obdržíte po prodeji tohoto zboží </summary>
        Public Shared Property BonusOutPoints(ID_Skupina As Integer) As Double
            Get
                Using SQL As New SQLCommand()
                    Try
                        SQL.CommandText = "Select BonusHodnotaProdej FROM SKLAD_Produkty_Bonusy with (nolock) WHERE ID_Skupina=" & ID_Skupina
                        Return SQL.ScalarDouble(0.0)
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.0
                    End Try
                End Using
            End Get
            Set(value As Double)
                Using SQL As New SQLCommand()
                    Try
                        SQL.CommandText = "Select Count(ID) FROM SKLAD_Produkty_Bonusy With (nolock) WHERE ID_Skupina=" & ID_Skupina
                        ' Only exactly one matching row counts as existing. Zero rows, or more
                        ' than one row, lead to adding a new row.
                        Dim exist As Boolean = SQL.ScalarInt32(0) = 1
                        If exist Then
                            SQL.CommandText = "UPDATE SKLAD_Produkty_Bonusy Set BonusHodnotaProdej=" & Utils.Numeric.ToSQLFormat(value) & " WHERE ID_Skupina=" & ID_Skupina
                        Else
                            ' AddRow must run first so that the UPDATE has a row ID to target. If
                            ' the UPDATE then fails, the added row stays without ID_Skupina and
                            ' the error is only logged.
                            Dim id As Integer = CInt(Database.Table.AddRow("SKLAD_Produkty_Bonusy"))
                            SQL.CommandText = "UPDATE SKLAD_Produkty_Bonusy Set ID_Skupina=" & ID_Skupina & ", BonusHodnotaProdej=" & Utils.Numeric.ToSQLFormat(value) & " WHERE ID=" & id
                        End If
                        SQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary> Vrací nebo nastavuje kolik bodů je potřeba obdržet pro nákup tohoto zboží </summary>
        Public Shared Property BonusOutPrice(ID_Skupina As Integer) As Double
            Get
                Using SQL As New SQLCommand()
                    Try
                        SQL.CommandText = "Select BonusOutPrice FROM SKLAD_Produkty_Bonusy with (nolock) WHERE ID_Skupina=" & ID_Skupina
                        Return SQL.ScalarDouble(0.0)
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.0
                    End Try
                End Using
            End Get
            Set(value As Double)
                Using SQL As New SQLCommand()
                    Try
                        SQL.CommandText = "Select Count(ID) FROM SKLAD_Produkty_Bonusy With (nolock) WHERE ID_Skupina=" & ID_Skupina
                        Dim exist As Boolean = SQL.ScalarInt32(0) = 1
                        If exist Then
                            SQL.CommandText = "UPDATE SKLAD_Produkty_Bonusy Set BonusOutPrice=" & Utils.Numeric.ToSQLFormat(value) & " WHERE ID_Skupina=" & ID_Skupina
                        Else
                            ' Same two-step insert as in BonusOutPoints: add an empty row, then
                            ' fill ID_Skupina and the value by the new row ID.
                            Dim id As Integer = CInt(Database.Table.AddRow("SKLAD_Produkty_Bonusy"))
                            SQL.CommandText = "UPDATE SKLAD_Produkty_Bonusy Set ID_Skupina=" & ID_Skupina & ", BonusOutPrice=" & Utils.Numeric.ToSQLFormat(value) & " WHERE ID=" & id
                        End If
                        SQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Vrací True pokud pro katalogovou položku existují informace o bonusovém bodovém ohodnocení pro nákup
        ''' </summary>
        ''' <param name="IDSkupina">ID položky</param>
        Public Shared ReadOnly Property HasBonusPurchasePriceSetting(ByVal IDSkupina As Int32) As Boolean
            Get
                ' Fractional points are kept, so 0.5 points with a positive price give True.
                Dim P As Double = CatalogItem.BonusOutPoints(IDSkupina)
                Dim C As Double = CatalogItem.BonusOutPrice(IDSkupina)

                If P > 0.0 And C > 0.0 Then Return True
                Return False
            End Get
        End Property

#End Region 'Retail

#Region "Class functions"

        ''' <summary>
        ''' Vrací kolekci ID katalogových pložek typu kit věnujících se součástem kitu
        ''' </summary> 
        Public Shared Function GetListOfSubItemIDs(ByVal CatalogItemID As Int32, ByVal AddArchived As Boolean) As List(Of Integer)
            Dim resultList As List(Of Integer) = New List(Of Integer)

            Using SQL As New SQLCommand()

                Try
                    ' Only direct children at ID_Level 2 are returned. A NULL in Archivace counts
                    ' as not archived.
                    SQL.CommandText = "select ID from SKLAD_Produkty with (nolock) where ID_Parent = " & CatalogItemID & " and ID_Level = 2 " & If(AddArchived = False, " AND isnull(Archivace,0)=0 ", "")
                    Return SQL.ExecuteList
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    ' On error the exception is logged and an empty list is returned, which looks
                    ' the same as an item without kit parts.
                    Return resultList
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Uloží pravidlo pro konverzi jednotek a jejich koeficientu mezo zadanou jednotkou a koeficientem v kartě prouktu  'SKLAD_Produkty.PrevodniJM'
        ''' </summary>
        ''' <param name="CatalogItemID">ID katalogové položky</param>
        ''' <param name="Rule">Pravidlo dle kterého se převedou hodnoty z hodnot pro jednotky a koeficienty v kartě produktu do podoby pravidel pro převod jednotek</param>
        Public Shared Sub SaveUnitConversionRule(ByVal CatalogItemID As Integer, ByVal Rule As UnitConversionRule)
            ' The caller's Rule object is changed: its CatalogItemID is overwritten.
            Rule.CatalogItemID = CatalogItemID
            UnitConversionRule.SaveUnitConversionRule(Rule)
        End Sub

        ''' <summary>
        ''' Uloží pravidlo pro konverzi jednotek a jejich koeficientu mezo zadanou jednotkou a koeficientem v kartě prouktu  'SKLAD_Produkty.PrevodniJM'
        ''' </summary>
        ''' <param name="CatalogItemIDs">Kolekce ID katalogových položek</param>
        ''' <param name="Rule">Pravidlo dle kterého se převedou hodnoty z hodnot pro jednotky a koeficienty v kartě produktu do podoby pravidel pro převod jednotek</param>
        Public Shared Sub SaveUnitConversionRule(ByVal CatalogItemIDs As List(Of Integer), ByVal Rule As UnitConversionRule)
            For Each catalogItemID In CatalogItemIDs
                ' One Rule object is reused for every ID, so after the loop it holds the last ID.
                ' An empty list saves nothing and leaves Rule unchanged.
                Rule.CatalogItemID = catalogItemID
                UnitConversionRule.SaveUnitConversionRule(Rule)
            Next
        End Sub

        ''' <summary>
        ''' Vymaže ze systému pravidla pro konverzi jednatek dle zadaného ID
        ''' </summary>
        ''' <param name="CatalogItemIDs">Kolekce ID položek pro které mají být nastavena pravidla pro převod jednotek smazána</param>
        Public Shared Sub DeleteUnitConversionRules(ByVal CatalogItemIDs As List(Of Integer))
            ' Rule IDs are collected before deleting, so only rules that exist at this moment are
            ' removed.
            Dim IDList As List(Of Integer) = UnitConversionRule.GetUnitConversionRuleIDsByCatalogItems(CatalogItemIDs)
            UnitConversionRule.DeleteUnitConversionRules(IDList)
        End Sub


#End Region 'Class functions


    End Class
End Namespace
