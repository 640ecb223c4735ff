' Contract for opening a payment document by its integer ID.
Namespace Payments
    Public Interface IPayment
        Sub Open(ByVal IDDocument As Integer)
    End Interface
End Namespace
