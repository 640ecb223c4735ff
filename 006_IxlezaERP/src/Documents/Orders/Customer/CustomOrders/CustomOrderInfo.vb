' TimeWindow decides whether a time of day, taken as hours and minutes, falls inside a daily
' window, including windows that run past midnight. Both bounds are turned into minutes since
' midnight and compared. CustomOrderInfo is a serializable record of whether a custom order choice
' is set, its type and a profile ID.
Namespace Documents.Orders.Customer.CustomOrders
    Public Class TimeWindow
        Public HourFrom As Integer = 0
        Public MinuteFrom As Integer = 0
        Public HourTo As Integer = 0
        Public MinuteTo As Integer = 0
        Sub New(HourFrom As Integer, MinuteFrom As Integer, HourTo As Integer, MinuteTo As Integer)
            Me.HourFrom = HourFrom
            Me.MinuteFrom = MinuteFrom
            Me.HourTo = HourTo
            Me.MinuteTo = MinuteTo
        End Sub
        ''' <summary>
        ''' Only the hour and minute are used, so the date and the seconds play no part.
        ''' </summary>
        Function ContainsTime(DateTime As DateTime) As Boolean
            Return Me.ContainsTime(DateTime.Hour, DateTime.Minute)
        End Function

        Function ContainsTime(HourToTest As Integer, MinuteToTest As Integer) As Boolean
            Dim IsOnlyFrom As Boolean = False
            ' Either end part being negative is enough to make the window start-only.
            If HourTo < 0 Or MinuteTo < 0 Then
                IsOnlyFrom = True
            End If
            ' A negative end tests only the start. An end of 00:00 returns True without testing
            ' the start.
            If IsOnlyFrom Then
                If HourToTest * 60 + MinuteToTest < HourFrom * 60 + MinuteFrom Then
                    Return False
                End If
            ElseIf HourTo > 0 Or MinuteTo > 0 Then
                Dim TotestInMinutes As Integer = HourToTest * 60 + MinuteToTest

                Dim FromHourInMinutes As Integer = HourFrom * 60 + MinuteFrom
                Dim ToHourInMinutes As Integer = HourTo * 60 + MinuteTo
                ' For a same-day window both bounds are inclusive: for 08:00–17:00, 17:00 gives
                ' 1020, which is not above 1020, so the result is True.
                If Not FromHourInMinutes > ToHourInMinutes Then
                    If TotestInMinutes < FromHourInMinutes Or TotestInMinutes > ToHourInMinutes Then
                        Return False
                    End If
                Else
                    ' A start later than the end means the window wraps past midnight: for
                    ' 22:00–06:00, 12:00 gives 720, below 1320 and above 360, so it returns False.
                    If TotestInMinutes < FromHourInMinutes And TotestInMinutes > ToHourInMinutes Then
                        Return False
                    End If
                End If
            End If
            Return True
        End Function

    End Class

    <Serializable>
    Public Class CustomOrderInfo
        Public Property IsSet As Boolean = False
        Public Property CustomOrderType As CustomOrderTypes = CustomOrderTypes._default
        Public Property ProfileID As Integer = -1

        ''' <summary>
        ''' The parameterless constructor keeps the defaults: not set, the _default type and profile
        ''' -1.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(IsSet As Boolean, CustomOrderType As CustomOrderTypes, ProfileID As Integer)
            Me.IsSet = IsSet
            Me.CustomOrderType = CustomOrderType
            Me.ProfileID = ProfileID
        End Sub

    End Class
End Namespace
