' Supplier order document that binds the generic order base to SupplierOrderAmount and the
' supplier OrderItem. It carries nested types for create and load parameters, and CreateResult.ID
' starts at -1.
Imports Ixleza.ElvaLia.Documents
Namespace Documents.Orders.Supplier

    Public Class Order
        Inherits Documents.Orders.Order(Of Order, SupplierOrderAmount, OrderItem)
        Implements ISupplierOrder

        Public Overrides ReadOnly Property PrintableForm As System.IO.MemoryStream
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public Class CreateParams

        End Class

        Public Class CreateResult
            Public Property ID As Integer = -1
        End Class

        Public Class LoadParams

        End Class

    End Class

End Namespace
