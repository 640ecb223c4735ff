Option Strict On
Option Explicit On
Imports System.ComponentModel

Namespace Catalogs.Products.DeliveryTimes
    ''' <summary>
    ''' One delivery rule for a branch, supplier and supplier branch: a daily order deadline, a
    ''' transit time and the weekdays the rule applies.
    ''' </summary>
    Public Class SupplierDelivery

        Public ReadOnly Property IDBranch As Integer = -1
        Public ReadOnly Property IDSupplier As Integer = -1
        Public ReadOnly Property IDSupplierBranch As Integer = -1

        Public ReadOnly Property Type As SupplierType = SupplierType._notset

        ''' <summary>
        ''' Time of order, e.g. 10:00
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TimeOfOrder As TimeSpan = New TimeSpan
        ''' <summary>
        ''' Rovná doba
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TimeOfDelivery As TimeSpan = New TimeSpan
        Public ReadOnly Property Key As String
            Get
                ' TimeOfDelivery is not part of the key. Two rules that differ only in transit
                ' time share a key.
                Return Type.ToString & "_" & IDBranch & "_" & IDSupplier & "_" & IDSupplierBranch & "_" & TimeOfOrder.ToString
            End Get
        End Property
        ''' <summary>
        ''' This list starts empty and the constructor does not fill it. While it is empty, both
        ''' date properties return the default Date.
        ''' </summary>
        Public ReadOnly Property ValidDaysOfWeek As List(Of DayOfWeek) = New List(Of DayOfWeek)

        ''' <summary>
        ''' Example: deadline 10:00, valid Monday to Friday. An order on Wednesday 11:30 gives
        ''' Thursday 10:00, and one on Friday 11:00 gives Monday 10:00. An order exactly at 10:00
        ''' keeps the same day.
        ''' </summary>
        Default ReadOnly Property NearestOrderTreshold(DecisiveDate As Date) As Date
            Get
                If ValidDaysOfWeek.Count = 0 Then Return New Date
                Dim NearestDate As New Date(DecisiveDate.Year, DecisiveDate.Month, DecisiveDate.Day, TimeOfOrder.Hours, TimeOfOrder.Minutes, 0)
                'look for nearest order date based on order time
                If New TimeSpan(DecisiveDate.Hour, DecisiveDate.Minute, 0) > TimeOfOrder Then
                    NearestDate = NearestDate.AddDays(1)
                End If
                'find nearest valid day ofweek based on TimeOfOrder
                While Not ValidDaysOfWeek.Contains(NearestDate.DayOfWeek)
                    NearestDate = NearestDate.AddDays(1)
                End While
                Return NearestDate
            End Get
        End Property

        ''' <summary>
        ''' Treshold based on DecisiveDate - customers took order at DecisiveDate. 
        ''' If customer orders after treshold, order is shipped in next day of order.
        ''' </summary>
        ReadOnly Property NearestSupplierDelivery(DecisiveDate As Date) As Date
            Get
                Try
                    If ValidDaysOfWeek.Count = 0 Then Return New Date

                    Dim nearestDayByTreshold As Date = NearestOrderTreshold(DecisiveDate)
                    'find nearest valid day ofweek based on TimeOfOrder
                    While Not ValidDaysOfWeek.Contains(nearestDayByTreshold.DayOfWeek)
                        nearestDayByTreshold = nearestDayByTreshold.AddDays(1)
                    End While

                    'Nearest date from order to delivery
                    Dim deliveryDate As Date = nearestDayByTreshold.AddDays(TimeOfDelivery.Days).AddHours(TimeOfDelivery.Hours).AddMinutes(TimeOfDelivery.Minutes)
                    Dim delta As New TimeSpan(deliveryDate.Ticks - nearestDayByTreshold.Ticks)

                    'vypocet nepracovnich dni pokud jsou otevrena v nepracajici dny
                    If SupplierDeliveryTimes.NonBussinesDaysExtendDelivery Then
                        If delta.TotalDays > 0 Then
                            ' Each calendar day after the threshold up to the delivery date is
                            ' checked, including days already added, and each invalid weekday adds
                            ' one day. Example: threshold Friday 10:00 and 2 days transit give
                            ' Sunday 10:00. Saturday and Sunday are invalid, so the result is
                            ' Tuesday 10:00. Partial days are counted by calendar date.
                            Dim checkedDay As Date = nearestDayByTreshold.Date.AddDays(1)
                            While checkedDay <= deliveryDate.Date
                                If Not ValidDaysOfWeek.Contains(checkedDay.DayOfWeek) Then
                                    deliveryDate = deliveryDate.AddDays(1)
                                End If
                                checkedDay = checkedDay.AddDays(1)
                            End While
                        End If
                    End If

                    'find nearest valid day ofweek based on TimeOfOrder
                    If SupplierDeliveryTimes.NonBussinesDaysDeliveryEnabled = False Then
                        ' Unless delivery on non-business days is enabled, the result moves to the
                        ' next valid weekday and keeps its time of day.
                        While Not ValidDaysOfWeek.Contains(deliveryDate.DayOfWeek)
                            deliveryDate = deliveryDate.AddDays(1)
                        End While
                    End If

                    Return deliveryDate
                Catch ex As Exception
                    Throw
                End Try
            End Get

        End Property
        Public Sub New(IDBranch As Integer, IDSupplier As Integer, IDSupplierBranch As Integer, TimeOfOrder As TimeSpan,
                           TimeOfDelivery As TimeSpan, Type As SupplierType)
            Me.IDBranch = IDBranch
            Me.Type = Type
            Me.IDSupplier = IDSupplier
            Me.IDSupplierBranch = IDSupplierBranch
            Me.TimeOfOrder = TimeOfOrder
            Me.TimeOfDelivery = TimeOfDelivery
        End Sub


    End Class
End Namespace
