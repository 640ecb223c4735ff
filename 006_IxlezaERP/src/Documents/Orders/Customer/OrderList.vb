' Loads a batch of customer orders by ID in one query. Each requested ID first gets an empty
' Order, then a single SQL read fills in the number, branch, transport, partner and delivery
' address. After that read, items are loaded through OrderItemList when Options asks for them.
' GetAmounts then fills totals, using the subcustomer price-detail type when the price level is
' Subcustomer and the plain customer-order type otherwise. Options comes from the constructor and
' steers both follow-up steps. Any exception is logged and swallowed, so callers get whatever had
' been filled before the failure.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Errors

Namespace Documents.Orders.Customer
    ''' <summary>
    ''' Binds the generic order list to customer orders, their load parameters, customer order
    ''' amounts and order items. The keyed storage used below (TryAdd, ContainsKey, the indexer,
    ''' Keys) is inherited.
    ''' </summary>
    Public Class OrderList : Inherits Orders.OrderList(Of Order, Order.LoadParams, CustomerOrderAmount, OrderItem)

#Region "Construct"
        ''' <summary>
        ''' Uses a default Order.LoadParams, so whether items are loaded and how amounts are priced
        ''' rest on that type's defaults.
        ''' </summary>
        Public Sub New(IDs As List(Of Integer))
            MyBase.New()
            Me.IDs = IDs
            Options = New Order.LoadParams
        End Sub
        ''' <summary>
        ''' Lets the caller choose whether items are loaded and with which item parameters, plus
        ''' which price level and temporary-payment setting drive the amounts.
        ''' </summary>
        Public Sub New(IDs As List(Of Integer), p As Order.LoadParams)
            MyBase.New()
            Me.IDs = IDs
            Options = p
        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' Kazdy jeden objekt objednavky, pokud existuje zkopiruje ho do vysledku
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            ' Everything below runs inside one Try, so a failure in the header read is logged and
            ' the items and amounts steps are skipped.
            Try

                ' Seeds one Order per requested ID before querying, so every row read has a
                ' target. IDs absent from OBJEDNAVKY still appear in the result with only what New
                ' Order(ID) set.
                For Each ID In IDs
                    TryAdd(ID, New Order(ID))
                Next

                Using com As New SQLCommand
                    'davky
                    Dim inTable As String = com.Bulk.Add1ColumnTable("IDs", "ID", IDs)
                    ' The IDs go to the server as a one-column table, and its returned name is
                    ' used as the FROM source. Joining OBJEDNAVKY to it limits the read to the
                    ' requested orders.
                    Dim q As New Query
                    q.Append("	SELECT		OBJEDNAVKY.ID																									ID, ")			' Internal ID
                    q.Append("				OBJEDNAVKY.Cislo_Objednavky																						Number, ")
                    q.Append("				OBJEDNAVKY.ID_Stredisko																							SystemBranchID, ") 'ID pobocky systemu
                    q.Append("				OBJEDNAVKY.ID_Doprava																							TransportID, ")	' ID zpusobu dopravy

                    ' Each main-address column takes the joined partner address value and falls
                    ' back to the order's own ODB column when that value is NULL. For example, a
                    ' NULL MainAddress.City returns OBJEDNAVKY.Adresa_ODB_Mesto.
                    q.Append("				isnull(MainAddress.TaxID, OBJEDNAVKY.Adresa_ODB_ICO)											MainAddressTaxID, ")
                    q.Append("				isnull(MainAddress.VatID, OBJEDNAVKY.Adresa_ODB_DIC)											MainAddressVatID, ")
                    q.Append("				isnull(MainAddress.VatID2, OBJEDNAVKY.Adresa_ODB_ICDPH)											MainAddressVatID2, ")
                    ' The VAT payer flag has no column on the order, so its fallback is a subquery
                    ' on SYSTEM_Kontakty by the order's ID_Kontakt. Country falls back the same
                    ' way further down.
                    q.Append("				isnull(MainAddress.VATPayer, (SELECT PlatceDPH FROM SYSTEM_Kontakty with (nolock) WHERE ID=OBJEDNAVKY.ID_Kontakt)) as MainAddressVatPayer, ")
                    q.Append("				isnull(MainAddress.Name, OBJEDNAVKY.Adresa_ODB_Nazev)											MainAddressName, ")
                    q.Append("				isnull(MainAddress.Street, OBJEDNAVKY.Adresa_ODB_Ulice)											MainAddressStreet, ")
                    ' Street2 and Note have no order-level fallback and come back as empty strings
                    ' instead of NULL, and the coordinates default to 0.
                    q.Append("				isnull(MainAddress.Street2, '')																	MainAddressStreet2, ")
                    q.Append("				isnull(MainAddress.City, OBJEDNAVKY.Adresa_ODB_Mesto)											MainAddressCity, ")
                    q.Append("				isnull(MainAddress.District, OBJEDNAVKY.Adresa_ODB_Okres)										MainAddressDistrict, ")
                    q.Append("				isnull(MainAddress.Region, OBJEDNAVKY.Adresa_ODB_Kraj)											MainAddressRegion, ")
                    q.Append("				isnull(MainAddress.PostCode, OBJEDNAVKY.Adresa_ODB_PSC)											MainAddressPostal, ")
                    q.Append("				isnull(MainAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=OBJEDNAVKY.ID_Kontakt))  as MainAddressCountry, ")
                    q.Append("				isnull(MainAddress.Phone, OBJEDNAVKY.ODB_Telefon)												MainAddressPhone, ")
                    q.Append("				isnull(MainAddress.Mobil, OBJEDNAVKY.ODB_Mobil)													MainAddressMobil, ")
                    q.Append("				isnull(MainAddress.Email, OBJEDNAVKY.ODB_Email)													MainAddressEmail, ")
                    q.Append("				isnull(MainAddress.Web, OBJEDNAVKY.ODB_Www)														MainAddressWeb, ")
                    q.Append("				isnull(MainAddress.Note, '')																	MainAddressNote, ")
                    q.Append("				isnull(MainAddress.CoordinatesLongitude, 0)														MainAddressCooLong, ")
                    q.Append("				isnull(MainAddress.CoordinatesLatitude, 0)														MainAddressCooLat, ")

                    ' Delivery fields mirror the main address but fall back to the order's PRJ
                    ' columns, and country is looked up through ID_Prijemce rather than
                    ' ID_Kontakt.
                    q.Append("				isnull(DeliveryAddress.Name, OBJEDNAVKY.Adresa_PRJ_Nazev)										DeliveryAddressName, ")
                    q.Append("				isnull(DeliveryAddress.Street, OBJEDNAVKY.Adresa_PRJ_Ulice)										DeliveryAddressStreet, ")
                    q.Append("				isnull(DeliveryAddress.Street2, '')																DeliveryAddressStreet2, ")
                    q.Append("				isnull(DeliveryAddress.City, OBJEDNAVKY.Adresa_PRJ_Mesto)										DeliveryAddressCity, ")
                    q.Append("				isnull(DeliveryAddress.District, OBJEDNAVKY.Adresa_PRJ_Okres)									DeliveryAddressDistrict, ")
                    q.Append("				isnull(DeliveryAddress.Region, OBJEDNAVKY.Adresa_PRJ_Kraj)										DeliveryAddressRegion, ")
                    q.Append("				isnull(DeliveryAddress.PostCode, OBJEDNAVKY.Adresa_PRJ_PSC)										DeliveryAddressPostal, ")
                    q.Append("				isnull(DeliveryAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=OBJEDNAVKY.ID_Prijemce))  as DeliveryAddressCountry, ")
                    q.Append("				isnull(DeliveryAddress.Phone, OBJEDNAVKY.PRJ_Telefon)											DeliveryAddressPhone, ")
                    q.Append("				isnull(DeliveryAddress.Mobil, OBJEDNAVKY.PRJ_Mobil)												DeliveryAddressMobil, ")
                    q.Append("				isnull(DeliveryAddress.Email, OBJEDNAVKY.PRJ_Email)												DeliveryAddressEmail, ")
                    q.Append("				isnull(DeliveryAddress.Web, OBJEDNAVKY.PRJ_Www)													DeliveryAddressWeb, ")
                    q.Append("				isnull(DeliveryAddress.Note, '')																DeliveryAddressNote, ")
                    q.Append("				isnull(DeliveryAddress.CoordinatesLongitude, 0)													DeliveryAddressCooLong, ")
                    q.Append("				isnull(DeliveryAddress.CoordinatesLatitude, 0)													DeliveryAddressCooLat, ")
                    ' This constant trailing column lets every preceding Append end with a comma.
                    q.Append("				0 as EndOfQuery ")
                    q.Append($"	FROM		{inTable}")
                    q.Append($"	JOIN		OBJEDNAVKY																						With (nolock)	ON	OBJEDNAVKY.ID = {inTable}.ID ")
                    q.Append("	LEFT JOIN	PARTNER_Addresses				MainAddress														With (nolock)	ON	MainAddress.ID = -1 ")
                    q.Append("	LEFT JOIN	PARTNER_Addresses				DeliveryAddress													With (nolock)	ON	DeliveryAddress.ID = -1 ")
                    com.CommandText = q.Text
                    Do While com.Read
                        ' Internal ID
                        Dim ID As Integer = com.ReadInt32("ID", -1)
                        ' A NULL ID reads as -1 and fails the > 0 test. Rows whose ID is not among
                        ' the seeded keys are also skipped, so only pre-created orders are filled.
                        If ID > 0 AndAlso ContainsKey(ID) Then
                            With Me(ID)

                                ' Document Number
                                .Number = com.ReadString("Number")
                                ' A NULL branch or transport becomes -1.
                                .SystemBranchID = com.ReadInt32("SystemBranchID", -1)
                                .TransportID = com.ReadInt32("TransportID", -1)

                                ' Partner
                                .Partner.CompanyName = com.ReadString("MainAddressName")
                                ' Partner name and identifiers come from the MainAddress columns,
                                ' which the query has already resolved against the order
                                ' fallbacks.
                                .Partner.CompanyTaxID = com.ReadString("MainAddressTaxID")
                                .Partner.CompanyVatID = com.ReadString("MainAddressVatID")
                                .Partner.CompanyVatID2 = com.ReadString("MainAddressVatID2")
                                .Partner.VATPayer = com.ReadBoolean("MainAddressVatPayer")

                                ' Partner - Address
                                .Partner.Address.Street = com.ReadString("MainAddressStreet")
                                .Partner.Address.Street2 = com.ReadString("MainAddressStreet2")
                                .Partner.Address.City = com.ReadString("MainAddressCity")
                                .Partner.Address.District = com.ReadString("MainAddressDistrict")
                                .Partner.Address.Region = com.ReadString("MainAddressRegion")
                                .Partner.Address.PostalCode = com.ReadString("MainAddressPostal")
                                ' Country is read as a Countries enum value from the column, and
                                ' ReadEnum decides how a NULL or unmatched value maps.
                                .Partner.Address.Country = com.ReadEnum(Of Ixleza.ElvaLia.Culture.Countries)("MainAddressCountry")
                                .Partner.Address.Phone = com.ReadString("MainAddressPhone")
                                .Partner.Address.Mobil = com.ReadString("MainAddressMobil")
                                .Partner.Address.Email = com.ReadString("MainAddressEmail")
                                .Partner.Address.Web = com.ReadString("MainAddressWeb")
                                .Partner.Address.Note = com.ReadString("MainAddressNote")
                                ' The address is marked valid once every field is assigned from
                                ' the row, even when some values came back empty.
                                .Partner.Address.IsValid = True

                                ' Delivery Address
                                .DeliveryAddress.Street = com.ReadString("DeliveryAddressStreet")
                                .DeliveryAddress.Street2 = com.ReadString("DeliveryAddressStreet2")
                                .DeliveryAddress.City = com.ReadString("DeliveryAddressCity")
                                .DeliveryAddress.District = com.ReadString("DeliveryAddressDistrict")
                                .DeliveryAddress.Region = com.ReadString("DeliveryAddressRegion")
                                .DeliveryAddress.PostalCode = com.ReadString("DeliveryAddressPostal")
                                .DeliveryAddress.Country = com.ReadEnum(Of Ixleza.ElvaLia.Culture.Countries)("DeliveryAddressCountry")
                                .DeliveryAddress.Phone = com.ReadString("DeliveryAddressPhone")
                                .DeliveryAddress.Mobil = com.ReadString("DeliveryAddressMobil")
                                .DeliveryAddress.Email = com.ReadString("DeliveryAddressEmail")
                                .DeliveryAddress.Web = com.ReadString("DeliveryAddressWeb")
                                .DeliveryAddress.Note = com.ReadString("DeliveryAddressNote")
                                ' Set the same way as the partner address, regardless of which
                                ' delivery fields were empty.
                                .DeliveryAddress.IsValid = True
                            End With

                        End If
                    Loop
                End Using

                ' nactu polozky
                If Options.IncludeItems Then GetItems()
                ' nactu soucty
                GetAmounts(If(Options.PriceLevel = PriceLevels.Subcustomer, PriceDetailItemType.CustomerOrderSubcustomer, PriceDetailItemType.CustomerOrder), Options.PaymentIncludeTemporary)
            Catch ex As Exception
                ' Logging replaces rethrowing here, so the caller gets no signal from this method
                ' that the list is incomplete.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Nacte vsechny polozky k vybranym objednavkam
        ''' </summary>
        Private Sub GetItems()
            Try
                ' Item IDs are fetched for every key in the list, including seeded orders the
                ' header query did not find.
                Dim itemIDs As List(Of Integer) = OrderItem.GetIDsByOrderIDs(Me.Keys.ToList)
                ' Items are loaded as one batch with the item parameters from Options. Each is
                ' then attached to its order by its own OrderID, which is used as a key into this
                ' list.
                Dim itemList As New OrderItemList(itemIDs, Options.ItemsParams)
                itemList.Process()
                For Each item As OrderItem In itemList.Values
                    Me(item.OrderID).Items.Add(item)
                Next
            Catch ex As Exception
                ' This Try is separate from the one in ProcessInternal, so items attached before a
                ' failure stay and the amounts are still computed afterwards.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
#End Region
    End Class
End Namespace
