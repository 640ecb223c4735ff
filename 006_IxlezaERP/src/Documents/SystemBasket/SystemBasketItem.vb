' Represents one SKLAD_Kosik row in two ways: as an in-memory item holding catalog, quantity and
' price fields, and through shared members that read or write single columns of a row picked by
' its ID. Shared members open a SQLCommand per call and build their statement from the given IDs.
' Apart from Status, failures are logged and turned into -1, an empty string or False, or are
' swallowed outright. ChangePartner and MoveIntoToday leave rows with ID_Stav 2 untouched.
' UpdatePriceAccordingToCustomer combines a product lookup, the price list and DocumentItemAmount,
' saving amounts first and surcharge columns second.
Imports System.Reflection
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.Core
Imports Ixleza.ERP.Prices.Product

Namespace Documents.SystemBasket
    Public Class SystemBasketItem
        Inherits DocumentItem
        Implements ISystemBasketItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub
        ''' <summary>
        ''' Stored in the ID_Stav column, where Nezpracovano is 0 and Zpracovano is 2; 2 is the
        ''' value that ChangePartner and MoveIntoToday filter out.
        ''' </summary>
        Public Enum BasketItemStates
            Nezpracovano
            Zpracovano = 2
        End Enum

        ''' <summary>
        ''' The ID properties start at -1, which matches the -1 that the shared readers below return
        ''' for a missing or failed value.
        ''' </summary>
        Public Property CatalogSubItemID As Integer = -1

        Public Property CatalogItemID As Integer = -1

        Public Property CatalogItemBrandName As String = ""

        Public Property CatalogItemCode As String = ""

        Public Property CatalogSubItemCode As String = ""

        Public Property Note As String = ""

        Public Property QuantityToIssue As Double = 0
        Public Property QuantityToOrder As Double = 0
        Public Property UnitPriceRetailForeign2 As Double = 0

        Public Property UnitPriceRetailIncludeVATForeign2 As Double = 0
        Public Property UnitPriceCustomerForeign2 As Double = 0
        Public Property UnitPriceCustomerIncludeVATForeign2 As Double = 0

        ''' <summary>
        ''' These hold the same kind of figures that UpdatePriceAccordingToCustomer writes to the
        ''' Cena_Priplatky columns from the customer price fields.
        ''' </summary>
        Public Property Cena_Priplatky As Double = 0
        Public Property Cena_Priplatky_Cizi As Double = 0
        Public Property Cena_Priplatky_sDPH As Double = 0
        Public Property Cena_Priplatky_sDPH_Cizi As Double = 0

        Public Property IsActionPrice As Boolean = False
        Public Property VehicleID As Integer = -1
        Public Property DoNotOrder As Boolean = False
        Public Property DoNotReserve As Boolean = False

        Public Property BusinessCaseID As Integer = -1

        Public Class CreateParams

        End Class
        ''' <summary>
        ''' ID starts at -1, so a result whose ID is never assigned reads as no row.
        ''' </summary>
        Public Class CreateResult
            Public Sub New()
                ID = -1
            End Sub
            Public Property ID As Integer
        End Class
        ''' <summary>
        ''' Prices are included unless a caller switches IncludePrices off.
        ''' </summary>
        Public Class LoadParams
            Public Sub New()
                IncludePrices = True
            End Sub
            Public Property IncludePrices As Boolean
        End Class

        Public Shared Property SystemBranchID(ID As Integer) As Integer
            Get
                Using CMD As New SQLCommand
                    Dim INT As Integer
                    Try
                        CMD.CommandText = "SELECT ID_Stredisko FROM SKLAD_Kosik with (nolock) WHERE ID=" & ID
                        INT = CMD.ScalarInt32(0)
                        ' A query result of 0 is reported as -1, and so is any exception, so
                        ' callers see the same -1 for an unassigned branch and for a failed read.
                        If INT = 0 Then
                            Return -1
                        End If
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return -1
                    End Try
                    Return INT
                End Using
            End Get
            Set(value As Integer)
                Using CMD As New SQLCommand
                    Try
                        ' The value is written as given, so passing -1 stores -1 rather than 0. If
                        ' the write fails it is only logged, and the caller is not told.
                        CMD.CommandText = "UPDATE SKLAD_Kosik SET ID_Stredisko=" & value & " WHERE ID=" & ID
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set
        End Property
        ''' <summary>
        ''' Same mapping as SystemBranchID: a stored 0 or an exception both come back as -1.
        ''' </summary>
        Public Shared Property OrderID(ID As Integer) As Integer
            Get
                Using CMD As New SQLCommand
                    Dim INT As Integer
                    Try
                        CMD.CommandText = "SELECT ID_Objednavka FROM SKLAD_Kosik with (nolock) WHERE ID=" & ID
                        INT = CMD.ScalarInt32(-1)
                        If INT = 0 Then
                            Return -1
                        End If
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return -1
                    End Try
                    Return INT
                End Using
            End Get
            Set(value As Integer)
                Using CMD As New SQLCommand
                    Try
                        CMD.CommandText = "UPDATE SKLAD_Kosik SET ID_Objednavka=" & value & " WHERE ID=" & ID
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Reads ID_Produkt. Unlike OrderID, a stored 0 is returned as 0.
        ''' UpdatePriceAccordingToCustomer tests for a value above 0, so it treats both 0 and -1 as
        ''' no product.
        ''' </summary>
        Public Shared ReadOnly Property CatalogSubItemID(BasketItemID As Integer) As Integer
            Get
                Using CMD As New SQLCommand
                    Try
                        CMD.CommandText = "SELECT ID_Produkt FROM SKLAD_Kosik with (nolock) WHERE ID = " & BasketItemID
                        Return CMD.ScalarInt32(-1)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return -1
                    End Try
                End Using
            End Get
        End Property
        Public Shared Sub ChangePartner(BasketItemID As Integer, PartnerID As Integer, PartnerBranchID As Integer)
            Using CMD As New SQLCommand
                Try
                    ' A partner ID below 1 leaves the row untouched, and nothing is reported.
                    If PartnerID < 1 Then Exit Sub
                    ' A missing branch falls back to the partner itself. For example,
                    ' ChangePartner(10, 55, 0) sets both ID_Zakaznik and ID_Prijemce to 55 on row
                    ' 10.
                    If PartnerBranchID < 1 Then
                        PartnerBranchID = PartnerID
                    End If
                    ' The ID_Stav!=2 filter keeps rows in state Zpracovano from being reassigned,
                    ' and it raises no error when it matches nothing.
                    CMD.CommandText = "UPDATE SKLAD_Kosik Set ID_Zakaznik=" & PartnerID & ", ID_Prijemce=" & PartnerBranchID & " WHERE ID_Stav!=2 And ID = " & BasketItemID
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Re-prices one basket row for the given partner and branch. It looks up the row's
        ''' product, builds a one-product customer price list, then recalculates and saves the row's
        ''' amounts. After that it writes the surcharge columns. If there is no product above 0,
        ''' nothing is changed.
        ''' </summary>
        Public Shared Sub UpdatePriceAccordingToCustomer(BasketItemID As Integer, PartnerID As Integer, PartnerBranchID As Integer)
            Using CMD As New SQLCommand
                Try
                    Dim CatalogSubItemID As Integer
                    ' The call is class-qualified so that it reaches the shared indexed property,
                    ' not the instance CatalogSubItemID of the same name.
                    CatalogSubItemID = SystemBasketItem.CatalogSubItemID(BasketItemID)
                    If CatalogSubItemID > 0 Then

                        ' Builds a price list for a single product ID, priced for this partner and
                        ' branch, with Deposits switched on.
                        Dim ItemCustomerPrices As Prices.Product.PriceListParams = New Prices.Product.PriceListParams(New List(Of Integer)({CatalogSubItemID}), PartnerID, PartnerBranchID)
                        ItemCustomerPrices.Deposits = True
                        Dim PriceList As New Prices.Product.PriceList(ItemCustomerPrices)
                        Dim Price1 As Prices.Product.Price = PriceList(CatalogSubItemID)
                        Dim Price2 As Prices.Product.Price = PriceList(CatalogSubItemID)


                        ' Loads the row's amounts at the customer price level, recalculates them
                        ' from Price1, and saves them back to the same row at that level. This all
                        ' happens before the surcharge columns are touched.
                        Using DocumentItemAmount = New DocumentItemAmount()
                            DocumentItemAmount.LoadItem(Of SystemBasketItem)(BasketItemID, PriceLevels.Customer)
                            DocumentItemAmount.UpdateByPrice(Price1, True)
                            DocumentItemAmount.SaveItemAs(Of SystemBasketItem)(BasketItemID, PriceLevels.Customer)
                        End Using


                        ' Each price passes through Numeric.ToSQLFormat before it is embedded in
                        ' the statement text. If this update fails, nothing here rolls back the
                        ' amounts already saved above; the catch only logs.
                        CMD.CommandText = $"
	UPDATE		SKLAD_Kosik	
	SET			Cena_Priplatky={Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Price2.CustomerPrice)}, 
	            Cena_Priplatky_Cizi={Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Price2.CustomerPriceForeign)}, 
	            Cena_Priplatky_DPH={Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Price2.CustomerPriceIncVAT)}, 
	            Cena_Priplatky_DPH_Cizi={Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Price2.CustomerPriceForeignIncVAT)} 
	WHERE		ID = {BasketItemID}"
                        CMD.ExecuteNonQuery()
                    End If

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())

                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Reads or writes Poznamka for one row. The getter returns an empty string after an error.
        ''' </summary>
        Public Shared Property Note(BasketItemID As Integer) As String
            Get
                Using CMD As New SQLCommand
                    Try
                        CMD.CommandText = $"
	SELECT		Poznamka 
	FROM		SKLAD_Kosik		with (nolock) 
	WHERE		ID = {BasketItemID}"
                        Return CMD.ScalarString()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return ""
                    End Try
                End Using
            End Get
            Set(value As String)
                Using CMD As New SQLCommand
                    Try
                        ' The note goes in as an NVarChar parameter, and the text returned by
                        ' AddParameter is embedded as its placeholder. Quotes in the note
                        ' therefore become part of the value and are not treated as SQL.
                        CMD.CommandText = $"
	UPDATE	    SKLAD_Kosik 
	SET			Poznamka = {CMD.AddParameter("Note", SqlDbType.NVarChar, value)} 
	WHERE		ID = {BasketItemID}"
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns -1 only when the read throws; a stored 0 comes back unchanged.
        ''' </summary>
        Public Shared ReadOnly Property IDSkladKarta(ID As Integer) As Integer
            Get
                Using CMD As New SQLCommand
                    Try
                        CMD.CommandText = "SELECT ID_SklKarta FROM SKLAD_Kosik WITH (NOLOCK) WHERE ID=" & ID
                        Return CMD.ScalarInt32(-1)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return -1
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' True when at least one listed row has a positive Mnozstvi_Pozadavek, an OzveSe of zero
        ''' or null, and the session's ID_Stredisko. Rows of other branches never count.
        ''' </summary>
        Public Shared Function ContainsItemsToIssue(BasketItemIDs As List(Of Integer)) As Boolean
            Using CMD As New SQLCommand
                Try
                    CMD.CommandText = $" 
	SELECT		Count(ID) 
	FROM		SKLAD_Kosik			with (nolock) 
	WHERE		ID IN ({String.Join(",", BasketItemIDs)}) 
			AND	isnull(Mnozstvi_Pozadavek, 0.00) > 0.00 
			AND isnull(OzveSe, 0.00) = 0.00 
			AND ID_Stredisko = {Session.Info.IDStredisko}"

                    Return CMD.ScalarInt32(0) > 0
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Same test as ContainsItemsToIssue, but on Mnozstvi_Objednavka instead of
        ''' Mnozstvi_Pozadavek.
        ''' </summary>
        Public Shared Function ContainsItemsToOrder(BasketItemIDs As List(Of Integer)) As Boolean
            Using CMD As New SQLCommand
                Try
                    CMD.CommandText = $" 
	SELECT		Count(ID) 
	FROM		SKLAD_Kosik			with (nolock) 
	WHERE		ID IN ({String.Join(",", BasketItemIDs)}) 
			AND	isnull(Mnozstvi_Objednavka, 0.00) > 0.00 
			AND isnull(OzveSe, 0.00) = 0.00 
			AND ID_Stredisko = {Session.Info.IDStredisko}"
                    Return CMD.ScalarInt32(0) > 0
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return False
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Like ContainsItemsToOrder, but it also excludes rows whose Neobjednavat is set. A null
        ''' Neobjednavat counts as 0.
        ''' </summary>
        Public Shared Function ContainsItemsToOrderInSupplier(BasketItemIDs As List(Of Integer)) As Boolean
            Using CMD As New SQLCommand
                Try
                    CMD.CommandText = $" 
	SELECT		Count(ID) 
	FROM		SKLAD_Kosik			with (nolock) 
	WHERE		ID IN ({String.Join(",", BasketItemIDs)}) 
			AND	isnull(Mnozstvi_Objednavka, 0.00) > 0.00 
			AND isnull(OzveSe, 0.00) = 0.00 
			AND isnull(Neobjednavat, 0) = 0 
			AND ID_Stredisko = {Session.Info.IDStredisko}"
                    Return CMD.ScalarInt32(0) > 0
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return False
                End Try
            End Using

        End Function

#Region "From Prague"
        ''' <summary>
        ''' This property does no logging. A failed read returns 0, which is Nezpracovano. The
        ''' setter has no catch, so a failed write is thrown to the caller.
        ''' </summary>
        Public Shared Property Status(ID As Integer) As BasketItemStates
            Get
                Using CMD As New SQLCommand
                    CMD.CommandText = "SELECT ID_Stav FROM SKLAD_Kosik WHERE ID=" & ID
                    Try
                        Return CMD.ScalarInt32(0)
                    Catch ex As Exception
                        Return 0
                    End Try
                End Using
            End Get
            Set(value As BasketItemStates)
                Using CMD As New SQLCommand
                    CMD.CommandText = "UPDATE SKLAD_Kosik SET ID_Stav=" & value & " WHERE ID=" & ID
                    CMD.ExecuteNonQuery()
                End Using
            End Set
        End Property
        ''' <summary>
        ''' Wraps the single ID in a list so that both overloads run the same statement.
        ''' </summary>
        Public Shared Sub MoveIntoToday(ID As Integer)
            MoveIntoToday(New List(Of Integer)({ID}))
        End Sub
        Public Shared Sub MoveIntoToday(IDs As List(Of Integer))
            Using CMD As New SQLCommand
                Try
                    ' The IDs are sent as a one-column table built by CMD.Bulk, whose name is
                    ' embedded in the subquery. Datum takes the database server's current time,
                    ' and rows with ID_Stav 2 keep their old date.
                    CMD.CommandText = $"UPDATE SKLAD_Kosik SET Datum=GetDate() WHERE ID_Stav!=2 and ID IN (SELECT ID FROM {CMD.Bulk.Add1ColumnTable("IDs", "ID", IDs)})"
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
#End Region
    End Class
End Namespace
