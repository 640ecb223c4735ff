' Models a catalogue product and gathers shared database helpers that read and write rows of
' SKLAD_Produkty. An instance holds a purchase price, deposit and cashback lists, and stock
' quantities kept in two sorted lists. Its quantity totals feed SortKey, which ranks items by
' where stock is available, then by purchase price, then by ID. Shared members work directly on a
' product ID: Info loads a full item through CatalogList using the session's IDStredisko and
' IDSklad, and the other members run single SQL statements. GetID finds, and can optionally
' create, the level-2 row for a pair of group and supplier.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports Ixleza.Core
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products
    ''' <summary>
    ''' The ExpandableObjectConverter lets a property grid unfold the nested members, such as
    ''' Ecommerce, instead of showing them as one text value.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemProduct
        Inherits CatalogItemBase
        ''' <summary>
        ''' Every collection and string starts non-null, so the totals and SortKey can run on a new
        ''' item without null checks. IDSupplier starts at -1, the same "no supplier" value that
        ''' IDDodavatel returns.
        ''' </summary>
        Sub New(ID As Integer)
            MyBase.New(ID)
            PurchasePrice = 0
            ' The read-only list properties are assigned through their backing fields here.
            ' Callers can change the list contents but cannot replace the lists.
            _Deposits = New List(Of CatalogItemDeposit)
            _Cashbacks = New List(Of CatalogItemCashback)
            _AvailabilityInternal = New SortedList(Of Integer, CatalogItemAvailabilityInternal)
            _AvailabilitySupplier = New SortedList(Of Integer, CatalogItemAvailabilitySupplier)
            IDSupplier = -1
            SupplierShort = ""
            SupplierCode = ""
            ReturnNote = ""
            Ecommerce = New CatalogItemProductEcommerce()
        End Sub

        Public Overrides ReadOnly Property Type() As CatalogItemTypes
            Get
                Return CatalogItemTypes.SubItem
            End Get
        End Property

        Public Property PurchasePrice As Double

        Public ReadOnly Property Deposits As List(Of CatalogItemDeposit)

        ''' <summary>
        ''' Sums the foreign customer price of each deposit. An empty list gives 0.
        ''' </summary>
        Public ReadOnly Property DepositsTotalCustomerForeignPrice As Double
            Get
                Dim sum As Double = 0
                For Each deposit In Deposits
                    sum += deposit.Price.CustomerPriceForeign
                Next
                Return sum
            End Get
        End Property

        Public ReadOnly Property Cashbacks As List(Of CatalogItemCashback)

        ''' <summary>
        ''' Sums Price1 of each cashback. With no cashbacks the total is 0.
        ''' </summary>
        Public ReadOnly Property CashbacksTotalPrice As Double
            Get
                Dim sum As Double = 0
                For Each cashback In Cashbacks
                    sum += cashback.Price1
                Next
                Return sum
            End Get
        End Property

        ''' <summary>
        ''' Kljuc je IDSklad, value = quantity v internim skladu
        ''' </summary>
        Public ReadOnly Property AvailabilityInternal As SortedList(Of Integer, CatalogItemAvailabilityInternal)

        ''' <summary>
        ''' Kljuc je IDReservation, value = quantity u dodavatela
        ''' </summary>
        Public ReadOnly Property AvailabilitySupplier As SortedList(Of Integer, CatalogItemAvailabilitySupplier)

        Public Property IDSupplier As Integer
        Public Property SupplierShort As String
        Public Property SupplierCode As String

        Public Property ReturnNote As String

        ''' <summary>
        ''' Builds a fixed-layout string so that plain string comparison orders products. Three
        ''' flags come first, where 0 means the quantity is above zero and 1 means it is not, so
        ''' stocked items come before unstocked ones. The price is padded to 12 characters and the
        ''' ID to 15, so that text order matches numeric order. Example: main 5, other 0, supplier
        ''' 3, price 12.5, ID 42 gives "SORT_0_1_0_000000012.501_000000000000042".
        ''' </summary>
        ReadOnly Property SortKey As String
            Get
                Dim key As String = "SORT_"
                key &= If((QtyAvailableMain) > 0, 0, 1) & "_"
                key &= If((QtyAvailableOther) > 0, 0, 1) & "_"
                key &= If((QtyAvailableSupplier) > 0, 0, 1) & "_"
                ' The "#0.00" format uses the current culture's decimal separator. No underscore
                ' follows the price; the constant 1 and its underscore come after it.
                key &= PurchasePrice.ToString("#0.00").PadLeft(12, "0"c)
                key &= 1 & "_"
                key &= ID.ToString().PadLeft(15, "0"c)
                Return key
            End Get
        End Property

        ''' <summary>
        ''' Adds up only the entries whose configuration is marked IsMain. QtyAvailableOther takes
        ''' the complement, so together the two cover every internal entry exactly once.
        ''' </summary>
        Public ReadOnly Property QtyAvailableMain As Double
            Get
                Dim ret As Double = 0
                For Each avi As CatalogItemAvailabilityInternal In AvailabilityInternal.Values
                    If avi.Configuration.IsMain Then ret += avi.Qty
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property QtyAvailableOther As Double
            Get
                Dim ret As Double = 0
                For Each avi As CatalogItemAvailabilityInternal In AvailabilityInternal.Values
                    If Not avi.Configuration.IsMain Then ret += avi.Qty
                Next
                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Sums every supplier entry with no filtering. The result is 0 when the list is empty.
        ''' </summary>
        Public ReadOnly Property QtyAvailableSupplier As Double
            Get
                Dim ret As Double = 0
                For Each avs As CatalogItemAvailabilitySupplier In AvailabilitySupplier.Values
                    ret += avs.Qty
                Next
                Return ret
            End Get

        End Property

        Public Property Ecommerce As CatalogItemProductEcommerce

        ''' <summary>
        ''' Vraci katalogovou polozku
        ''' </summary>
        ''' <param name="ID">ID katalogove polozky</param>
        ''' <returns>CatalogItem na vraceni</returns>
        Public Shared ReadOnly Property Info(ID As Integer) As CatalogItemProduct
            Get
                ' CatalogList takes a list of IDs, so the single ID is wrapped in a list to load
                ' the item through the normal catalogue path.
                Dim ids As New List(Of Integer) From {
                    ID
                }
                Using List As New CatalogList(CatalogListTypes.Products, ArticleListPurpose.Standard, ids, Session.Info.IDStredisko, Session.Info.IDSklad, -1, -1, CatalogListPresets.None)
                    List.Process()
                    ' Never returns Nothing: if the list did not load the ID, the caller gets a
                    ' fresh item with constructor defaults. DirectCast throws if the loaded item
                    ' is not a CatalogItemProduct.
                    If List.ContainsKey(ID) Then Return DirectCast(List.Item(ID), CatalogItemProduct)
                    Return New CatalogItemProduct(ID)
                End Using
            End Get
        End Property

        Public Shared ReadOnly Property IDCatalogItem(IDProdukt As Integer) As Integer
            Get
                Try
                    ' A row whose ID_Level is 1 or null maps to its own ID, and any other level
                    ' maps to ID_Parent. This gives the group that a level-2 product belongs to.
                    Using comm As New SQLCommand("SELECT CASE WHEN isnull(ID_Level,1)=1 THEN ID ELSE ID_Parent END as IDSkupiny FROM SKLAD_Produkty with (nolock) WHERE ID=" & IDProdukt)
                        Return (comm.ExecuteScalar.ToString.ToInt32)
                    End Using
                Catch ex As Exception
                    ' Any failure is logged and -1 is returned instead of being thrown.
                    Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The getter falls back to 0 on any error, so a read failure looks the same as a zero
        ''' purchase price.
        ''' </summary>
        Public Shared Property NakupniCena(IDProdukt As Integer) As Double
            Get
                Try
                    Using comm As New SQLCommand
                        comm.CommandText = "SELECT Cena_Nakupni FROM SKLAD_Produkty with (nolock) WHERE ID=" & IDProdukt
                        Return comm.ScalarDouble
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return 0
                End Try
            End Get
            Set(value As Double)
                Try
                    Using comm As New SQLCommand
                        ' AddParameter's returned text is placed into the statement, and the value
                        ' is sent as a Decimal parameter. Errors are logged and swallowed, so the
                        ' caller gets no sign that the update failed.
                        comm.CommandText = "UPDATE SKLAD_Produkty SET Cena_Nakupni=" & comm.AddParameter("@CenaNakupni", SqlDbType.Decimal, value) & " WHERE ID=" & IDProdukt
                        comm.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                End Try
            End Set
        End Property

        Public Shared ReadOnly Property IDDodavatel(IDProdukt As Integer) As Integer
            Get
                Using comm As New SQLCommand
                    comm.CommandText = "SELECT ID_Dodavatel FROM SKLAD_Produkty with (nolock) WHERE ID=" & IDProdukt
                    ' ScalarInt32 is given -1 as its fallback. The code then maps a stored 0 to -1
                    ' as well, so callers see one "no supplier" value. This getter has no Try
                    ' block, so exceptions reach the caller.
                    Dim IDD = comm.ScalarInt32(-1)
                    If IDD = 0 Then
                        Return -1
                    Else
                        Return IDD
                    End If
                End Using
            End Get
        End Property

        Public Shared Function GetID(IDSkupina As Integer, IDDodavatel As Integer, Create As Boolean) As Integer
            ' A group ID below 1 returns -1 without touching the database.
            If IDSkupina < 1 Then Return -1
            Using comm As New SQLCommand
                Try
                    If Create = True Then
                        Dim cc As Integer = Config.Global.Products.General.O.CreateProductCharCount
                        Dim prefix As String = Config.Global.Products.General.O.CreateProductPrefix

                        comm.CommandTimeout = 5
                        ' One batch runs inside a transaction with XACT_ABORT on, so any error
                        ' rolls back the whole batch. UPDLOCK and HOLDLOCK on the Max(ID) read
                        ' make concurrent creators wait, so two callers cannot take the same next
                        ' ID. A row is inserted only when no level-2 row exists for this group and
                        ' supplier. The final SELECT returns the existing row or the new one.
                        ' Example of the code built: cc 5, prefix "P", ID 42 gives Kod_Zbozi
                        ' "P00042".
                        comm.CommandText = "SET XACT_ABORT ON ; BEGIN TRAN ; DECLARE @ID int ; " &
                        "SET @ID = isnull((SELECT Max(ID) FROM SKLAD_Produkty WITH (UPDLOCK, HOLDLOCK)),0)  + 1 " &
                        "IF NOT EXISTS (SELECT isnull(ID,-1) from SKLAD_Produkty WHERE ID_Level=2 AND ID_Parent=" & IDSkupina & " AND ID_Dodavatel=" & IDDodavatel & ") " &
                        "BEGIN " &
                        vbTab & vbTab & "INSERT INTO SKLAD_Produkty (ID) SELECT @ID " &
                        vbTab & vbTab & "UPDATE" &
                        vbTab & vbTab & "SKLAD_Produkty  " &
                        vbTab & vbTab & "SET" &
                        vbTab & vbTab & vbTab & "ID_Level=2 ,  " &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ID_Parent=" & IDSkupina & ", " &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ID_Typ=" & CatalogItemTypes.Goods & ", " &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ID_Dodavatel=" & IDDodavatel & ", " &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ID_Vytvoril=" & Session.Info.User.ID & ", " &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "Kod_Zbozi='" & prefix & "' + right(replicate('" & "".PadLeft(cc, "0"c) & "', " & cc & ") + convert(nvarchar(12), ID), " & cc & ") " &
                        "WHERE" &
                        vbTab & vbTab & vbTab & vbTab & "ID=@ID " &
                        " END COMMIT TRAN SET XACT_ABORT OFF " &
                        vbTab & vbTab & "SELECT" &
                        vbTab & vbTab & "isnull(ID,-1) from SKLAD_Produkty WHERE ID_Level=2 AND ID_Parent=" & IDSkupina & " AND ID_Dodavatel=" & IDDodavatel
                        ' A result that cannot be converted becomes -1, and any non-positive ID is
                        ' also reported as -1.
                        Dim IDProduktu As Integer = comm.ExecuteScalar(50).ToString.ToInt32(-1)
                        If IDProduktu > 0 Then Return IDProduktu Else Return -1
                    Else
                        comm.CommandTimeout = 5
                        ' When Create is False, the same pair is looked up with nolock and nothing
                        ' is written.
                        comm.CommandText = "SELECT" &
                        vbTab & vbTab & "isnull(ID,-1) FROM" &
                        vbTab & vbTab & "SKLAD_Produkty with (nolock) WHERE" &
                        "      ID_Level=2 AND" &
                        "            ID_Parent=" & IDSkupina & " AND" &
                        "            ID_Dodavatel=" & IDDodavatel
                        Dim IDProduktu As Integer = comm.ExecuteScalar(50).ToString.ToInt32(-1)
                        If IDProduktu > 0 Then Return IDProduktu Else Return -1
                    End If
                Catch ex As Exception
                    ' Exceptions are rethrown to the caller, unlike the logging-only handlers in
                    ' the properties above.
                    Throw ex
                End Try
            End Using
        End Function

        Public Shared ReadOnly Property PriplatkyTextove(IDProdukt As Integer) As List(Of PriplatekTextovy)
            Get
                Dim Priplatky As New List(Of PriplatekTextovy)
                Using sh As New SQLCommand
                    ' isnull turns missing flags, amounts and descriptions into 0, 0.00 and an
                    ' empty string, so the conversions below do not meet null values.
                    sh.CommandText = "
	SELECT		isnull(Priplatky.Priplatek1,0)				Priplatek1, 
				isnull(Priplatky.Priplatek1Castka,0.00)		Priplatek1Castka , 
				isnull(Priplatky.Priplatek1Popis,'')		Priplatek1Popis, 
				isnull(Priplatky.Priplatek2,0)				Priplatek2, 
				isnull(Priplatky.Priplatek2Castka,0.00)		Priplatek2Castka , 
				isnull(Priplatky.Priplatek2Popis,'')		Priplatek2Popis, 
				isnull(Priplatky.Priplatek3,0)				Priplatek3, 
				isnull(Priplatky.Priplatek3Castka,0.00)		Priplatek3Castka , 
				isnull(Priplatky.Priplatek3Popis,'')		Priplatek3Popis 
	FROM		SKLAD_Produkty		Priplatky		with (nolock) 
	WHERE		ID = " & IDProdukt
                    ' If no row is found, the list is returned empty. Otherwise each of the three
                    ' fixed slots is added, in slot order, only when its flag converts to True.
                    If sh.Read Then
                        If sh.Reader("Priplatek1").ToString.ToBoolean Then Priplatky.Add(New PriplatekTextovy(IDProdukt, sh.Reader("Priplatek1Castka").ToString.ToDouble, sh.Reader("Priplatek1Popis").ToString.Trim))
                        If sh.Reader("Priplatek2").ToString.ToBoolean Then Priplatky.Add(New PriplatekTextovy(IDProdukt, sh.Reader("Priplatek2Castka").ToString.ToDouble, sh.Reader("Priplatek2Popis").ToString.Trim))
                        If sh.Reader("Priplatek3").ToString.ToBoolean Then Priplatky.Add(New PriplatekTextovy(IDProdukt, sh.Reader("Priplatek3Castka").ToString.ToDouble, sh.Reader("Priplatek3Popis").ToString.Trim))
                    End If
                    Return Priplatky
                End Using
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Serializable allows instances to be serialized by serializers that require the attribute.
    ''' </summary>
    <Serializable>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemProductDeliveryTime

        Public Property IDTransport As Integer
        Public Property TransportName As String
        Public Property TransportVariantName As String
        Public Property DepartureTime As Date
        Public Property ETA As Date

        ''' <summary>
        ''' IDTransport -1 means no transport. Assigning Nothing to the Date properties sets them to
        ''' Date.MinValue, which stands for an unset time.
        ''' </summary>
        Sub New()
            IDTransport = -1
            TransportName = ""
            TransportVariantName = ""
            DepartureTime = Nothing
            ETA = Nothing
        End Sub

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemProductEcommerce

        ''' <summary>
        ''' Mnozstvi dodane do kosiku
        ''' </summary>
        Public Property BasketQty As Double

        ''' <summary>
        ''' Mnozstvi v bodech
        ''' </summary>
        Public Property BasketQtyInPoints As Double

        ''' <summary>
        ''' Both basket quantities start at zero for an item that has not been added to a basket.
        ''' </summary>
        Sub New()
            BasketQty = 0
            BasketQtyInPoints = 0
        End Sub

    End Class

End Namespace
