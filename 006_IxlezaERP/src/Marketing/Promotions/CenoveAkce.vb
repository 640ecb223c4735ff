' Closes promotion items for a product once it is sold out. The product ID is mapped to its
' catalog item and the stock balance for the given warehouse is read. When that balance is zero or
' below, the items of stock-bound promotions tied to that warehouse are flagged closed.
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ElvaLia.SQLClient

Namespace Marketing.Promotions
    Public Class CenoveAkce
        Public Shared Sub CloseActionItems(ByVal IDProdukt As Integer, ByVal IDSklad As Integer)
            Using Command As New SQLCommand
                Try
                    Dim IDCatalogItem As Integer = Catalogs.Products.CatalogItemProduct.IDCatalogItem(IDProdukt)
                    If IDCatalogItem > 0 Then
                        Dim TMP As Catalogs.Products.ZustatekSkladoveKarty = Nothing
                        ' The third argument is True only when the warehouse ID passed in is below
                        ' 1.
                        TMP = Catalogs.Products.WhsCardGroup.MJZustatek(IDCatalogItem, IDSklad, IDSklad < 1)
                        If TMP.MJSkladem <= 0 Then
                            'vyprodano
                            'prodej na konci vyprodani je prodavaci nebo mnozstvi nula a nema se vratit do stavu 0
                            Command.CommandText = "
	UPDATE		SKLAD_Produkty_Akce_Polozky 
	SET			Closed=1, 
				ClosedDate = CASE WHEN isnull(Closed,0)=0 THEN GetDate() ELSE ClosedDate END 
	FROM		SKLAD_Produkty_Akce_Polozky 
	LEFT JOIN 	SKLAD_Produkty_Akce ON SKLAD_Produkty_Akce_Polozky.ID_Akce=SKLAD_Produkty_Akce.ID 
	WHERE		SKLAD_Produkty_Akce_Polozky.ID_Produkt=" & IDCatalogItem & " 
			AND	SKLAD_Produkty_Akce.OnlyOnStock=1 
			AND	SKLAD_Produkty_Akce.OnlyOnStockID=" & IDSklad
                            ' ClosedDate is set only while the item is still open, so repeated
                            ' calls for a sold-out product keep the first closing time.
                            Command.ExecuteNonQuery()
                        End If
                    End If
                Catch ex As Exception
                    ' Failures in the catalog lookup, the stock lookup or the update are logged
                    ' and swallowed, and the caller receives no signal.
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
    End Class

End Namespace
