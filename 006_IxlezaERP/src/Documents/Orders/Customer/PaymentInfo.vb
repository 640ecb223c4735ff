' Tracks the payment state of one customer order across several payment methods, loads it from the
' database and reduces it to a paid or not-paid verdict and a display text. Init(OrderID) reads
' the order row and hands off to exactly one InitFor method, each of which sets PaymentSubType,
' ReceivedDate and the one state property that belongs to that method. The readers
' StateIntegerValue, SimpleState and PaidInAdvanceStatusText then choose which state property to
' look at from PaymentSubType and from whether PaymentGatewayID is non-empty. The InitFor methods
' for Before, GoPay, Baselinker and Payout clear PaymentGatewayID so that those readers leave
' aggregator mode. IsPaidInAdvance and ToString also need ReceivedDate to be set.
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Entities.PayoutGateway
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Payments
Namespace Documents.Orders.Customer
Public Class PaymentInfo
    ''' <summary>
    ''' The empty default leaves the object outside aggregator mode until InitForIxlezaAgregator
    ''' gives it an ID.
    ''' </summary>
    Public Property PaymentGatewayID As String = ""
    ReadOnly Property IsIxlezaAgregator As Boolean
        Get
            ' Any non-empty gateway ID switches this object to aggregator mode. StateIntegerValue
            ' and PaidInAdvanceStatusText then read StateIxlezaAgregator whatever PaymentSubType
            ' is.
            Return PaymentGatewayID.Length > 0
        End Get
    End Property
    ''' <summary>
    ''' Selects which per-method state SimpleState reads. _NA, Voucher and DeliveryCash have no case
    ''' there and end up as NotActive.
    ''' </summary>
    Public Property PaymentSubType As Payments.PaymentMethods = Payments.PaymentMethods._NA
    ''' <summary>
    ''' Nothing makes IsPaidInAdvance False and ToString return "". For Before this holds the
    ''' proforma creation date, and for the other methods it holds the gateway received date.
    ''' </summary>
    Public Property ReceivedDate As Date? = Nothing
    ''' <summary>
    ''' Only InitForBefore sets this, and only when the proforma row is found.
    ''' </summary>
    Public Property ProformaInvoice As ProformaInvoiceClass = Nothing
    ''' <summary>
    ''' Computed on every read from ProformaInvoice, so it always follows the invoice's current ID
    ''' and IsPaid.
    ''' </summary>
    Public ReadOnly Property StateBefore As PayBeforePaymentState
        Get
            If ProformaInvoice Is Nothing Then Return PayBeforePaymentState._NA
            ' The default ProformaInvoiceClass has ID -1, so an invoice object that was never
            ' filled reads as _NA. For example, ID 57 with IsPaid False gives
            ' ProformaInvoiceCreated.
            If ProformaInvoice.ID > 0 Then
                If ProformaInvoice.IsPaid Then
                    Return PayBeforePaymentState.ProformaInvoiceIsPaid
                Else
                    Return PayBeforePaymentState.ProformaInvoiceCreated
                End If
            Else
                Return PayBeforePaymentState._NA
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only one of these four state properties is meaningful at a time. Which one is decided by
    ''' PaymentSubType and IsIxlezaAgregator.
    ''' </summary>
    Public Property StateGoPay As GoPayPaymentState = GoPayPaymentState._NA
    Public Property StateBaselinker As BaselinkerPaymentState = BaselinkerPaymentState._NA
    Public Property StatePayout As Entities.PayoutGateway.Payment.Status = Entities.PayoutGateway.Payment.Status._NA
    Public Property StateIxlezaAgregator As PaymentGatewayStatus = PaymentGatewayStatus._NA
    ''' <summary>
    ''' Returns the selected state as an Integer by widening the enum. For example, in aggregator
    ''' mode the raw StateIxlezaAgregator value comes back whatever the method is.
    ''' </summary>
    ReadOnly Property StateIntegerValue As Integer
        Get
            If IsIxlezaAgregator Then
                Return StateIxlezaAgregator
            Else
                Select Case PaymentSubType
                    Case Payments.PaymentMethods.Before
                        Return StateBefore
                    Case Payments.PaymentMethods.GoPay
                        Return StateGoPay
                    Case Payments.PaymentMethods.Payout
                        Return StatePayout
                    Case Payments.PaymentMethods.Baselinker
                        Return StateBaselinker
                    ' These cases have no body, so Voucher and DeliveryCash fall out of the Select
                    ' and get -1, the same as any method not listed.
                    Case Payments.PaymentMethods.Voucher
                    Case Payments.PaymentMethods.DeliveryCash
                End Select
                Return -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' For the gateway methods, _NA counts as NotPaid, so an order whose gateway has not reported
    ''' yet reads as unpaid. Przelewy24, Klarna, Stripe, PayPal and KlarnaPayments read only
    ''' StateIxlezaAgregator. Methods without a case return NotActive.
    ''' </summary>
    ReadOnly Property SimpleState As SimpleGlobalState
        Get
            ' Before and Baselinker ignore aggregator mode and always read StateBefore and
            ' StateBaselinker. GoPay and Payout branch on IsIxlezaAgregator. The remaining
            ' gateways read only StateIxlezaAgregator.
            Select Case PaymentSubType
                Case Payments.PaymentMethods.Before
                    Select Case StateBefore
                        Case PayBeforePaymentState.ProformaInvoiceCreated
                            Return SimpleGlobalState.NotPaid
                        Case PayBeforePaymentState.ProformaInvoiceIsPaid
                            Return SimpleGlobalState.Paid
                        ' Unlike the gateway methods, a missing or unfilled proforma invoice (_NA)
                        ' gives Other here, not NotPaid.
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.GoPay
                    If IsIxlezaAgregator Then
                        Select Case StateIxlezaAgregator
                            Case PaymentGatewayStatus.GoPay_Paid
                                Return SimpleGlobalState.Paid
                            Case PaymentGatewayStatus._NA,
                                 PaymentGatewayStatus.GoPay_Created,
                                 PaymentGatewayStatus.GoPay_PaymentMethodChosen,
                                 PaymentGatewayStatus.GoPay_Authorized
                                ' Authorized is still counted as unpaid; only GoPay_Paid counts as
                                ' paid.
                                Return SimpleGlobalState.NotPaid
                            Case Else
                                Return SimpleGlobalState.Other
                        End Select
                    Else
                        Select Case StateGoPay
                            Case GoPayPaymentState.Paid
                                Return SimpleGlobalState.Paid
                            Case GoPayPaymentState._NA,
                                 GoPayPaymentState.Created,
                                 GoPayPaymentState.PaymentMethodChosen,
                                 GoPayPaymentState.Authorized
                                Return SimpleGlobalState.NotPaid
                            Case Else
                                Return SimpleGlobalState.Other
                        End Select
                    End If
                Case Payments.PaymentMethods.Payout
                    If IsIxlezaAgregator Then
                        Select Case StateIxlezaAgregator
                            Case PaymentGatewayStatus._NA,
                                 PaymentGatewayStatus.PayOut_Failed,
                                 PaymentGatewayStatus.PayOut_Cancelled
                                ' A failed or cancelled aggregator payout counts as unpaid rather
                                ' than Other, so the order can be paid again.
                                Return SimpleGlobalState.NotPaid
                            Case PaymentGatewayStatus.PayOut_Succeeded
                                Return SimpleGlobalState.Paid
                            Case Else
                                Return SimpleGlobalState.Other
                        End Select
                    Else
                        Select Case StatePayout
                            ' All three success spellings of the payout status map to Paid.
                            Case Entities.PayoutGateway.Payment.Status.successed, Entities.PayoutGateway.Payment.Status.successfull, Entities.PayoutGateway.Payment.Status.succeeded
                                Return SimpleGlobalState.Paid
                            Case Entities.PayoutGateway.Payment.Status.failed
                                Return SimpleGlobalState.NotPaid
                            ' In direct payout mode, _NA lands here and gives Other, because only
                            ' failed is listed as NotPaid.
                            Case Else
                                Return SimpleGlobalState.Other
                        End Select
                    End If
                Case Payments.PaymentMethods.Przelewy24
                    Select Case StateIxlezaAgregator
                        Case PaymentGatewayStatus._NA,
                             PaymentGatewayStatus.Przelewy24_Created,
                             PaymentGatewayStatus.Przelewy24_NotComplete
                            Return SimpleGlobalState.NotPaid
                        Case PaymentGatewayStatus.Przelewy24_Completed2
                            Return SimpleGlobalState.Paid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.Klarna
                    Select Case StateIxlezaAgregator
                        Case PaymentGatewayStatus._NA,
                             PaymentGatewayStatus.Klarna_Incomplete
                            Return SimpleGlobalState.NotPaid
                        Case PaymentGatewayStatus.Klarna_Complete
                            Return SimpleGlobalState.Paid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.Stripe
                    Select Case StateIxlezaAgregator
                        Case PaymentGatewayStatus._NA,
                             PaymentGatewayStatus.Stripe_NoPaimentRequired
                            Return SimpleGlobalState.NotPaid
                        Case PaymentGatewayStatus.Stripe_Paid
                            Return SimpleGlobalState.Paid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.PayPal
                    Select Case StateIxlezaAgregator
                        Case PaymentGatewayStatus._NA,
                             PaymentGatewayStatus.PayPal_Created,
                             PaymentGatewayStatus.PayPal_Approved,
                             PaymentGatewayStatus.PayPal_PayerActionRequired
                            Return SimpleGlobalState.NotPaid
                        Case PaymentGatewayStatus.PayPal_Completed
                            Return SimpleGlobalState.Paid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.Baselinker
                    Select Case StateBaselinker
                        Case BaselinkerPaymentState.Paid
                            Return SimpleGlobalState.Paid
                        Case BaselinkerPaymentState._NA,
                             BaselinkerPaymentState.Created,
                             BaselinkerPaymentState.PaymentMethodChosen,
                             BaselinkerPaymentState.Authorized
                            Return SimpleGlobalState.NotPaid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
                Case Payments.PaymentMethods.KlarnaPayments
                    ' KlarnaPayments uses the same status mapping as Klarna.
                    Select Case StateIxlezaAgregator
                        Case PaymentGatewayStatus._NA,
                             PaymentGatewayStatus.Klarna_Incomplete
                            Return SimpleGlobalState.NotPaid
                        Case PaymentGatewayStatus.Klarna_Complete
                            Return SimpleGlobalState.Paid
                        Case Else
                            Return SimpleGlobalState.Other
                    End Select
            End Select
            ' Reached by Voucher, DeliveryCash, _NA and any method without a case.
            Return SimpleGlobalState.NotActive
        End Get
    End Property

    ''' <summary>
    ''' The partner's default payment type fills in when the order has no PaymentType. The received
    ''' date is passed on only when the query's flag is 1. ProformaInvoiceID is -1 when no link row
    ''' exists, and that -1 is passed to InitForBefore unchanged.
    ''' </summary>
    Public Sub Init(OrderID As Integer)
        Using SQLCmd As New ElvaLia.SQLClient.SQLCommand
            Try
                Dim DefaultPaymentType As Integer = Partners.Customer.PaymentType(Order.PartnerID(OrderID))
                SQLCmd.CommandText = $" 
	SELECT		isnull(Orders.PaymentType, {DefaultPaymentType})									PaymentSubType, 
				CASE WHEN Orders.PaymentGatewayReceivedDate IS NULL THEN 0 ELSE 1 END				IsPaymentGatewayReceivedDate, 
				Orders.PaymentGatewayReceivedDate													PaymentGatewayReceivedDate, 
				isnull(Orders.PaymentGatewayState, -1)												PaymentGatewayState, 
				isnull(Orders.PaymentGatewayID, '')													PaymentGatewayID, 
				isnull((SELECT TOP 1 ProformaInvoiceID FROM OBJEDNAVKY_Vazby_Zalohy with (nolock) WHERE OrderID = Orders.ID), -1)	ProformaInvoiceID 
	FROM		OBJEDNAVKY		Orders		with (nolock) 
	WHERE		Orders.ID = {OrderID}"
                ' If no order row is found, nothing is assigned and the object keeps its current
                ' values.
                If SQLCmd.Read Then
                    ' A stored gateway ID takes priority over the payment type. The order's
                    ' PaymentType is then passed on as the aggregator payment method.
                    If SQLCmd.ReadString("PaymentGatewayID").Length > 0 Then
                        InitForIxlezaAgregator(SQLCmd.ReadString("PaymentGatewayID"),
                                               If(SQLCmd.ReadBoolean("IsPaymentGatewayReceivedDate"), SQLCmd.Reader("PaymentGatewayReceivedDate"), Nothing),
                                               SQLCmd.ReadInt32("PaymentSubType"),
                                               SQLCmd.ReadInt32("PaymentGatewayState"))
                    Else
                        Select Case SQLCmd.ReadInt32("PaymentSubType")
                            Case Payments.PaymentMethods.Before
                                InitForBefore(SQLCmd.ReadInt32("ProformaInvoiceID"))
                                ' Only the Before branch writes this object back through
                                ' Order.PaymentInfo after loading.
                                Order.PaymentInfo(OrderID) = Me
                            Case Payments.PaymentMethods.GoPay
                                InitForGoPay(If(SQLCmd.ReadBoolean("IsPaymentGatewayReceivedDate"), SQLCmd.Reader("PaymentGatewayReceivedDate"), Nothing),
                                             SQLCmd.ReadInt32("PaymentGatewayState"))
                            Case Payments.PaymentMethods.Baselinker
                                InitForBaselinker(If(SQLCmd.ReadBoolean("IsPaymentGatewayReceivedDate"), SQLCmd.Reader("PaymentGatewayReceivedDate"), Nothing),
                                             SQLCmd.ReadInt32("PaymentGatewayState"))
                            Case Payments.PaymentMethods.Payout
                                InitForPayout(If(SQLCmd.ReadBoolean("IsPaymentGatewayReceivedDate"), SQLCmd.Reader("PaymentGatewayReceivedDate"), Nothing),
                                              SQLCmd.ReadInt32("PaymentGatewayState"))
                            ' Methods without their own InitFor only record the subtype and clear
                            ' the per-method states. PaymentGatewayID and StateIxlezaAgregator are
                            ' left as they were.
                            Case Else
                                PaymentSubType = SQLCmd.ReadInt32("PaymentSubType")
                                ReceivedDate = Nothing
                                ProformaInvoice = Nothing
                                StateGoPay = GoPayPaymentState._NA
                                StateBaselinker = BaselinkerPaymentState._NA
                                StatePayout = Entities.PayoutGateway.Payment.Status._NA
                        End Select
                    End If
                End If
            Catch ex As Exception
                PaymentSubType = PaymentSubType
                ReceivedDate = Nothing
                ProformaInvoice = Nothing
                StateGoPay = GoPayPaymentState._NA
                StateBaselinker = BaselinkerPaymentState._NA
                StatePayout = Entities.PayoutGateway.Payment.Status._NA
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Looks up the proforma invoice by ID and decides whether it is paid by comparing its
    ''' foreign-currency amount with the sum of its payments. Differences under 0.009 count as
    ''' equal, so 1000.00 against payments of 999.995 gives a difference of 0.005 and IsPaid 1.
    ''' </summary>
    Public Sub InitForBefore(ProformaInvoiceID As Integer)

        ' Cleared first so that later reads use StateBefore instead of the aggregator status.
        PaymentGatewayID = ""

        Using SQLCmd As New ElvaLia.SQLClient.SQLCommand
            Try
                SQLCmd.CommandText = $" 
	SELECT		DOKLADY.ID														ID, 
				DOKLADY.Cislo_Dokladu											Number, 
				CASE WHEN abs(isnull(DOKLADY.Castka_Cizi, 0) - ISNULL(std_Uhrady.Castka_Cizi,0)) < 0.009 THEN 1 ELSE 0 END		IsPaid, 
				CASE WHEN abs(isnull(DOKLADY.Castka_Cizi, 0)) < 0.009 THEN 1 ELSE 0 END				Empty, 
				CASE WHEN DOKLADY.Datum IS NULL THEN 0 ELSE 1 END				IsDateCreated, 
				DOKLADY.Datum													DateCreated 
	FROM		DOKLADY			with (nolock) 
	LEFT JOIN	(SELECT ID_Doklad, SUM(Castka_Cizi) Castka_Cizi FROM std_Uhrady with (nolock) GROUP BY ID_Doklad)	std_Uhrady	ON	std_Uhrady.ID_Doklad = DOKLADY.ID 
	WHERE		DOKLADY.ID = {ProformaInvoiceID}"
                If SQLCmd.Read Then
                    PaymentSubType = Payments.PaymentMethods.Before
                    Me.ProformaInvoice = New ProformaInvoiceClass
                    Me.ProformaInvoice.ID = SQLCmd.ReadInt32("ID")
                    Me.ProformaInvoice.Number = SQLCmd.ReadString("Number")
                    ' A zero-amount invoice with no payments matches "paid" in the query, but
                    ' Empty is 1, so IsPaid ends up False.
                    Me.ProformaInvoice.IsPaid = SQLCmd.ReadBoolean("IsPaid") And Not SQLCmd.ReadBoolean("Empty")
                    Me.ProformaInvoice.DateCreated = If(SQLCmd.ReadBoolean("IsDateCreated"), SQLCmd.Reader("DateCreated"), Nothing)
                    ' The creation date doubles as the received date, so ToString shows when the
                    ' proforma was issued.
                    ReceivedDate = Me.ProformaInvoice.DateCreated
                Else
                    ' With no invoice row the subtype is still Before, but StateBefore becomes _NA
                    ' and SimpleState gives Other.
                    PaymentSubType = Payments.PaymentMethods.Before
                    ReceivedDate = Nothing
                    ProformaInvoice = Nothing
                End If
            Catch ex As Exception
                ' ResetPaymentInfo keeps PaymentSubType and the already-cleared PaymentGatewayID.
                ResetPaymentInfo()
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Trusts the caller's state as given. Clearing PaymentGatewayID makes StateBaselinker the
    ''' state that gets read.
    ''' </summary>
    Public Sub InitForBaselinker(ReceivedDate As Date?, State As BaselinkerPaymentState)
        PaymentGatewayID = ""
        PaymentSubType = Payments.PaymentMethods.Baselinker
        Me.ReceivedDate = ReceivedDate
        Me.StateBaselinker = State
    End Sub

    ''' <summary>
    ''' Same pattern as InitForBaselinker, but it writes StateGoPay.
    ''' </summary>
    Public Sub InitForGoPay(ReceivedDate As Date?, State As GoPayPaymentState)
        PaymentGatewayID = ""
        PaymentSubType = Payments.PaymentMethods.GoPay
        Me.ReceivedDate = ReceivedDate
        Me.StateGoPay = State
    End Sub

    ''' <summary>
    ''' Same pattern again, but it writes StatePayout. SimpleState then maps it through the direct
    ''' payout branch.
    ''' </summary>
    Public Sub InitForPayout(ReceivedDate As Date?, State As Entities.PayoutGateway.Payment.Status)
        PaymentGatewayID = ""
        PaymentSubType = Payments.PaymentMethods.Payout
        Me.ReceivedDate = ReceivedDate
        Me.StatePayout = State
    End Sub

    ''' <summary>
    ''' PaymentMethod is stored as PaymentSubType. SimpleState uses it to decide which aggregator
    ''' status values count as paid, so a mismatched method and status gives Other.
    ''' </summary>
    Public Sub InitForIxlezaAgregator(PaymentGatewayID As String, ReceivedDate As Date?, PaymentMethod As Payments.PaymentMethods, State As PaymentGatewayStatus)
        ' An empty ID is replaced by "Manually" so that IsIxlezaAgregator stays True and the
        ' aggregator state is still the one that gets read.
        Me.PaymentGatewayID = If(PaymentGatewayID.Length = 0, "Manually", PaymentGatewayID)
        PaymentSubType = PaymentMethod
        Me.ReceivedDate = ReceivedDate
        Me.StateIxlezaAgregator = State
    End Sub

    ''' <summary>
    ''' Clears all state properties and the received date but leaves PaymentSubType and
    ''' PaymentGatewayID alone. An object in aggregator mode therefore stays in that mode, with
    ''' StateIxlezaAgregator at _NA.
    ''' </summary>
    Public Sub ResetPaymentInfo()
        ReceivedDate = Nothing
        ProformaInvoice = Nothing
        StateGoPay = GoPayPaymentState._NA
        StateBaselinker = BaselinkerPaymentState._NA
        StatePayout = Entities.PayoutGateway.Payment.Status._NA
        StateIxlezaAgregator = PaymentGatewayStatus._NA
    End Sub

    ''' <summary>
    ''' Sets the subtype before the reset, so the reset does not undo it.
    ''' </summary>
    Public Sub ResetPaymentInfo(PaymentSubType As Payments.PaymentMethods)
        Me.PaymentSubType = PaymentSubType
        ResetPaymentInfo()
    End Sub

    ''' <summary>
    ''' True for nine methods: Before, GoPay, Payout, Przelewy24, Klarna, Stripe, PayPal, Baselinker
    ''' and KlarnaPayments. False for Voucher, DeliveryCash, _NA and anything else.
    ''' </summary>
    ReadOnly Property ShouldBePaidInAdvance As Boolean
        Get
            Select Case PaymentSubType
                Case Payments.PaymentMethods.Before, Payments.PaymentMethods.GoPay, Payments.PaymentMethods.Payout, Payments.PaymentMethods.Przelewy24,
                     Payments.PaymentMethods.Klarna, Payments.PaymentMethods.Stripe, Payments.PaymentMethods.PayPal, Payments.PaymentMethods.Baselinker,
                     Payments.PaymentMethods.KlarnaPayments
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Needs both a received date and a Paid verdict. For example, Stripe_Paid with no ReceivedDate
    ''' gives False.
    ''' </summary>
    ReadOnly Property IsPaidInAdvance As Boolean
        Get
            If ReceivedDate Is Nothing Then Return False
            Return SimpleState = SimpleGlobalState.Paid
        End Get
    End Property

    ''' <summary>
    ''' The numeric values are fixed: NotActive -1, NotPaid 0, Paid 1 and Other 2.
    ''' </summary>
    Public Enum SimpleGlobalState
        NotActive = -1
        NotPaid = 0
        Paid = 1
        Other = 2
    End Enum

    Public Overrides Function ToString() As String
        ' Without a received date no status text is shown at all.
        If ReceivedDate Is Nothing Then Return ""
        ' Produces "status text (short date and time)". For a method with no text, such as Voucher
        ' outside aggregator mode, the result starts with " (".
        Return PaidInAdvanceStatusText & " (" & ElvaLia.Culture.DateTime.Format(ReceivedDate, ElvaLia.Culture.DateTimeFormat.ShortDateTime) & ")"
    End Function
    ''' <summary>
    ''' Translates whichever state enum the current mode reads. The selection follows the same rules
    ''' as StateIntegerValue.
    ''' </summary>
    ReadOnly Property PaidInAdvanceStatusText As String
        Get
            If IsIxlezaAgregator Then
                Return Translation.Translator.EnumItem(StateIxlezaAgregator)
            Else
                Select Case PaymentSubType
                    Case Payments.PaymentMethods.Before
                        Return Translation.Translator.EnumItem(StateBefore)
                    Case Payments.PaymentMethods.Baselinker
                        Return Translation.Translator.EnumItem(StateBaselinker)
                    Case Payments.PaymentMethods.GoPay
                        Return Translation.Translator.EnumItem(StateGoPay)
                    Case Payments.PaymentMethods.Payout
                        Return Translation.Translator.EnumItem(StatePayout)
                    ' These cases have no body, so Voucher and DeliveryCash fall through to the
                    ' empty string.
                    Case Payments.PaymentMethods.Voucher
                    Case Payments.PaymentMethods.DeliveryCash
                End Select
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the proforma invoice fields read by InitForBefore. StateBefore and SimpleState depend
    ''' only on ID and IsPaid.
    ''' </summary>
    Public Class ProformaInvoiceClass

        Public Sub New()
            ' -1 marks "no invoice", and StateBefore checks for it through ID > 0.
            ID = -1
            Number = ""
            IsPaid = False
            DateCreated = Nothing
        End Sub

        Public Property ID As Integer
        Public Property Number As String
        Public Property IsPaid As Boolean
        Public Property DateCreated As Date?

    End Class

End Class
End Namespace
