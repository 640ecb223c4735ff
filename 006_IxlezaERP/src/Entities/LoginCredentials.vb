Namespace Entities
''' <summary>
''' A customer's e-shop login found by e-mail (IConnector.GetCustomerCredentialByEmail). No caller
''' reads a member of it yet.
''' </summary>
<Serializable()>
Public Class LoginCredentials
End Class
End Namespace
