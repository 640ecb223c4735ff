' Holds twelve monthly turnover figures alongside a total and an average, all set together through
' one positional constructor.
Namespace Entities
    Public Class Turnover
        Property Total As Double
        Property Average As Double
        Property Month1 As Double
        Property Month2 As Double
        Property Month3 As Double
        Property Month4 As Double
        Property Month5 As Double
        Property Month6 As Double
        Property Month7 As Double
        Property Month8 As Double
        Property Month9 As Double
        Property Month10 As Double
        Property Month11 As Double
        Property Month12 As Double

        ''' <summary>
        ''' All fourteen parameters are Double and assigned by position, so swapping two arguments
        ''' still compiles. Total and Average are stored as given, not computed from the months, so
        ''' months summing to 1200 with Average 50 are accepted unchanged.
        ''' </summary>
        Public Sub New(total As Double, average As Double, month1 As Double, month2 As Double, month3 As Double, month4 As Double, month5 As Double, month6 As Double, month7 As Double, month8 As Double, month9 As Double, month10 As Double, month11 As Double, month12 As Double)
            Me.Total = total
            Me.Average = average
            Me.Month1 = month1
            Me.Month2 = month2
            Me.Month3 = month3
            Me.Month4 = month4
            Me.Month5 = month5
            Me.Month6 = month6
            Me.Month7 = month7
            Me.Month8 = month8
            Me.Month9 = month9
            Me.Month10 = month10
            Me.Month11 = month11
            Me.Month12 = month12
        End Sub
    End Class
End Namespace
