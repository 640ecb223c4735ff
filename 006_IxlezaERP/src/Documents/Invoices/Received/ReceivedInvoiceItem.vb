' Received invoice line with nested CreateParams, CreateResult and LoadParams types. The
' CreateParams constructors look up the supplier and branch from the invoice ID. They also fix a
' default VAT rate, taken from the catalog item for goods lines or from the global product
' configuration for lines without an item. VATFree can still be changed afterwards, because it is
' evaluated on every read of IDVATRate and VATRate rather than when the object is built.
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Pricing
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient
Imports System.Data.SqlDbType
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Accounting


Namespace Documents.Invoices.Received
    Public Class ReceivedInvoiceItem
        Inherits Invoices.InvoiceItem
        Implements Received.IReceivedInvoiceItem

        Sub New(ByVal ID As Integer)
            MyBase.New(ID)
        End Sub


        Protected Function CreateInternal(ByVal p As CreateParams) As CreateResult
            Try

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New CreateResult
            End Try
        End Function


        ''' <summary>
        ''' Inputs for a new received invoice line. Identity and default VAT are fixed by a constructor.
        ''' VATFree, prices, discounts, exchange rate, session and note can be set afterwards.
        ''' </summary>
        Public Class CreateParams

            ''' <summary>
            ''' These read-only properties are assigned only inside the constructors; the defaults
            ''' shown remain for any that a constructor skips.
            ''' </summary>
            Public ReadOnly Property IDDocument As Integer = -1
            Public ReadOnly Property IDSupplier As Integer = -1
            Public ReadOnly Property IDBranch As Integer = -1
            Public ReadOnly Property ItemType As DocumentItemType = DocumentItemType._NA
            Public ReadOnly Property Qty As Double = 0
            Public ReadOnly Property IDCatalogItem As Integer = -1

            Public ReadOnly Property SupplierItemCode As String = ""
            Public ReadOnly Property SupplierItemBrand As String = ""
            Public ReadOnly Property SupplierItemText As String = ""

            Private _defaultIDVATRate As Integer = -1
            Private _defaultVATRate As Double = 0

            Public ReadOnly Property IDVATRate As Integer
                Get
                    ' A VAT-free line looks up the branch's zero-value rate ID on each read. The
                    ' stored default ID is kept, so clearing VATFree brings it back.
                    If Me.VATFree Then Return Accounting.VATRate.GetDPHIDByValue(0, Me.IDBranch)
                    Return _defaultIDVATRate
                End Get
            End Property

            Public ReadOnly Property VATRate As Double
                Get
                    ' Matches IDVATRate: VATFree forces 0 while the stored default value stays
                    ' unchanged.
                    If Me.VATFree Then Return 0
                    Return _defaultVATRate
                End Get
            End Property
            Public Property VATFree As Boolean = False

            Public Property Session As Session = Nothing
            Public Property ExRate As Double = 1
            Public Property UnitPriceForeign As Double = 0
            Public Property TotalPriceForeign As Double = 0
            Public Property DiscountPercent As Double = 0
            Public Property UnitDiscountForeign As Double = 0
            Public Property TotalDiscountForeign As Double = 0
            Public Property Note As String = ""

            Public Sub New(ByVal IDDocument As Integer,
                           ByVal Qty As Double,
                           ByVal IDCatalogItem As Integer,
                           ByVal ItemCode As String,
                           ByVal ItemBrand As String,
                           ByVal ItemText As String)

                ' This constructor always builds a goods line (Zbozi) that is tied to a catalog
                ' item.
                Me.ItemType = DocumentItemType.Zbozi
                Me.IDDocument = IDDocument
                Me.Qty = Qty
                ' Supplier and branch are read from the invoice, so IDDocument must refer to an
                ' existing document. IDBranch has to be set before the VAT lookups below, which
                ' depend on it.
                Me.IDSupplier = Invoice.IDSupplier(IDDocument)
                Me.IDBranch = Invoices.Invoice(Of Invoice, ReceivedInvoiceAmount, ReceivedInvoiceItem).IDBranch(IDDocument)

                Me.IDCatalogItem = IDCatalogItem
                Me.SupplierItemCode = ItemCode
                Me.SupplierItemBrand = ItemBrand
                Me.SupplierItemText = ItemText

                ' The default VAT rate and its value are fixed here; VATFree, even when set
                ' later, selects the zero rate instead when they are read.
                Me._defaultIDVATRate = CatalogItem.VAT(Me.IDCatalogItem, Me.IDBranch).IDSazba
                Me._defaultVATRate = Accounting.VATRate.GetDPHValue(Me._defaultIDVATRate, Me.IDBranch)

            End Sub

            ''' <summary>
            ''' For lines without a catalog item: the caller supplies the item type, the text is the
            ''' only supplier field filled in, and IDCatalogItem is -1.
            ''' </summary>
            Public Sub New(ByVal IDDocument As Integer,
               ByVal Qty As Double,
               ByVal ItemText As String, ByVal ItemType As DocumentItemType)


                Me.ItemType = ItemType
                Me.IDDocument = IDDocument
                Me.Qty = Qty
                Me.IDSupplier = Invoice.IDSupplier(IDDocument)
                Me.IDBranch = Invoices.Invoice(Of Invoice, ReceivedInvoiceAmount, ReceivedInvoiceItem).IDBranch(IDDocument)

                Me.IDCatalogItem = -1
                Me.SupplierItemCode = ""
                Me.SupplierItemBrand = ""
                Me.SupplierItemText = ItemText

                ' With no catalog item, the default VAT rate ID comes from the global product
                ' configuration, and its value is then resolved for the invoice's branch.
                Me._defaultIDVATRate = Config.Configuration(Of Config.[Global].Products.General).O.KartaProduktuDPHSazba
                Me._defaultVATRate = Accounting.VATRate.GetDPHValue(Me._defaultIDVATRate, Me.IDBranch)

            End Sub

        End Class

        Public Class CreateResult
            ''' <summary>
            ''' Stays -1 unless the ID of a created line is set.
            ''' </summary>
            Public Property ID As Integer = -1
        End Class

        Public Class LoadParams

        End Class

    End Class
End Namespace
