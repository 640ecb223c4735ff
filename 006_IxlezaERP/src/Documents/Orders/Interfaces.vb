Namespace Documents.Orders

    ''' <summary>
    ''' Self-referencing generic: TOrder must implement this interface with the same amount and item
    ''' types.
    ''' </summary>
    Public Interface IOrder(Of TOrder As IOrder(Of TOrder, TOrderAmount, TOrderItem), TOrderAmount As IOrderAmount, TOrderItem As IOrderItem)
        Inherits IDocument(Of TOrder, TOrderAmount, TOrderItem)
    End Interface

    Public Interface IOrderAmount
        Inherits IDocumentAmount
    End Interface

    Public Interface IOrderItem
        Inherits IDocumentItem
    End Interface

End Namespace

Namespace Documents.Orders.Customer

    ''' <summary>
    ''' Customer and supplier orders both bind the Order and OrderItem classes and differ only in
    ''' the amount class (CustomerOrderAmount vs SupplierOrderAmount).
    ''' </summary>
    Public Interface ICustomerOrder
        Inherits IOrder(Of Order, CustomerOrderAmount, OrderItem)
    End Interface

    Public Interface ICustomerOrderAmount
        Inherits IOrderAmount
    End Interface

    Public Interface ICustomerOrderItem
        Inherits IOrderItem
    End Interface

End Namespace

Namespace Documents.Orders.Supplier

    Public Interface ISupplierOrder
        Inherits IOrder(Of Order, SupplierOrderAmount, OrderItem)
    End Interface

    Public Interface ISupplierOrderAmount
        Inherits IOrderAmount
    End Interface

    Public Interface ISupplierOrderItem
        Inherits IOrderItem
    End Interface

End Namespace

Namespace Documents.Orders.Internal

    ''' <summary>
    ''' The internal namespace declares only amount and item interfaces; no header interface binds
    ''' IOrder here.
    ''' </summary>
    Public Interface IInternalOrderAmount
        Inherits IOrderAmount
    End Interface

    Public Interface IInternalOrderItem
        Inherits IOrderItem
    End Interface

End Namespace
