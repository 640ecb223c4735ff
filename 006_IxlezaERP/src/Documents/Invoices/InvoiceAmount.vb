' Computes and stores invoice totals by overriding the RecalculateAmount steps of DocumentAmount
' against the invoice tables: DOKLADY for the header, DOKLADY_Polozky for the lines and
' DOKLADY_DPH for the VAT overview per rate. Advance payments are summed from DOKLADY_Vazby_Zalohy
' into InAdvanceWithVAT and its foreign counterpart, and RecalculateAmount_SaveAmounts later
' writes them as Castka_Zaloha. The clear steps delete exactly the rounding lines and VAT rows
' that the save steps write, so repeated recalculations replace those rows instead of adding more.
' The steps log database errors rather than rethrowing them.
Imports Ixleza.ERP.Core
Imports Ixleza.ERP.Core.API
Imports Ixleza.ERP.Core.API.ControllerAPI.Invoices
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Errors

Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Documents.Invoices
    Partial Public MustInherit Class InvoiceAmount
        Inherits DocumentAmount
        Implements IInvoiceAmount

        ''' <summary>
        ''' The payment tolerance percentage is copied from the global document output configuration
        ''' once, when the amount object is constructed.
        ''' </summary>
        Sub New(InvoiceID As Integer, PriceItemType As PriceDetailItemType)
            MyBase.New(InvoiceID, PriceItemType)
            TolerancePercent = Configuration(Of [Global].Documents.Output).O.PaymentTolerancePercent
        End Sub
#Region "Override"

        ''' <summary>
        ''' Nacteni hodnoty ze zalohoveho dokladu
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
            ' Sums the linked advance payments in domestic and foreign currency. The query returns
            ' one row per ID_Doklad group, and the loop keeps the values of the last row read.
            ' When no row matches, InAdvanceWithVAT and InAdvanceWithVATForeign keep their
            ' previous values. Errors are logged, not rethrown.
            Try
                Using c As New SQLCommand()
                    c.CommandText = "
	SELECT		SUM(Castka)					AdvancePayment, 
				SUM(Castka_Cizi)			AdvancePaymentForeign 
	FROM		DOKLADY_Vazby_Zalohy	with (nolock) 
	WHERE		ID = " & DocumentID & " 
	GROUP BY	ID_Doklad "
                    While c.Read()
                        InAdvanceWithVAT = c.ReadDouble("AdvancePayment")
                        InAdvanceWithVATForeign = c.ReadDouble("AdvancePaymentForeign")
                    End While
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
            ' Not DocumentID > 0 returns for 0 and for negative IDs such as -1, so nothing is
            ' deleted for them.
            If Not DocumentID > 0 Then Return
            Using c As New SQLCommand
                Try
                    ' Deletes only the lines flagged Je_Zaokrouhleni = 1, which is the flag
                    ' SaveRoundingItem sets on every line it writes. Ordinary lines stay, and
                    ' rounding lines do not pile up across recalculations.
                    c.CommandText = "
	DELETE		DOKLADY_Polozky 
	WHERE		Je_Zaokrouhleni = 1 And 
				ID_Doklad = " & DocumentID
                    c.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Does nothing for invoices. The header rounding columns Castka_Zaokrouhleni and
        ''' Castka_Zaokrouhleni_Cizi are overwritten by RecalculateAmount_SaveAmounts instead.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearVATOverview()
            Using c As New SQLCommand()
                Try
                    ' Deletes every VAT overview row of the document, both rounding and
                    ' non-rounding. Unlike RecalculateAmount_ClearRoundingItems, it does not check
                    ' DocumentID first.
                    c.CommandText = " DELETE DOKLADY_DPH WHERE ID_Doklad=" & DocumentID
                    c.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of VATOverviewItem))
            Try
                ' With RoundStyle.Nezaokrouhlovat no rounding items are written. SaveRoundingItem logs its
                ' own failures, so one failing item does not stop the rest.
                If RoundingStyle = RoundStyle.Nezaokrouhlovat Then Return
                ' An empty list writes nothing. A Nothing list makes For Each throw, and the outer
                ' Catch logs it.
                For Each Item In Items
                    SaveRoundingItem(Item)
                Next
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the rounding for one VAT rate as a new invoice line. Database.Table.AddRow runs
        ''' while the command text is built, before ExecuteNonQuery, and the ID it returns is the
        ''' row the UPDATE fills.
        ''' </summary>
        Private Sub SaveRoundingItem(Item As VATOverviewItem)
            Using c As New SQLCommand()
                Try
                    ' The four domestic net-price columns all take PriceWithoutVAT and both VAT
                    ' columns take PriceVAT; the foreign columns follow the same pattern. For
                    ' example, a rounding of 0.40 net with 0.08 VAT stores 0.40 as the unit, total
                    ' and discounted prices and 0.08 as the unit and total VAT. The VAT rate ID is
                    ' looked up from the rate value and the invoice's branch, and the line name is
                    ' passed as a parameter.
                    c.CommandText = "
	UPDATE	DOKLADY_Polozky 
	SET		ID_Typ=" & CInt(DocumentItemType.Rounding) & ", 
			Je_Zaokrouhleni=" & 1 & ", 
			Cena_MJ=" & Numeric.ToSQLFormat(Item.PriceWithoutVAT) & ", 
			Cena_Celkem=" & Numeric.ToSQLFormat(Item.PriceWithoutVAT) & ", 
			Cena_MJ_PoSleve=" & Numeric.ToSQLFormat(Item.PriceWithoutVAT) & ", 
			Cena_MJ_DPH=" & Numeric.ToSQLFormat(Item.PriceVAT) & ", 
			Cena_Celkem_PoSleve=" & Numeric.ToSQLFormat(Item.PriceWithoutVAT) & ", 
			Cena_Celkem_DPH=" & Numeric.ToSQLFormat(Item.PriceVAT) & ", 
			Cena_MJ_cizi=" & Numeric.ToSQLFormat(Item.PriceWithoutVATForeign) & ", 
			Cena_Celkem_Cizi=" & Numeric.ToSQLFormat(Item.PriceWithoutVATForeign) & ", 
			Cena_MJ_PoSleve_Cizi=" & Numeric.ToSQLFormat(Item.PriceWithoutVATForeign) & ", 
			Cena_MJ_DPH_Cizi=" & Numeric.ToSQLFormat(Item.PriceVATForeign) & ", 
			Cena_Celkem_PoSleve_Cizi=" & Numeric.ToSQLFormat(Item.PriceWithoutVATForeign) & ", 
			Cena_Celkem_DPH_Cizi=" & Numeric.ToSQLFormat(Item.PriceVATForeign) & ", 
			Nazev_2=" & c.AddParameter("Nazev_2", SqlDbType.NVarChar, Translation.EnumExtenstion.Translate(Texts.Rounding)) & " , 
			ID_DPH=" & Accounting.VATRate.GetDPHIDByValue(Item.VATRateValue, Invoice.IDBranch(DocumentID)) & ", 
			DPHSazba=" & Numeric.ToSQLFormat(Item.VATRateValue) & ", 
			ID_Doklad=" & DocumentID & " 
	WHERE	ID = " & Database.Table.AddRow("DOKLADY_Polozky")
                    c.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' There is no Try here because each SaveVATOverviewItem logs its own failure, so one
        ''' failing rate does not stop the others. A Nothing list throws to the caller.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of VATOverviewItem))
            For Each Item In Items
                SaveVATOverviewItem(Item)
            Next
        End Sub
        Private Sub SaveVATOverviewItem(Item As VATOverviewItem)
            Using c As New SQLCommand()
                Try
                    ' Deleting on the same rate, document and rounding flag that the INSERT below
                    ' uses makes each save replace an earlier row instead of adding a second one.
                    ' isnull counts a NULL IsRounding as 0, so non-rounding items replace such
                    ' rows. As a result, one rate can hold one rounding row and one non-rounding
                    ' row.
                    c.CommandText = "DELETE   DOKLADY_DPH WHERE	Sazba=" & Numeric.ToSQLFormat(Item.VATRateValue) & " AND 			ID_Doklad=" & DocumentID & " AND 			isnull(IsRounding,0)=" & If(Item.IsRounding, 1, 0)
                    c.ExecuteNonQuery()
                    ' Sazba_Nazev is filled from the rate value itself, passed through
                    ' Strings.CorrectSQLString. The DELETE and the INSERT share one Try, so if the
                    ' INSERT fails after the DELETE, the rate has no row and only the log records
                    ' it.
                    c.CommandText = "
	INSERT INTO		DOKLADY_DPH 
					(
					ID_Doklad, 
					Sazba, 
					Sazba_Nazev,  
					Zaklad,  
					Dan,  
					SDani,  
					VATRound,  
					Zaklad_Cizi,  
					Dan_Cizi,  
					SDani_Cizi,  
					VATRoundForeign,  
					IsRounding 
					) 
	SELECT			" & DocumentID & ", 
					" & Numeric.ToSQLFormat(Item.VATRateValue) & ",
					'" & Strings.CorrectSQLString(Item.VATRateValue, 80) & "',
					" & Numeric.ToSQLFormat(Item.PriceWithoutVAT) & ",
					" & Numeric.ToSQLFormat(Item.PriceVAT) & ",
					" & Numeric.ToSQLFormat(Item.PriceWithVAT) & ",
					" & Numeric.ToSQLFormat(Item.PriceVATRoundErr) & ",
					" & Numeric.ToSQLFormat(Item.PriceWithoutVATForeign) & ",
					" & Numeric.ToSQLFormat(Item.PriceVATForeign) & ",
					" & Numeric.ToSQLFormat(Item.PriceWithVATForeign) & ", 
					" & Numeric.ToSQLFormat(Item.PriceVATRoundErrForeign) & ", 
					" & If(Item.IsRounding, 1, 0) & " 
					"
                    c.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub


        Protected Overrides Sub RecalculateAmount_SaveAmounts()
            Using c As New SQLCommand()
                Try
                    ' Builds one UPDATE of the DOKLADY header. Rounding style, rounding type and
                    ' price type are stored as integers, followed by the net, VAT, gross, advance,
                    ' rounding and final amounts in domestic and foreign currency. Every value
                    ' goes in through AddParameter; only DocumentID is concatenated.
                    Dim q As New Database.Query()
                    q.Append("	UPDATE	DOKLADY ")
                    q.Append("	SET		Zaokrouhleni_Styl = " & c.AddParameter("Zaokrouhleni_Styl", SqlDbType.Int, RoundingStyle) & ", ")
                    q.Append("			Zaokrouhleni_Typ = " & c.AddParameter("Zaokrouhleni_Typ", SqlDbType.Int, RoundingType) & ", ")
                    q.Append("			ID_TypCeny = " & c.AddParameter("ID_TypCeny", SqlDbType.Int, PriceType) & ", ")
                    q.Append("			Castka_Zaklad=" & c.AddParameter("Castka_Zaklad", SqlDbType.Decimal, TotalWithoutVAT) & ", ")
                    q.Append("			Castka_DPH=" & c.AddParameter("Castka_DPH", SqlDbType.Decimal, TotalVAT) & ", ")
                    q.Append("			Castka_Celkem=" & c.AddParameter("Castka_Celkem", SqlDbType.Decimal, TotalWithVAT) & ", ")
                    ' This is the sum loaded by RecalculateAmount_ReloadInAdvance, or the earlier
                    ' value if that step found no row.
                    q.Append("			Castka_Zaloha=" & c.AddParameter("Castka_Zaloha", SqlDbType.Decimal, InAdvanceWithVAT) & ", ")
                    q.Append("			Castka_Zaokrouhleni=" & c.AddParameter("Castka_Zaokrouhleni", SqlDbType.Decimal, RoundingsWithVAT) & ", ")
                    q.Append("			Castka=" & c.AddParameter("Castka", SqlDbType.Decimal, Total) & ", ")
                    q.Append("			Castka_Zaklad_Cizi=" & c.AddParameter("Castka_Zaklad_Cizi", SqlDbType.Decimal, TotalWithoutVATForeign) & ", ")
                    q.Append("			Castka_DPH_Cizi=" & c.AddParameter("Castka_DPH_Cizi", SqlDbType.Decimal, TotalVATForeign) & ", ")
                    q.Append("			Castka_Celkem_Cizi=" & c.AddParameter("Castka_Celkem_Cizi", SqlDbType.Decimal, TotalWithVATForeign) & ", ")
                    q.Append("			Castka_Zaloha_Cizi=" & c.AddParameter("Castka_Zaloha_Cizi", SqlDbType.Decimal, InAdvanceWithVATForeign) & ", ")
                    q.Append("			Castka_Zaokrouhleni_Cizi=" & c.AddParameter("Castka_Zaokrouhleni_Cizi", SqlDbType.Decimal, RoundingsWithVATForeign) & ", ")
                    q.Append("			Castka_Cizi=" & c.AddParameter("Castka_Cizi", SqlDbType.Decimal, TotalForeign) & " ")
                    q.Append("	WHERE	ID=" & DocumentID)
                    c.CommandText = q.Text
                    ' If no DOKLADY row has this ID, nothing changes and no error is raised.
                    c.ExecuteNonQuery()
                Catch ex As Exception
                    ' Failures are logged and not rethrown, so the caller cannot tell whether the
                    ' header was updated.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
#End Region

    End Class
End Namespace
