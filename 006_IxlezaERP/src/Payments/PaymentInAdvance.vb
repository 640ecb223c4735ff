' An attribute with no members, visible only inside its own assembly; it holds no data, so its
' presence is all it tells.
Imports Ixleza.ERP.Sales.Orders

Namespace Payments

    Friend Class PaymentInAdvance
        Inherits Attribute

    End Class

End Namespace
