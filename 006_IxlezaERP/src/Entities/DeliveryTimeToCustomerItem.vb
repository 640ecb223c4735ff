' Holds one customer delivery slot and turns it into the next concrete start/stop window after a
' given moment. A slot is a daily start time, a delivery duration and seven weekday flags. The
' constructor or serialization fills the properties, and GetFirstValidStartStopTime only reads
' them and never changes them. That method first picks StartTime from the weekday flags and the
' OnHour/OnMinute offset. It then derives StopTime by adding DeliveryHour and DeliveryMinute, so
' the stop always trails the start by the same span. Three flag patterns are handled: every day
' enabled, no day enabled (behaving as Monday to Friday), and any other mix, where the next
' enabled weekday is searched.
Option Strict On
Imports System.Runtime.Serialization

Namespace Entities

#Region "Delivery Object"
    ''' <summary>
    ''' Marked for both classic .NET serialization and data-contract serialization.
    ''' DataContractSerializer writes only the members tagged DataMember. It creates instances
    ''' without running a constructor, so the lack of a parameterless constructor does not block
    ''' that path.
    ''' </summary>
    <Serializable>
    <DataContract>
    Public Class DeliveryTimeToCustomerItem
        ''' <summary>
        ''' Carried only as data, like CustomName and DeliveryID; GetFirstValidStartStopTime does
        ''' not read it.
        ''' </summary>
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property CustomName As String
        <DataMember>
        Public Property DeliveryID As Integer
        ''' <summary>
        ''' Hour added to midnight of the chosen day to form the start, so it is an offset and not a
        ''' validated clock value. It is not range-checked: 25 would pass through AddHours into the
        ''' following calendar day.
        ''' </summary>
        <DataMember>
        Public Property OnHour As Integer
        ''' <summary>
        ''' Added after OnHour, so 8 and 30 give a start at 08:30. Values above 59 carry into the
        ''' next hour through AddMinutes.
        ''' </summary>
        <DataMember>
        Public Property OnMinute As Integer
        ''' <summary>
        ''' Length of the delivery window, not a clock time. Together with DeliveryMinute it is
        ''' added to StartTime to produce StopTime.
        ''' </summary>
        <DataMember>
        Public Property DeliveryHour As Integer
        ''' <summary>
        ''' Added after DeliveryHour; 2 and 15 make the window two hours fifteen minutes long.
        ''' </summary>
        <DataMember>
        Public Property DeliveryMinute As Integer
        ''' <summary>
        ''' The seven flags are read as a set. All true means a start every day. All false falls
        ''' back to a Monday-to-Friday pattern. Any other combination allows starts only on the
        ''' flagged days.
        ''' </summary>
        <DataMember>
        Public Property OnMonday As Boolean
        <DataMember>
        Public Property OnTuesday As Boolean
        <DataMember>
        Public Property OnWednesday As Boolean
        <DataMember>
        Public Property OnThursday As Boolean
        <DataMember>
        Public Property OnFriday As Boolean
        <DataMember>
        Public Property OnSaturday As Boolean
        <DataMember>
        Public Property OnSunday As Boolean

        ''' <summary>
        ''' Copies every argument into the property of the same name, with no range or consistency
        ''' checks. Out-of-range hours or minutes therefore show up only later, as shifted dates in
        ''' the computed window.
        ''' </summary>
        Public Sub New(name As String, customName As String,
                       deliveryID As Integer,
                       onHour As Integer, onMinute As Integer,
                       deliveryHour As Integer, deliveryMinute As Integer,
                       onMonday As Boolean,
                       onTuesday As Boolean,
                       onWednesday As Boolean,
                       onThursday As Boolean,
                       onFriday As Boolean,
                       onSaturday As Boolean,
                       onSunday As Boolean)
            ' Me. is required here. VB names are case-insensitive, so inside this constructor the
            ' bare name refers to the parameter, and the assignment would copy the parameter onto
            ' itself and leave the property empty.
            Me.Name = name
            Me.CustomName = customName
            Me.DeliveryID = deliveryID
            Me.OnHour = onHour
            Me.OnMinute = onMinute
            Me.DeliveryHour = deliveryHour
            Me.DeliveryMinute = deliveryMinute
            ' Flags are stored exactly as given. The all-false combination is a valid state that
            ' the scheduling method interprets specially, not an error.
            Me.OnMonday = onMonday
            Me.OnTuesday = onTuesday
            Me.OnWednesday = onWednesday
            Me.OnThursday = onThursday
            Me.OnFriday = onFriday
            Me.OnSaturday = onSaturday
            Me.OnSunday = onSunday
        End Sub

        ''' <summary>
        ''' Finds the first start on an allowed day whose slot has not yet passed relative to time,
        ''' then builds the window from it. A time equal to the day's cutoff counts as missed,
        ''' because every comparison uses strict less-than. Only the date part of time feeds the
        ''' computed start; its clock part is used solely to decide whether today's slot is still
        ''' open.
        ''' </summary>
        Public Function GetFirstValidStartStopTime(time As Date) As StartStopTime
            ' Every branch below assigns StartTime, including each weekday's final Else. So no
            ' path reaches the StopTime calculation with StartTime left unset.
            Dim startStopTime As New StartStopTime
            ' Every day enabled: the answer is today or tomorrow, with no weekday logic.
            If Me.OnMonday AndAlso Me.OnTuesday AndAlso Me.OnWednesday AndAlso Me.OnThursday AndAlso Me.OnFriday AndAlso Me.OnSaturday AndAlso Me.OnSunday Then
                ' The cutoff is rebuilt from midnight of time each time it is needed. With OnHour
                ' 8 and OnMinute 30, a time of 07:59 keeps today's 08:30.
                If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                    startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                Else
                    ' Rolls over by one calendar day. Tuesday 09:00 with an 08:30 start gives
                    ' Wednesday 08:30.
                    startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                End If
            ElseIf (Not Me.OnMonday) AndAlso (Not Me.OnTuesday) AndAlso (Not Me.OnWednesday) AndAlso (Not Me.OnThursday) AndAlso
                                (Not Me.OnFriday) AndAlso (Not Me.OnSaturday) AndAlso (Not Me.OnSunday) Then
                ' No day enabled: behaves like a Monday-to-Friday schedule. Monday to Thursday use
                ' today if still open, otherwise the next day, which is always another weekday.
                If time.DayOfWeek = DayOfWeek.Monday OrElse time.DayOfWeek = DayOfWeek.Tuesday OrElse time.DayOfWeek = DayOfWeek.Wednesday OrElse time.DayOfWeek = DayOfWeek.Thursday Then
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Friday Then
                    ' Friday keeps today's slot when still open. Once it has passed, the start
                    ' jumps three days to Monday, skipping the weekend.
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Saturday Then
                    ' Saturday never offers a start in this pattern, so the clock is not compared.
                    ' Adding two days lands on Monday at OnHour:OnMinute.
                    startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                ElseIf time.DayOfWeek = DayOfWeek.Sunday Then
                    ' Sunday moves one day forward to Monday regardless of the time of day.
                    startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                End If
            Else
                ' Mixed flags: one block per weekday, each following the same pattern. Every
                ' offset is counted in days from today's weekday and wraps past Sunday into
                ' Monday.
                If time.DayOfWeek = DayOfWeek.Monday Then
                    ' Today is enabled, so today's slot is the first candidate before any later
                    ' day is considered.
                    If Me.OnMonday Then
                        ' Same strict comparison as the other branches; Monday 07:00 with an 08:00
                        ' start returns Monday 08:00.
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' Today's slot has passed, so the following days are tested in
                            ' calendar order starting with tomorrow. The first flagged day wins,
                            ' and its offset equals its distance from today.
                            If Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                ' Reached when Monday is the only flagged day. The start moves to
                                ' the same weekday a week later: Monday 10:00 with an 08:00 start
                                ' gives next Monday 08:00.
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnTuesday Then
                        ' Today is not enabled, so the clock is irrelevant and the search starts
                        ' at tomorrow. The first flagged later day sets the offset.
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnWednesday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Tuesday Then
                    ' Same pattern shifted by one day. After Sunday the search wraps to Monday at
                    ' offset 6, and the final Else gives next Tuesday at offset 7.
                    If Me.OnTuesday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' With Tuesday passed, Wednesday is the nearest candidate at offset 1,
                            ' and Monday is the farthest at offset 6.
                            If Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnWednesday Then
                        ' Tuesday is off, so a Wednesday flag gives tomorrow's slot even if
                        ' Tuesday's clock time is still early.
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnMonday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Wednesday Then
                    ' Example: only Wednesday and Friday flagged, with a 12:00 start. At Wednesday
                    ' 14:00 today's slot is gone, Thursday is skipped, and Friday 12:00 is
                    ' returned at offset 2.
                    If Me.OnWednesday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' Searching from Wednesday, the wrap into the next week begins at
                            ' Monday with offset 5.
                            If Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnMonday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnTuesday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Thursday Then
                    ' Thursday's block reaches Monday at offset 4 and Wednesday at offset 6,
                    ' before the same-day-next-week fallback of 7.
                    If Me.OnThursday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' Friday is tried first at offset 1; a Thursday-only schedule falls to
                            ' the final Else and lands exactly one week later.
                            If Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnMonday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnTuesday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnWednesday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Friday Then
                    ' Unlike the all-false pattern, Friday here can move to Saturday or Sunday
                    ' when those flags are set, at offsets 1 and 2.
                    If Me.OnFriday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' If the weekend days are off, Monday follows at offset 3, matching
                            ' the all-false Friday jump.
                            If Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnMonday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnTuesday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnWednesday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Saturday Then
                    ' Saturday's block starts its search at Sunday with offset 1 and reaches
                    ' Friday at offset 6.
                    If Me.OnSaturday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' With Saturday's slot passed, Sunday is preferred over Monday if both
                            ' are flagged, because the chain tests them in calendar order.
                            If Me.OnSunday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnSunday Then
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnMonday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnTuesday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnWednesday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                ElseIf time.DayOfWeek = DayOfWeek.Sunday Then
                    ' Sunday is the last weekday in the chain. Its search starts at Monday with
                    ' offset 1 and ends at Saturday with offset 6.
                    If Me.OnSunday Then
                        If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                            startStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            ' Monday comes first here, so a Sunday-and-Monday schedule that has
                            ' missed Sunday's slot returns Monday.
                            If Me.OnMonday Then
                                startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnTuesday Then
                                startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnWednesday Then
                                startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnThursday Then
                                startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnFriday Then
                                startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            ElseIf Me.OnSaturday Then
                                startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            Else
                                ' Reached when Sunday is the only flagged day; the start becomes
                                ' next Sunday at OnHour:OnMinute.
                                startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                            End If
                        End If
                    ElseIf Me.OnMonday Then
                        ' Sunday is off, so Monday at offset 1 is the first candidate, then the
                        ' rest of the week in order.
                        startStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnTuesday Then
                        startStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnWednesday Then
                        startStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnThursday Then
                        startStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnFriday Then
                        startStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf Me.OnSaturday Then
                        startStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        startStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            End If

            ' The stop is measured from the chosen start, not from time. A start of Wednesday
            ' 08:30 with DeliveryHour 2 and DeliveryMinute 15 gives a stop at 10:45. A long
            ' duration can push the stop into a later day.
            startStopTime.StopTime = startStopTime.StartTime.AddHours(Me.DeliveryHour).AddMinutes(Me.DeliveryMinute)

            ' The item's own properties are never modified, so repeated calls with the same time
            ' return equal windows.
            Return startStopTime
        End Function
    End Class
#End Region

End Namespace
