' Describes one evaluated catalog item. Quantity and prices come from the caller, while the brand
' name and the group, subgroup and assortment IDs are loaded from SKLAD_Produkty inside the
' constructor.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Marketing.Promotions
    Public Class PromoEvaluationItem
        ''' <summary>
        ''' The -1 and empty-string defaults remain when no product row matches or when the lookup
        ''' fails.
        ''' </summary>
        Public ReadOnly Property IDCatalogItem As Integer = -1
        Public ReadOnly Property BrandName As String = ""
        Public ReadOnly Property IDProductGroup As Integer = -1
        Public ReadOnly Property IDProductSubgroup As Integer = -1
        Public ReadOnly Property IDProductSortiment As Integer = -1

        Public ReadOnly Property Qty As Double = 0
        Public ReadOnly Property PriceTotal As Double = 0
        Public ReadOnly Property PriceTotalForeign As Double = 0

        Public Sub New(ByVal IDCatalogItem As Integer, ByVal Qty As Double, ByVal PriceTotal As Double, ByVal PriceTotalForeign As Double)
            ' The caller's values are assigned before the Try, so they are kept even if the
            ' database lookup throws.
            Me.IDCatalogItem = IDCatalogItem
            Me.Qty = Qty
            Me.PriceTotal = PriceTotal
            Me.PriceTotalForeign = PriceTotalForeign
            Try
                Using Command As New SQLCommand
                    Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' Each isnull maps a null column to the same default the property starts with,
                    ' so null values convert without error.
                    Command.CommandText = "SELECT isnull(TecDoc_BrandName,'') as BrandName, isnull(ID_Skupina,-1) as IDGroup, isnull(ID_Podskupina,-1) as IDSubgroup, isnull(ID_Sortiment,-1) as IDSortiment FROM SKLAD_Produkty with (nolock) WHERE ID=" & Me.IDCatalogItem
                    dr = Command.ExecuteReader
                    If dr.Read Then
                        _BrandName = dr("BrandName")
                        _IDProductGroup = dr("IDGroup")
                        _IDProductSubgroup = dr("IDSubgroup")
                        _IDProductSortiment = dr("IDSortiment")
                    End If
                    dr.Close()
                End Using
            Catch ex As Exception
                ' A failed lookup is only logged, and the object is still created with the
                ' caller's quantity and prices.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub
    End Class
End Namespace
