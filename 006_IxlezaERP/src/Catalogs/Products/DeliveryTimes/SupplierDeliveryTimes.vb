' Loads delivery-time rules from the database into in-memory collections and works out dates from
' them. SupplierDeliveryTimes is a sorted list of supplier and branch rules, filled by its
' constructor and filtered by GetPotentialDeliveryTimes. TransportDeliveryTimes loads one
' TransportDelivery per joined row for a given set of transport IDs. Each TransportDelivery
' computes its next departure from its departure time and its valid weekdays. Both loaders turn
' the seven Valid_ day columns into DayOfWeek entries and query the database only once, at
' construction, so a new instance is needed to see changed data.
Imports System.Data.Common
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products.DeliveryTimes
    ''' <summary>
    ''' Informace o časech toho, kdy mohu jít dostat od dodavatele v rámci nastavené prodloužené doby
    ''' Pokud je tedy nastaveno, že chci produkt s obalem za 2 dny, a do aplikace se dostaví, pak k dostání
    ''' bude až za 4 dny. Vždy jsou potřeba dvě informace... kdy mohu toto objednat a kdy to dostanu.
    ''' </summary>
    Public Class SupplierDeliveryTimes
        Inherits SortedList(Of String, SupplierDelivery)

        Public Shared Property NonBussinesDaysExtendDelivery As Boolean = False
        Public Shared Property NonBussinesDaysDeliveryEnabled As Boolean = True

        ''' <summary>
        ''' Scans every loaded entry and keeps those whose type, branch, supplier and supplier
        ''' branch all equal the arguments. The result follows the list's key order and is empty
        ''' when nothing matches. Load stores -1 as the supplier branch of branch-type rows and of
        ''' supplier rows whose branch column is 0, so a caller must pass -1 to match those rows.
        ''' </summary>
        Public Function GetPotentialDeliveryTimes(IDBranch As Integer, IDSupplier As Integer, IDSupplierBranch As Integer, Type As SupplierType) As List(Of SupplierDelivery)
            Dim Result As New List(Of SupplierDelivery)
            For Each I In Values
                If (I.Type = Type And I.IDBranch = IDBranch And (I.IDSupplier = IDSupplier) And (I.IDSupplierBranch = IDSupplierBranch)) Then
                    Result.Add(I)
                End If
            Next
            Return Result
        End Function

        ''' <summary>
        ''' Reads the whole table at once, so each new instance costs one database query.
        ''' </summary>
        Public Sub New()
            Load()
        End Sub

#Region "Load / Save"
        Private Sub Load()
            ' Emptied first so the list holds only the rows from this read.
            Me.Clear()
            Using Command As New Ixleza.ElvaLia.SQLClient.SQLCommand
                Command.CommandText = "SELECT * FROM DELIVERY_Times (nolock) "
                While Command.Read
                    ' The hour and minute columns become a time of day with zero seconds; for
                    ' example, 14 and 30 give 14:30:00.
                    Dim TimeFrom As New TimeSpan(Command.ReadInt32("TimeFromHour"), Command.ReadInt32("TimeFromMinute"), 0)
                    Dim Delivery As New TimeSpan(Command.ReadInt32("DeliveryHour"), Command.ReadInt32("DeliveryMinute"), 0)
                    ' Only branch and supplier rows are taken; a row of any other type falls
                    ' through the Select and is ignored.
                    Select Case Command.ReadEnum(Of SupplierType)("IDTyp")
                        Case SupplierType.branch

                            ' Branch rules have no supplier branch, so it is fixed at -1.
                            Dim S As New SupplierDelivery(Command.ReadInt32("IDStredisko", -1),
                                                          Command.ReadInt32("IDDodavatel"),
                                                          -1,
                                                          TimeFrom,
                                                          Delivery,
                                                          SupplierType.branch)
                            ' Each Valid_ flag that is true adds its weekday, from Valid_PO for
                            ' Monday through Valid_NE for Sunday.
                            With S
                                If Command.ReadBoolean("Valid_PO") Then .ValidDaysOfWeek.Add(DayOfWeek.Monday)
                                If Command.ReadBoolean("Valid_UT") Then .ValidDaysOfWeek.Add(DayOfWeek.Tuesday)
                                If Command.ReadBoolean("Valid_ST") Then .ValidDaysOfWeek.Add(DayOfWeek.Wednesday)
                                If Command.ReadBoolean("Valid_CT") Then .ValidDaysOfWeek.Add(DayOfWeek.Thursday)
                                If Command.ReadBoolean("Valid_PA") Then .ValidDaysOfWeek.Add(DayOfWeek.Friday)
                                If Command.ReadBoolean("Valid_SO") Then .ValidDaysOfWeek.Add(DayOfWeek.Saturday)
                                If Command.ReadBoolean("Valid_NE") Then .ValidDaysOfWeek.Add(DayOfWeek.Sunday)
                            End With
                            ' A rule with no valid weekday is dropped, and when two rows produce
                            ' the same key, the first one read is kept.
                            If Not Me.ContainsKey(S.Key) And S.ValidDaysOfWeek.Count > 0 Then Me.Add(S.Key, S)
                        Case SupplierType.supplier
                            ' A supplier branch of 0 in the database is stored as -1, the same
                            ' value that branch rules use for having no supplier branch.
                            Dim S As New SupplierDelivery(Command.ReadInt32("IDStredisko", -1),
                                                          Command.ReadInt32("IDDodavatel"),
                                                          If(Command.ReadInt32("IDDodavatelPobocka") = 0, -1, Command.ReadInt32("IDDodavatelPobocka")),
                                                          TimeFrom,
                                                          Delivery,
                                                          SupplierType.supplier)
                            With S
                                If Command.ReadBoolean("Valid_PO") Then .ValidDaysOfWeek.Add(DayOfWeek.Monday)
                                If Command.ReadBoolean("Valid_UT") Then .ValidDaysOfWeek.Add(DayOfWeek.Tuesday)
                                If Command.ReadBoolean("Valid_ST") Then .ValidDaysOfWeek.Add(DayOfWeek.Wednesday)
                                If Command.ReadBoolean("Valid_CT") Then .ValidDaysOfWeek.Add(DayOfWeek.Thursday)
                                If Command.ReadBoolean("Valid_PA") Then .ValidDaysOfWeek.Add(DayOfWeek.Friday)
                                If Command.ReadBoolean("Valid_SO") Then .ValidDaysOfWeek.Add(DayOfWeek.Saturday)
                                If Command.ReadBoolean("Valid_NE") Then .ValidDaysOfWeek.Add(DayOfWeek.Sunday)
                            End With
                            ' Same rules as for branch rows: the first row per key wins, and rules
                            ' without weekdays are skipped.
                            If Not Me.ContainsKey(S.Key) Then
                                If Not Me.ContainsKey(S.Key) And S.ValidDaysOfWeek.Count > 0 Then Me.Add(S.Key, S)
                            End If
                    End Select

                End While
            End Using
        End Sub
#End Region


    End Class

    ''' <summary>
    ''' One transport variant, with a departure time, a delivery time and the weekdays on which it
    ''' runs.
    ''' </summary>
    Public Class TransportDelivery
        Public Property ID As Integer = -1
        Public Property Name As String = ""

        Public Property VariantName As String = ""
        ''' <summary>
        ''' Departure and Delivery can be set only by the constructor; the loader fills
        ''' ValidDaysOfWeek afterwards.
        ''' </summary>
        Public ReadOnly Property Departure As New TimeSpan
        Public ReadOnly Property Delivery As New TimeSpan
        Public ReadOnly Property ValidDaysOfWeek As New List(Of DayOfWeek)

        ''' <summary>
        ''' Gives the first valid departure at or after DecisiveDate, or the default Date (year 1)
        ''' when no weekday is set. Example: departure 10:00, valid only on Monday, DecisiveDate a
        ''' Friday at 11:15. Because 11:15 is past 10:00, the candidate moves to Saturday 10:00,
        ''' then Sunday, then Monday 10:00, which is returned.
        ''' </summary>
        Public ReadOnly Property NearestDeparture(DecisiveDate As Date) As Date
            Get
                ' Guards the loop below, which would otherwise never end.
                If ValidDaysOfWeek.Count = 0 Then
                    Return New Date
                End If

                Dim Departure As New Date(DecisiveDate.Year, DecisiveDate.Month, DecisiveDate.Day, Me.Departure.Hours, Me.Departure.Minutes, 0)
                ' Seconds are dropped, so a decisive time within the departure minute itself still
                ' counts as on time.
                Dim NowTime As New TimeSpan(DecisiveDate.Hour, DecisiveDate.Minute, 0)
                ' Only a time strictly later than the departure pushes the candidate to the next
                ' day.
                If NowTime > Me.Departure Then
                    Departure = Departure.AddDays(1)
                End If
                ' Ends within six steps, since the list holds at least one weekday.
                While Not ValidDaysOfWeek.Contains(Departure.DayOfWeek)
                    Departure = Departure.AddDays(1)
                End While
                Return Departure
            End Get
        End Property

        Public Sub New(ID As Integer, Name As String, VariantName As String, Departure As TimeSpan, Delivery As TimeSpan)
            Me.ID = ID
            Me.Name = Name
            Me.VariantName = VariantName
            Me.Departure = Departure
            Me.Delivery = Delivery
        End Sub
    End Class

    Public Class TransportDeliveryTimes
        Inherits List(Of TransportDelivery)

        Public ReadOnly Property TransportIDs As New List(Of Integer)

        ''' <summary>
        ''' Stores the requested IDs and loads at once; an empty list skips the query and leaves the
        ''' collection empty.
        ''' </summary>
        Public Sub New(TransportIDs As List(Of Integer))
            Me.TransportIDs = TransportIDs
            Load()
        End Sub


#Region "Load / Save"
        Private Sub Load()
            If TransportIDs.Count > 0 Then

                Using Command As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Dim Q As New Database.Query
                    With Q
                        .Append("SELECT     Transports.ID").Comma()
                        .Append("           Transports.NazevDopravy         as Name").Comma()
                        .Append("           DeliveryTimes.VariantName").Comma()
                        .Append("           DeliveryTimes.TimeOnHour").Comma()
                        .Append("           DeliveryTimes.TimeOnMinute").Comma()
                        .Append("           DeliveryTimes.DeliveryHour").Comma()
                        .Append("           DeliveryTimes.DeliveryMinute").Comma()
                        .Append("           DeliveryTimes.Valid_PO").Comma()
                        .Append("           DeliveryTimes.Valid_UT").Comma()
                        .Append("           DeliveryTimes.Valid_ST").Comma()
                        .Append("           DeliveryTimes.Valid_CT").Comma()
                        .Append("           DeliveryTimes.Valid_PA").Comma()
                        .Append("           DeliveryTimes.Valid_SO").Comma()
                        .Append("           DeliveryTimes.Valid_NE")
                        .Append("FROM       DOPRAVA_CIS_SkupinyDoprav Transports ")
                        .Append("           JOIN ")
                        ' This is an inner join, so a transport without delivery-time rows yields
                        ' nothing, and a transport with several variants yields one entry per
                        ' variant.
                        .Append("           DELIVERY_Times_ToCustomer DeliveryTimes ON DeliveryTimes.IDDoprava=Transports.ID")
                        .Append("WHERE      Transports.id in (" & TransportIDs.NxToString & ")")
                    End With

                    Command.CommandText = Q.Text

                    While Command.Read
                        Dim Transport As New TransportDelivery(
                            Command.ReadInt32("ID"),
                            Command.ReadString("Name"),
                            Command.ReadString("VariantName"),
                            New TimeSpan(Command.ReadInt32("TimeOnHour"), Command.ReadInt32("TimeOnMinute"), 0),
                            New TimeSpan(Command.ReadInt32("DeliveryHour"), Command.ReadInt32("DeliveryMinute"), 0)
                        )

                        With Transport
                            If Command.ReadBoolean("Valid_PO") Then .ValidDaysOfWeek.Add(DayOfWeek.Monday)
                            If Command.ReadBoolean("Valid_UT") Then .ValidDaysOfWeek.Add(DayOfWeek.Tuesday)
                            If Command.ReadBoolean("Valid_ST") Then .ValidDaysOfWeek.Add(DayOfWeek.Wednesday)
                            If Command.ReadBoolean("Valid_CT") Then .ValidDaysOfWeek.Add(DayOfWeek.Thursday)
                            If Command.ReadBoolean("Valid_PA") Then .ValidDaysOfWeek.Add(DayOfWeek.Friday)
                            If Command.ReadBoolean("Valid_SO") Then .ValidDaysOfWeek.Add(DayOfWeek.Saturday)
                            If Command.ReadBoolean("Valid_NE") Then .ValidDaysOfWeek.Add(DayOfWeek.Sunday)
                        End With

                        ' Rows are added as they are read, without merging entries for the same
                        ' transport ID.
                        Me.Add(Transport)
                    End While

                End Using
            End If
        End Sub
#End Region

    End Class

End Namespace
