' A serializable list of surcharge line items with no members of its own.
Imports System.Collections.Generic

Namespace Prices.Product
<Serializable()>
Public Class TemporaryPriplatkyPolozky
    Inherits List(Of TemporaryPriplatekPolozka)

End Class
End Namespace
