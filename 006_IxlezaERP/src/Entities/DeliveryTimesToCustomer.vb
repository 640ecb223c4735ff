' Holds a customer's delivery time entries and picks one of them for a given delivery ID and
' moment. GetCustomersDelivery scans Items once, comparing each matching entry's first valid start
' time with the query time, and prefers an upcoming slot to the earliest one.
Namespace Entities
    <Serializable>
    Public Class DeliveryTimesToCustomer
        ''' <summary>
        ''' A new instance starts with an empty list, for which GetCustomersDelivery returns
        ''' Nothing.
        ''' </summary>
        Public Property Items As List(Of DeliveryTimeToCustomerItem)

        Public Sub New()
            Items = New List(Of DeliveryTimeToCustomerItem)()
        End Sub

        Public Function GetCustomersDelivery(customersDeliveryID As Integer, time As DateTime) As DeliveryTimeToCustomerItem
            Dim earliestCustomerDeliveryToday As DeliveryTimeToCustomerItem = Nothing
            Dim nextCustomerDeliveryToday As DeliveryTimeToCustomerItem = Nothing

            For Each x As DeliveryTimeToCustomerItem In Items
                If x.DeliveryID = customersDeliveryID Then
                    Dim Times = x.GetFirstValidStartStopTime(time)
                    Dim [Date] As DateTime = Times.StartTime

                    If earliestCustomerDeliveryToday Is Nothing Then
                        earliestCustomerDeliveryToday = x
                    Else
                        ' The strict comparison keeps the first-seen entry when start times are
                        ' equal, and the current best's start time is recomputed at each
                        ' comparison.
                        If [Date] < earliestCustomerDeliveryToday.GetFirstValidStartStopTime(time).StartTime Then
                            earliestCustomerDeliveryToday = x
                        End If
                    End If

                    If nextCustomerDeliveryToday Is Nothing Then
                        ' Only a start strictly after time seeds the next candidate, so a start
                        ' equal to time does not count.
                        If time < [Date] Then
                            nextCustomerDeliveryToday = x
                        End If
                    Else
                        If [Date] < nextCustomerDeliveryToday.GetFirstValidStartStopTime(time).StartTime Then
                            nextCustomerDeliveryToday = x
                        End If
                    End If
                End If
            Next

            ' Falls back to the earliest match when no candidate was set, and both are Nothing
            ' when no item has the requested ID.
            If nextCustomerDeliveryToday Is Nothing Then
                Return earliestCustomerDeliveryToday
            Else
                Return nextCustomerDeliveryToday
            End If
        End Function
    End Class
End Namespace
