' Builds a branch's weekly opening hours from one database row and uses them to pick the earliest
' pickup moment for a given delivery time. The constructor stores the branch ID and loads the row
' at once. Only weekdays whose open flag is true become entries in the sorted list, keyed by
' DayOfWeek, so a missing key means the branch is closed that day. NearestPickup reads those
' entries: it moves past closing time and closed days, then raises the clock time to that day's
' opening. PersonalPickup carries the chosen moment together with that day's BranchOpening.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products.DeliveryTimes


    Public Class BranchOpeningTimes
        Inherits SortedList(Of DayOfWeek, BranchOpening)
        ''' <summary>
        ''' Return nearest opening time or empty pickup if not open
        ''' </summary>
        ''' <returns></returns>
        Public Function NearestPickup(DateOfDelivery As Date) As PersonalPickup
            ' With no open days the result has the default Date and no OpeningTime. This guard
            ' also keeps the search loop below from running forever, since no weekday key would
            ' ever match.
            If Me.Count = 0 Then Return New PersonalPickup
            Dim FoundedDate As Date = DateOfDelivery
            Dim AddedDay As Boolean = False
            If Me.ContainsKey(DateOfDelivery.DayOfWeek) Then
                'check if Deliverytime is before closing 
                If New TimeSpan(DateOfDelivery.Hour, DateOfDelivery.Minute, 0) > Me(DateOfDelivery.DayOfWeek).TimeClose Then
                    FoundedDate = FoundedDate.AddDays(1)
                    AddedDay = True
                End If
            End If
            ' find nearest open branch - pickup day
            While Not Me.ContainsKey(FoundedDate.DayOfWeek)
                ' Each pass moves forward one calendar day. Once any day is open, a match is found
                ' within seven days. AddedDay records that the date moved, so the clock time must
                ' be replaced.
                FoundedDate = FoundedDate.AddDays(1)
                AddedDay = True
            End While

            'set opning time
            With Me(FoundedDate.DayOfWeek)
                'if Date is different 
                If AddedDay Then
                    ' On a later day the original delivery clock time is meaningless, so it
                    ' becomes the opening time. Example: delivery Friday 18:30, Friday closes
                    ' 17:00, the weekend is absent and Monday opens 08:00. The loop reaches
                    ' Monday, and the result is Monday 08:00.
                    FoundedDate = New Date(FoundedDate.Year, FoundedDate.Month, FoundedDate.Day, .TimeOpen.Hours, .TimeOpen.Minutes, 0)
                End If

                'check if Pickup time 
                If New TimeSpan(FoundedDate.Hour, FoundedDate.Minute, 0) < .TimeOpen Then
                    ' This covers a same-day delivery that arrives before opening. Example:
                    ' Wednesday 06:15 with opening at 07:30 gives Wednesday 07:30. A time between
                    ' opening and closing is kept as it is.
                    FoundedDate = New Date(FoundedDate.Year, FoundedDate.Month, FoundedDate.Day, .TimeOpen.Hours, .TimeOpen.Minutes, 0)
                End If


                ' The opening entry is looked up by the found day's weekday, so it always matches
                ' PickupDate.
                Return New PersonalPickup With {.PickupDate = FoundedDate, .OpeningTime = Me(FoundedDate.DayOfWeek)}
            End With

        End Function
        ''' <summary>
        ''' The default of -1 is always overwritten by the constructor.
        ''' </summary>
        Public ReadOnly Property IDBranch As Integer = -1
        Public Sub New(IDBranch As Integer)
            Me.IDBranch = IDBranch

            ' Loading happens during construction, so a branch whose row is not found yields an
            ' empty list. For such a branch, NearestPickup returns an empty pickup.
            Load()
        End Sub
        Private Sub Load()
            Using sc = New SQLCommand
                ' The query selects the single row whose ID is the branch ID. If Read finds no
                ' row, the list stays empty.
                sc.CommandText = "select * from PROVOZOVNY_CIS_Strediska WHERE ID=" & IDBranch
                If sc.Read Then
                    'monday
                    Dim monday As New BranchOpening(IDBranch)
                    With monday
                        .IsOpen = sc.ReadBoolean("ProvozPo")
                        ' Only the hour and minute of each stored DateTime column are kept; the
                        ' date part and seconds are dropped. The same conversion repeats for the
                        ' break start, break end and closing columns of every weekday.
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozPoOd").Hour, sc.ReadDateTime("ProvozPoOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozPoPauzaOd").Hour, sc.ReadDateTime("ProvozPoPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozPoPauzaDo").Hour, sc.ReadDateTime("ProvozPoPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozPoDo").Hour, sc.ReadDateTime("ProvozPoDo").Minute, 0)
                    End With
                    ' A day is built even when its flag is false, but it is added only when the
                    ' flag is true. NearestPickup depends on that absence to treat the day as
                    ' closed.
                    If sc.ReadBoolean("ProvozPo") Then
                        Me.Add(DayOfWeek.Monday, monday)
                    End If

                    Dim tuesday As New BranchOpening(IDBranch)
                    With tuesday
                        .IsOpen = sc.ReadBoolean("ProvozUt")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozUtOd").Hour, sc.ReadDateTime("ProvozUtOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozUtPauzaOd").Hour, sc.ReadDateTime("ProvozUtPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozUtPauzaDo").Hour, sc.ReadDateTime("ProvozUtPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozUtDo").Hour, sc.ReadDateTime("ProvozUtDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozUt") Then
                        Me.Add(DayOfWeek.Tuesday, tuesday)
                    End If

                    Dim wednesday As New BranchOpening(IDBranch)
                    With wednesday
                        .IsOpen = sc.ReadBoolean("ProvozSt")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozStOd").Hour, sc.ReadDateTime("ProvozStOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozStPauzaOd").Hour, sc.ReadDateTime("ProvozStPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozStPauzaDo").Hour, sc.ReadDateTime("ProvozStPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozStDo").Hour, sc.ReadDateTime("ProvozStDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozSt") Then
                        Me.Add(DayOfWeek.Wednesday, wednesday)
                    End If

                    Dim thursday As New BranchOpening(IDBranch)
                    With thursday
                        .IsOpen = sc.ReadBoolean("ProvozCt")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozCtOd").Hour, sc.ReadDateTime("ProvozCtOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozCtPauzaOd").Hour, sc.ReadDateTime("ProvozCtPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozCtPauzaDo").Hour, sc.ReadDateTime("ProvozCtPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozCtDo").Hour, sc.ReadDateTime("ProvozCtDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozCt") Then
                        Me.Add(DayOfWeek.Thursday, thursday)
                    End If

                    Dim friday As New BranchOpening(IDBranch)
                    With friday
                        .IsOpen = sc.ReadBoolean("ProvozPa")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozPaOd").Hour, sc.ReadDateTime("ProvozPaOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozPaPauzaOd").Hour, sc.ReadDateTime("ProvozPaPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozPaPauzaDo").Hour, sc.ReadDateTime("ProvozPaPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozPaDo").Hour, sc.ReadDateTime("ProvozPaDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozPa") Then
                        Me.Add(DayOfWeek.Friday, friday)
                    End If

                    Dim saturday As New BranchOpening(IDBranch)
                    With saturday
                        .IsOpen = sc.ReadBoolean("ProvozSo")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozSoOd").Hour, sc.ReadDateTime("ProvozSoOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozSoPauzaOd").Hour, sc.ReadDateTime("ProvozSoPauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozSoPauzaDo").Hour, sc.ReadDateTime("ProvozSoPauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozSoDo").Hour, sc.ReadDateTime("ProvozSoDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozSo") Then
                        Me.Add(DayOfWeek.Saturday, saturday)
                    End If

                    'sunday
                    Dim sunday As New BranchOpening(IDBranch)
                    With sunday
                        .IsOpen = sc.ReadBoolean("ProvozNe")
                        .TimeOpen = New TimeSpan(sc.ReadDateTime("ProvozNeOd").Hour, sc.ReadDateTime("ProvozNeOd").Minute, 0)
                        .TimeBrakeStart = New TimeSpan(sc.ReadDateTime("ProvozNePauzaOd").Hour, sc.ReadDateTime("ProvozNePauzaOd").Minute, 0)
                        .TimeBrakeFinish = New TimeSpan(sc.ReadDateTime("ProvozNePauzaDo").Hour, sc.ReadDateTime("ProvozNePauzaDo").Minute, 0)
                        .TimeClose = New TimeSpan(sc.ReadDateTime("ProvozNeDo").Hour, sc.ReadDateTime("ProvozNeDo").Minute, 0)
                    End With
                    If sc.ReadBoolean("ProvozNe") Then
                        Me.Add(DayOfWeek.Sunday, sunday)
                    End If
                End If
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' ExpandableObjectConverter lets property grids show PickupDate and OpeningTime as nested,
    ''' editable members.
    ''' </summary>
    <Serializable, TypeConverterAttribute(GetType(ExpandableObjectConverter))>
    Public Class PersonalPickup
        Public Property PickupDate As Date
        ''' <summary>
        ''' Holds the BranchOpening of the pickup weekday. It is Nothing when NearestPickup found no
        ''' open days.
        ''' </summary>
        Public Property OpeningTime As BranchOpening

    End Class


End Namespace
