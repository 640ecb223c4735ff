' Loads one catalog product, with its names, codes, units, warehouse min/max quantities and
' VAT-inclusive retail price, and formats those values as display text. The shared Load method
' runs a single SQL query for a product ID and warehouse ID and copies the first returned row into
' the properties. The read-only properties then compose display strings from those stored values,
' adding units, a weight suffix, placeholders or the system currency. GetInformation picks one of
' those values by CatalogItemInformationType, or fills a caller's format string with all of them
' in a fixed order.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Culture.Translation

Namespace Catalogs.Products.WMS
    Public Class CatalogItemInfo

        '@############################################################ Init ###########################################################
#Region " - Init - "
#End Region

        '@######################################################## Methods ############################################################
#Region " - Methods - "


        ''' <summary>
        ''' Builds the item from one query, so no other call is needed before the properties are
        ''' usable. A CatalogItemID of zero or less skips the query and returns an empty item whose
        ''' ID stays -1. Any exception is logged and also yields a fresh item with ID -1, so callers
        ''' never receive Nothing.
        ''' </summary>
        Public Shared Function Load(CatalogItemID As Integer, WarehouseID As Integer) As CatalogItemInfo
            ' Returns CatalogItemInfo object with specified ID
            Using cmd As New SQLClient.SQLCommand
                Try
                    Dim ReturnedItem As New CatalogItemInfo
                    If CatalogItemID > 0 Then
                        ' ID is set before the query runs, so an ID with no matching row still
                        ' comes back with this ID and all other properties at their defaults.
                        ReturnedItem.ID = CatalogItemID
                        ' The product ID goes into the @IDs table variable because
                        ' dbo.fn_PriceList takes a list of IDs. Every join is LEFT, so a product
                        ' missing a name, unit, price, VAT rate or min/max row is still returned,
                        ' and isnull supplies the fallback values. Min/max rows match on both
                        ' product and WarehouseID, so only those two values depend on the
                        ' warehouse. RetailPrice adds VAT to the price-list end price, for example
                        ' 100 * (1 + 21 / 100) = 121.
                        cmd.CommandText = $" 
	Declare       @IDs dbo.IDsList
	INSERT INTO   @IDs (ID) Select ID FROM SKLAD_Produkty With (nolock) WHERE SKLAD_Produkty.ID = {ReturnedItem.ID} 
	
	SELECT		isnull(SKLAD_Produkty.Kod_Zbozi, '')				CatalogCode, 
				isnull(SKLAD_Produkty.TecDoc_BrandName, '')			BrandName, 
				isnull(SKLAD_Produkty.Kod_OE, '')					MainOENumber, 
				isnull(SKLAD_Produkty.CarovyKod, '')				MainBarcode, 
				isnull(SKLAD_Produkty.DINFO_Vaha, 0)				Weight, 
				isnull(SKLAD_Produkty.IdentifA, '')					IdentificatorA, 
				isnull(SKLAD_Produkty.IdentifB, '')					IdentificatorB, 
				isnull(SKLAD_Produkty.IdentifC, '')					IdentificatorC, 
				isnull(SKLAD_CIS_Nazvy.Nazev, '')					Name, 
				isnull(SKLAD_Produkty.Nazev_2, '')					Name2, 
				isnull(SKLAD_Produkty.Nazev_3, '')					Name3, 
				isnull(SKLAD_Produkty.Popis, '')					Description, 
				isnull(SKLAD_Produkty.MinOrderMJ, 1)				MultiplyOrderQuantity, 
				isnull(SKLAD_Produkty.QuantityMJ, 1)				QuantityInPackage, 
				isnull(v_SKLAD_MinMax_Group_Season.MJ_Min, 0.00)	QuantityMin, 
				isnull(v_SKLAD_MinMax_Group_Season.MJ_Max, 0.00)	QuantityMax, 
				isnull(UnitOfMeasureBasic.Val_3, '')				UnitOfMeasureBasic, 
				isnull(UnitOfMeasurePurchase.Val_3, '')				UnitOfMeasurePurchase, 
				isnull(UnitOfMeasureSell.Val_3, '')					UnitOfMeasureSell, 
				isnull(SKLAD_Produkty.SetSell, 0)					SellAsSet, 
				isnull(Cenik.EndPrice, 0) * (1 + (isnull(VATRateVirtualTable.Value, 0) / 100))	RetailPrice 
	FROM		SKLAD_Produkty								with (nolock) 
	LEFT JOIN	SKLAD_CIS_Nazvy								with (nolock)	ON	SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev 
	LEFT JOIN	a_Ciselnik			UnitOfMeasureBasic		with (nolock)	ON	UnitOfMeasureBasic.ID = SKLAD_Produkty.ID_MJ_Zakladni 
	LEFT JOIN	a_Ciselnik			UnitOfMeasurePurchase	with (nolock)	ON	UnitOfMeasurePurchase.ID = SKLAD_Produkty.ID_MJ_Nakupni 
	LEFT JOIN	a_Ciselnik			UnitOfMeasureSell		with (nolock)	ON	UnitOfMeasureSell.ID = SKLAD_Produkty.ID_MJ_Prodejni 
  LEFT JOIN	v_SKLAD_MinMax_Group_Season					with (nolock)	ON	v_SKLAD_MinMax_Group_Season.ID_Skupina = SKLAD_Produkty.ID 
																			AND	v_SKLAD_MinMax_Group_Season.ID_Sklad = {WarehouseID} 
	LEFT JOIN	dbo.fn_PriceList(@IDs ,-1, -1, 1,0) Cenik					ON	Cenik.ID = SKLAD_Produkty.ID 
	LEFT JOIN	({Accounting.SQLVat.VATRateVirtualTable(Nothing)}) VATRateVirtualTable	ON	VATRateVirtualTable.ID = SKLAD_Produkty.ID_SazbaDPH 
	WHERE		SKLAD_Produkty.ID = {ReturnedItem.ID} 
	 "
                        ' Fields are copied only when a row comes back. The text values are
                        ' trimmed, so the length checks in Identificators treat values made only
                        ' of spaces as empty.
                        If cmd.Read() Then
                            ReturnedItem.CatalogCode = cmd.Reader("CatalogCode").ToString().Trim()
                            ReturnedItem.BrandName = cmd.Reader("BrandName").ToString().Trim()
                            ReturnedItem.MainOENumber = cmd.Reader("MainOENumber").ToString().Trim()
                            ReturnedItem.MainBarcode = cmd.Reader("MainBarcode").ToString().Trim()
                            ReturnedItem.WeightValue = cmd.Reader("Weight").ToString().ToDouble()
                            ReturnedItem.IdentificatorA = cmd.Reader("IdentificatorA").ToString().Trim()
                            ReturnedItem.IdentificatorB = cmd.Reader("IdentificatorB").ToString().Trim()
                            ReturnedItem.IdentificatorC = cmd.Reader("IdentificatorC").ToString().Trim()
                            ReturnedItem.Name = cmd.Reader("Name").ToString().Trim()
                            ReturnedItem.Name2 = cmd.Reader("Name2").ToString().Trim()
                            ReturnedItem.Name3 = cmd.Reader("Name3").ToString().Trim()
                            ReturnedItem.Description = cmd.Reader("Description").ToString().Trim()

                            ' The SQL turns NULL into 1, but a stored 0 or a negative value would
                            ' still arrive here, so values of zero or less are also replaced by 1.
                            ' For example, 0 becomes 1, while 2.5 stays 2.5. Together with the
                            ' next line, this keeps both quantities at least 1 for any loaded row.
                            ReturnedItem.MultiplyOrderQuantityValue = If(cmd.Reader("MultiplyOrderQuantity").ToString().ToDouble() <= 0, 1, cmd.Reader("MultiplyOrderQuantity").ToString().ToDouble())
                            ReturnedItem.QuantityInPackageValue = If(cmd.Reader("QuantityInPackage").ToString().ToDouble() <= 0, 1, cmd.Reader("QuantityInPackage").ToString().ToDouble())

                            ' No min/max row for this warehouse gives 0 for both values.
                            ReturnedItem.QuantityMinValue = cmd.Reader("QuantityMin").ToString().ToDouble()
                            ReturnedItem.QuantityMaxValue = cmd.Reader("QuantityMax").ToString().ToDouble()
                            ReturnedItem.UnitOfMeasureBasic = cmd.Reader("UnitOfMeasureBasic").ToString().Trim()
                            ReturnedItem.UnitOfMeasurePurchase = cmd.Reader("UnitOfMeasurePurchase").ToString().Trim()
                            ReturnedItem.UnitOfMeasureSell = cmd.Reader("UnitOfMeasureSell").ToString().Trim()
                            ReturnedItem.SellAsSet = cmd.ReadBoolean("SellAsSet")

                            ReturnedItem.RetailPriceValue = cmd.Reader("RetailPrice").ToString().ToDouble()
                        End If
                    End If
                    Return ReturnedItem
                Catch ex As Exception
                    ' The exception is logged against this method before the empty fallback item
                    ' is returned.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New CatalogItemInfo()
                End Try
            End Using
        End Function
        ''' <summary>
        ''' Returns one formatted or raw value of this item, chosen by CatalogItemInformation.
        ''' CustomString is used only by the CustomText case.
        ''' </summary>
        Public Function GetInformation(CatalogItemInformation As CatalogItemInformationType, CustomString As String) As String
            ' Returns formated information of this item
            Select Case CatalogItemInformation
                ' Collects every other information type, in a fixed order, so CustomString
                ' placeholders address them by index. Indexes 0 to 27 run from CatalogCode to
                ' RetailPriceValue, for example {0} is CatalogCode, {11} is RetailPrice and {27}
                ' is RetailPriceValue. None of these recursive calls ask for CustomText, so the
                ' recursion stops after one level.
                Case CatalogItemInformationType.CustomText
                    Try
                        Dim CustomStringExecute As New List(Of String)
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.CatalogCode, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.BrandName, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.CatalogCodeAndBrandName, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MainBarcode, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MainOENumber, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Weight, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Identificators, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Name, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MultiplyOrderQuantity, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.QuantityInPackage, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MinMax, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.RetailPrice, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.UnitOfMeasureBasic, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.UnitOfMeasurePurchase, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.UnitOfMeasureSell, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Name2, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Name3, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.Description, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.SellAsSet, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.WeightValue, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.IdentificatorA, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.IdentificatorB, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.IdentificatorC, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MultiplyOrderQuantityValue, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.QuantityInPackageValue, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MinValue, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.MaxValue, ""))
                        CustomStringExecute.Add(GetInformation(CatalogItemInformationType.RetailPriceValue, ""))

                        ' An index above 27, malformed braces or a Nothing CustomString makes
                        ' String.Format throw, and the catch below turns that into an empty
                        ' string.
                        Return String.Format(CustomString, CustomStringExecute.ToArray)
                    Catch ex As Exception
                        Return ""
                    End Try
                ' The remaining cases return the matching property directly. Double and Boolean
                ' values are converted to String by Visual Basic's implicit conversion.
                Case CatalogItemInformationType.CatalogCode : Return CatalogCode
                Case CatalogItemInformationType.BrandName : Return BrandName
                Case CatalogItemInformationType.CatalogCodeAndBrandName : Return CatalogCodeAndBrandName
                Case CatalogItemInformationType.MainBarcode : Return MainBarcode
                Case CatalogItemInformationType.MainOENumber : Return MainOENumber
                Case CatalogItemInformationType.Weight : Return Weight
                Case CatalogItemInformationType.Identificators : Return Identificators
                Case CatalogItemInformationType.Name : Return Name
                Case CatalogItemInformationType.MultiplyOrderQuantity : Return MultiplyOrderQuantity
                Case CatalogItemInformationType.QuantityInPackage : Return QuantityInPackage
                Case CatalogItemInformationType.MinMax : Return MinMax
                Case CatalogItemInformationType.RetailPrice : Return RetailPrice
                Case CatalogItemInformationType.UnitOfMeasureBasic : Return UnitOfMeasureBasic
                Case CatalogItemInformationType.UnitOfMeasurePurchase : Return UnitOfMeasurePurchase
                Case CatalogItemInformationType.UnitOfMeasureSell : Return UnitOfMeasureSell
                Case CatalogItemInformationType.Name2 : Return Name2
                Case CatalogItemInformationType.Name3 : Return Name3
                Case CatalogItemInformationType.Description : Return Description
                ' This case returns the Boolean value itself converted to text, not the translated
                ' SellAsSetText.
                Case CatalogItemInformationType.SellAsSet : Return SellAsSet
                Case CatalogItemInformationType.WeightValue : Return WeightValue
                Case CatalogItemInformationType.IdentificatorA : Return IdentificatorA
                Case CatalogItemInformationType.IdentificatorB : Return IdentificatorB
                Case CatalogItemInformationType.IdentificatorC : Return IdentificatorC
                Case CatalogItemInformationType.MultiplyOrderQuantityValue : Return MultiplyOrderQuantityValue
                Case CatalogItemInformationType.QuantityInPackageValue : Return QuantityInPackageValue
                Case CatalogItemInformationType.MinValue : Return QuantityMinValue
                Case CatalogItemInformationType.MaxValue : Return QuantityMaxValue
                Case CatalogItemInformationType.RetailPriceValue : Return RetailPriceValue
                ' Any information type without its own case gives an empty string.
                Case Else : Return ""


            End Select
        End Function


#End Region

        '@################################################### Subs and Functions ######################################################
#Region " - Subs and Functions - "
#End Region

        '@###################################################### Properties ####################################################
#Region " - Properties  -"
        ''' <summary>
        ''' -1 means the item was not loaded. It stays -1 when Load gets an ID of zero or less, or
        ''' hits an error.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property CatalogCode As String = ""
        Public Property BrandName As String = ""
        Public Property MainOENumber As String = ""
        Public Property MainBarcode As String = ""
        Public Property WeightValue As Double = 0.00
        Public Property IdentificatorA As String = ""
        Public Property IdentificatorB As String = ""
        Public Property IdentificatorC As String = ""
        ''' <summary>
        ''' This and QuantityInPackageValue default to 0 on a new object, but Load makes them at
        ''' least 1 whenever it reads a row.
        ''' </summary>
        Public Property MultiplyOrderQuantityValue As Double = 0.00
        Public Property QuantityInPackageValue As Double = 0.00
        Public Property QuantityMinValue As Double = 0.00
        Public Property QuantityMaxValue As Double = 0.00
        Public Property UnitOfMeasureBasic As String = ""
        Public Property UnitOfMeasurePurchase As String = ""
        Public Property UnitOfMeasureSell As String = ""
        Public Property Name As String = ""
        Public Property Name2 As String = ""
        Public Property Name3 As String = ""
        Public Property Description As String = ""
        Public Property RetailPriceValue As Double = 0.00
        Public Property SellAsSet As Boolean = False
        ''' <summary>
        ''' Joined with a single space, so an empty BrandName leaves a trailing space.
        ''' </summary>
        Public ReadOnly Property CatalogCodeAndBrandName As String
            Get
                Return CatalogCode & " " & BrandName
            End Get
        End Property
        Public ReadOnly Property Weight As String
            Get
                ' Uses the current culture's default number format, so 1.5 shows as "1.5 kg" or
                ' "1,5 kg" depending on the culture.
                Return WeightValue.ToString & " kg"
            End Get
        End Property
        Public ReadOnly Property Identificators As String
            Get
                ' Shows each identifier, or "_" when it is empty, for example A="X1", B="" and
                ' C="Z" give "X1 / _ / Z".
                Return $"{If(IdentificatorA.Length > 0, IdentificatorA, "_")} / {If(IdentificatorB.Length > 0, IdentificatorB, "_")} / {If(IdentificatorC.Length > 0, IdentificatorC, "_")}"
            End Get
        End Property
        Public ReadOnly Property MultiplyOrderQuantity As String
            Get
                ' Always uses the basic unit, even though a purchase unit and a sell unit are also
                ' loaded.
                Return MultiplyOrderQuantityValue.ToString & " " & UnitOfMeasureBasic
            End Get
        End Property
        Public ReadOnly Property QuantityInPackage As String
            Get
                Return QuantityInPackageValue.ToString & " " & UnitOfMeasureBasic
            End Get
        End Property

        Public ReadOnly Property MinMax As String
            Get
                ' Both quantities use the basic unit, for example min 2, max 10 and unit "ks" give
                ' "2 ks / 10 ks".
                Return $"{QuantityMinValue.ToString} {UnitOfMeasureBasic} / {QuantityMaxValue.ToString} {UnitOfMeasureBasic}"
            End Get
        End Property

        Public ReadOnly Property SellAsSetText As String
            Get
                ' Yes/no text translated through the culture translation texts.
                Return If(SellAsSet, Texts.Yes.Translate, Texts.No.Translate)
            End Get
        End Property
        Public ReadOnly Property RetailPrice As String
            Get
                ' In the custom format, the spaces are literal characters and ".00" always forces
                ' two decimal places. The suffix is the Zkratka of the currency that the global
                ' currency configuration names as its system currency.
                Return RetailPriceValue.ToString("# ### ###.00") & " " & Culture.Currency.Info(Config.Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency).Zkratka
            End Get
        End Property

#End Region

    End Class
End Namespace
