' Reads and creates warehouse cards, the rows that tie one product to one warehouse, and works out
' how much of each card's stock is in store, reserved and free to use. A WhsCard instance only
' carries one card's values; all the behaviour sits in shared members, each running its own SQL
' command against SKLAD_Karty. GetID turns a product and warehouse pair into a card ID, and the
' balance members build on it and on the single-column readers. GetStockSubItemsInStock loads
' every card of a catalog item's sub-products in one warehouse and then spreads a group-level
' minimum or maximum over those cards. Errors are mostly logged and turned into -1, 0 or an empty
' list, so callers see no exception.
Option Strict On
Option Explicit On
Imports System.Reflection
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global.Products
Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Warehouse
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Namespace Catalogs.Products
Public Class WhsCard

#Region "   Constructor   "

    Public Sub New()
        ' IDs start at -1 to mark a card that has no database row or link yet, and the limits
        ' start at zero, which the stock split reads as "no limit set".
        ID = -1
        CatalogSubItemID = -1
        WarehouseID = -1
        SupplierID = -1
        ' Quantity starts as a new balance object, so code reading the card's balances does not
        ' need to create one first.
        Quantity = New ZustatekSkladoveKarty()
        MinimumQuantity = 0
        MaximumQuantity = 0
    End Sub

#End Region 'Constructor

#Region "   Properties   "

#Region "       Fields      "

#Region "          Declarations        "

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="ID" />
    ''' </summary>
    Private _ID As Integer 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="CatalogSubItemID" />
    ''' </summary>
    Private _CatalogSubItemID As Integer 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="WarehouseID" />
    ''' </summary>
    Private _WarehouseID As Integer 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="SupplierID" />
    ''' </summary>
    Private _SupplierID As Integer 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="Quantity" />
    ''' </summary>
    Private _Quantity As ZustatekSkladoveKarty 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="MinimumQuantity" />
    ''' </summary>
    Private _MinimumQuantity As Double 

    ''' <summary>
    '''      schovává skutečné hodnota pro <see cref="MaximumQuantity" />
    ''' </summary>
    Private _MaximumQuantity As Double 

#End Region 'Declarations

#End Region 'Fields

#Region "       Accessors   "

    ''' <summary>
    '''      Vrací ID záznamu karty
    ''' </summary>
    ''' <value>
    '''      Ukládá ID záznamu karty
    ''' </value>
    ''' <returns>Vrací: Integer</returns>
    Public Property ID As Integer
        Get
            Return _ID
        End Get
        Set
            _ID = Value
        End Set
    End Property

    ''' <summary>
    '''      Vrací ID záznamu katalog subpoložky
    ''' </summary>
    ''' <value>
    '''      Ukládá ID záznamu katalog subpoložky
    ''' </value>
    ''' <returns>Vrací: Integer</returns>
    Public Property CatalogSubItemID As Integer
        Get
            Return _CatalogSubItemID
        End Get
        Set
            _CatalogSubItemID = Value
        End Set
    End Property

    ''' <summary>
    '''      Vrací ID skladu
    ''' </summary>
    ''' <value>
    '''      Ukládá ID skladu
    ''' </value>
    ''' <returns>Vrací: Integer</returns>
    Public Property WarehouseID As Integer
        Get
            Return _WarehouseID
        End Get
        Set
            _WarehouseID = Value
        End Set
    End Property

    ''' <summary>
    '''      Vrací ID dodavatele
    ''' </summary>
    ''' <value>
    '''      Ukládá ID dodavatele
    ''' </value>
    ''' <returns>Vrací: Integer</returns>
    Public Property SupplierID As Integer
        Get
            Return _SupplierID
        End Get
        Set
            _SupplierID = Value
        End Set
    End Property

    ''' <summary>
    '''      Vraví množství kariet
    ''' </summary>
    ''' <value>
    '''      Ukládá množství kariet
    ''' </value>
    ''' <returns>Vrací: ZustatekSkladoveKarty</returns>
    Public Property Quantity As ZustatekSkladoveKarty
        Get
            Return _Quantity
        End Get
        Set
            _Quantity = Value
        End Set
    End Property

    ''' <summary>
    '''      Vrací minimální množství
    ''' </summary>
    ''' <value>
    '''      Uloží minimální množství
    ''' </value>
    ''' <returns>Vrací: Double</returns>
    Public Property MinimumQuantity As Double 
        Get
            Return _MinimumQuantity
        End Get
        Set
            _MinimumQuantity = Value
        End Set
    End Property

    ''' <summary>
    '''      Vrací maximální množství
    ''' </summary>
    ''' <value>
    '''      Uloží maximální množství
    ''' </value>
    ''' <returns>Vrací: Double</returns>
    Public Property MaximumQuantity As Double 
        Get
            Return _MaximumQuantity
        End Get
        Set
            _MaximumQuantity = Value
        End Set
    End Property

#End Region 'Accessors

#End Region 'Properties

#Region "   Methods     "

Public Shared Function GetID(IDProdukt As Integer, IDSklad As Integer, optional CreateIfNoExist As Boolean = False) As Integer
    ' Any ID below 1 returns -1 at once, without a database call, so 0 and negative IDs never
    ' reach the SQL text.
    If IDProdukt < 1 or IDSklad < 1 then Return -1
    Using cmd as new SQLCommand
        try
            ' With CreateIfNoExist the lookup and the optional insert go to the server as one
            ' batch, so a missing card is made and its ID returned in a single round trip.
            If CreateIfNoExist
                cmd.CommandTimeout = 2
                ' A new card's ID is the highest existing ID plus one, or 1 when the table is
                ' empty. Its minimum, maximum, received and issued quantities and its archive and
                ' delete flags start at 0. OUTPUT puts the new ID into @NewID, so both branches
                ' return the ID as the first column of a single row.
                cmd.CommandText = " 
	IF NOT EXISTS (SELECT ID FROM SKLAD_Karty WHERE ID_Produkt=" & IDProdukt & " AND ID_Sklad=" & IDSklad & ")  
		BEGIN 
			DECLARE @NewID TABLE (ID INT) 
			 
			INSERT INTO		SKLAD_Karty (ID, ID_Sklad, ID_Produkt, Minimum_MJ, Maximum_MJ, MJ_Prijem, MJ_Vydej, Is_Archived, Is_Deleted) 
			OUTPUT			inserted.ID 
			INTO			@NewID	 
			SELECT			isnull((SELECT Max(ID) FROM SKLAD_Karty),0) + 1, " & IDSklad & ", " & IDProdukt & ", 0, 0, 0, 0, 0, 0 
			 
			SELECT TOP 1 ID FROM @NewID 
		END 
	ELSE 
		BEGIN 
			SELECT ID FROM SKLAD_Karty WHERE ID_Produkt=" & IDProdukt & " AND ID_Sklad=" & IDSklad & "
		END 
	 "
                Dim SkladKarta As Integer = cmd.ExecuteScalar(10).ToString.ToInt32

                ' Any result that is not above zero ends as -1, the same value the method uses for
                ' bad input and errors.
                If SkladKarta > 0 Then
                    Return SkladKarta
                Else
                    Return -1
                End If
            Else
                ' This branch only reads and never creates a card, so a product with no card in
                ' the warehouse gives -1.
                cmd.CommandText = "SELECT		ID " &
                                  "from SKLAD_Karty " &
                                  "WHERE		ID_Produkt=" & IDProdukt & " AND " &
                                  "			ID_Sklad=" & IDSklad


                Dim SkladKarta As Integer = cmd.ExecuteScalar(10).ToString.ToInt32
                If SkladKarta > 0 Then
                    Return SkladKarta
                Else
                    Return -1
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and reported as -1, so callers cannot tell a failed query from a
            ' card that does not exist.
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            Return -1
        End Try
     
    End Using
End Function

''' <summary>
''' Vrací ID produktu skladové karty
''' </summary>
''' <param name="ID">ID skladové karty</param>
''' <returns>Integer</returns>
Public Shared ReadOnly Property IDProdukt(ID As Integer) As Integer
    Get
	Using cmd as New SQLCommand
        ' The query reads without waiting for locks, so the product ID can come from data that is
        ' not yet committed; -1 is passed to ScalarInt32 as the value to use when there is no
        ' result.
        cmd.CommandText = "SELECT ID_Produkt FROM SKLAD_Karty with (nolock) WHERE ID=" & ID
        Try
            Return cmd.ScalarInt32(-1)
        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            Return -1
        End Try
    End Using
    End Get
End Property

''' <summary>
''' Vrací ID skladu skladové karty
''' </summary>
''' <param name="ID">ID skladové karty</param>
''' <returns>Integer</returns>
Public Shared ReadOnly Property IDSklad(ID As Integer) As Integer
    Get
    ' This reader has no Try block, so a database error here reaches the caller, unlike the
    ' readers around it.
    Using cmd As New SQLCommand
        cmd.CommandText = "SELECT ID_Sklad FROM SKLAD_Karty with (nolock) WHERE ID=" & ID
        Return cmd.ScalarInt32(-1)       
    End Using
    End Get
End Property

Public Shared ReadOnly Property MJSkladem(ID As Integer) As Double
    Get
    Using cmd As New SQLCommand
        try
            
            ' The stock figure comes from the MJ_FIFO column; if the query fails the error is
            ' logged and 0 is returned.
            cmd.CommandText = "SELECT MJ_FIFO FROM SKLAD_Karty with (nolock) WHERE ID=" & ID
            return cmd.ScalarDouble()
        Catch ex As Exception
            Logger.LogEx(ex,methodBase.GetCurrentMethod)
            Return 0.0
        End Try
    End Using
    End Get
End Property

Public Shared ReadOnly Property MJRezervace(IDSkladKarta As Integer) As Double
    Get
	Try
	Using cmd as New SQLCommand
        ' ISNULL turns a missing reservation into 0, so a card that has never been reserved counts
        ' as 0 reserved. An unknown card ID still goes through ScalarDouble.
        cmd.CommandText = "
	SELECT		isnull(MJ_Rezervace,0.0) as MJ_Rezervace 
	FROM		SKLAD_Karty			with (nolock) 
	WHERE		ID=" & IDSkladKarta & "  
               "         
          
            Return cmd.ScalarDouble()
	End Using
	Catch ex As Exception
		Logger.LogEx(ex,methodBase.GetCurrentMethod)
    return 0.0
	End Try
    End Get
End Property

Public Shared ReadOnly Property MJZustatek(ID As Integer) As ZustatekSkladoveKarty
    Get
	Dim IDProd as Integer = WhsCard.IDProdukt(ID)
	
    ' Each part is read by its own query, so the stock and the reservation may come from different
    ' moments. Available stock is stock minus reserved, e.g. 12 in stock and 5 reserved give 7
    ' available.
    MJZustatek.MJSkladem = MJSkladem(ID)
    MJZustatek.MJRezervace = MJRezervace(ID)
	MJZustatek.MJDispozice = MJZustatek.MJSkladem - MJZustatek.MJRezervace 
	
    End Get
End Property

Public Shared ReadOnly Property MJZustatek(IDProdukt As Integer, IDSklad As Integer) As ZustatekSkladoveKarty
    Get
	' GetID is called without creating a card, so reading a balance never adds a row.
	Dim ID as Integer = GetID(IDProdukt, IDSklad)
	
	
	If ID > 0 Then
		MJZustatek.MJSkladem = MJSkladem(ID)
		MJZustatek.MJRezervace = MJRezervace(ID)
		MJZustatek.MJDispozice = MJZustatek.MJSkladem - MJZustatek.MJRezervace 
		
	Else
		' With no card for the pair, all three figures are set to zero rather than reporting an
		' error.
		MJZustatek.MJSkladem = 0 
		MJZustatek.MJRezervace = 0
		MJZustatek.MJDispozice = 0  
	End If
	
    End Get
End Property

''' <summary>
'''      Vytvoří kopie umístění skladové karty do nové skladové karty
''' </summary>
''' <param name="IDSkladKarta">ID stávající skladové    karty</param>
''' <param name="IDSkladKartaNova">ID nové skladové karty</param>
''' <param name="LocationSystem">Umístěný systém</param>
''' <param name="LocationLevel">Úroveň umísťování</param>
Public Shared Sub CopyLocations(IDSkladKarta As Integer, IDSkladKartaNova As Integer, Optional LocationSystem As WhsLocationSystem? = Nothing, Optional LocationLevel As WhsLocationLevel? = Nothing)
	Try
        'PŘIDÁNÍ ÚROVNĚ UMÍSTĚNÍ ZBOŽÍ DO NOVÉ SKL. KARTY
        If Not LocationSystem.HasValue Or Not LocationLevel.HasValue Then
            'Nutnost získat aktuální sklad karty z důvodu načtení aktuálního nastavení
            Dim iSklad As Integer = IDSklad(IDSkladKarta)
            'Získání nastavení z configu, pokud bylo nastaveno
            If Not LocationSystem.HasValue Then LocationSystem = Configuration(Of Config.Global.Products.General).O().LocationSystem(iSklad)
            If Not LocationLevel.HasValue Then LocationLevel = Configuration(Of Config.Global.Products.General).O.LocationLevel(iSklad)
        End If
                       
        ' Locations are copied only at product level, by the simple or the extended supplier
        ' location class. Group level and the dynamic system copy nothing.
        Select Case LocationSystem
            'UMÍSŤOVÁNÍ NETEKUTÝCH ZÁSOB
            Case WhsLocationSystem.Simple
                Select Case LocationLevel
                    Case WhsLocationLevel.OnProduct
                        SimpleSupplierLocation.CopyLocations(IDSkladKarta, IDSkladKartaNova)
                    Case WhsLocationLevel.OnGroup
                    'není možné
                End Select
            'TRVALÉ UMÍSŤOVÁNÍ
            Case WhsLocationSystem.Extended
                Select Case LocationLevel
                    Case WhsLocationLevel.OnProduct
                        ExtendedSupplierLocation.CopyLocations(IDSkladKarta, IDSkladKartaNova)
                    Case WhsLocationLevel.OnGroup
                    'není možné
                End Select
            Case WhsLocationSystem.Dynamic
        End Select
    Catch ex As Exception
        ' Errors are logged and swallowed, so the caller gets no sign that the copy failed.
        Logger.LogEx(ex, MethodBase.GetCurrentMethod)
    End Try
End Sub

Public Shared Function GetStockSubItemsInStock(IDProdukt As Integer, IDSklad As Integer, Limitation As AutoSplitter.StockLimitations) As List(Of WhsCard)
    Dim StockSubItemsList As New List(Of WhsCard)
    Dim CatalogItemID As Integer

    Try
        CatalogItemID = CatalogItemProduct.IDCatalogItem(IDProdukt)

        ' ValueLimit stays 0 for any other limitation, so the spreading loop below ends at once
        ' and the result is every sub-product card whose stock minus reservations is above zero.
        Dim ValueLimit As Double = 0

        Select Case limitation
            Case AutoSplitter.StockLimitations.LargerThanMinimum
                ' The limit is the group's minimum or maximum for the catalog item in this
                ' warehouse, and the loops below spread it over the sub-product cards.
                ValueLimit = WhsCardGroup.Minimum(CatalogItemID, IDSklad)
            Case AutoSplitter.StockLimitations.LargerThanMaximum
                ValueLimit = WhsCardGroup.Maximum(CatalogItemID, IDSklad)
        End Select

        Dim q As New Query
        q.Append("	SELECT		SKLAD_Karty.ID																ID, ")
        q.Append("				SKLAD_Karty.ID_Produkt														CatalogSubItemID, ")
        q.Append("				SKLAD_Karty.ID_Sklad														WarehouseID, ")
        q.Append("				SKLAD_Produkty.ID_Dodavatel													SupplierID, ")
        q.Append("				isnull(SKLAD_Karty.MJ_Fifo, 0)												QuantityInStock, ")
        q.Append("				isnull(SKLAD_Karty.MJ_Rezervace, 0)											QuantityReserved,  ")
        q.Append("				isnull(SKLAD_Karty.Minimum_MJ, 0)											MinimumQuantity, ")
        q.Append("				isnull(SKLAD_Karty.Maximum_MJ, 0)											MaximumQuantity ")
        q.Append("	FROM		SKLAD_Produkty			with (nolock) ")
        q.Append("	JOIN		SKLAD_Karty				with (nolock)	ON	SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID  ")
        q.Append("														AND SKLAD_Karty.ID_Sklad = " & IDSklad & " ")
        ' Level 2 rows whose parent is the catalog item are its sub-products; the join keeps only
        ' those that have a card in the given warehouse.
        q.Append("	WHERE		SKLAD_Produkty.ID_Level = 2 ")
        q.Append("			AND	SKLAD_Produkty.ID_Parent = " & CatalogItemID & " ")

        Using cmd As New SQLCommand
            cmd.CommandText = q.Text

            While cmd.Read
                Dim SkladKarta As New WhsCard
                SkladKarta.ID = cmd.ReadInt32("ID")
                SkladKarta.CatalogSubItemID = cmd.ReadInt32("CatalogSubItemID")
                SkladKarta.WarehouseID = cmd.ReadInt32("WarehouseID")
                SkladKarta.SupplierID = cmd.ReadInt32("SupplierID")
                SkladKarta.MinimumQuantity = cmd.ReadDouble("MinimumQuantity")
                SkladKarta.MaximumQuantity = cmd.ReadDouble("MaximumQuantity")

                Dim MJ As New ZustatekSkladoveKarty

                MJ.MJSkladem = cmd.ReadDouble("QuantityInStock")
                MJ.MJRezervace = cmd.ReadDouble("QuantityReserved")
                MJ.MJDispozice = MJ.MJSkladem - MJ.MJRezervace

                ' A card's own positive limit is taken off its free quantity and also off the
                ' group limit, so the part of the group limit it covers is not counted twice.
                ' Limits of 0 or less leave both values unchanged.
                Select Case limitation
                    Case AutoSplitter.StockLimitations.LargerThanMinimum
                        If SkladKarta.MinimumQuantity > 0 Then
                            MJ.MJDispozice -= SkladKarta.MinimumQuantity
                            ValueLimit -= SkladKarta.MinimumQuantity
                        End If
                    Case AutoSplitter.StockLimitations.LargerThanMaximum
                        If SkladKarta.MaximumQuantity > 0 Then
                            MJ.MJDispozice -= SkladKarta.MaximumQuantity
                            ValueLimit -= SkladKarta.MaximumQuantity
                        End If
                End Select

                SkladKarta.Quantity = MJ
                StockSubItemsList.Add(SkladKarta)
            End While
        End Using

        ' Cards are visited in the order their rows were read, and each one gives up as much of
        ' the remaining group limit as its free quantity allows. Example: a group minimum of 10.
        ' Card A has 8 in stock, 1 reserved and a minimum of 2, so it is left with 5 free and the
        ' limit drops to 8. Card B has 6 in stock with no minimum, so it has 6 free. A then gives
        ' its 5 (0 left, limit 3) and B gives 3 (3 left, limit 0).
        For Each SkladKarta As WhsCard In StockSubItemsList
            If ValueLimit <= 0 Then
                Exit For
            End If

            Dim AvailableQuantity As Double = Math.Min(ValueLimit, SkladKarta.Quantity.MJDispozice)
            ' A new balance object is built rather than the old one changed; stock and reservation
            ' are copied over and only the free quantity is reduced.
            Dim MJ As New ZustatekSkladoveKarty

            MJ.MJSkladem = SkladKarta.Quantity.MJSkladem
            MJ.MJRezervace = SkladKarta.Quantity.MJRezervace
            MJ.MJDispozice = SkladKarta.Quantity.MJDispozice - AvailableQuantity

            SkladKarta.Quantity = MJ
            ValueLimit -= AvailableQuantity
        Next

        Dim returnList As New List(Of WhsCard)
        For Each SkladKarta As WhsCard In StockSubItemsList
            ' Only cards with free quantity above zero are returned; in the example that is card B
            ' with 3.
            If SkladKarta.Quantity.MJDispozice > 0 Then returnList.Add(SkladKarta)
        Next

        Return returnList
    Catch ex As Exception
        Logger.LogEx(ex, MethodBase.GetCurrentMethod)
    End Try

    ' This line is reached only after an error has been logged, so a failure looks the same to the
    ' caller as having no free stock.
    Return New List(Of WhsCard)
End Function

#End Region 'Methods

End Class
End Namespace
