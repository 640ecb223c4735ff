''' <summary>
''' What ICustomerOverview draws for one customer: turnover values in Currency (current period,
''' highest, average and lowest period, total), the bonus programme points and the turnover per
''' period. A GetData handler fills it; a fresh instance draws zeros and an empty chart.
''' </summary>
Public Class ICustomerOverviewData
  Public Property Currency As String = ""
  Public Property CurrentValue As Double = 0
  Public Property ValueHigh As Double = 0
  Public Property ValueAverage As Double = 0
  Public Property ValueLow As Double = 0
  Public Property ValueSummary As Double = 0
  Public Property BonusProgramEnabled As Boolean = False
  Public Property BonusProgramAvailablePoints As Double = 0
  ''' <summary>Turnover per period (first day of the period), drawn as one bar per period in key order.</summary>
  Public Property Turnover As New SortedList(Of Date, Double)
End Class
