Namespace Culture.ExRates
    ''' <summary>
    ''' An exchange rate with its buy and sell values. A new instance is the neutral rate 1 and not
    ''' Valid; subclasses load real rates.
    ''' </summary>
    Public Class ExchangeRate
        Public Property exRate As Double = 1
        Public Property exRateBuy As Double = 1
        Public Property exRateSell As Double = 1
        Public Property Valid As Boolean = False
        ''' <summary>
        ''' True when an amount is converted by dividing by the rate instead of multiplying.
        ''' </summary>
        Public ReadOnly Property Divide As Boolean = False
        Public ReadOnly Property Permanent As Boolean = False
        Public Sub New()
        End Sub
        Public Sub New(Divide As Boolean, Permanent As Boolean)
            _Divide = Divide
            _Permanent = Permanent
        End Sub
    End Class
End Namespace
