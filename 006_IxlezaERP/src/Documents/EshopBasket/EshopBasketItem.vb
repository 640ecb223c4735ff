' EshopBasketItem models one line of an e-shop basket, stored as a row of SHOP_Basket. Creating a
' line first makes sure it has a GUID and a row ID, adding an empty row when needed. It then fills
' that row with one parameterized UPDATE and saves the optional customer and subcustomer amounts
' under the same ID. If a step throws for a row this call added, the row is deleted again. Loading
' goes through BasketItemList, while shared helpers list IDs by session, delete a session's rows,
' and read or write the order ID of a line.
Imports System.Collections.Concurrent
Imports Ixleza.ElvaLia

Namespace Documents.EshopBasket

	Public Class EshopBasketItem
		Inherits DocumentItem
		Implements IEshopBasketItem

#Region "Params and results"

		''' <summary>
		''' CreateParams carries every basket field through inheritance, plus the two amounts, and
		''' starts with ID -1 so that CreateInternal treats it as a new row unless the caller sets
		''' an existing ID.
		''' </summary>
		Public Class CreateParams
			Inherits EshopBasketItem
			''' <summary>
			''' When set, this is saved at PriceLevels.Customer; when Nothing, no customer amount is
			''' written.
			''' </summary>
			Public Property Amount As DocumentItemAmount
			''' <summary>
			''' When set, this is saved at PriceLevels.Subcustomer; when Nothing, it is skipped.
			''' </summary>
			Public Property AmountSubcustomer As DocumentItemAmount

			Public Sub New()
				MyBase.New(-1)
			End Sub

		End Class

		Public Class CreateResult
			''' <summary>
			''' Stays -1 whenever creation fails, so callers can test ID &gt; 0 for success.
			''' </summary>
			Public Property ID As Integer = -1
		End Class

		Public Class LoadParams
			Public Property IncludePrices As Boolean = True
		End Class

#End Region

		Public Sub New(ID As Integer)
			MyBase.New(ID)
		End Sub

		Public Sub New()
			MyBase.New(-1)
		End Sub

		''' <summary>
		''' Reuses the list loader for a single ID: it builds a BasketItemList holding just this ID,
		''' processes it, then indexes the result by that ID.
		''' </summary>
		Protected Function LoadInternal(ID As Integer, p As LoadParams) As EshopBasketItem
			Dim PREV = New BasketItemList(New List(Of Integer) From {ID})
			Call PREV.Process()
			Return PREV(ID)
		End Function

		''' <summary>
		''' Returns True once both GUID and ID hold values, keeping any that were already set; on an
		''' exception it logs and returns False.
		''' </summary>
		Private Function FillRestOfTheInformation(ByRef p As CreateParams)
			Try
				If p.GUID.Length = 0 Then p.GUID = System.Guid.NewGuid.ToString()
				' A non-positive ID marks a new line, so an empty row is added first and its ID is
				' taken over; the UPDATE below then fills that row.
				If p.ID <= 0 Then p.ID = Database.Table.AddRow("SHOP_Basket")
				Return True
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
			Return False
		End Function

		''' <summary>
		''' Works as create-or-update: a positive p.ID updates that row in place, otherwise a row is
		''' added and filled. The result holds the row ID on success and -1 on any failure.
		''' </summary>
		Protected Function CreateInternal(p As CreateParams) As CreateResult
			Using sc As New SQLClient.SQLCommand
				' Captured before FillRestOfTheInformation assigns an ID, so the catch block can
				' tell whether this call added the row.
				Dim IsNewRow As Boolean = p.ID <= 0
				Try
					' A failure here returns early without cleanup, because nothing was written
					' past the possible row add.
					If Not FillRestOfTheInformation(p) Then Return New CreateResult
					Dim q As New Database.Query()
					q.Append("	UPDATE	SHOP_Basket ")
					' Distributor, stock card and order links are always reset to -1, so a saved
					' line counts as not yet processed by GetIDsBySessionGUID with
					' OnlyNotProcessed.
					q.Append("	SET		ID_Distributor					= -1, ")
					' Each placeholder is replaced by the name AddParameter returns, which binds
					' the value to sc; the same command must run the text.
					q.Append("			GUID							= {GUID}, ".Replace("{GUID}", sc.AddParameter("GUID", SqlDbType.NVarChar, p.GUID)))
					q.Append("			SessionGUID						= {SessionGUID}, ".Replace("{SessionGUID}", sc.AddParameter("SessionGUID", SqlDbType.NVarChar, p.SessionGUID)))
					q.Append("			ID_Zakaznik						= {ID_Zakaznik}, ".Replace("{ID_Zakaznik}", sc.AddParameter("ID_Zakaznik", SqlDbType.Int, p.PartnerID)))
					q.Append("			ID_Zakaznik_Provozovna			= {ID_Zakaznik_Provozovna}, ".Replace("{ID_Zakaznik_Provozovna}", sc.AddParameter("ID_Zakaznik_Provozovna", SqlDbType.Int, p.PartnerBranchID)))
					q.Append("			ID_Skupina						= {ID_Skupina}, ".Replace("{ID_Skupina}", sc.AddParameter("ID_Skupina", SqlDbType.Int, p.CatalogItemID)))
					q.Append("			ID_Produkt						= {ID_Produkt}, ".Replace("{ID_Produkt}", sc.AddParameter("ID_Produkt", SqlDbType.Int, p.CatalogSubItemID)))
					q.Append("			ID_SkladKarta					= -1, ")
					q.Append("			ID_Objednavka					= -1, ")
					q.Append("			ID_TypPolozky					= {ID_TypPolozky}, ".Replace("{ID_TypPolozky}", sc.AddParameter("ID_TypPolozky", SqlDbType.Int, p.TypeID)))
					q.Append("			Kod_Skupiny						= {Kod_Skupiny}, ".Replace("{Kod_Skupiny}", sc.AddParameter("Kod_Skupiny", SqlDbType.NVarChar, p.CatalogItemCode)))
					q.Append("			Kod_Produktu					= {Kod_Produktu}, ".Replace("{Kod_Produktu}", sc.AddParameter("Kod_Produktu", SqlDbType.NVarChar, p.CatalogSubItemCode)))
					q.Append("			Kod_Vyrobce						= {Kod_Vyrobce}, ".Replace("{Kod_Vyrobce}", sc.AddParameter("Kod_Vyrobce", SqlDbType.NVarChar, p.CatalogItemBrandName)))
					q.Append("			Kod_Dodavatele					= '', ")
					q.Append("			Znacka							= {Znacka}, ".Replace("{Znacka}", sc.AddParameter("Znacka", SqlDbType.NVarChar, p.CatalogItemBrandName)))
					q.Append("			Popis							= {Popis}, ".Replace("{Popis}", sc.AddParameter("Popis", SqlDbType.NVarChar, p.CatalogItemName)))
					q.Append("			MJ_Objednano					= {MJ_Objednano}, ".Replace("{MJ_Objednano}", sc.AddParameter("MJ_Objednano", SqlDbType.Decimal, p.Quantity)))
					q.Append("			Cena_Priplatky					= {Cena_Priplatky}, ".Replace("{Cena_Priplatky}", sc.AddParameter("Cena_Priplatky", SqlDbType.Decimal, p.Cena_Priplatky)))
					q.Append("			Cena_Priplatky_Cizi				= {Cena_Priplatky_Cizi}, ".Replace("{Cena_Priplatky_Cizi}", sc.AddParameter("Cena_Priplatky_Cizi", SqlDbType.Decimal, p.Cena_Priplatky_Cizi)))
					q.Append("			Cena_Priplatky_sDPH				= {Cena_Priplatky_sDPH}, ".Replace("{Cena_Priplatky_sDPH}", sc.AddParameter("Cena_Priplatky_sDPH", SqlDbType.Decimal, p.Cena_Priplatky_sDPH)))
					q.Append("			Cena_Priplatky_sDPH_Cizi		= {Cena_Priplatky_sDPH_Cizi}, ".Replace("{Cena_Priplatky_sDPH_Cizi}", sc.AddParameter("Cena_Priplatky_sDPH_Cizi", SqlDbType.Decimal, p.Cena_Priplatky_sDPH_Cizi)))
					q.Append("			Poznamka						= {Note}, ".Replace("{Note}", sc.AddParameter("Note", SqlDbType.NVarChar, p.Note)))
					' The Boolean is stored as the integer 1 or 0.
					q.Append("			ActionPrice						= {ActionPrice}, ".Replace("{ActionPrice}", sc.AddParameter("ActionPrice", SqlDbType.Int, If(p.IsActionPrice, 1, 0))))
					q.Append("			HistoryInfo						= '', ")
					q.Append("			LicensePlateID					= {LicensePlateID}, ".Replace("{LicensePlateID}", sc.AddParameter("LicensePlateID", SqlDbType.Int, p.VehicleID)))
					q.Append("			CustomerInfo1					= {CustomerInfo1}, ".Replace("{CustomerInfo1}", sc.AddParameter("CustomerInfo1", SqlDbType.NVarChar, p.CustomerInfo1)))
					q.Append("			CustomerInfo2					= {CustomerInfo2}, ".Replace("{CustomerInfo2}", sc.AddParameter("CustomerInfo2", SqlDbType.NVarChar, p.CustomerInfo2)))
					q.Append("			CustomerInfo3					= {CustomerInfo3}, ".Replace("{CustomerInfo3}", sc.AddParameter("CustomerInfo3", SqlDbType.NVarChar, p.CustomerInfo3)))
					q.Append("			CustomerCode					= {CustomerCode}, ".Replace("{CustomerCode}", sc.AddParameter("CustomerCode", SqlDbType.NVarChar, p.CustomerCode)))
					q.Append("			CustomerCodeBrand				= {CustomerCodeBrand}, ".Replace("{CustomerCodeBrand}", sc.AddParameter("CustomerCodeBrand", SqlDbType.NVarChar, p.CustomerCodeBrand)))
					' Only the foreign currency ID is written; CurrencyID is not among the columns
					' set here.
					q.Append("			ID_Mena_Cizi					= {CurrencyForeignID} ".Replace("{CurrencyForeignID}", sc.AddParameter("ID_Mena_Cizi", SqlDbType.Int, p.CurrencyForeignID)))
					' The ID is written into the SQL text as a number rather than bound as a
					' parameter.
					q.Append("	WHERE	ID = {ID}".Replace("{ID}", p.ID))

					sc.CommandText = q.Text
					sc.ExecuteNonQuery()

					If p.Amount IsNot Nothing Then
						' Keying the amount to the row ID ties the saved prices to this basket
						' line.
						p.Amount.ID = p.ID
						' The amount is aligned to the line quantity before saving. For example,
						' Quantity 3 with Amount.Quantity 1 calls QuantityComplex(3, 0, 0), while equal
						' quantities skip the call.
						If p.Quantity <> p.Amount.Quantity Then p.Amount.QuantityComplex(p.Quantity, 0, 0)
						p.Amount.SaveItemAs(Of EshopBasketItem)(p.ID, PriceLevels.Customer)
					End If

					' Same steps as the customer amount, stored at the subcustomer price level.
					' For example, Quantity 2 with AmountSubcustomer.Quantity 5 calls
					' QuantityComplex(2, 0, 0) before saving.
					If p.AmountSubcustomer IsNot Nothing Then
						p.AmountSubcustomer.ID = p.ID
						If p.Quantity <> p.AmountSubcustomer.Quantity Then p.AmountSubcustomer.QuantityComplex(p.Quantity, 0, 0)
						p.AmountSubcustomer.SaveItemAs(Of EshopBasketItem)(p.ID, PriceLevels.Subcustomer)
					End If

					Return New CreateResult With {.ID = p.ID}
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					' Cleanup runs only for rows added by this call, including when the UPDATE
					' succeeded but an amount save threw. An existing row that fails mid-save is
					' left as it is.
					If IsNewRow AndAlso p.ID > 0 Then
						Using dc As New SQLClient.SQLCommand
							Try
								dc.CommandText = "DELETE FROM SHOP_Basket WHERE ID = " & dc.AddParameter("ID", SqlDbType.Int, p.ID)
								dc.ExecuteNonQuery(10)
								' Resetting the ID keeps the caller's params from pointing at the
								' deleted row; if the delete itself throws, it is logged and the
								' ID is kept.
								p.ID = -1
							Catch exDel As Exception
								Errors.Logger.LogEx(exDel, System.Reflection.MethodBase.GetCurrentMethod())
							End Try
						End Using
					End If
				End Try
				' Reached only after an exception; the result carries ID -1.
				Return New CreateResult
			End Using
		End Function

		''' <summary>
		''' Returns the IDs of all rows for the session, limited to rows whose ID_Objednavka is -1
		''' when OnlyNotProcessed is set. Returns Nothing, not an empty list, when the query throws,
		''' so callers must check for Nothing. The nolock hint lets the read see uncommitted rows.
		''' </summary>
		Public Shared Function GetIDsBySessionGUID(SessionGUID As String, OnlyNotProcessed As Boolean) As List(Of Integer)
			Using SC As New SQLClient.SQLCommand
				Try
					Dim q As New Database.Query
					q.Append("	SELECT		ID ")
					q.Append("	FROM		SHOP_Basket		with (nolock) ")
					q.Append("	WHERE		SessionGUID = " & SC.AddParameter("@SessionGUID", SqlDbType.VarChar, SessionGUID) & " ")
					If OnlyNotProcessed Then q.Append("			AND ID_Objednavka = -1  ")

					SC.CommandText = q.Text
					Return SC.ExecuteList
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				End Try
			End Using
			Return Nothing
		End Function

		''' <summary>
		''' Removes every row of the session. An empty GUID returns early, so rows with an empty
		''' SessionGUID are never bulk-deleted. A Nothing GUID throws on .Length, and that exception
		''' is caught and logged.
		''' </summary>
		Public Shared Sub Delete(SessionGUID As String)
			Using SC As New SQLClient.SQLCommand
				Try
					If SessionGUID.Length = 0 Then Return

					SC.CommandText = "DELETE FROM SHOP_Basket WHERE SessionGUID = @SessionGUID"
					SC.AddParameter("@SessionGUID", SqlDbType.VarChar, SessionGUID)
					SC.ExecuteNonQuery(10)
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				End Try
			End Using
		End Sub

		''' <summary>
		''' Shared indexed property keyed by basket line ID. Get returns -1 when the row is missing
		''' or the read fails. Set links the line to an order, so a value other than -1 drops the
		''' line from GetIDsBySessionGUID with OnlyNotProcessed.
		''' </summary>
		Public Shared Property OrderID(BasketItemID As Integer) As Integer
			Get
				Using SC As New SQLClient.SQLCommand
					Try
						SC.CommandText = "SELECT ID_Objednavka FROM SHOP_Basket with (nolock) WHERE ID = " & BasketItemID
						Return SC.ScalarInt32(-1)
					Catch ex As Exception
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return -1
					End Try
				End Using
			End Get
			Set(value As Integer)
				Using SC As New SQLClient.SQLCommand
					Try
						SC.CommandText = "UPDATE SHOP_Basket SET ID_Objednavka = " & value & " WHERE ID = " & BasketItemID
						SC.ExecuteNonQuery(10)
					Catch ex As Exception
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Defaults use -1 for "no ID" and the empty string for text. FillRestOfTheInformation
		''' relies on an empty GUID to generate a new one.
		''' </summary>
		Public Property GUID As String = "" Implements IEshopBasketItem.GUID
		Public Property SessionGUID As String = "" Implements IEshopBasketItem.SessionGUID
		Public Property PartnerID As Integer = -1 Implements IEshopBasketItem.PartnerID
		Public Property PartnerBranchID As Integer = -1 Implements IEshopBasketItem.PartnerBranchID
		Public Property CatalogSubItemID As Integer = -1 Implements IEshopBasketItem.CatalogSubItemID
		Public Property CatalogItemID As Integer = -1 Implements IEshopBasketItem.CatalogItemID
		Public Property CatalogItemCode As String = "" Implements IEshopBasketItem.CatalogItemCode
		Public Property CatalogItemBrandName As String = "" Implements IEshopBasketItem.CatalogItemBrandName
		Public Property CatalogItemName As String = "" Implements IEshopBasketItem.CatalogItemName
		Public Property CatalogSubItemCode As String = "" Implements IEshopBasketItem.CatalogSubItemCode
		Public Property CurrencyID As Integer = -1 Implements IEshopBasketItem.CurrencyID
		Public Property CurrencyForeignID As Integer = -1 Implements IEshopBasketItem.CurrencyForeignID

		Public Property Note As String = "" Implements IEshopBasketItem.Note
		''' <summary>
		''' Compared with each amount's quantity in CreateInternal, and written to MJ_Objednano as a
		''' decimal.
		''' </summary>
		Public Property Quantity As Double = 0 Implements IEshopBasketItem.Quantity
		Public Property UnitPriceRetailForeign2 As Double = 0.0 Implements IEshopBasketItem.UnitPriceRetailForeign2
		Public Property UnitPriceRetailIncludeVATForeign2 As Double = 0.0 Implements IEshopBasketItem.UnitPriceRetailIncludeVATForeign2
		Public Property UnitPriceCustomerForeign2 As Double = 0.0 Implements IEshopBasketItem.UnitPriceCustomerForeign2
		Public Property UnitPriceCustomerIncludeVATForeign2 As Double = 0.0 Implements IEshopBasketItem.UnitPriceCustomerIncludeVATForeign2

		''' <summary>
		''' These four surcharge values are written directly to the matching SHOP_Basket columns as
		''' decimals.
		''' </summary>
		Public Property Cena_Priplatky As Double = 0.0 Implements IEshopBasketItem.Cena_Priplatky
		Public Property Cena_Priplatky_Cizi As Double = 0.0 Implements IEshopBasketItem.Cena_Priplatky_Cizi
		Public Property Cena_Priplatky_sDPH As Double = 0.0 Implements IEshopBasketItem.Cena_Priplatky_sDPH
		Public Property Cena_Priplatky_sDPH_Cizi As Double = 0.0 Implements IEshopBasketItem.Cena_Priplatky_sDPH_Cizi

		Public Property IsActionPrice As Boolean = False Implements IEshopBasketItem.IsActionPrice
		Public Property VehicleID As Integer = -1 Implements IEshopBasketItem.VehicleID

		''' <summary>
		''' CustomerItemID and CustomerBranch are not among the columns CreateInternal writes.
		''' </summary>
		Public Property CustomerItemID As String = "" Implements IEshopBasketItem.CustomerItemID
		Public Property CustomerBranch As String = "" Implements IEshopBasketItem.CustomerBranch
		Public Property CustomerInfo1 As String = "" Implements IEshopBasketItem.CustomerInfo1
		Public Property CustomerInfo2 As String = "" Implements IEshopBasketItem.CustomerInfo2
		Public Property CustomerInfo3 As String = "" Implements IEshopBasketItem.CustomerInfo3
		Public Property CustomerCode As String = "" Implements IEshopBasketItem.CustomerCode
		Public Property CustomerCodeBrand As String = "" Implements IEshopBasketItem.CustomerCodeBrand
		''' <summary>
		''' Starts as an empty list rather than Nothing; CreateInternal does not store it.
		''' </summary>
		Public Property FilteredAlternativeProductIDs As List(Of Integer) = New List(Of Integer) Implements IEshopBasketItem.FilteredAlternativeProductIDs
	End Class

End Namespace
