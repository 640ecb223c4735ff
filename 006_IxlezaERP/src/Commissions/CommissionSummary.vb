' Holds the totals of a commission calculation and derives the commission percentage both against
' the whole amount and against the commission-dependent part; Valid is True only when the
' three-amount constructor is used.
Namespace Commissions
    Public Class CommissionSummary


        Public ReadOnly Property Valid As Boolean = False
        Public ReadOnly Property AmountTotal As Double = 0
        Public ReadOnly Property AmountCommissionDependent As Double = 0
        Public ReadOnly Property CommissionAmount As Double = 0
        Public ReadOnly Property CommissionPertentageTotal As Double
            Get
                ' Example: AmountTotal 2000 and CommissionAmount 150 give 100 / 2000 * 150 = 7.5;
                ' a zero or negative base returns 100 instead of dividing by it. The
                ' commission-dependent percentage below works the same way.
                If AmountTotal > 0 Then
                    Return (100 / AmountTotal) * CommissionAmount
                Else
                    Return 100
                End If
            End Get
        End Property
        Public ReadOnly Property CommissionPertentageCommissionDependent As Double
            Get
                If AmountCommissionDependent > 0 Then
                    Return (100 / AmountCommissionDependent) * CommissionAmount
                Else
                    Return 100
                End If
            End Get
        End Property


        Public Sub New(ByVal AmountTotal As Double, ByVal AmountCommissionDependent As Double, ByVal CommissionAmount As Double)
            _AmountTotal = AmountTotal
            _AmountCommissionDependent = AmountCommissionDependent
            _CommissionAmount = CommissionAmount
            _Valid = True
        End Sub
        Public Sub New()
            _Valid = False
        End Sub

    End Class


End Namespace
