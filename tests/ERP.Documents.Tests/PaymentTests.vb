Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Payments
Imports State = Ixleza.ERP.Documents.Orders.Customer.PaymentInfo.SimpleGlobalState

Public Class PaymentTests

    <Fact>
    Public Sub PaymentMethodMarkersAreReadFromTheEnumMembers()
        ' Transfer and Voucher are marked for customer-only wire transfer; Before is not.
        Assert.True(Payment.PaymentForWireTransferCustomerOnly(PaymentMethods.Transfer))
        Assert.True(Payment.PaymentForWireTransferCustomerOnly(PaymentMethods.Voucher))
        Assert.False(Payment.PaymentForWireTransferCustomerOnly(PaymentMethods.Before))
        ' Before and KlarnaPayments count as payment in advance; cash on delivery does not.
        Assert.True(Payment.IsPaymentInAdvance(PaymentMethods.Before))
        Assert.True(Payment.IsPaymentInAdvance(PaymentMethods.KlarnaPayments))
        Assert.False(Payment.IsPaymentInAdvance(PaymentMethods.DeliveryCash))
    End Sub

    <Fact>
    Public Sub AggregatorStatesMapToPaidNotPaidOrOtherPerGateway()
        Dim p As New PaymentInfo
        ' An empty gateway ID with a failed payout still marks the info as aggregator-based, and
        ' it maps to NotPaid.
        p.InitForIxlezaAgregator("", #2026-01-02#, PaymentMethods.Payout, PaymentGatewayStatus.PayOut_Failed)
        Assert.True(p.IsIxlezaAgregator)
        Assert.Equal(State.NotPaid, p.SimpleState)
        p.InitForIxlezaAgregator("G1", #2026-01-02#, PaymentMethods.Payout, PaymentGatewayStatus.PayOut_Succeeded)
        ' A succeeded payout with a date maps to Paid and also counts as paid in advance.
        Assert.Equal(State.Paid, p.SimpleState)
        Assert.True(p.IsPaidInAdvance)
        p.InitForIxlezaAgregator("G1", #2026-01-02#, PaymentMethods.Przelewy24, PaymentGatewayStatus.Przelewy24_Created)
        ' The created state is still open, so it maps to NotPaid, while Returned3 maps to Other.
        Assert.Equal(State.NotPaid, p.SimpleState)
        p.InitForIxlezaAgregator("G1", #2026-01-02#, PaymentMethods.Przelewy24, PaymentGatewayStatus.Przelewy24_Returned3)
        Assert.Equal(State.Other, p.SimpleState)
    End Sub

    <Fact>
    Public Sub DirectGatewayStateNeedsADateToCountAsPaidInAdvance()
        Dim p As New PaymentInfo
        p.InitForGoPay(Nothing, GoPayPaymentState.Paid)
        Assert.Equal(State.Paid, p.SimpleState)
        ' Paid without a date does not count as paid in advance; the same state with a date does.
        Assert.False(p.IsPaidInAdvance)
        p.InitForGoPay(#2026-01-02#, GoPayPaymentState.Paid)
        Assert.True(p.IsPaidInAdvance)
        ' Resetting to Voucher leaves nothing that must be paid in advance, and the state becomes
        ' NotActive.
        p.ResetPaymentInfo(PaymentMethods.Voucher)
        Assert.False(p.ShouldBePaidInAdvance)
        Assert.Equal(State.NotActive, p.SimpleState)
    End Sub

    <Fact>
    Public Sub BaselinkerOpenStatesAreNotPaidAndClosedOnesOther()
        Dim p As New PaymentInfo
        p.InitForBaselinker(Nothing, BaselinkerPaymentState.Created)
        ' A created payment is open and NotPaid; a canceled one is Other.
        Assert.Equal(State.NotPaid, p.SimpleState)
        p.InitForBaselinker(Nothing, BaselinkerPaymentState.Canceled)
        Assert.Equal(State.Other, p.SimpleState)
    End Sub

End Class
