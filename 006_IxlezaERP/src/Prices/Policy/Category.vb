' Counts catalog items under a category, optionally limited to one supplier, broken down by price
' status, currency, price area, locked flag and price level. It can also delete the stored fixed
' prices in the same scope. ProcessData, an override of the AsyncLoader base, runs one grouped
' query and fills the nested Items lists. ItemsTotal and ItemsByStatus only sum what the last run
' left in Items, so they read empty before it has run. ClearFixed builds its DELETE from the same
' IDSupplier and CategoryType filters, so it reaches the rows the counts describe in the
' base-price table.
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ElvaLia.SQLClient

Namespace Prices.Policy
	Public Class Category
		Inherits Processing.AsyncLoader
		''' <summary>
		''' The nesting is status, then currency, area, locked flag and level, with the count at the
		''' leaf. Currency -1, area -1 and level 0 are the values given to items that have no price
		''' row.
		''' </summary>
		Public ReadOnly Property Items As New SortedList(Of CatalogItemPriceStatus, SortedList(Of ElvaLia.Culture.Currencies, SortedList(Of Integer, SortedList(Of Boolean, SortedList(Of Integer, Integer)))))

		Public ReadOnly Property ItemsTotal As Integer
			Get
				' Sums every leaf count. Each price row is counted separately, so an item with a
				' base price and one foreign-currency price adds 2, not 1.
				Dim Total As Integer = 0

				For Each Status In Items.Keys
					For Each Currency In Items(Status).Keys
						For Each Area In Items(Status)(Currency).Keys
							For Each Locked In Items(Status)(Currency)(Area).Keys
								For Each Level In Items(Status)(Currency)(Area)(Locked).Keys
									Total += Items(Status)(Currency)(Area)(Locked)(Level)
								Next
							Next
						Next
					Next
				Next

				Return Total
			End Get
		End Property

		''' <summary> Seznam položek dle stavu a hladiny </summary>
		Public ReadOnly Property ItemsByStatus(IncludeLevels As Boolean) As SortedList(Of CatalogItemPriceStatus, Integer)
			Get
				Dim L As New SortedList(Of CatalogItemPriceStatus, Integer)

				For Each Status In Items.Keys
					For Each Currency In Items(Status).Keys
						For Each Area In Items(Status)(Currency).Keys
							For Each Locked In Items(Status)(Currency)(Area).Keys
								For Each Level In Items(Status)(Currency)(Area)(Locked).Keys
									' Without IncludeLevels only level-0 counts are summed, so
									' prices on other levels are left out of the per-status
									' totals.
									If Level = 0 Or IncludeLevels Then
										Dim ItemCount As Integer = Items(Status)(Currency)(Area)(Locked)(Level)
										If L.ContainsKey(Status) Then
											L(Status) += ItemCount
										Else
											L.Add(Status, ItemCount)
										End If
									End If
								Next
							Next
						Next
					Next
				Next

				Return L
			End Get
		End Property


		''' <summary>
		''' -1 and _notset mean no supplier limit and no category filter. IDCategory is only read
		''' when CategoryType picks a column.
		''' </summary>
		Public ReadOnly Property IDCategory As Integer = -1
		Public ReadOnly Property CategoryType As CategoryTypes = CategoryTypes._notset
		Public ReadOnly Property IDSupplier As Integer = -1

		Public Sub New(IDCategory As Integer, CategoryType As CategoryTypes, IDSupplier As Integer)
			Me.IDCategory = IDCategory
			Me.CategoryType = CategoryType
			Me.IDSupplier = IDSupplier
		End Sub

		Protected Overrides Sub ProcessData()
			Try
				' Items is cleared first so a repeated load replaces the old counts. If the query
				' fails, the exception is logged and Items stays empty or partly filled.
				Items.Clear()

				Using Cmd As New SQLCommand
					Dim Q As String = ""
					' Without a supplier, the counted rows are the level-1 products themselves,
					' with prices on any level. With a supplier, they are level-2 products whose
					' parent is a level-1 row and whose supplier matches, and only level-0 prices
					' are joined.
					If Me.IDSupplier = -1 Then
						Q &= vbNewLine & "SELECT		count(Skupiny.ID) as ItemCount,  "
						Q &= vbNewLine & "			CASE WHEN Ceny.ID_Produkt is null then 0 else 1 end as Fixed, "
						Q &= vbNewLine & "			isnull(Skupiny.Price_Locked,0) as Locked  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Mena ,-1) as IDCurrency  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Hladina , 0) as IDLevel  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Area,-1) as IDArea  "
						Q &= vbNewLine & "FROM		SKLAD_Produkty Skupiny with (nolock) "
						Q &= vbNewLine & "			LEFT JOIN "
						Q &= vbNewLine & "			( "
						' Base prices get currency -1 and foreign-currency prices keep their own
						' currency, so both tables feed one count. The LEFT JOIN keeps unpriced
						' items, which come out with Fixed set to 0.
						Q &= vbNewLine & "			SELECT	ID_Area,ID_Produkt, ID_Hladina, -1 as ID_Mena  "
						Q &= vbNewLine & "			FROM	SKLAD_Produkty_Ceny with (nolock) "
						Q &= vbNewLine & "			UNION ALL "
						Q &= vbNewLine & "			SELECT	ID_Area,ID_Produkt, ID_Hladina, ID_Mena  "
						Q &= vbNewLine & "			FROM	SKLAD_Produkty_Ceny_Cizi with (nolock) "
						Q &= vbNewLine & "			) Ceny On Skupiny.ID = Ceny.ID_Produkt "
						Q &= vbNewLine & " "
						Q &= vbNewLine & "WHERE		Skupiny.ID_Level = 1  "
					Else
						Q &= vbNewLine & "SELECT		count(Produkty.ID) as ItemCount,  "
						Q &= vbNewLine & "			CASE WHEN Ceny.ID_Produkt is null then 0 else 1 end as Fixed, "
						Q &= vbNewLine & "			isnull(Produkty.Price_Locked,0) as Locked  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Mena ,-1) as IDCurrency  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Hladina , 0) as IDLevel  , "
						Q &= vbNewLine & "			isnull(Ceny.ID_Area,-1) as IDArea  "
						Q &= vbNewLine & "FROM		SKLAD_Produkty Skupiny with (nolock) "
						Q &= vbNewLine & "			JOIN "
						Q &= vbNewLine & "			SKLAD_Produkty Produkty with (nolock) ON Produkty.ID_Parent=Skupiny.ID And Produkty.ID_Level=2 "
						Q &= vbNewLine & "			LEFT JOIN "
						Q &= vbNewLine & "			( "
						Q &= vbNewLine & "			SELECT	ID_Area,ID_Produkt, ID_Hladina, -1 as ID_Mena  "
						Q &= vbNewLine & "			FROM	SKLAD_Produkty_Ceny with (nolock) "
						Q &= vbNewLine & "			UNION ALL "
						Q &= vbNewLine & "			SELECT	ID_Area,ID_Produkt, ID_Hladina, ID_Mena  "
						Q &= vbNewLine & "			FROM	SKLAD_Produkty_Ceny_Cizi with (nolock) "
						Q &= vbNewLine & "			) Ceny On Produkty.ID = Ceny.ID_Produkt and Ceny.ID_Hladina = 0  "
						Q &= vbNewLine & " "
						Q &= vbNewLine & "WHERE		Skupiny.ID_Level = 1  And Produkty.ID_Dodavatel=" & Me.IDSupplier
					End If
					' The WHERE clause is already open, so each filter starts with And. The filter
					' always tests the level-1 row, in the supplier query as well.
					Select Case Me.CategoryType
						Case CategoryTypes._notset : Q &= vbNewLine & " "
						Case CategoryTypes.Group : Q &= vbNewLine & " And Skupiny.ID_Skupina=" & Me.IDCategory
						Case CategoryTypes.Subgroup : Q &= vbNewLine & " And Skupiny.ID_Podskupina=" & Me.IDCategory
						Case CategoryTypes.Sortiment : Q &= vbNewLine & " And Skupiny.ID_Sortiment=" & Me.IDCategory
						Case CategoryTypes.Name : Q &= vbNewLine & " And Skupiny.ID_Nazev=" & Me.IDCategory
					End Select
					' Grouping uses the same five expressions as the select list, so each result
					' row has its own combination of values.
					Q &= vbNewLine & "GROUP BY	"
					Q &= vbNewLine & "			CASE WHEN Ceny.ID_Produkt is null then 0 else 1 end , "
					Q &= vbNewLine & "			isnull(Ceny.ID_Mena ,-1),  "
					Q &= vbNewLine & "			isnull(Ceny.ID_Hladina , 0)  , "
					Q &= vbNewLine & "			isnull(Ceny.ID_Area,-1),  "
					If Me.IDSupplier = -1 Then
						Q &= vbNewLine & "	    isnull(Skupiny.Price_Locked, 0)  "
					Else
						Q &= vbNewLine & "	    isnull(Produkty.Price_Locked, 0)  "
					End If

					Cmd.CommandTimeout = 60

					Cmd.CommandText = Q
					While Cmd.Read()
						' Fixed and Locked decide the status. A price row on a locked item is
						' locked, one on an unlocked item is fixed, and an item without a price
						' row is dynamic whatever its lock flag. The lock flag is still kept as a
						' key of its own.
						Dim ItemCount As Integer = Cmd.ReadInt32("ItemCount", -1)
						Dim Fixed As Boolean = If(Cmd.ReadInt32("Fixed") = 1, True, False)
						Dim Locked As Boolean = If(Cmd.ReadInt32("Locked") = 1, True, False)
						Dim Currency As ElvaLia.Culture.Currencies = Cmd.ReadInt32("IDCurrency", -1)
						Dim Area As Integer = Cmd.ReadInt32("IDArea", -1)
						Dim Level As Integer = Cmd.ReadInt32("IDLevel", 0)

						Dim Status As CatalogItemPriceStatus
						If Fixed Then
							If Locked Then
								Status = CatalogItemPriceStatus.locked
							Else
								Status = CatalogItemPriceStatus.fixed
							End If
						Else
							Status = CatalogItemPriceStatus.dynamic
						End If

						' Missing levels of the nested lists are created when first needed. The
						' ContainsKey test on the level never drops a row, because the grouping
						' makes each status, currency, area, locked and level combination unique.
						If Not Items.ContainsKey(Status) Then Items.Add(Status, New SortedList(Of ElvaLia.Culture.Currencies, SortedList(Of Integer, SortedList(Of Boolean, SortedList(Of Integer, Integer)))))
						If Not Items(Status).ContainsKey(Currency) Then Items(Status).Add(Currency, New SortedList(Of Integer, SortedList(Of Boolean, SortedList(Of Integer, Integer))))
						If Not Items(Status)(Currency).ContainsKey(Area) Then Items(Status)(Currency).Add(Area, New SortedList(Of Boolean, SortedList(Of Integer, Integer)))
						If Not Items(Status)(Currency)(Area).ContainsKey(Locked) Then Items(Status)(Currency)(Area).Add(Locked, New SortedList(Of Integer, Integer))
						If Not Items(Status)(Currency)(Area)(Locked).ContainsKey(Level) Then Items(Status)(Currency)(Area)(Locked).Add(Level, ItemCount)

					End While
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Deletes only from SKLAD_Produkty_Ceny, so foreign-currency prices in
		''' SKLAD_Produkty_Ceny_Cizi are kept. Locked items are spared unless IncludeLocked is set,
		''' and only level-0 prices are removed unless IncludeLevels is set. Returns True when the
		''' command completes and False after logging an exception.
		''' </summary>
		Public Function ClearFixed(IncludeLocked As Boolean, IncludeLevels As Boolean) As Boolean
			Try
				Using Cmd As New SQLCommand
					Dim Q As String = ""

					Q &= vbNewLine & "DELETE  SKLAD_Produkty_Ceny "
					Q &= vbNewLine & "FROM    SKLAD_Produkty_Ceny "
					If Me.IDSupplier = -1 Then
						Q &= vbNewLine & "        JOIN "
						Q &= vbNewLine & "        SKLAD_Produkty Skupiny ON Skupiny.ID=SKLAD_Produkty_Ceny.ID_Produkt "
						Q &= vbNewLine & "WHERE   Skupiny.ID_Level = 1 "
						If Not IncludeLocked Then Q &= vbNewLine & " And isnull(Skupiny.Price_Locked,0) = 0 "
						If Not IncludeLevels Then Q &= vbNewLine & " And SKLAD_Produkty_Ceny.ID_Hladina = 0 "
					Else
						' With a supplier, the price rows belong to level-2 products. They are
						' reached through their level-1 parent so the category filter below can
						' test the parent.
						Q &= vbNewLine & "        JOIN "
						Q &= vbNewLine & "        SKLAD_Produkty Produkty ON Produkty.ID=SKLAD_Produkty_Ceny.ID_Produkt "
						Q &= vbNewLine & "        JOIN "
						Q &= vbNewLine & "        SKLAD_Produkty Skupiny ON Skupiny.ID=Produkty.ID_Parent "
						Q &= vbNewLine & "WHERE   Skupiny.ID_Level = 1 "
						If Not IncludeLocked Then Q &= vbNewLine & " And isnull(Produkty.Price_Locked,0) = 0 "
						If Not IncludeLevels Then Q &= vbNewLine & " And SKLAD_Produkty_Ceny.ID_Hladina = 0 "
						Q &= vbNewLine & " And Produkty.ID_Dodavatel=" & Me.IDSupplier & " "
					End If
					Select Case Me.CategoryType
						Case CategoryTypes._notset : Q &= vbNewLine & " "
						Case CategoryTypes.Group : Q &= vbNewLine & " And Skupiny.ID_Skupina=" & Me.IDCategory
						Case CategoryTypes.Subgroup : Q &= vbNewLine & " And Skupiny.ID_Podskupina=" & Me.IDCategory
						Case CategoryTypes.Sortiment : Q &= vbNewLine & " And Skupiny.ID_Sortiment=" & Me.IDCategory
						Case CategoryTypes.Name : Q &= vbNewLine & " And Skupiny.ID_Nazev=" & Me.IDCategory
					End Select

					' The delete gets a 600-second timeout, much longer than the 60 seconds used
					' for counting.
					Cmd.CommandTimeout = 600
					Cmd.CommandText = Q
					Cmd.ExecuteNonQuery(2)
				End Using
				Return True
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Function

		''' <summary>
		''' Returns True when the command call completes and False after logging an exception.
		''' </summary>
		Public Function UnlockAll() As Boolean
			Try
				Using Cmd As New SQLCommand
					Dim Q As String = ""

					Q &= vbNewLine & ""
					Cmd.ExecuteNonQuery(2)
				End Using
				Return True
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Function

	End Class

End Namespace
