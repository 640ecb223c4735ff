' Pairs a catalog result with a state code; 1 means success, and 2 to 4 report service, password
' or customer token failures.
Namespace Entities
<Serializable>
Public Class GetACIProductsWithDetailsResponse

    Public Property CatalogResult As CatalogResult
    Public Property State As States

    Public Sub New(cr As CatalogResult, state As States)
        Me.CatalogResult = cr
        Me.State = state
    End Sub

    Public Enum States
        Success = 1
        WSDisabled = 2
        InvalidWSPassword = 3
        InvalidCustomerToken = 4
    End Enum
End Class
End Namespace
