' Pairs the customer details found for a redirect token with a state code; 1 means success, and 2
' to 4 name the failure.
Namespace Entities
<Serializable>
Public Class GetCustomerByRedirectTokenResponse

    Public Property CustomerDetails As RemoteCustomerDetails
    Public Property State As States

    Public Sub New(customerDetails As RemoteCustomerDetails, state As States)
        Me.CustomerDetails = customerDetails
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
