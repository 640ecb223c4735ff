' A factoring document line that adds nothing to DocumentItem and only passes its ID on.
Imports Ixleza.ERP.Core.API
Imports Ixleza.ERP.Documents.Warehouses

Namespace Documents.Internal
    Public Class FactoringItem
        Inherits DocumentItem
        Implements IFactoringItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)

        End Sub

    End Class
End Namespace
