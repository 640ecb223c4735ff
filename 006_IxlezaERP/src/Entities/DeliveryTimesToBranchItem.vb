' Holds one delivery-time rule as a serializable data object and computes from it the next start
' and stop times after a given moment. The rule is made of a daily cutoff time (OnHour, OnMinute),
' a duration (DeliveryHour, DeliveryMinute) and seven weekday flags. The ID properties travel with
' the rule as data. GetFirstValidStartStopTime picks the start date by one of three rules,
' depending on whether all, none or only some weekday flags are set. It places StartTime at that
' date's cutoff and derives StopTime by adding the duration. All values arrive through the single
' constructor, and the method only reads them.
Imports System.Runtime.Serialization

Namespace Entities
''' <summary>
''' Both attributes are applied. With DataContract, DataContractSerializer writes only members
''' marked DataMember, which here is every property. It also rebuilds instances without running a
''' constructor, so the lack of a parameterless constructor does not block deserialization.
''' Serializable serves formatters that copy the generated backing fields of the auto-properties.
''' </summary>
<Serializable()>
<DataContract()>
Public Class DeliveryTimesToBranchItem

#Region "Properties"
    ''' <summary>
    ''' TypeID and the five branch, supplier and stock IDs below are plain data members;
    ''' GetFirstValidStartStopTime reads none of them.
    ''' </summary>
    <DataMember()>
    Public Property TypeID As Integer
    <DataMember()>
    Public Property BranchID As Integer
    <DataMember()>
    Public Property SupplierID As Integer
    <DataMember()>
    Public Property SupplierBranchID As Integer
    <DataMember()>
    Public Property ConnectedBranchID As Integer
    <DataMember()>
    Public Property ConnectedStockID As Integer
    ''' <summary>
    ''' OnHour and OnMinute give one time of day that serves both as the cutoff and as the resulting
    ''' StartTime: an input strictly before date plus OnHour plus OnMinute still counts for that
    ''' date. They are added to a date's midnight without range checks, so OnHour 25 lands at 01:00
    ''' of the following date, and negative values move the result earlier.
    ''' </summary>
    <DataMember()>
    Public Property OnHour As Integer
    <DataMember()>
    Public Property OnMinute As Integer
    ''' <summary>
    ''' DeliveryHour and DeliveryMinute form the duration added to StartTime to get StopTime; they
    ''' never affect which day is chosen. Example: a start on Tuesday at 22:00 with 3 h 30 min gives
    ''' a StopTime of Wednesday 01:30.
    ''' </summary>
    <DataMember()>
    Public Property DeliveryHour As Integer
    <DataMember()>
    Public Property DeliveryMinute As Integer
    ''' <summary>
    ''' The seven weekday flags choose the branch in GetFirstValidStartStopTime. All true means
    ''' every day qualifies. All false switches to a fixed rule that only ever starts on Monday to
    ''' Friday. Any mix means only flagged days are considered, searched in calendar order from the
    ''' input's weekday.
    ''' </summary>
    <DataMember()>
    Public Property OnMonday As Boolean
    <DataMember()>
    Public Property OnTuesday As Boolean
    <DataMember()>
    Public Property OnWednesday As Boolean
    <DataMember()>
    Public Property OnThursday As Boolean
    <DataMember()>
    Public Property OnFriday As Boolean
    <DataMember()>
    Public Property OnSaturday As Boolean
    <DataMember()>
    Public Property OnSunday As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The only constructor, so code that builds an instance directly must pass all 17 values in
    ''' this order. Visual Basic does not tell names apart by case, so each parameter hides the
    ''' property of the same name, and the assignments need Me. to reach the properties.
    ''' </summary>
    Public Sub New(typeID As Integer, branchID As Integer, supplierID As Integer, supplierBranchID As Integer, connectedBranchID As Integer,
                   connectedStockID As Integer, onHour As Integer, onMinute As Integer, deliveryHour As Integer, deliveryMinute As Integer,
                   onMonday As Boolean, onTuesday As Boolean, onWednesday As Boolean, onThursday As Boolean, onFriday As Boolean, onSaturday As Boolean, onSunday As Boolean)
        ' Values are stored exactly as given and none is checked here, so out-of-range hours or
        ' minutes show up only later, as shifted dates in GetFirstValidStartStopTime.
        Me.TypeID = typeID
        Me.BranchID = branchID
        Me.SupplierID = supplierID
        Me.SupplierBranchID = supplierBranchID
        Me.ConnectedBranchID = connectedBranchID
        Me.ConnectedStockID = connectedStockID
        Me.OnHour = onHour
        Me.OnMinute = onMinute
        Me.DeliveryHour = deliveryHour
        Me.DeliveryMinute = deliveryMinute
        Me.OnMonday = onMonday
        Me.OnTuesday = onTuesday
        Me.OnWednesday = onWednesday
        Me.OnThursday = onThursday
        Me.OnFriday = onFriday
        Me.OnSaturday = onSaturday
        Me.OnSunday = onSunday
    End Sub
#End Region

    ''' <summary>
    ''' Returns a new StartStopTime for the next cutoff after the input that the weekday rules
    ''' allow. Only the input's date and weekday are used to build candidates; its time of day only
    ''' decides whether today's cutoff is still open. Every branch sets StartTime to midnight of the
    ''' input's date, plus 0 to 7 days, plus OnHour and OnMinute. StopTime is then derived once at
    ''' the end.
    ''' </summary>
    Public Function GetFirstValidStartStopTime(time As Date) As StartStopTime
        'Werktage dieser supplierBranch gehen durch, um das erste Start-/StoppTime Objekt zu ermitteln, das die Bedingungen erfüllt
        Dim tempStartStopTime = New StartStopTime
        ' All seven flags set: use today's cutoff if time is strictly earlier, otherwise
        ' tomorrow's. With a cutoff of 14:30, Wednesday 10:00 gives Wednesday 14:30, while
        ' Wednesday 14:30 exactly or 15:00 gives Thursday 14:30. The next ElseIf covers no flag
        ' set at all. Monday to Thursday behave as here. Friday past the cutoff jumps 3 days to
        ' Monday. Saturday always adds 2 days and Sunday 1 day, reaching Monday whatever the time
        ' of day.
        If Me.OnMonday AndAlso Me.OnTuesday AndAlso Me.OnWednesday AndAlso Me.OnThursday AndAlso Me.OnFriday AndAlso Me.OnSaturday AndAlso Me.OnSunday Then
            'Mo-Su
            If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                'Die Zeit für heute ist noch gültig !
                tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
            Else
                'Die Zeit für morgen
                tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
            End If
        ElseIf Not Me.OnMonday AndAlso Not Me.OnTuesday AndAlso Not Me.OnWednesday AndAlso Not Me.OnThursday AndAlso Not Me.OnFriday AndAlso Not Me.OnSaturday AndAlso Not Me.OnSunday Then
            'Es wird an der Lieferadresse NICHT geliefert
            If time.DayOfWeek = DayOfWeek.Monday OrElse time.DayOfWeek = DayOfWeek.Tuesday OrElse time.DayOfWeek = DayOfWeek.Wednesday OrElse time.DayOfWeek = DayOfWeek.Thursday Then
                '1.) Liegt die Bestellung in der Woche vor Sa druck ich die Ausgabe der Bestellung erst einen Tag später also am Folgetag. 
                If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                    'Die Zeit für heute ist noch gültig !
                    tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                Else
                    'Die Zeit für morgen
                    tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Friday Then
                '2.) Liegt die Bestellung am Freitag druck ich die Ausgabe der Bestellung erst am Montag.
                If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                    'Die Zeit für heute ist noch gültig !
                    tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                Else
                    'Die Zeit für Montag
                    tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Saturday Then
                '3.) Liegt die Bestellung am Sa druck ich die Ausgabe der Bestellung erst am Montag.  
                tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
            ElseIf time.DayOfWeek = DayOfWeek.Sunday Then
                '4.) Liegt die Bestellung am So, druck ich die Ausgabe der Bestellung erst am Montag.
                tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
            End If
        Else
            ' Mixed flags: the input's weekday selects one of seven blocks built the same way.
            ' Each block first tries today, which needs today's flag set and the time strictly
            ' before the cutoff. Otherwise it scans the following weekdays in calendar order,
            ' wrapping past Sunday, and takes the first set flag; the days added equal that day's
            ' distance from today, 1 to 6. If none matches, 7 days are added, giving the same
            ' weekday next week.
            If time.DayOfWeek = DayOfWeek.Monday Then
                'Aktueller Zellwert = Montag
                'Wir prüfen, ob der Montag zumindest auf JA steht. WENN NICHT, wird der nächste Liefertag gesucht.
                If Me.OnMonday Then
                    ' Today counts only while the input is strictly earlier than today's cutoff.
                    ' From the cutoff on, the scan starts with tomorrow, even though Monday itself
                    ' is flagged.
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnTuesday Then
                            ' Offsets count from Monday, so Tuesday is 1 day ahead and Sunday 6.
                            ' Example: only Monday and Thursday set, cutoff 12:00, input Monday
                            ' 16:00. Tuesday and Wednesday fail, and Thursday gives AddDays(3), so
                            ' the result is Thursday 12:00.
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnFriday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSunday Then
                            ' Sunday is the last day before the week wraps, 6 days ahead. If it is
                            ' not set either, Monday is the only flagged day, and the Else adds 7
                            ' days to reach next Monday at the cutoff.
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            'Die Zeit für den nächsten Montag
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'Der Montag ist auf NEIN
                    'Den nächsten Tag suchen, der WAHR ist
                    If OnTuesday Then
                        ' Monday not flagged: the time of day plays no part, and the search starts
                        ' at Tuesday with the same offsets as above. Example: with Wednesday and
                        ' Saturday set, input Monday 08:00 gives Wednesday at the cutoff, 2 days
                        ' ahead.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnWednesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnThursday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnFriday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSaturday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Die Zeit für den nächsten Montag
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Tuesday Then
                ' Tuesday block: same pattern, with the scan starting on Wednesday and wrapping
                ' through Sunday to Monday, 6 days ahead.
                If OnTuesday Then
                    'Aktueller Zellwert = Dienstag
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnFriday Then
                            ' Friday is 3 days after Tuesday. Example: only Tuesday and Friday
                            ' set, cutoff 09:00, input Tuesday 11:00. The Wednesday and Thursday
                            ' checks fail, so the result is Friday 09:00.
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSunday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnMonday Then
                            ' Monday comes after Sunday here because the scan wraps into the next
                            ' week. If no other day is set, the Else gives next Tuesday, 7 days
                            ' ahead.
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnWednesday Then
                        ' Tuesday not flagged: the scan starts at Wednesday whatever the time of
                        ' day, with the same offsets as the branch above.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnThursday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnFriday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSaturday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnMonday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Wednesday Then
                ' Wednesday block: the scan order is Thursday, Friday, Saturday, Sunday, Monday,
                ' Tuesday, with offsets 1 to 6.
                If OnWednesday Then
                    'Aktueller Zellwert = Mittwoch
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnFriday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSunday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnMonday Then
                            ' Example: only Monday and Wednesday set, input Wednesday at or past
                            ' the cutoff. Thursday through Sunday fail, so the scan lands on
                            ' Monday, 5 days ahead.
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnTuesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnThursday Then
                        ' Wednesday not flagged: the scan begins at Thursday. With only Tuesday
                        ' set, every Wednesday input ends on the following Tuesday, 6 days ahead.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnFriday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSaturday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnMonday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnTuesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Thursday Then
                ' Thursday block: the scan runs Friday through Wednesday with offsets 1 to 6,
                ' under the same rules as the other days.
                If OnThursday Then
                    'Aktueller Zellwert = Donnerstag
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnFriday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSunday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnMonday Then
                            ' Monday is 4 days after Thursday. With Thursday and Monday set,
                            ' cutoff 17:00, input Thursday 18:00: Friday to Sunday fail, giving
                            ' Monday 17:00.
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnTuesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnFriday Then
                        ' Thursday not flagged: the search runs from Friday onward without looking
                        ' at the time of day.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSaturday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnMonday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnTuesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnWednesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Friday Then
                ' Friday block: the weekend comes first in the scan, so a set Saturday or Sunday
                ' wins over Monday once Friday is past its cutoff or not flagged.
                If OnFriday Then
                    'Aktueller Zellwert = Freitag
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSunday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnMonday Then
                            ' Example: Monday to Friday set and the weekend not, cutoff 14:00,
                            ' input Friday 15:00. Saturday and Sunday fail, and Monday is 3 days
                            ' ahead, giving Monday 14:00.
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnTuesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnSaturday Then
                        ' Friday not flagged: the scan starts at Saturday whatever the time of
                        ' day.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnMonday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnTuesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnWednesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnThursday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Saturday Then
                ' Saturday block: Sunday is 1 day ahead and Friday 6 days ahead.
                If OnSaturday Then
                    'Aktueller Zellwert = Samstag
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnSunday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnMonday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnTuesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnFriday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnSunday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnMonday Then
                        ' Monday is 2 days after Saturday. With the Monday-to-Friday flags, every
                        ' Saturday input lands here.
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnTuesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnWednesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnThursday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnFriday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            ElseIf time.DayOfWeek = DayOfWeek.Sunday Then
                ' Sunday block: the scan runs Monday to Saturday without wrapping, so the offsets
                ' follow the plain weekday order.
                If OnSunday Then
                    'Aktueller Zellwert = Sonntag
                    If time < time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute) Then
                        'Die Zeit für heute ist noch gültig !
                        tempStartStopTime.StartTime = time.Date.AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        'Den nächsten Wahr-Wert suchen!
                        If OnMonday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnTuesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnWednesday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnThursday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnFriday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        ElseIf OnSaturday Then
                            tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        Else
                            tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                        End If
                    End If
                Else
                    'An diesem Wochentag wird nicht geliefert
                    If OnMonday Then
                        ' Sunday not flagged: with the Monday-to-Friday flags, every Sunday input
                        ' takes this first branch, Monday 1 day ahead at the cutoff.
                        tempStartStopTime.StartTime = time.Date.AddDays(1).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnTuesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(2).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnWednesday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(3).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnThursday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(4).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnFriday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(5).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    ElseIf OnSaturday Then
                        tempStartStopTime.StartTime = time.Date.AddDays(6).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    Else
                        tempStartStopTime.StartTime = time.Date.AddDays(7).AddHours(Me.OnHour).AddMinutes(Me.OnMinute)
                    End If
                End If
            End If
        End If
        'Nun als Abschluss noch die Zeit des Endepunktes festlegen
        tempStartStopTime.StopTime = tempStartStopTime.StartTime.AddHours(Me.DeliveryHour).AddMinutes(Me.DeliveryMinute)
        ' The returned object carries the StartTime set by whichever branch ran. Its StopTime was
        ' computed just above as StartTime plus DeliveryHour hours and DeliveryMinute minutes. A
        ' start at 14:30 with 2 h 15 min ends at 16:45, and a duration past midnight rolls onto
        ' the next date.
        Return tempStartStopTime
    End Function

End Class
End Namespace
