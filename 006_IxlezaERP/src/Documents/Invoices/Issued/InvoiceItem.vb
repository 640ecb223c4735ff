' Issued invoice line with shared, ID-keyed accessors that read or write single columns of
' DOKLADY_Polozky and its CustomInfo table without loading the item. IDCatalogItem chains through
' IDCatalogItemProduct: it first finds the line's product and then that product's catalog item.
' The integer lookups pass -1 as their fallback. IDCatalogItemProduct also logs errors and returns
' -1, whereas IDSkladKarta lets exceptions reach the caller.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Documents.Pricing
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient
Imports System.Data.SqlDbType


Namespace Documents.Invoices.Issued
    Public Class InvoiceItem
        Inherits Invoices.InvoiceItem
        Implements Issued.IIssuedInvoiceItem

        Sub New(ByVal ID As Integer)
            MyBase.New(ID)
        End Sub

        Public Overloads Shared ReadOnly Property IDCatalogItem(ByVal ID As Integer) As Integer
            Get
                ' A failed product lookup passes -1 on to CatalogItemProduct.IDCatalogItem.
                Return CatalogItemProduct.IDCatalogItem(IDCatalogItemProduct(ID))
            End Get
        End Property

        Public Shared ReadOnly Property IDCatalogItemProduct(ByVal ID As Integer) As Integer
            Get
                Try
                    Using cmd As New SQLCommand("SELECT ID_Produkt FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID)
                        ' -1 is passed as ScalarInt32's fallback value, and the Catch branch
                        ' returns the same -1.
                        Return cmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                    Return -1
                End Try
            End Get
        End Property

        Public Shared Property IDSkladKarta(ByVal ID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT ID_SkladKarta FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID)
                    Return cmd.ScalarInt32(-1)
                End Using
            End Get
            Set(ByVal value As Integer)
                ' Writes the stock card ID straight into the line row. There is no exception
                ' handling here, so database errors propagate.
                Using cmd As New SQLCommand("UPDATE DOKLADY_Polozky SET ID_SkladKarta=" & value & " WHERE ID=" & ID)
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        Public Shared ReadOnly Property IDMernaJednotka(ByVal ID As Integer) As Integer
            Get
                Return Values.DBValue_Integer(ID, TablesForValues.DOKLADY_Polozky, "ID_MJednotka", -1, False)
            End Get
        End Property

        Public Shared Property AlreadyAddedChainedItems(ByVal ID As Integer) As Boolean
            Get
                ' The flag is stored in DOKLADY_Polozky_CustomInfo, with False passed as its
                ' fallback value.
                Return Values.DBValue_Boolean(ID, TablesForValues.DOKLADY_Polozky_CustomInfo, "AlreadyAddedChainedItems", False)
            End Get
            Set(ByVal value As Boolean)
                Values.DBValue_Boolean(ID, TablesForValues.DOKLADY_Polozky_CustomInfo, "AlreadyAddedChainedItems", False) = value
            End Set
        End Property


        Public Class CreateParams

        End Class

        Public Class CreateResult
            ''' <summary>
            ''' Stays -1 until the ID of a created line is assigned.
            ''' </summary>
            Public Property ID As Integer = -1
        End Class

        Public Class LoadParams

        End Class

    End Class

End Namespace
