Namespace Entities
''' <summary>
''' A customer's e-shop login found by e-mail (IConnector.GetCustomerCredentialByEmail).
''' </summary>
<Serializable()>
Public Class LoginCredentials
    Public Property CustomerID As Integer = -1
    Public Property Login As String = ""
    Public Property Password As String = ""
End Class
End Namespace
