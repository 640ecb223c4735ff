' Defines a scheduled task that rebuilds this year's monthly goods-rotation statistics.
' GoodsRotation is the task host: it reads its GoodsRotationConfig, reports the Enterprise licence
' level and returns a GoodsRotationProcessor from GetProcess. The processor sends one SQL batch.
' The batch aggregates the current year's issue items into a temp table named after the database,
' updates matching STATS_GoodsRotation rows, inserts the missing ones and drops the temp table.
' Every statement runs in that one batch, so the temp table stays visible to each of them.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.BI.GoodsRotation
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Processing.Scheduller

Namespace BI.Scheduller
	''' <summary>
	''' Adds no members to TaskInfoConfiguration; this type is what Config requests and what
	''' GetProcess converts to.
	''' </summary>
	Public Class GoodsRotationConfig
		Inherits Config.TaskInfoConfiguration
	End Class

	Public Class GoodsRotation
		Inherits Processing.Scheduller.TaskHost

		Public Sub New()
			' Hands TaskHost this task's fixed number, its display name and the "BI-" prefix.
			MyBase.New(10_05_00_90, "Výpočet rotace zboží", "BI-")

		End Sub

		Protected Overrides Function GetProcess() As Processing.ProcessAsyncEx
			Dim c As GoodsRotationConfig
			' Narrowing assignment: it throws InvalidCastException at run time if Config returns
			' anything other than a GoodsRotationConfig.
			c = Config
			Return New GoodsRotationProcessor(c)
		End Function

		Public Overrides ReadOnly Property Config As Config.TaskInfoConfiguration
			Get
				Return GetConfig(Of GoodsRotationConfig)()
			End Get
		End Property

		Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
			Get
				Return LicenceLevels.Enterprise
			End Get
		End Property

	End Class

	Public Class GoodsRotationProcessor
		Inherits Processing.ProcessAsyncEx

		Public Sub New(ByVal c As GoodsRotationConfig)
			' Marks the process with PerformanceImpact.high because it aggregates a whole year of
			' issue items.
			MyBase.New(True, "BI-Goods rotation processor", False, Processing.PerformanceImpact.high)
		End Sub

		Protected Overrides Sub Process()
			Try
				Dim DatabaseName As String = Session.Info.Database.Database
				' The name becomes part of a temp table name, so its length is capped with
				' Right(20).
				If DatabaseName.Length > 20 Then DatabaseName = DatabaseName.Right(20)
				' Every character outside letters, digits and underscore becomes an underscore, so
				' a name such as "my-db.2" turns into "my_db_2" and yields a valid identifier.
				DatabaseName = System.Text.RegularExpressions.Regex.Replace(DatabaseName, "[^A-Za-z0-9_]", "_")

				Using Command As New ElvaLia.SQLClient.SQLCommand
					Dim Query As New Database.Query
					With Query
						' Drops a leftover table from an earlier run in the same session, which
						' would otherwise make CREATE TABLE fail.
						.Append(" IF  OBJECT_ID('tempdb..#Movements_" & DatabaseName & "') IS NOT NULL DROP TABLE #Movements_" & DatabaseName & " ")
						' The primary key (IDStockCard, PeriodYear, PeriodMonth) is the same key
						' later used to match STATS_GoodsRotation rows.
						.Append("CREATE TABLE #Movements_" & DatabaseName & " (IDStockCard int, PeriodYear int, PeriodMonth int, IDCatalogItem int, IDCatalogSubitem int, IDWarehouse int , Qty decimal (18,2), AmountStock decimal(18,2), Amount decimal(18,2), Documents int, Customers int primary key(IDStockCard , PeriodYear , PeriodMonth)) ")
						.Append("INSERT INTO  #Movements_" & DatabaseName & " (IDStockCard , PeriodYear , PeriodMonth , IDCatalogItem , IDCatalogSubitem , IDWarehouse , Qty , AmountStock , Amount , Documents , Customers ) ")
						' The outer query sums per stock card and month. For example, two lines of
						' one delivery note for one customer with quantities 2 and 3 give Qty 5,
						' Documents 1 and Customers 1.
						.Append("SELECT     IDStockCard                     as IDStockCard, ")
						.Append("			DateYear                        as DateYear, ")
						.Append("			DateMonth                       as DateMonth, ")
						.Append("			IDCatalogItem                   as IDCatalogItem, ")
						.Append("			IDCatalogSubitem                as IDCatalogSubitem, ")
						.Append("			IDWarehouse                     as IDWarehouse,  ")
						.Append("			SUM(Qty)						as Qty, ")
						.Append("			SUM(PurchasePriceTotal )		as AmountStock, ")
						.Append("			SUM(SellPriceTotal)				as Amount, ")
						.Append("			Count(distinct IDDeliveryNote)	as Documents,  ")
						.Append("			Count(distinct IDCustomer)		as Customers ")
						.Append("FROM       ( ")
						.Append("SELECT		Items.ID_SkladKarta 								AS IDStockCard, ")
						.Append("			StockCard.ID_Sklad 									as IDWarehouse, ")
						.Append("			StockCard.ID_Produkt								as IDCatalogSubitem, ")
						.Append("			CatalogSubitems.ID_Parent							as IDCatalogItem, ")
						.Append("			DeliveryNotes.ID									as IDDeliveryNote,  ")
						.Append("			DeliveryNotes.ID_Dodavatel							as IDCustomer, ")
						.Append("           Items.Mnozstvi_Vydej								as Qty,  ")
						' Purchase value is unit purchase price times issued quantity, e.g. 4
						' units at 10 give 40.
						.Append("           (Items.Cena_MJ_Nakupni * Items.Mnozstvi_Vydej)		as PurchasePriceTotal,  ")
						.Append("           (Items.Cena_Celkem_PoSleve)							as SellPriceTotal, ")
						.Append("			Year(DeliveryNotes.Datum) as DateYear, ")
						.Append("			Month(DeliveryNotes.Datum) as DateMonth ")
						.Append("FROM       DOKLADY_Prijemky DeliveryNotes with (nolock) ")
						.Append("			JOIN  ")
						.Append("			(SELECT ID, ")
						.Append("					ID_Prijemka, ")
						.Append("					ID_SkladKarta, ")
						.Append("					Mnozstvi_Vydej, ")
						.Append("					Cena_MJ_Nakupni, ")
						.Append("					Cena_Celkem_PoSleve ")
						.Append("			FROM	DOKLADY_Polozky with (nolock) ")
						' Only items whose movement type is Vydej are counted.
						.Append("           WHERE   ID_DruhPohybu = " & Documents.DruhPohybu.Vydej & " ")
						.Append("			) Items  ON Items.ID_Prijemka = DeliveryNotes.ID  ")
						.Append("			LEFT JOIN ")
						' The LEFT JOINs keep an item even when its stock card or product row is
						' missing; warehouse and catalog IDs are then NULL.
						.Append("			SKLAD_Karty StockCard (nolock) on StockCard.ID = Items.ID_SkladKarta   ")
						.Append("			LEFT JOIN ")
						.Append("			SKLAD_Produkty CatalogSubitems with (nolock) ON CatalogSubitems.ID=StockCard.ID_Produkt  ")
						' Header issue kinds are limited to the Reklamace and BeznyVydej values
						' plus any kind flagged Statistiky=1.
						.Append("WHERE		DeliveryNotes.ID_DruhVydeje in (SELECT " & Documents.DruhVydeje.Reklamace & " UNION SELECT " & Documents.DruhVydeje.BeznyVydej & " UNION SELECT ID FROM DOKLADY_CIS_Druh_Vydeje WHERE Statistiky=1) and ")
						' The year comes from the application machine's clock, so only that year's
						' months are recomputed; rows for earlier years stay untouched.
						.Append("			year(DeliveryNotes.Datum)= " & System.DateTime.Now.Year & " AND  ")
						' Cancelled documents are skipped; a NULL Je_Storno counts as not
						' cancelled.
						.Append("			ISNULL(DeliveryNotes.Je_Storno, 0)=0 AND  ")
						' Items with stock card -1 are excluded.
						.Append("			Items.ID_SkladKarta != -1 ")
						.Append("			) DTBL ")
						.Append("GROUP BY    IDStockCard, ")
						.Append("			DateYear, ")
						.Append("			DateMonth, ")
						.Append("			IDCatalogItem, ")
						.Append("			IDCatalogSubitem, ")
						.Append("			IDWarehouse ")

						' Together, the UPDATE and the following INSERT act as an upsert; STATS
						' rows with no movements in this run are neither deleted nor zeroed.
						.Append("UPDATE		STATS_GoodsRotation ")
						.Append("SET		Qty = Movements.Qty, ")
						.Append("			AmountStock = Movements.AmountStock , ")
						.Append("			Amount = Movements.Amount , ")
						.Append("			Documents = Movements.Documents , ")
						.Append("			Customers = Movements.Customers , ")
						' The CASE reads the row's values from before the update. DateUpdated
						' moves only when AmountStock, Amount, Documents or Customers differ; a
						' change in Qty alone, or a comparison involving NULL, keeps the old date.
						.Append("			DateUpdated = (CASE WHEN STATS_GoodsRotation.AmountStock != Movements.AmountStock OR STATS_GoodsRotation.Amount != Movements.Amount or STATS_GoodsRotation.Documents != Movements.Documents or STATS_GoodsRotation.Customers != Movements.Customers THEN GETDATE() ELSE DateUpdated END) ")
						.Append("FROM		STATS_GoodsRotation ")
						.Append("			JOIN ")
						.Append("			#Movements_" & DatabaseName & " Movements on STATS_GoodsRotation.IDStockCard = Movements.IDStockCard and STATS_GoodsRotation.PeriodYear = Movements.PeriodYear and STATS_GoodsRotation.PeriodMonth = Movements.PeriodMonth ")

						.Append("INSERT     INTO STATS_GoodsRotation (IDStockCard , PeriodYear , PeriodMonth , IDCatalogItem , IDCatalogSubitem , IDWarehouse , Qty , AmountStock , Amount , Documents , Customers ) ")
						.Append("SELECT	    Movements.IDStockCard , Movements.PeriodYear , Movements.PeriodMonth , IDCatalogItem , IDCatalogSubitem , IDWarehouse , Qty , AmountStock , Amount , Documents , Customers  ")
						' EXCEPT keeps only keys not yet present in STATS_GoodsRotation; the join
						' back to the temp table fetches their remaining columns.
						.Append("FROM	    (SELECT IDStockCard , PeriodYear , PeriodMonth FROM #Movements_" & DatabaseName & " except (SELECT IDStockCard , PeriodYear , PeriodMonth from STATS_GoodsRotation)) DataList ")
						.Append("		    JOIN ")
						.Append("		    #Movements_" & DatabaseName & " Movements ON Movements.IDStockCard = DataList.IDStockCard and Movements.PeriodYear = DataList.PeriodYear and Movements.PeriodMonth = DataList.PeriodMonth ")

						' Removes the temp table inside the same batch, so repeated runs in one
						' session start clean.
						.Append("DROP TABLE #Movements_" & DatabaseName & " ")
					End With

					Command.CommandText = Query.Text
					' The whole multi-statement text runs as one command.
					Command.ExecuteNonQuery(3)
				End Using
			Catch ex As Exception
				' Rethrows with the original stack trace, so failures reach the caller unchanged.
				Throw
			End Try

		End Sub

	End Class

End Namespace
