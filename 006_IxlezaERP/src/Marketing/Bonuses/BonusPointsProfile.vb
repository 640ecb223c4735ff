Namespace Marketing.Bonuses

  ''' <summary>
  ''' One loyalty-points profile as Points.Profile reads it from SYSTEM_Kontakty_BonusPointsProfiles:
  ''' the value of a point on sale and on return, the validity window, and the optional margin and
  ''' brand limits. A profile built with False stands for a missing row.
  ''' </summary>
  Public Class BonusPointsProfile

    Public Sub New(isValid As Boolean)
      Me.isValid = isValid
    End Sub

    Public ReadOnly Property isValid As Boolean
    Public Property Name As String = ""
    Public Property ValidFrom As Date = Date.MinValue
    Public Property ValidTo As Date = Date.MaxValue
    Public Property ValuePerPoint As Double = 0
    Public Property ValuePerPointReturn As Double = 0
    Public Property MinimumProfit As Boolean = False
    Public Property MinimumProfitValue As Double = 0
    Public Property SelectedBrands As Boolean = False
    Public Property SelectedBrandsList As New List(Of String)

    ''' <summary>
    ''' True when the day of DateToCheck lies within ValidFrom..ValidTo, both days included.
    ''' </summary>
    Public Function CheckDate(DateToCheck As Date) As Boolean
      Return DateToCheck.Date >= ValidFrom.Date AndAlso DateToCheck.Date <= ValidTo.Date
    End Function

  End Class

End Namespace
