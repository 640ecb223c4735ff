' Holds a remote customer's name, identifiers and EDI address ID, together with a provider branch
' and billing and delivery addresses.
Namespace Entities
<Serializable>
Public Class RemoteCustomerDetails

    Public Property Provider As Branch
    Public Property CustomerName As String
    Public Property IC As String
    Public Property DIC As String
    Public Property DIC2 As String
    Public Property EDIAddressID As Integer
    Public Property BillingAddress As Address
    Public Property DeliveryAddress As Address

    ''' <summary>
    ''' Sets only the five scalar values; Provider, BillingAddress and DeliveryAddress stay Nothing
    ''' until a caller assigns them.
    ''' </summary>
    Public Sub New(customerName As String, ic As String, dic As String, dic2 As String, ediAddressID As Integer)
        Me.CustomerName = customerName
        Me.IC = ic
        Me.DIC = dic
        Me.DIC2 = dic2
        Me.EDIAddressID = ediAddressID
    End Sub
End Class
End Namespace
