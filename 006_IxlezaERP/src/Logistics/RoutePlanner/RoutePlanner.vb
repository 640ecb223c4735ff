Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.Logistics.VehicleRouting
Imports Ixleza.ERP.Culture
Imports System.Text

Namespace Logistics.RoutePlanner
    Partial Public Class RoutePlanner
        Implements IDisposable

        ' Omezení pro počet obchodů v jedné trase
        Public Shared ReadOnly Property MAX_NUMBER_OF_TARGETS As Integer
            Get
                ' Every read returns the constant 50, and because the property is Shared it can be
                ' read without a planner instance.
                Return 50
            End Get
        End Property

        '=========================================================
        'Properties
        '=========================================================
#Region "Properties"
        '--------------------------------------------------------
        'Background Workers
        '--------------------------------------------------------
#Region "Background Workers"
        ''' <summary>
        ''' Set once in the constructor. LoadDeviceList and LoadRequiredItemList read it to choose
        ''' between the BackgroundWorker path and a direct call on the caller's thread.
        ''' </summary>
        Private Asynchronous As Boolean = False
        ''' <summary>
        ''' Runs LoadDeviceListInternal away from the caller's thread. Its WithEvents handlers below
        ''' do the work and raise DeviceListLoaded when the run ends.
        ''' </summary>
        Private WithEvents BGDeviceListLoader As New System.ComponentModel.BackgroundWorker
        Public Event DeviceListStarted()
        Public Event DeviceListLoaded()

        ''' <summary>
        ''' Uses the same pattern for the required-item list. A request that arrives while this
        ''' worker is busy is not started; RequiredItemListReloadPending records it instead.
        ''' </summary>
        Private WithEvents BGRequiredItemListLoader As New System.ComponentModel.BackgroundWorker
        Public Event RequiredItemListStarted()
        Public Event RequiredItemListLoaded()
        ''' <summary>
        ''' LoadRequiredItemListAsync sets this when it finds the worker busy. The completion
        ''' handler clears it and starts exactly one more load, so any number of requests during one
        ''' run become a single follow-up load.
        ''' </summary>
        Private RequiredItemListReloadPending As Boolean = False
#End Region

        '--------------------------------------------------------
        'Main Dates
        '--------------------------------------------------------
#Region "Main Dates"
        ''' <summary>
        ''' Departure time written to the drive order. GenerateRoute fills it with now plus ten
        ''' minutes only while it is Nothing, so a value set by the caller, or left by an earlier
        ''' run on the same instance, is kept.
        ''' </summary>
        Public Property StartTime As Date? = Nothing
        Public ReadOnly Property DateFrom As Date
            Get
                ' Recomputed on every read from the current clock and TaxDocDateFrom through
                ' Utils.GetDateFrom, so two reads a moment apart can differ. The document queries
                ' use it as the lower date bound for documents that have not been planned yet.
                Return Utils.GetDateFrom(System.DateTime.Now, TaxDocDateFrom)
            End Get
        End Property
        Public ReadOnly Property DateFromMonthBack As Date
            Get
                ' One calendar month before DateFrom. The queries use this wider bound only for
                ' documents whose latest plan item is accepted and belongs to a drive order still
                ' in the Create state.
                Return DateFrom.AddMonths(-1)
            End Get
        End Property

#End Region

        '--------------------------------------------------------
        'Waypoint type
        '--------------------------------------------------------
#Region "Waypoint type"
        ''' <summary>
        ''' Starts as _NA and is overwritten from the global route-planner configuration on every
        ''' device-list load. GenerateRoute passes it unchanged to VehicleRoutingProcess.
        ''' </summary>
        Public Property WaypointMode As WaypointDefaultParameterType = WaypointDefaultParameterType._NA
#End Region

        '--------------------------------------------------------
        'Output Points
        '--------------------------------------------------------
#Region "Output Points"
        ''' <summary>
        ''' GenerateRoute reads OutputPoints after VehicleRoutingProcess returns and stores them
        ''' only when the list is not empty. NumberOfGeneratedPoints is written to the drive order
        ''' record at the same time.
        ''' </summary>
        Public Property NumberOfGeneratedPoints As Integer = 0
        Public Property OutputPoints As New List(Of Ixleza.ElvaLia.Logistics.Point)
        ''' <summary>
        ''' GetRouteWaypoints collects here the recipients that have neither coordinates nor a
        ''' usable street and city. GenerateRoute clears the list at the start of each run and
        ''' refuses to route while the list is not empty.
        ''' </summary>
        Public Property ErrorTargets As New List(Of Ixleza.ElvaLia.Logistics.Target)
        ''' <summary>
        ''' GenerateRoute resets this to OK at the start. It is then replaced by the routing result,
        ''' by RouteError when there is nothing to route, or by Fault when an exception reaches the
        ''' outer catch.
        ''' </summary>
        Public Property ErrorStatus As MatrixErrorStatus = MatrixErrorStatus.OK
        Public Property ErrorText As String = ""
#End Region

        '--------------------------------------------------------
        'Log
        '--------------------------------------------------------
#Region "Log"
        ''' <summary>
        ''' Every ProgressLogAndEvents call adds a timestamped line here, and error and warning
        ''' events are also copied into separate lists. Nothing in this class clears it, so it grows
        ''' for as long as the instance lives.
        ''' </summary>
        Public Property Log As New Logging.LogClass
#End Region

        '--------------------------------------------------------
        'Events
        '--------------------------------------------------------
#Region "Events"
        ''' <summary>
        ''' ProgressLogAndEvents raises this with its arguments shifted by name. NumberOfSteps and
        ''' StepIndex go to TotalSteps and TotalStepsIndex. The step text lands in TotalStepsText,
        ''' and the sub-step count, index and text land in StepMax, StepValue and StepText.
        ''' </summary>
        Public Event OnProgress(TotalSteps As Integer, TotalStepsIndex As Integer, TotalStepsText As String, StepMax As Integer, StepValue As Integer, StepText As String)
        Public Event OnError(ErrorCode As MatrixErrorStatus)
        Public Event WorkCompleted()
        Public Event OnProgressDetail(Data As String)
#End Region

        '--------------------------------------------------------
        'Tax Document Data Date From
        '--------------------------------------------------------
#Region "Tax Document Data Date From"

        ''' <summary>
        ''' Defaults to From1Year. DateFrom reads it through the TaxDocDateFrom property every time
        ''' it computes the lower date bound.
        ''' </summary>
        Private iTaxDocDateFrom As TaxDocDateFrom = Ixleza.ElvaLia.Logistics.TaxDocDateFrom.From1Year
        Public Property TaxDocDateFrom As TaxDocDateFrom
            Get
                Return iTaxDocDateFrom
            End Get
            Set(value As TaxDocDateFrom)
                ' A new period reloads the required items at once when a device index is set. With
                ' index -1 the value is only stored and used by the next load.
                iTaxDocDateFrom = value
                If iSelectedDeviceIndex > -1 Then
                    LoadRequiredItemList()
                End If
            End Set
        End Property
#End Region

        '--------------------------------------------------------
        'Current Device List
        '--------------------------------------------------------
#Region "Current Device List"
        Public Property DeviceList As New List(Of Device)

#End Region

        '--------------------------------------------------------
        'Current Device Index
        '--------------------------------------------------------
#Region "Current Device Index"

        ''' <summary>
        ''' The value -1 means no device. SelectedDevice still bounds-checks this against
        ''' DeviceList, so an index that outlives a shrunk list yields Nothing instead of an
        ''' exception.
        ''' </summary>
        Private iSelectedDeviceIndex As Integer = -1
        Public Property SelectedDeviceIndex As Integer
            Get
                Return iSelectedDeviceIndex
            End Get
            Set(value As Integer)
                ' Reloads whenever the new value is non-negative, even if it equals the current
                ' one, and also when it changes to a negative value. Only assigning a negative
                ' value equal to the current one is ignored: assigning 2 again reloads, while
                ' assigning -1 when the index is already -1 does nothing.
                If value > -1 Or Not value = iSelectedDeviceIndex Then
                    iSelectedDeviceIndex = value
                    LoadRequiredItemList()
                End If
            End Set
        End Property

#End Region

        '--------------------------------------------------------
        'Current Device Object
        '--------------------------------------------------------
#Region "Current Device Object"
        Public ReadOnly Property SelectedDevice As Device
            Get
                ' Returns Nothing for an empty list or for an index outside 0 to Count-1, so
                ' callers test for Nothing. With three devices, index 3 and index -1 both give
                ' Nothing.
                If DeviceList.Count > 0 And SelectedDeviceIndex >= 0 And SelectedDeviceIndex < DeviceList.Count Then
                    Return DeviceList(SelectedDeviceIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#End Region

        '=========================================================
        'Public Vars
        '=========================================================
#Region "Public Vars"


#End Region

        '=========================================================
        'Private Vars
        '=========================================================
#Region "Private Vars"
        Private disposedValue As Boolean
#End Region

        '=========================================================
        'Constructor
        '=========================================================
#Region "Constructor"
        ''' <summary>
        ''' The mode passed here decides how both lists load for the life of the instance.
        ''' Asynchronous has no setter, so it cannot change later.
        ''' </summary>
        Public Sub New(Asynchronous As Boolean)
            MyBase.New()
            Me.Asynchronous = Asynchronous
        End Sub
#End Region

        '=========================================================
        'Common Methods of class Functions
        '=========================================================
#Region "Common Methods of class Functions"
        Public Sub SelectDeviceWithID(ID As Integer)
            Dim Index As Integer = -1
            ' The scan runs to the end without stopping, so when IDs repeat the last matching
            ' position wins. For example, with IDs 7, 9, 7, asking for 7 selects index 2. With no
            ' match Index stays -1, which the setter treats as no selection.
            For i = 0 To DeviceList.Count - 1
                If DeviceList(i).ID = ID Then
                    Index = i
                End If
            Next
            ' Goes through the property setter. Any found index is non-negative, so a successful
            ' match always triggers a required-item reload.
            SelectedDeviceIndex = Index
        End Sub
#End Region

        '=========================================================
        'Load Device List With Trace
        '=========================================================
#Region "Load Device List With Trace"
        Public Sub LoadDeviceList()
            ' Entry point for refreshing the devices. The async branch returns at once and
            ' DeviceListLoaded reports completion later; the sync branch has finished loading by
            ' the time it returns.
            If Asynchronous Then
                LoadDeviceListAsync()
            Else
                LoadDeviceListSync()
            End If
        End Sub
        '-------------------------------------------------------------------------------------------
        'LoadMapKeyAsync
        '-------------------------------------------------------------------------------------------
#Region "LoadMapKeyAsync"
        Private Sub LoadDeviceListAsync()
            ' Unlike the required-item loader, this one drops a request made while the worker is
            ' running; nothing queues it.
            If BGDeviceListLoader.IsBusy Then Exit Sub
            RaiseEvent DeviceListStarted()

            ProgressLogAndEvents("Načtení seznamu zařízení ", 1, 0, "Asynchronní", 1, 0, "Zahájeno", Beacon.EventsPrivate._textinfo)

            ' The work continues in BGDeviceListLoader_DoWork on a thread-pool thread, and
            ' DeviceList is cleared and refilled there.
            BGDeviceListLoader.RunWorkerAsync()
        End Sub
        Private Sub BGDeviceListLoader_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGDeviceListLoader.DoWork
            ' Runs on the worker thread, so the index reset inside LoadDeviceListInternal, and any
            ' progress events it causes, also happen on that thread.
            LoadDeviceListInternal()
        End Sub
        Private Sub BGDeviceListLoader_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGDeviceListLoader.RunWorkerCompleted

            ' BackgroundWorker raises RunWorkerCompleted on the synchronization context that
            ' started it, when there is one, such as a UI thread. DeviceListLoaded fires before
            ' the final progress message. LoadDeviceListInternal catches its own exceptions, and
            ' e.Error is not read here.
            RaiseEvent DeviceListLoaded()

            ' The trailing True keeps the step text "Asynchronní" as given. The title and the
            ' device-count message are still translated.
            ProgressLogAndEvents("Načtení seznamu zařízení", 1, 0, "Asynchronní", 1, 1, "Načteno " & DeviceList.Count & " zařízení", Beacon.EventsPrivate._textinfo, True)

        End Sub
        '-------------------------------------------------------------------------------------------
        'LoadDeviceListNotSnc
        '-------------------------------------------------------------------------------------------
#Region "LoadDeviceListNotSnc"
        Private Sub LoadDeviceListSync()
            ' Same sequence as the async path, but entirely on the caller's thread: start event,
            ' progress, load, loaded event, then progress with the device count.
            RaiseEvent DeviceListStarted()

            ProgressLogAndEvents("Načtení seznamu zařízení", 1, 0, "Synchronní", 1, 0, "Zahájeno", Beacon.EventsPrivate._textinfo)

            LoadDeviceListInternal()
            RaiseEvent DeviceListLoaded()

            ProgressLogAndEvents("Načtení seznamu zařízení", 1, 0, "Synchronní", 1, 1, "Načteno " & DeviceList.Count & " zařízení", Beacon.EventsPrivate._textinfo)

        End Sub
#End Region
#End Region

        '-------------------------------------------------------------------------------------------
        'LoadDeviceListIntertal
        '-------------------------------------------------------------------------------------------
#Region "LoadDeviceListIntertal"
        Private Sub LoadDeviceListInternal()
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                Dim SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                Try
                    ' The global waypoint setting is read on every load, so a configuration change
                    ' takes effect at the next device refresh.
                    WaypointMode = Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.WaypointDefaultParameter
                    ' The list must be emptied before the index is reset. If the previous index
                    ' was not -1, the setter calls LoadRequiredItemList. With an empty list
                    ' SelectedDevice is Nothing, so that call only logs "no device selected" and
                    ' returns, instead of querying for a stale device.
                    DeviceList.Clear()
                    SelectedDeviceIndex = -1
                    ' Only enabled devices (Povoleno = 1) are read, sorted by name. The LEFT JOIN
                    ' keeps devices without a vehicle; their vehicle columns come back as DBNull,
                    ' which ToString turns into empty strings.
                    SQLCommand.CommandText = " 
	SELECT		DOPRAVA_Zarizeni.ID								ID, 
				DOPRAVA_Zarizeni.Nazev							Name, 
				DOPRAVA_Zarizeni.IDModel						ModelID, 
				DOPRAVA_Zarizeni.IDVozidlo						VehicleID,
				DOPRAVA_Zarizeni.GlobalSet						DeviceGlobalSet, 
				DOPRAVA_Zarizeni.CalcTimeMode					CalcTimeMode,
				DOPRAVA_Zarizeni.DefaultTimeofDeparture			DefaultTimeofDeparture,
				DOPRAVA_Vozidla.GlobalSet						VehicleGlobalSet, 
				DOPRAVA_Vozidla.TollsAvoid						TollsAvoid, 
				DOPRAVA_Vozidla.HighwaysAvoid					HighwaysAvoid, 
				DOPRAVA_Vozidla.FerriesAvoid					FerriesAvoid 
	FROM		DOPRAVA_Zarizeni		with (nolock) 
	LEFT JOIN	DOPRAVA_Vozidla			with (nolock) ON DOPRAVA_Vozidla.ID=DOPRAVA_Zarizeni.IDVozidlo 
	WHERE		DOPRAVA_Zarizeni.Povoleno = 1 
	ORDER BY	DOPRAVA_Zarizeni.Nazev ASC "
                    ' The device query gets 60 seconds (ADO.NET command timeouts are in seconds).
                    SQLCommand.CommandTimeout = 60

                    SQLReader = SQLCommand.ExecuteReader
                    Do While SQLReader.Read()
                        Dim Device As New Device
                        ' -1 is passed to ToInt32 as the fallback value for the numeric columns,
                        ' so a device without a model or vehicle link gets -1 for those IDs.
                        Device.ID = SQLReader.Item("ID").ToString.ToInt32(-1)
                        Device.Name = SQLReader.Item("Name").ToString.Trim
                        Device.OptimalizationModelID = SQLReader.Item("ModelID").ToString.ToInt32(-1)
                        Device.VehicleID = SQLReader.Item("VehicleID").ToString.ToInt32(-1)
                        ' A device uses its own time mode and departure time only when its
                        ' GlobalSet column reads "false" (case-insensitively). Any other value,
                        ' including NULL, takes the global configuration.
                        If SQLReader.Item("DeviceGlobalSet").ToString.ToLower = "false" Then
                            Device.CalcTimeMode = SQLReader.Item("CalcTimeMode").ToString.ToInt32(-1)
                            Device.SetTimeOfDeparture(SQLReader.Item("DefaultTimeofDeparture").ToString.Trim)
                        Else
                            Device.CalcTimeMode = Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.CalcTimeMode
                            Device.SetTimeOfDeparture(Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.DefaultTimeofDeparture)
                        End If
                        ' The vehicle's avoid flags follow the same rule. A device without a
                        ' linked vehicle has an empty VehicleGlobalSet, so it takes the global
                        ' tolls, highways and ferries settings. Each own flag is true only when
                        ' its column text is "true", case-insensitively.
                        If SQLReader.Item("VehicleGlobalSet").ToString.ToLower = "false" Then
                            Device.AvoidTolls = (SQLReader.Item("TollsAvoid").ToString.ToLower = "true")
                            Device.AvoidHighways = (SQLReader.Item("HighwaysAvoid").ToString.ToLower = "true")
                            Device.AvoidFerries = (SQLReader.Item("FerriesAvoid").ToString.ToLower = "true")
                        Else
                            Device.AvoidTolls = Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.TollsAvoid
                            Device.AvoidHighways = Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.HighwaysAvoid
                            Device.AvoidFerries = Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.FerriesAvoid
                        End If

                        DeviceList.Add(Device)
                    Loop
                    ' Assigning -1 again here does not reload anything. The index is already -1
                    ' from the earlier reset, and the setter ignores an unchanged negative value.
                    ' Callers select a device afterwards through SelectedDeviceIndex or
                    ' SelectDeviceWithID.
                    SelectedDeviceIndex = -1
                Catch ex As Exception
                    ' The error is logged and swallowed. DeviceList keeps the rows added before
                    ' the failure, and the caller still raises the loaded event and reports the
                    ' count.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
#End Region

        '-------------------------------------------------------------------------------------------
        'GetTransportIDsForDevice
        '-------------------------------------------------------------------------------------------
#Region "GetTransportIDsForDevice"
        ''' <summary>
        ''' Shared helper that returns the distinct positive route IDs linked to a device, keeping
        ''' only routes enabled in their group and valid for today's weekday. On any error it logs
        ''' and returns an empty list instead of throwing.
        ''' </summary>
        Public Shared Function GetTransportIDsForDevice(DeviceID As Integer) As List(Of Integer)
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                Dim SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                Try
                    Dim iTransportServiceList As New List(Of Integer)
                    ' The trailing space after "Zakazat = 0" is needed because each weekday clause
                    ' appended below starts with AND without a leading space. Putting Zakazat = 0
                    ' in the WHERE also drops rows where the group LEFT JOIN found nothing.
                    SQLCommand.CommandText = "
	SELECT		DOPRAVA_Zarizeni_Trasy.IDTrasa 
	FROM		DOPRAVA_Zarizeni_Trasy		with (nolock) 
	LEFT JOIN	DELIVERY_Times_ToCustomer	with (nolock) ON DELIVERY_Times_ToCustomer.IDDoprava=DOPRAVA_Zarizeni_trasy.IDTrasa 
	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav	with (nolock) ON DOPRAVA_CIS_SkupinyDoprav.ID=DOPRAVA_Zarizeni_trasy.IDTrasa 
	WHERE		IDZarizeni = " & DeviceID & " 
			And DOPRAVA_CIS_SkupinyDoprav.Zakazat = 0 "

                    ' The weekday of the local clock picks one validity column. Because of
                    ' isNull(...,-1)=1, a route with no DELIVERY_Times_ToCustomer row, or with
                    ' NULL in today's column, is excluded. For example, on a Wednesday only rows
                    ' with Valid_ST = 1 remain.
                    Select Case System.DateTime.Now.DayOfWeek
                        Case DayOfWeek.Monday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_PO,-1)=1"
                        Case DayOfWeek.Tuesday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_UT,-1)=1"
                        Case DayOfWeek.Wednesday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_ST,-1)=1"
                        Case DayOfWeek.Thursday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_CT,-1)=1"
                        Case DayOfWeek.Friday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_PA,-1)=1"
                        Case DayOfWeek.Saturday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_SO,-1)=1"
                        Case DayOfWeek.Sunday
                            SQLCommand.CommandText &= "AND isNull(DELIVERY_Times_ToCustomer.Valid_NE,-1)=1"
                    End Select

                    SQLReader = SQLCommand.ExecuteReader
                    Do While SQLReader.Read()
                        ' A route can appear once per joined delivery-time row, so Contains
                        ' filters out repeats. Values that parse to zero or to the -1 fallback are
                        ' skipped.
                        If SQLReader.Item("IDTrasa").ToString.ToInt32(-1) > 0 AndAlso Not iTransportServiceList.Contains(SQLReader.Item("IDTrasa").ToString.ToInt32(-1)) Then iTransportServiceList.Add(SQLReader.Item("IDTrasa").ToString.ToInt32(-1))
                    Loop
                    SQLReader.Close()
                    Return iTransportServiceList
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    ' An empty list on failure looks exactly like a device with no valid routes
                    ' today.
                    Return New List(Of Integer)
                End Try
            End Using
        End Function
#End Region

#End Region


        '=========================================================
        'Load RequiredItemList With Trace
        '=========================================================
#Region "Load RequiredItemList With Trace"
        Public Sub LoadRequiredItemList()
            ' With no device selected nothing is loaded; only a progress message is sent. That
            ' message is labelled "Asynchronní" in both modes, and neither the Started nor the
            ' Loaded event fires.
            If SelectedDevice Is Nothing Then
                If SelectedDevice Is Nothing Then
                    ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Asynchronní", 5, 5, "Nevybráno žádné zařízení", Beacon.EventsPrivate._textinfo)

                    Exit Sub
                End If
            End If
            ' Same dispatch as LoadDeviceList. The SelectedDeviceIndex and TaxDocDateFrom setters
            ' call this method, so in synchronous mode setting either one blocks until all four
            ' document passes finish.
            If Asynchronous Then
                LoadRequiredItemListAsync()
            Else
                LoadRequiredItemListSync()
            End If
        End Sub
        '-------------------------------------------------------------------------------------------
        'LoadMapKeyAsync
        '-------------------------------------------------------------------------------------------
#Region "LoadMapKeyAsync"
        Private Sub LoadRequiredItemListAsync()
            ' A busy worker is still building results for an earlier request. The flag makes sure
            ' one more run afterwards picks up the current SelectedDevice and TaxDocDateFrom.
            If BGRequiredItemListLoader.IsBusy Then
                RequiredItemListReloadPending = True
                Exit Sub
            End If
            RaiseEvent RequiredItemListStarted()

            ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Asynchronní", 5, 0, "Zahájeno", Beacon.EventsPrivate._textinfo)

            ' Progress events raised inside LoadRequiredItemListInternal during this run come from
            ' the worker thread, not from the thread that called this method.
            BGRequiredItemListLoader.RunWorkerAsync()
        End Sub
        Private Sub BGRequiredItemListLoader_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGRequiredItemListLoader.DoWork
            LoadRequiredItemListInternal()
        End Sub
        Private Sub BGRequiredItemListLoader_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGRequiredItemListLoader.RunWorkerCompleted
            ' Raised before the pending check, so handlers can see a result that the queued reload
            ' is about to replace.
            RaiseEvent RequiredItemListLoaded()

            ' CountSelectedRequiredItemList(False) is read after the load. With no device selected
            ' the count shown is 0.
            ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Asynchronní", 5, 5, "Načteno " & If(SelectedDevice Is Nothing, 0, SelectedDevice.CountSelectedRequiredItemList(False)) & " zařízení", Beacon.EventsPrivate._textinfo)
            ' The flag is cleared before calling LoadRequiredItemList. The worker is no longer
            ' busy at this point, so the call starts a fresh run, and a request made during that
            ' run sets the flag again. If no device is selected by now, the call only logs and no
            ' reload runs.
            If RequiredItemListReloadPending Then
                RequiredItemListReloadPending = False
                LoadRequiredItemList()
            End If

        End Sub
        '-------------------------------------------------------------------------------------------
        'LoadRequiredItemListNotSnc
        '-------------------------------------------------------------------------------------------
#Region "LoadRequiredItemListNotSnc"
        Private Sub LoadRequiredItemListSync()
            ' Blocks the caller for the whole load. Started and Loaded events bracket it just as
            ' in the async path.
            RaiseEvent RequiredItemListStarted()

            ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Synchronní", 5, 0, "Zahájeno", Beacon.EventsPrivate._textinfo)

            LoadRequiredItemListInternal()
            RaiseEvent RequiredItemListLoaded()

            ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Synchronní", 5, 5, "Načteno " & If(SelectedDevice Is Nothing, 0, SelectedDevice.CountSelectedRequiredItemList(False)) & " zařízení", Beacon.EventsPrivate._textinfo)

        End Sub
#End Region
#End Region

        '-------------------------------------------------------------------------------------------
        'LoadRequiredItemListIntertal
        '-------------------------------------------------------------------------------------------
#Region "LoadRequiredItemListIntertal"
        Private Sub LoadRequiredItemListInternal()
            Try
                ' Both guards leave the device's current RecipientList as it is, so a device
                ' without routes keeps whatever it held before.
                If SelectedDevice Is Nothing Then Exit Sub
                If SelectedDevice.TransportServiceList.Count = 0 Then Exit Sub

                ' The map is cleared once, before the four passes, and all passes add to it. Their
                ' order (Receipt, BackReceipt, Document, SpecialPoint) decides which row first
                ' creates each recipient entry and therefore whose address, coordinates and
                ' priority that entry carries.
                SelectedDevice.RecipientList.Clear()
                LoadRequiredItemListInternalByDocType(DocType.Receipt)

                ' Sub-steps 1 to 4 of 5 follow the four passes. The final 5 of 5 is reported by
                ' the sync or async wrapper after this method returns.
                ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Výdejky", 5, 1, "Dokončeno", Beacon.EventsPrivate._textinfo)

                LoadRequiredItemListInternalByDocType(DocType.BackReceipt)

                ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Zpětné listy", 5, 2, "Dokončeno", Beacon.EventsPrivate._textinfo)

                LoadRequiredItemListInternalByDocType(DocType.Document)

                ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Doklady", 5, 3, "Dokončeno", Beacon.EventsPrivate._textinfo)

                LoadRequiredItemListInternalByDocType(DocType.SpecialPoint)

                ProgressLogAndEvents("Načtení seznamu požadovaných položek", 1, 0, "Přednastavené body", 5, 4, "Dokončeno", Beacon.EventsPrivate._textinfo)

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub
        Private Sub LoadRequiredItemListInternalByDocType(DocType As Ixleza.ElvaLia.Logistics.DocType)
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                Dim SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                Try
                    If SelectedDevice Is Nothing Then Exit Sub
                    ' The query text embeds the current device, its routes and both date bounds.
                    ' It comes back empty when the builder failed or the DocType has no branch,
                    ' and the next line then skips this pass.
                    SQLCommand.CommandText = GetLoadRequiredItemsSQLQuery(DocType)
                    If SQLCommand.CommandText.Length = 0 Then Exit Sub


                    ' These queries get 300 seconds, compared with 60 for the device list.
                    SQLCommand.CommandTimeout = 300

                    SQLReader = SQLCommand.ExecuteReader
                    Do While SQLReader.Read()
                        Dim DocTextName As String = SQLReader.Item("DocTypeText").ToString.Trim & " " & SQLReader.Item("Name").ToString.Trim & " (" & SQLReader.Item("RecipientName").ToString.Trim & ")"
                        Dim RequiredItem As New RequiredItem
                        ' The inner Try isolates each row: a row that fails to convert or insert
                        ' is logged and skipped, and the reader moves on to the next row.
                        Try
                            RequiredItem.DocType = SQLReader.Item("DocType").ToString.ToInt32()
                            RequiredItem.DocTypeText = SQLReader.Item("DocTypeText").ToString.Trim
                            RequiredItem.ID = SQLReader.Item("ID").ToString.ToInt32(-1)
                            RequiredItem.Name = SQLReader.Item("Name").ToString.Trim
                            ' Dates that do not convert become Date.MinValue. BackReceipt rows
                            ' deliver this column as dd.MM.yyyy text, while the other queries
                            ' return a date value; both go through the same ToString and ToDate
                            ' conversion.
                            RequiredItem.Date = SQLReader.Item("Date").ToString.ToDate(Date.MinValue)

                            RequiredItem.TransportServiceID = SQLReader.Item("TransportServiceID").ToString.ToInt32(-1)

                            RequiredItem.Recipient.ID = SQLReader.Item("RecipientID").ToString.ToInt32(-1)
                            RequiredItem.Recipient.PartnerID = SQLReader.Item("PartnerID").ToString.ToInt32(-1)
                            RequiredItem.Recipient.Name = SQLReader.Item("RecipientName").ToString.Trim
                            RequiredItem.Recipient.Street = SQLReader.Item("RecipientStreet").ToString.Trim
                            RequiredItem.Recipient.City = SQLReader.Item("RecipientCity").ToString.Trim
                            RequiredItem.Recipient.Country = SQLReader.Item("RecipientCountry").ToString.Trim
                            RequiredItem.Recipient.Coordinates.Lat = SQLReader.Item("RecipientLatitude").ToString.ToDouble
                            ' A stored coordinate of exactly 0 is set to Nothing, so it counts as
                            ' absent. GetRouteWaypoints later checks Coordinates.IsNothing to
                            ' decide whether the recipient needs a street and city instead.
                            If RequiredItem.Recipient.Coordinates.Lat = 0 Then RequiredItem.Recipient.Coordinates.Lat = Nothing
                            RequiredItem.Recipient.Coordinates.Lng = SQLReader.Item("RecipientLongitude").ToString.ToDouble
                            If RequiredItem.Recipient.Coordinates.Lng = 0 Then RequiredItem.Recipient.Coordinates.Lng = Nothing
                            RequiredItem.Recipient.Priority = SQLReader.Item("RecipientPriority").ToString.ToInt32()

                            RequiredItem.Recipient.Phone = SQLReader.Item("RecipientPhone").ToString.Trim
                            RequiredItem.Recipient.Phone2 = SQLReader.Item("RecipientPhone2").ToString.Trim

                            RequiredItem.Price = SQLReader.Item("Price").ToString.ToDouble
                            RequiredItem.CurrencyID = SQLReader.Item("CurrencyID").ToString.ToInt32(-1)
                            RequiredItem.CurrencyName = SQLReader.Item("CurrencyName").ToString.Trim
                            ' Every loaded item starts selected. GetRouteWaypoints clears the flag
                            ' on each item it processes.
                            RequiredItem.IsSelected = True
                            ' Recipients are keyed by contact ID, and only the first row for an ID
                            ' stores its Recipient object. Later rows for the same contact, even
                            ' from another document type, keep that first row's address, phones
                            ' and priority.
                            If Not SelectedDevice.RecipientList.ContainsKey(RequiredItem.Recipient.ID) Then
                                SelectedDevice.RecipientList.Add(RequiredItem.Recipient.ID, RequiredItem.Recipient)
                            End If
                            ' Within one recipient, items are grouped by DocType and then keyed by
                            ' document ID in a SortedList, which keeps each group in ID order.
                            If Not SelectedDevice.RecipientList(RequiredItem.Recipient.ID).RequiredItemList.ContainsKey(RequiredItem.DocType) Then
                                SelectedDevice.RecipientList(RequiredItem.Recipient.ID).RequiredItemList.Add(RequiredItem.DocType, New SortedList(Of Integer, RequiredItem))
                            End If
                            ' A repeated recipient, DocType and ID combination is ignored, so the
                            ' first copy read is the one kept.
                            If Not SelectedDevice.RecipientList(RequiredItem.Recipient.ID).RequiredItemList(RequiredItem.DocType).ContainsKey(RequiredItem.ID) Then
                                SelectedDevice.RecipientList(RequiredItem.Recipient.ID).RequiredItemList(RequiredItem.DocType).Add(RequiredItem.ID, RequiredItem)
                            End If
                        Catch ex As Exception
                            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        End Try
                    Loop
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
        '-------------------------------------------------------------------------------------------
        ' GetLoadRequiredItemsSQLQuery
        '-------------------------------------------------------------------------------------------
        Public Function GetLoadRequiredItemsSQLQuery(DocType As Ixleza.ElvaLia.Logistics.DocType) As String
            ' Returns raw SQL for one document type, built from SelectedDevice, its
            ' TransportServiceList, DateFrom and DateFromMonthBack. Every branch must return the
            ' same column aliases, because LoadRequiredItemListInternalByDocType reads the columns
            ' by name.
            Try
                ' Rules shared by the queries: the recipient is ID_Prijemce when set, otherwise
                ' the document's partner. When no contact row matches, the name, street, city and
                ' phones come from the document's own fields. A contact with Je_Provozovna = 1 and
                ' a blank NazevFirmy shows its ID_Centraly's name. An empty country, or the
                ' literal 'Vyberte stat', falls back to the first GLOBAL_SidloFirmy ADR_Stat.
                ' Priority is the currently valid SetType 1 temporary value, else PartnerPriority,
                ' else -1.
                Dim SQLText As String = ""
                Select Case DocType
                    'Výdejky
                    Case Ixleza.ElvaLia.Logistics.DocType.Receipt
                        ' A receipt must belong to this device's routes and meet one of two
                        ' conditions. Either it is newer than DateFrom, its latest plan item has
                        ' no status or a negative one, and its drive order is absent or cancelled.
                        ' Or it is newer than DateFromMonthBack, its latest item is Accepted, and
                        ' its drive order is still in Create. It also needs ID_Typ 2, a positive
                        ' total, no entry on the ignore list and no DocBind entry.
                        SQLText = "
	select		'" & Ixleza.ElvaLia.Logistics.DocType.Receipt & "'					DocType,
				'" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Translation.Translator.TranslateObject("Výdejka")) & "'			DocTypeText, 
				DOKLADY_Prijemky.ID														ID, 
				DOKLADY_Prijemky.Cislo													Name, 
				DOKLADY_Prijemky.Datum													[Date], 
				isnull(DOKLADY_Prijemky.ID_Doprava,-1)									TransportServiceID, 
				Prijemce.ID																RecipientID, 
				DOKLADY_Prijemky.ID_Dodavatel											PartnerID, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 NazevFirmy FROM SYSTEM_Kontakty WHERE SYSTEM_Kontakty.ID=DOKLADY_Prijemky.ID_Dodavatel) ELSE IIF(LEN(LTRIM(RTRIM(Prijemce.NazevFirmy)))=0 And Prijemce.Je_Provozovna=1,(SELECT TOP 1 NazevFirmy FROM SYSTEM_Kontakty WHERE SYSTEM_Kontakty.ID=Prijemce.ID_Centraly),Prijemce.NazevFirmy) END as RecipientName, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN DOKLADY_Prijemky.Adresa_PRJ_Ulice ELSE prijemce.Ulice END as RecipientStreet, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN DOKLADY_Prijemky.Adresa_PRJ_Mesto ELSE prijemce.Mesto END as RecipientCity, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN DOKLADY_Prijemky.PRJ_Telefon ELSE (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=421 And KontaktID=prijemce.ID) END as RecipientPhone, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN DOKLADY_Prijemky.PRJ_Mobil ELSE (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=423 And KontaktID=prijemce.ID) END as RecipientPhone2, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN IIF(isNull(DOKLADY_Prijemky.Adresa_PRJ_Stat,'')='' OR isNull(DOKLADY_Prijemky.Adresa_PRJ_Stat,'')='Vyberte stat',(SELECT TOP 1 ADR_Stat FROM GLOBAL_SidloFirmy with (nolock)),DOKLADY_Prijemky.Adresa_PRJ_Stat) ELSE GLOBAL_CIS_COUNTRIES.SHALPHA2 END as RecipientCountry,
				Prijemce.GPSLat														RecipientLatitude, 
				Prijemce.GPSLon														RecipientLongitude,
				isnull(TEMPPRIORITY.SetValue, isnull(PrijemceSettings.PartnerPriority,-1)) RecipientPriority, 
				Castky.Castka														Price, 
				Currency.ID																CurrencyID,
				Currency.Val_2														CurrencyName 
	from		(select *, case when isnull(ID_prijemce, -1) = -1 then ID_Dodavatel else isnull(ID_prijemce, -1) end ID_PrijemceOdberatel from DOKLADY_Prijemky with(nolock)) DOKLADY_Prijemky		
	left join	(select ID_Prijemka, sum(Cena_Celkem_PoSleve_Cizi) Castka from DOKLADY_Polozky with(nolock) group by ID_Prijemka) Castky on Castky.ID_Prijemka = DOKLADY_Prijemky.ID 
	left join	SYSTEM_Kontakty					Prijemce			WITH (NOLOCK)	on	Prijemce.ID = DOKLADY_Prijemky.ID_PrijemceOdberatel 
	left join	GLOBAL_CIS_COUNTRIES								WITH (NOLOCK)	on	Prijemce.stat = GLOBAL_CIS_COUNTRIES.ID 
	left join	SYSTEM_Kontakty_Settings		PrijemceSettings	WITH (NOLOCK)	on	PrijemceSettings.IDPartner = Prijemce.ID 
	left join	DOPRAVA_CIS_SkupinyDoprav		Doprava				WITH (NOLOCK)	on	Doprava.ID = DOKLADY_Prijemky.ID_Doprava 
	left join	DOPRAVA_Zarizeni_Trasy			ZarizeniTrasy		WITH (NOLOCK)	on	ZarizeniTrasy.IDTrasa = Doprava.ID 
	left join	DOPRAVA_Zarizeni				Zarizeni			WITH (NOLOCK)	on	Zarizeni.ID = ZarizeniTrasy.IDZarizeni 
	left join	(SELECT DocID, Max(ID) MaxID FROM DOPRAVA_RoutePlan_Item WITH (NOLOCK) WHERE DocType = " & Ixleza.ElvaLia.Logistics.DocType.Receipt & " GROUP BY DocID) LAST_ITEM  on LAST_ITEM.DocID = DOKLADY_Prijemky.ID 
	left join	DOPRAVA_RoutePlan_Item			ITEM				WITH (NOLOCK)	ON	ITEM.ID = LAST_ITEM.MaxID 
	left join	DOPRAVA_RoutePlan_Target		TARGET				WITH (NOLOCK)	ON	TARGET.ID = ITEM.RoutePlanTargetID 
	left join	DOPRAVA_RoutePlan				RP					WITH (NOLOCK)	ON	RP.ID = TARGET.RoutePlanID 
	left join	DOPRAVA_RoutePlan_DriveOrder	DO					WITH (NOLOCK)	ON	DO.ID = RP.IDDriveOrder 
	left join	GLOBAL_Confirmation				GC_ITEM 			WITH (NOLOCK)	on	GC_ITEM.ID = ITEM.ConfirmationID 
	left join	GLOBAL_Confirmation				GC_DO    			WITH (NOLOCK)	on	GC_DO.ID = DO.DriveOrderStatus 
  left join	A_Ciselnik						Currency	    	WITH (NOLOCK)	on	Currency.ID = DOKLADY_Prijemky.ID_Mena_Cizi 
	LEFT JOIN	(	SELECT		ID_Kontakt, SetValue 
					FROM		SYSTEM_Kontakty_TempPriority	with (nolock) 
					WHERE		SetType = 1 
							AND ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, False) & " 
							AND ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, True) & " 
				) TEMPPRIORITY ON TEMPPRIORITY.ID_Kontakt = Prijemce.ID 
	WHERE		Zarizeni.ID = " & SelectedDevice.ID & " 
			AND Doprava.ID in (" & String.Join(",", SelectedDevice.TransportServiceList) & ") 
			and (
					(DOKLADY_Prijemky.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFrom, True) & " And isnull(GC_ITEM.Status, -1) < 0 AND isNull(GC_DO.Status,-1) in (-1," & ElvaLia.General.Confirmation.ConfirmationState.Cancel & ")) 
					Or 
					(DOKLADY_Prijemky.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFromMonthBack, True) & " AND isnull(GC_ITEM.Status, -1) = " & ElvaLia.General.Confirmation.ConfirmationState.Accepted & " AND isNull(GC_DO.Status,-1)=" & ElvaLia.General.Confirmation.ConfirmationState.Create & ") 
				) 
			AND (DOKLADY_Prijemky.ID_Dodavatel > 0 OR DOKLADY_Prijemky.ID_Prijemce > 0) 
			AND DOKLADY_Prijemky.ID_Typ = 2 
			AND DOKLADY_Prijemky.ID Not In (" & Utils.GetIgnoredSQLCmd(SelectedDevice.ID, DocType.Receipt) & ") 
			AND Castky.Castka>0  
			AND DOKLADY_Prijemky.ID Not In (Select ID_Doklad FROM DOPRAVA_RoutePlan_DocBind With (nolock) WHERE DocType=" & Ixleza.ElvaLia.Logistics.DocType.Receipt & ")"

                    'Zpětné listy
                    Case Ixleza.ElvaLia.Logistics.DocType.BackReceipt
                        ' For return sheets, the route comes from the recipient contact's
                        ' Doprava_Ostatni_Val rather than from a document column, and price,
                        ' currency ID and currency name are fixed as 0, -1 and empty. A sheet
                        ' drops out once any of its lines has a positive ID_Vydejka. The same two
                        ' date and status windows apply; there is no DocBind or total filter.
                        SQLText = "
	select		'" & Ixleza.ElvaLia.Logistics.DocType.BackReceipt & "'					DocType,
				'" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Translation.Translator.TranslateObject("Zpětný list")) & "'		DocTypeText, 
				VRACENKY.ID																ID,
				VRACENKY.Cislo														Name, 
				Format(VRACENKY.Datum,'dd.MM.yyyy')										[Date],
				Doprava.ID																TransportServiceID, 
				Prijemce.ID																RecipientID, 
				VRACENKY.ID_Kontakt														PartnerID, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=VRACENKY.ID_Kontakt) ELSE IIF(LEN(LTRIM(RTRIM(Prijemce.NazevFirmy)))=0 AND Prijemce.Je_Provozovna=1,(SELECT TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=Prijemce.ID_Centraly),Prijemce.NazevFirmy) END as RecipientName,
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 SYSTEM_Kontakty.Ulice FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=VRACENKY.ID_Kontakt) ELSE prijemce.Ulice END as RecipientStreet,
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 SYSTEM_Kontakty.Mesto FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=VRACENKY.ID_Kontakt) ELSE prijemce.Mesto END as RecipientCity,
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=421 AND KontaktID=VRACENKY.ID_Kontakt) ELSE (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=421 AND KontaktID=prijemce.ID) END as RecipientPhone, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=423 AND KontaktID=VRACENKY.ID_Kontakt) ELSE (SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=423 AND KontaktID=prijemce.ID) END as RecipientPhone2, 
				CASE WHEN isNull(Prijemce.ID,0)=0 THEN IIF(isNull((SELECT TOP 1 SYSTEM_Kontakty.Stat FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=VRACENKY.ID_Kontakt),0)=0,(SELECT TOP 1 ADR_Stat FROM GLOBAL_SidloFirmy with (nolock)),(SELECT SHALPHA2 FROM GLOBAL_CIS_COUNTRIES with (nolock) WHERE GLOBAL_CIS_COUNTRIES.ID=(SELECT TOP 1 SYSTEM_Kontakty.Stat FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=VRACENKY.ID_Kontakt))) ELSE GLOBAL_CIS_COUNTRIES.SHALPHA2 END as RecipientCountry,
				Prijemce.GPSLat														RecipientLatitude, 
				Prijemce.GPSLon														RecipientLongitude, 
				isnull(TEMPPRIORITY.SetValue, isnull(PrijemceSettings.PartnerPriority,-1)) RecipientPriority, 
				'0'																Price,
				'-1'															CurrencyID,
				''																CurrencyName 
	from		(select *, case when isnull(ID_prijemce, -1) = -1 then ID_Kontakt else isnull(ID_prijemce, -1) end ID_PrijemceOdberatel from VRACENKY with(nolock)) VRACENKY	
	left join	SYSTEM_Kontakty					Prijemce			WITH (NOLOCK)	on	Prijemce.ID = VRACENKY.ID_PrijemceOdberatel 
	left join	GLOBAL_CIS_COUNTRIES								WITH (NOLOCK)	on	Prijemce.stat = GLOBAL_CIS_COUNTRIES.ID 
	left join	SYSTEM_Kontakty_Settings		PrijemceSettings	WITH (NOLOCK)	on	PrijemceSettings.IDPartner = Prijemce.ID 
	left join	DOPRAVA_CIS_SkupinyDoprav		Doprava				WITH (NOLOCK)	on	Doprava.ID = Prijemce.Doprava_Ostatni_Val 
	left join   DOPRAVA_Zarizeni_Trasy			ZarizeniTrasy		WITH (NOLOCK)	on	ZarizeniTrasy.IDTrasa = Doprava.ID 
	left join   DOPRAVA_Zarizeni				Zarizeni			WITH (NOLOCK)	on	Zarizeni.ID = ZarizeniTrasy.IDZarizeni 
	LEFT JOIN	(SELECT ID_Vracenka, COUNT(ID) ItemsInStock FROM VRACENKY_Polozky WITH (NOLOCK) WHERE ISNULL(ID_Vydejka, -1) > 0 GROUP BY ID_Vracenka) VRACENKY_Polozky ON VRACENKY_Polozky.ID_Vracenka = VRACENKY.ID 
	left join	(SELECT DocID, Max(ID) MaxID FROM DOPRAVA_RoutePlan_Item WITH (NOLOCK) WHERE DocType = " & Ixleza.ElvaLia.Logistics.DocType.BackReceipt & " GROUP BY DocID) LAST_ITEM on LAST_ITEM.DocID = VRACENKY.ID 
  left join   DOPRAVA_RoutePlan_Item			ITEM				WITH (NOLOCK)	ON	ITEM.ID = LAST_ITEM.MaxID 
  left join   DOPRAVA_RoutePlan_Target		TARGET				WITH (NOLOCK)	ON	TARGET.ID = ITEM.RoutePlanTargetID 
  left join   DOPRAVA_RoutePlan				RP					WITH (NOLOCK)	ON	RP.ID = TARGET.RoutePlanID 
  left join   DOPRAVA_RoutePlan_DriveOrder	DO					WITH (NOLOCK)	ON	DO.ID = RP.IDDriveOrder 
  left join   GLOBAL_Confirmation				GC_ITEM 			WITH (NOLOCK)	on	GC_ITEM.ID = ITEM.ConfirmationID 
  left join   GLOBAL_Confirmation				GC_DO    			WITH (NOLOCK)	on	GC_DO.ID = DO.DriveOrderStatus 
	LEFT JOIN	(	SELECT		ID_Kontakt, SetValue 
					FROM		SYSTEM_Kontakty_TempPriority	with (nolock) 
					WHERE		SetType = 1 
							AND ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, False) & " 
							AND ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, True) & " 
				) TEMPPRIORITY ON TEMPPRIORITY.ID_Kontakt = Prijemce.ID 
	WHERE		Zarizeni.ID = " & SelectedDevice.ID & " 
			AND Doprava.ID in (" & String.Join(",", SelectedDevice.TransportServiceList) & ") 
			and (
					(VRACENKY.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFrom, True) & " And isnull(GC_ITEM.Status, -1) < 0 AND isNull(GC_DO.Status,-1) in (-1," & ElvaLia.General.Confirmation.ConfirmationState.Cancel & ")) 
					Or 
					(VRACENKY.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFromMonthBack, True) & " AND isnull(GC_ITEM.Status, -1) = " & ElvaLia.General.Confirmation.ConfirmationState.Accepted & " AND isNull(GC_DO.Status,-1)=" & ElvaLia.General.Confirmation.ConfirmationState.Create & ") 
				) 
			AND (VRACENKY.ID_Kontakt > 0 OR VRACENKY.ID_Prijemce > 0) 
			AND VRACENKY.ID not in (" & Utils.GetIgnoredSQLCmd(SelectedDevice.ID, DocType.BackReceipt) & ") 
			AND isnull(Vracenky_Polozky.ItemsInStock, 0) = 0"

                    'Další doklady
                    Case Ixleza.ElvaLia.Logistics.DocType.Document
                        ' Two SELECTs are joined by UNION ALL. The first takes receipts with a
                        ' negative total that do appear in DOPRAVA_RoutePlan_DocBind and tags them
                        ' with the Receipt DocType and their own label. This complements the
                        ' Receipt query, which excludes DocBind receipts, so the two never return
                        ' the same ID. The second reads DOKLADY rows reached through DocBind with
                        ' DocType Document and matches routes through Doprava.SkupinaID.
                        SQLText = "
	Select		'" & Ixleza.ElvaLia.Logistics.DocType.Receipt & "'					DocType,
				'" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Translation.Translator.TranslateObject("Záporná výdejka")) & "'	DocTypeText, 
				DOKLADY_Prijemky.ID														ID, 
				DOKLADY_Prijemky.Cislo													Name, 
				DOKLADY_Prijemky.Datum													[Date],
				Doprava.ID																TransportServiceID, 
				Prijemce.ID																RecipientID, 
				DOKLADY_Prijemky.ID_Dodavatel											PartnerID, 
				CASE When isNull(Prijemce.ID,0)=0 Then (Select TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=DOKLADY_Prijemky.ID_Dodavatel) Else IIF(LEN(LTRIM(RTRIM(Prijemce.NazevFirmy)))=0 And Prijemce.Je_Provozovna=1,(Select TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=Prijemce.ID_Centraly),Prijemce.NazevFirmy) End As RecipientName, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY_Prijemky.Adresa_PRJ_Ulice Else prijemce.Ulice End As RecipientStreet, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY_Prijemky.Adresa_PRJ_Mesto Else prijemce.Mesto End As RecipientCity, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY_Prijemky.PRJ_Telefon Else (Select TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu With (nolock) WHERE TypKontaktuID=421 And KontaktID=prijemce.ID) End As RecipientPhone, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY_Prijemky.PRJ_Mobil Else (Select TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu With (nolock) WHERE TypKontaktuID=423 And KontaktID=prijemce.ID) End As RecipientPhone2, 
				CASE When isNull(Prijemce.ID,0)=0 Then IIF(isNull(DOKLADY_Prijemky.Adresa_PRJ_Stat,'')='' OR isNull(DOKLADY_Prijemky.Adresa_PRJ_Stat,'')='Vyberte stat',(SELECT TOP 1 ADR_Stat FROM GLOBAL_SidloFirmy with (nolock)),DOKLADY_Prijemky.Adresa_PRJ_Stat) ELSE GLOBAL_CIS_COUNTRIES.SHALPHA2 END as RecipientCountry,
				Prijemce.GPSLat														RecipientLatitude, 
				Prijemce.GPSLon														RecipientLongitude, 
				isnull(TEMPPRIORITY.SetValue, isnull(PrijemceSettings.PartnerPriority,-1)) RecipientPriority, 
				Castky.Castka														Price, 
				Currency.ID																CurrencyID,
				Currency.Val_2														CurrencyName 
	from		(select *, case when isnull(ID_prijemce, -1) = -1 then ID_Dodavatel else isnull(ID_prijemce, -1) end ID_PrijemceOdberatel from DOKLADY_Prijemky with(nolock)) DOKLADY_Prijemky		
	left join	(select ID_Prijemka, sum(Cena_Celkem_PoSleve_Cizi) Castka from DOKLADY_Polozky with(nolock) group by ID_Prijemka) Castky on Castky.ID_Prijemka = DOKLADY_Prijemky.ID 
	left join	SYSTEM_Kontakty					Prijemce			WITH (NOLOCK)	on	Prijemce.ID = DOKLADY_Prijemky.ID_PrijemceOdberatel 
	left join	GLOBAL_CIS_COUNTRIES								WITH (NOLOCK)	on	Prijemce.stat = GLOBAL_CIS_COUNTRIES.ID 
	left join	SYSTEM_Kontakty_Settings		PrijemceSettings	WITH (NOLOCK)	on	PrijemceSettings.IDPartner = Prijemce.ID 
	left join	DOPRAVA_CIS_SkupinyDoprav		Doprava				WITH (NOLOCK)	on	Doprava.ID = DOKLADY_Prijemky.ID_Doprava 
	left join	DOPRAVA_Zarizeni_Trasy			ZarizeniTrasy		WITH (NOLOCK)	on	ZarizeniTrasy.IDTrasa = Doprava.ID 
	left join	DOPRAVA_Zarizeni				Zarizeni 			WITH (NOLOCK)	on	Zarizeni.ID = ZarizeniTrasy.IDZarizeni 
	left join	(SELECT DocID, Max(ID) MaxID FROM DOPRAVA_RoutePlan_Item WITH (NOLOCK) WHERE DocType = " & Ixleza.ElvaLia.Logistics.DocType.Receipt & " GROUP BY DocID) LAST_ITEM  on LAST_ITEM.DocID = DOKLADY_Prijemky.ID 
	left join	DOPRAVA_RoutePlan_Item			ITEM				WITH (NOLOCK)	ON	ITEM.ID = LAST_ITEM.MaxID 
	left join	DOPRAVA_RoutePlan_Target		TARGET				WITH (NOLOCK)	ON	TARGET.ID = ITEM.RoutePlanTargetID 
	left join	DOPRAVA_RoutePlan				RP					WITH (NOLOCK)	ON	RP.ID = TARGET.RoutePlanID 
	left join	DOPRAVA_RoutePlan_DriveOrder	DO					WITH (NOLOCK)	ON	DO.ID = RP.IDDriveOrder 
	left join	GLOBAL_Confirmation				GC_ITEM 			WITH (NOLOCK)	on	GC_ITEM.ID = ITEM.ConfirmationID 
	left join	GLOBAL_Confirmation				GC_DO    			WITH (NOLOCK)	on	GC_DO.ID = DO.DriveOrderStatus 
	left join	A_Ciselnik						Currency	    	WITH (NOLOCK)	on	Currency.ID = DOKLADY_Prijemky.ID_Mena_Cizi 
	LEFT JOIN	(	SELECT		ID_Kontakt, SetValue 
					FROM		SYSTEM_Kontakty_TempPriority	with (nolock) 
					WHERE		SetType = 1 
							AND ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, False) & " 
							AND ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, True) & " 
				) TEMPPRIORITY ON TEMPPRIORITY.ID_Kontakt = Prijemce.ID 
	WHERE		Zarizeni.ID = " & SelectedDevice.ID & " 
			AND Doprava.ID in (" & String.Join(",", SelectedDevice.TransportServiceList) & ") 
			and (
					(DOKLADY_Prijemky.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFrom, True) & " And isnull(GC_ITEM.Status, -1) < 0 AND isNull(GC_DO.Status,-1) in (-1," & ElvaLia.General.Confirmation.ConfirmationState.Cancel & ")) 
					Or 
					(DOKLADY_Prijemky.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFromMonthBack, True) & " AND isnull(GC_ITEM.Status, -1) = " & ElvaLia.General.Confirmation.ConfirmationState.Accepted & " AND isNull(GC_DO.Status,-1)=" & ElvaLia.General.Confirmation.ConfirmationState.Create & ") 
				) 
			AND (DOKLADY_Prijemky.ID_Dodavatel > 0 OR DOKLADY_Prijemky.ID_Prijemce > 0) 
			AND DOKLADY_Prijemky.ID_Typ = 2 
			AND Castky.Castka < 0 
			And DOKLADY_Prijemky.ID Not in (" & Utils.GetIgnoredSQLCmd(SelectedDevice.ID, DocType.Receipt) & ") 
			AND DOKLADY_Prijemky.ID in (SELECT ID_Doklad FROM DOPRAVA_RoutePlan_DocBind with (nolock) WHERE DocType=" & Ixleza.ElvaLia.Logistics.DocType.Receipt & ")
	
	union all 
	
	Select		'" & Ixleza.ElvaLia.Logistics.DocType.Document & "'				DocType,
" & ERPTypeExtensions.SQLAppendEnum(Of Ixleza.ElvaLia.Documents.DocumentType)(vbTab & vbTab & vbTab & vbTab, "DOKLADY.ID_DruhDokladu", "") & "	DocTypeText, 
				DOKLADY.ID_Doklad														ID, 
				DOKLADY.Cislo_Dokladu													Name, 
				DOKLADY.Datum															[Date],
				Doprava.SkupinaID														TransportServiceID, 
				Prijemce.ID																RecipientID, 
				DOKLADY.ID_Kontakt														PartnerID, 
				CASE When isNull(Prijemce.ID,0)=0 Then (Select TOP 1 NazevFirmy FROM SYSTEM_Kontakty With (nolock) WHERE SYSTEM_Kontakty.ID=DOKLADY.ID_Prijemce) Else IIF(LEN(LTRIM(RTRIM(Prijemce.NazevFirmy)))=0 And Prijemce.Je_Provozovna=1,(Select TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=Prijemce.ID_Centraly),Prijemce.NazevFirmy) End As RecipientName, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY.Adresa_PRJ_Ulice Else prijemce.Ulice End As RecipientStreet, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY.Adresa_PRJ_Mesto Else prijemce.Mesto End As RecipientCity, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY.PRJ_Telefon Else (Select TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu With (nolock) WHERE TypKontaktuID=421 And KontaktID=prijemce.ID) End As RecipientPhone, 
				CASE When isNull(Prijemce.ID,0)=0 Then DOKLADY.PRJ_Mobil Else (Select TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu With (nolock) WHERE TypKontaktuID=423 And KontaktID=prijemce.ID) End As RecipientPhone2, 
				CASE When isNull(Prijemce.ID,0)=0 Then IIF(isNull(DOKLADY.Adresa_PRJ_Stat,'')='' OR isNull(DOKLADY.Adresa_PRJ_Stat,'')='Vyberte stat',(SELECT TOP 1 ADR_Stat FROM GLOBAL_SidloFirmy with (nolock)),DOKLADY.Adresa_PRJ_Stat) ELSE GLOBAL_CIS_COUNTRIES.SHALPHA2 END as RecipientCountry,
				Prijemce.GPSLat														RecipientLatitude, 
				Prijemce.GPSLon														RecipientLongitude, 
				isnull(TEMPPRIORITY.SetValue, isnull(PrijemceSettings.PartnerPriority,-1)) RecipientPriority, 
				Castky.Castka														Price,
				Currency.ID																CurrencyID,
				Currency.Val_2														CurrencyName 
	from		(select DOKLADY.*, ID_Doklad,DocType, case when isnull(ID_prijemce, -1) = -1 then ID_Kontakt else isnull(ID_prijemce, -1) end ID_PrijemceOdberatel from DOPRAVA_RoutePlan_DocBind with(nolock) LEFT JOIN DOKLADY with (nolock) ON DOKLADY.ID=DOPRAVA_RoutePlan_DocBind.ID_Doklad) DOKLADY		
	left join	(select ID_Doklad, sum(Cena_Celkem_PoSleve_Cizi) Castka from DOKLADY_Polozky with(nolock) group by ID_Doklad) Castky on Castky.ID_Doklad = DOKLADY.ID_Doklad 
	left join	SYSTEM_Kontakty					Prijemce			WITH (NOLOCK)	on	Prijemce.ID = DOKLADY.ID_PrijemceOdberatel 
	left join	GLOBAL_CIS_COUNTRIES								WITH (NOLOCK)	on	Prijemce.stat = GLOBAL_CIS_COUNTRIES.ID 
	left join	SYSTEM_Kontakty_Settings		PrijemceSettings	WITH (NOLOCK)	on	PrijemceSettings.IDPartner = Prijemce.ID 
	left join	DOPRAVA_CIS_SeznamDoprav		Doprava				WITH (NOLOCK)	on	Doprava.ID = DOKLADY.ID_Doprava 
	left join   DOPRAVA_Zarizeni_Trasy			ZarizeniTrasy		WITH (NOLOCK)	on	ZarizeniTrasy.IDTrasa = Doprava.SkupinaID 
	left join   DOPRAVA_Zarizeni				Zarizeni			WITH (NOLOCK)	on	Zarizeni.ID = ZarizeniTrasy.IDZarizeni 
	left join	(SELECT DocID, Max(ID) MaxID FROM DOPRAVA_RoutePlan_Item WITH (NOLOCK) WHERE DocType = " & Ixleza.ElvaLia.Logistics.DocType.Document & " GROUP BY DocID) LAST_ITEM on LAST_ITEM.DocID = DOKLADY.ID_Doklad 
	left join	DOPRAVA_RoutePlan_Item			ITEM				WITH (NOLOCK)	ON	ITEM.ID = LAST_ITEM.MaxID 
	left join	DOPRAVA_RoutePlan_Target		TARGET				WITH (NOLOCK)	ON	TARGET.ID = ITEM.RoutePlanTargetID 
	left join	DOPRAVA_RoutePlan				RP					WITH (NOLOCK)	ON	RP.ID = TARGET.RoutePlanID 
	left join	DOPRAVA_RoutePlan_DriveOrder	DO					WITH (NOLOCK)	ON	DO.ID = RP.IDDriveOrder 
	left join	GLOBAL_Confirmation				GC_ITEM 			WITH (NOLOCK)	on	GC_ITEM.ID = ITEM.ConfirmationID 
	left join	GLOBAL_Confirmation				GC_DO    			WITH (NOLOCK)	on	GC_DO.ID = DO.DriveOrderStatus 
  left join	A_Ciselnik						Currency			WITH (NOLOCK)	on	Currency.ID = DOKLADY.ID_Mena_Cizi 
	LEFT JOIN	(	SELECT		ID_Kontakt, SetValue 
				FROM		SYSTEM_Kontakty_TempPriority	with (nolock) 
				WHERE		SetType = 1 
							AND ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, False) & " 
							AND ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, True) & " 
				) TEMPPRIORITY ON TEMPPRIORITY.ID_Kontakt = Prijemce.ID 
	WHERE		Zarizeni.ID = " & SelectedDevice.ID & " 
			AND Doprava.SkupinaID in (" & String.Join(",", SelectedDevice.TransportServiceList) & ") 
			and 
				(
				(DOKLADY.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFrom, True) & " And isnull(GC_ITEM.Status, -1) < 0 AND isNull(GC_DO.Status,-1) in (-1," & ElvaLia.General.Confirmation.ConfirmationState.Cancel & ")) 
				Or 
				(DOKLADY.Datum >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFromMonthBack, True) & " AND isnull(GC_ITEM.Status, -1) = " & ElvaLia.General.Confirmation.ConfirmationState.Accepted & " AND isNull(GC_DO.Status,-1)=" & ElvaLia.General.Confirmation.ConfirmationState.Create & ") 
				) 
			AND (DOKLADY.ID_Kontakt > 0 OR DOKLADY.ID_Prijemce > 0) 
			AND DOKLADY.DocType = " & Ixleza.ElvaLia.Logistics.DocType.Document & " 
			AND DOKLADY.ID_Doklad not in (" & Utils.GetIgnoredSQLCmd(SelectedDevice.ID, DocType.Document) & ") 
			AND DOKLADY.ID_TypDokladu = 2 "

                        ' typy dokladů 
                        Dim DocTypeList As New List(Of Integer)
                        DocTypeList.Add(8) 'Vydaný doklad - Účetní doklad
                        DocTypeList.Add(1) 'Vydaný doklad - Prodejka
                        DocTypeList.Add(14) 'Vydaný doklad - Běžný doklad
                        DocTypeList.Add(6) 'Vydaný doklad - Faktura
                        If DocTypeList.Count > 0 Then
                            ' This is appended after the UNION ALL text, so it extends the WHERE
                            ' of the second SELECT only. The vbCrLf separates it from the
                            ' preceding "ID_TypDokladu = 2" condition.
                            SQLText &= vbCrLf & " AND DOKLADY.ID_DruhDokladu in (" & String.Join(",", DocTypeList) & ")"
                        End If


                    Case Ixleza.ElvaLia.Logistics.DocType.SpecialPoint
                        ' Preset points are rows of DOPRAVA_RoutePlan_SpecialPoint that are valid
                        ' right now, have a contact and a transport group, and sit on an enabled
                        ' device. There is no date window, only the status test, so a point stays
                        ' eligible throughout its validity as long as its latest plan item passes
                        ' that test. Name is ' - ', Date is the server time, and PartnerID is the
                        ' contact itself when ID_Centraly is -1.
                        SQLText = "
	select		'" & Ixleza.ElvaLia.Logistics.DocType.SpecialPoint & "'				DocType,
				'" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Translation.Translator.TranslateObject("Přednastavený bod")) & "'	DocTypeText, 
				DOPRAVA_RoutePlan_SpecialPoint.ID										ID, 
				' - '																	Name, 
				GETDATE()																[Date],
				Doprava.ID																TransportServiceID, 
				Prijemce.ID																RecipientID, 
				CASE WHEN Prijemce.ID_Centraly = -1 THEN Prijemce.ID ELSE Prijemce.ID_Centraly END PartnerID, 
				CASE WHEN isNull(Prijemce.Je_Provozovna,0)=1 THEN CONCAT((SELECT TOP 1 NazevFirmy FROM SYSTEM_Kontakty with (nolock) WHERE SYSTEM_Kontakty.ID=Prijemce.ID_Centraly),' > ',Prijemce.NazevFirmy) ELSE Prijemce.NazevFirmy END as RecipientName, 
				prijemce.Ulice															RecipientStreet, 
				prijemce.Mesto															RecipientCity, 
				(SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=421 AND KontaktID=prijemce.ID) as RecipientPhone, 
				(SELECT TOP 1 ObsahKontaktu  FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE TypKontaktuID=423 AND KontaktID=prijemce.ID) as RecipientPhone2, 
				COUNTRIES.SHALPHA2														RecipientCountry,
				Prijemce.GPSLat														RecipientLatitude, 
				Prijemce.GPSLon														RecipientLongitude, 
				isnull(TEMPPRIORITY.SetValue, isnull(PrijemceSettings.PartnerPriority,-1)) RecipientPriority, 
				'0'																Price,
				'-1'															CurrencyID,
				''																CurrencyName 
	from		DOPRAVA_RoutePlan_SpecialPoint						WITH (NOLOCK) 
	left join	SYSTEM_Kontakty					Prijemce			WITH (NOLOCK) on Prijemce.ID = DOPRAVA_RoutePlan_SpecialPoint.ID_Kontakt 
	left join	GLOBAL_CIS_COUNTRIES			COUNTRIES			WITH (NOLOCK) on Prijemce.Stat = COUNTRIES.ID 
	left join	SYSTEM_Kontakty_Settings		PrijemceSettings	WITH (NOLOCK) on PrijemceSettings.IDPartner = Prijemce.ID 
	left join	DOPRAVA_CIS_SkupinyDoprav		Doprava				WITH (NOLOCK) on Doprava.ID = DOPRAVA_RoutePlan_SpecialPoint.ID_TransportGroup 
	left join	DOPRAVA_Zarizeni_Trasy			ZarizeniTrasy		WITH (NOLOCK) on ZarizeniTrasy.IDTrasa = Doprava.ID 
	left join	DOPRAVA_Zarizeni				Zarizeni			WITH (NOLOCK) on Zarizeni.ID = ZarizeniTrasy.IDZarizeni 
	left join	(SELECT DocID, Max(ID) MaxID FROM DOPRAVA_RoutePlan_Item WITH (NOLOCK) WHERE DocType = " & Ixleza.ElvaLia.Logistics.DocType.SpecialPoint & " GROUP BY DocID) LAST_ITEM on LAST_ITEM.DocID = DOPRAVA_RoutePlan_SpecialPoint.ID 
	left join	DOPRAVA_RoutePlan_Item			ITEM				WITH (NOLOCK) ON ITEM.ID = LAST_ITEM.MaxID 
	left join	DOPRAVA_RoutePlan_Target		TARGET				WITH (NOLOCK) ON TARGET.ID = ITEM.RoutePlanTargetID 
	left join	DOPRAVA_RoutePlan				RP					WITH (NOLOCK) ON RP.ID = TARGET.RoutePlanID 
	left join	DOPRAVA_RoutePlan_DriveOrder	DO					WITH (NOLOCK) ON DO.ID = RP.IDDriveOrder 
	left join	GLOBAL_Confirmation				GC_ITEM 			WITH (NOLOCK) on GC_ITEM.ID = ITEM.ConfirmationID 
	left join	GLOBAL_Confirmation				GC_DO    			WITH (NOLOCK) on GC_DO.ID = DO.DriveOrderStatus 
	LEFT JOIN	(	SELECT		ID_Kontakt, SetValue 
					FROM		SYSTEM_Kontakty_TempPriority	with (nolock) 
					WHERE		SetType = 1 
							AND ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, False) & " 
							AND ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Date.Now, True) & " 
				) TEMPPRIORITY ON TEMPPRIORITY.ID_Kontakt = Prijemce.ID 
	WHERE		Zarizeni.ID = " & SelectedDevice.ID & " 
			AND Doprava.ID in (" & String.Join(",", SelectedDevice.TransportServiceList) & ") 
			AND DOPRAVA_RoutePlan_SpecialPoint.ValidFrom <= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(System.DateTime.Now, False) & " 
			AND DOPRAVA_RoutePlan_SpecialPoint.ValidTo >= " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(System.DateTime.Now, True) & " 
			AND ((isnull(GC_ITEM.Status, -1)<0 AND isNull(GC_DO.Status,-1) in (-1," & ElvaLia.General.Confirmation.ConfirmationState.Cancel & ")) OR (isnull(GC_ITEM.Status, -1)=" & ElvaLia.General.Confirmation.ConfirmationState.Accepted & " AND isNull(GC_DO.Status,-1)=" & ElvaLia.General.Confirmation.ConfirmationState.Create & ")) 
			AND DOPRAVA_RoutePlan_SpecialPoint.ID_Kontakt > 0 
			AND DOPRAVA_RoutePlan_SpecialPoint.ID_TransportGroup > 0 
			AND Zarizeni.Povoleno = 1 
			AND DOPRAVA_RoutePlan_SpecialPoint.ID not in (" & Utils.GetIgnoredSQLCmd(SelectedDevice.ID, DocType.SpecialPoint) & ") "
                End Select

                ' An unmatched DocType leaves SQLText empty, and the caller then skips that pass.
                Return SQLText
            Catch ex As Exception
                Ixleza.ERP.Errors.Logger.LogEx(ex, Reflection.MethodInfo.GetCurrentMethod)
                ' An exception while building, such as SelectedDevice being Nothing, is logged and
                ' also yields "", so only this pass is skipped and the whole load does not fail.
                Return ""
            End Try
        End Function
#End Region
#End Region


        '=========================================================
        'Progress Log and Events
        '=========================================================
#Region "Progress Log and Events"
        Public Sub ProgressLogAndEvents(TitleTextCZ As String, NumberOfSteps As Integer, StepIndex As Integer, StepTextCZ As String, NumberOfSubsteps As Integer, SubstepIndex As Integer, SubstepTextCZ As String, EventType As Beacon.EventsPrivate)
            ' Convenience overload that translates all three texts.
            ProgressLogAndEvents(TitleTextCZ, NumberOfSteps, StepIndex, StepTextCZ, NumberOfSubsteps, SubstepIndex, SubstepTextCZ, EventType, False)
        End Sub
        Public Sub ProgressLogAndEvents(TitleTextCZ As String, NumberOfSteps As Integer, StepIndex As Integer, StepTextCZ As String, NumberOfSubsteps As Integer, SubstepIndex As Integer, SubstepTextCZ As String, EventType As Beacon.EventsPrivate, DoNotTranslate As Boolean)
            Try
                Dim Title = Translation.Translator.TranslateObject(TitleTextCZ)
                ' The title and sub-step text always go through the translator; only the step text
                ' can be kept as given, which callers use for data such as a model item's
                ' description. The event handlers run on whichever thread calls this method.
                Dim StepText = If(DoNotTranslate, StepTextCZ, Translation.Translator.TranslateObject(StepTextCZ))
                Dim SubStepText = Translation.Translator.TranslateObject(SubstepTextCZ)

                'Fire OnProgress event
                RaiseEvent OnProgress(NumberOfSteps, StepIndex, StepText, NumberOfSubsteps, SubstepIndex, SubStepText)
                'Add to events 
                Beacon.Controler.UIPrivate.AddEvent(EventType, Title & ": " & StepText & " - " & SubStepText)
                'Add to System Log
                Ixleza.ERP.Logistics.Logging.Logging.AddLog(Title & ": " & StepText & ": " & SubStepText)
                'Add to Log
                Log.Log &= DateTime.Now.ToShortDateString & " " & DateTime.Now.ToLongTimeString & ": " & Title & ": " & StepText & ": " & SubStepText & Environment.NewLine
                ' Error and warning events are also copied into their own lists. The empty Catch
                ' below keeps any failure in translation, in a handler or in logging from reaching
                ' the caller, so progress reporting never aborts a load or a routing run.
                If EventType = Beacon.EventsPrivate._errinfo Then Log.LogErrors.Add(DateTime.Now.ToShortDateString & " " & DateTime.Now.ToLongTimeString & ": " & Title & ": " & StepText & ": " & SubStepText)
                If EventType = Beacon.EventsPrivate._warning Then Log.LogWarnings.Add(DateTime.Now.ToShortDateString & " " & DateTime.Now.ToLongTimeString & ": " & Title & ": " & StepText & ": " & SubStepText)
            Catch
            End Try
        End Sub
#End Region

        '=========================================================
        'Generate Route
        '=========================================================
#Region "Generate Route"

#Region "Local Structures"

#End Region

#Region "Get Input Points"
        ''' <summary>
        ''' Builds a one-point group from the user-defined place that ModelItem.IDSelectedType
        ''' refers to. The point carries the place's coordinates and delay, plus one UserDefined
        ''' target named after the item's description. GenerateRoute uses it for the start item, the
        ''' finish item and UserDefined model items.
        ''' </summary>
        Private Function getInputPointsFromUserPoint(ModelItem As OptimalizationModelItem) As InputPoints
            Try
                Dim iInputPoints As InputPoints

                iInputPoints.PointsArray = New List(Of Ixleza.ElvaLia.Logistics.Point)

                Dim iPoint As New Ixleza.ElvaLia.Logistics.Point

                ' The place is looked up in UserPointCompleteList by IDSelectedType several times.
                ' Any failure in these lookups goes to the catch, and the method then returns
                ' Nothing.
                Dim iTarget As New Ixleza.ElvaLia.Logistics.Target(ModelItem.IDSelectedType, Ixleza.ElvaLia.Logistics.PlanPointType.UserDefined, ModelItem.Description, -1, SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).Street, SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).City, SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).Country.Name, Ixleza.ElvaLia.Logistics.PlanPointType.UserDefined, -1)
                iPoint.Delay = SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).DelayDuration

                iPoint.Latitude = SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).Coordinates.Lat
                iPoint.Longitude = SelectedDevice.OptimalizationModel.UserPointCompleteList(ModelItem.IDSelectedType).Coordinates.Lng

                iPoint.AddTarget(iTarget)

                iInputPoints.PointsArray.Add(iPoint)

                iInputPoints.PointsType = Ixleza.ElvaLia.Logistics.PlanPointType.UserDefined

                ' The window comes from the model item, so each group carries its own
                ' TimeWindowinSeconds into VehicleRoutingProcess.
                iInputPoints.TimeWindow = ModelItem.TimeWindowinSeconds
                Return iInputPoints
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            ' Reached only after an exception. Callers test PointsArray for Nothing or emptiness
            ' before adding a group, so a failed lookup drops that group instead of stopping the
            ' route.
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds a group of required-item points for a Waypoints or Problems model item.
        ''' GetRouteWaypoints supplies the points, and the group takes the model item's time window.
        ''' </summary>
        Private Function getInputPointsFromGroup(ModelItem As OptimalizationModelItem, PlanPointType As Ixleza.ElvaLia.Logistics.PlanPointType) As InputPoints
            Try
                Dim iInputPoints As InputPoints
                iInputPoints.PointsArray = New List(Of Ixleza.ElvaLia.Logistics.Point)

                ' The list is passed by reference, so GetRouteWaypoints can replace it or empty
                ' it.
                GetRouteWaypoints(PlanPointType, iInputPoints.PointsArray, ModelItem)

                iInputPoints.PointsType = PlanPointType

                iInputPoints.TimeWindow = ModelItem.TimeWindowinSeconds
                Return iInputPoints
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            Return Nothing
        End Function
        '-------------------------------------------------------------------------------------------
        ' GetRouteWaypoints
        '-------------------------------------------------------------------------------------------
        Private Sub GetRouteWaypoints(PlanPointType As Ixleza.ElvaLia.Logistics.PlanPointType, ByRef points As List(Of Ixleza.ElvaLia.Logistics.Point), ModelItem As OptimalizationModelItem)
            Try
                ' A Nothing list is replaced, and the new list flows back through ByRef. An
                ' existing list is emptied, so any points already in it are discarded.
                If points Is Nothing Then
                    points = New List(Of Ixleza.ElvaLia.Logistics.Point)
                End If
                points.Clear()

                If Not SelectedDevice Is Nothing Then
                    ' When no item is selected at all, the method returns with an empty list and
                    ' the caller leaves this group out.
                    If SelectedDevice.GetSelectedRequiredItemList(Nothing).Count() = 0 Then
                        Ixleza.ERP.Logistics.Logging.Logging.AddLog("No preselected required items.")
                        Exit Sub
                    End If
                End If

                ' Items are taken priority by priority, in the order of ModelItem.PriorityList, so
                ' items of earlier priorities come first in the points list.
                ' GetSelectedRequiredItemList(iPriority) decides which items belong to each
                ' priority.
                For Each iPriority In ModelItem.PriorityList
                    For Each iRequiredItem In SelectedDevice.GetSelectedRequiredItemList(iPriority)
                        Dim targetExist = False
                        ' If the recipient is already a target in this group, the document is
                        ' added to that target instead of a new point, so several documents for
                        ' one customer share one stop. The search stops at the first match; with
                        ' no match targetExist stays False.
                        If points.Count > 0 Then
                            For Each existingPoint In points
                                For Each existingTarget In existingPoint.PointTargets
                                    If existingTarget.ID = iRequiredItem.Recipient.ID Then
                                        existingTarget.AddDoc(iRequiredItem.ID, iRequiredItem.Name, iRequiredItem.DocType, iRequiredItem.CurrencyID, iRequiredItem.Price)
                                        targetExist = True
                                        Exit For
                                    End If
                                Next
                                If targetExist Then
                                    Exit For
                                End If
                            Next
                        End If
                        If Not targetExist Then
                            Dim iPointCoordinates As New Ixleza.ElvaLia.Logistics.Point
                            Dim iTargetName As String = ""
                            ' The partner name is added in brackets only when PartnerID is
                            ' positive, differs from the recipient's own ID, and the partner's
                            ' name differs. For example, recipient "Shop A" with partner "Firm B"
                            ' becomes "Shop A (Firm B)"; if the partner is also called "Shop A",
                            ' the name stays "Shop A".
                            If iRequiredItem.Recipient.PartnerID > 0 And iRequiredItem.Recipient.PartnerID <> iRequiredItem.Recipient.ID Then
                                Dim iPartnerName As String = Partners.Partner.Name(iRequiredItem.Recipient.PartnerID)
                                If Not iRequiredItem.Recipient.Name = iPartnerName Then
                                    iTargetName = iRequiredItem.Recipient.Name & " (" & iPartnerName & ")"
                                Else
                                    iTargetName = iRequiredItem.Recipient.Name
                                End If
                            Else
                                iTargetName = iRequiredItem.Recipient.Name
                            End If
                            ' Double and single quotes are removed from the name, street and city
                            ' before they become a target; the country is passed as read. Both
                            ' point-type arguments receive PlanPointType, and the route type comes
                            ' from the device's optimisation model.
                            Dim iTarget As New Ixleza.ElvaLia.Logistics.Target(iRequiredItem.Recipient.ID, PlanPointType, iTargetName.Replace("""", "").Replace("'", ""), iRequiredItem.Recipient.Priority, iRequiredItem.Recipient.Street.Replace("""", "").Replace("'", ""), iRequiredItem.Recipient.City.Replace("""", "").Replace("'", ""), iRequiredItem.Recipient.Country, PlanPointType, SelectedDevice.OptimalizationModel.RouteType)
                            iTarget.Phone = iRequiredItem.Recipient.Phone
                            iTarget.Mobile = iRequiredItem.Recipient.Phone2
                            iTarget.AddDoc(iRequiredItem.ID, iRequiredItem.Name, iRequiredItem.DocType, iRequiredItem.CurrencyID, iRequiredItem.Price)
                            ' A target becomes a point when it has coordinates or, failing that, a
                            ' street longer than 2 characters and a city of at least 2. For
                            ' example, street "Main 1" with city "Ab" passes without coordinates,
                            ' while city "A" sends the target to ErrorTargets. Without coordinates
                            ' the point's Latitude and Longitude stay Nothing.
                            If iRequiredItem.Recipient.Coordinates.IsNothing() = False Or (iTarget.Street.Length > 2 And iTarget.City.Length >= 2) Then
                                iPointCoordinates.Latitude = iRequiredItem.Recipient.Coordinates.Lat
                                iPointCoordinates.Longitude = iRequiredItem.Recipient.Coordinates.Lng
                                iPointCoordinates.AddTarget(iTarget)
                                points.Add(iPointCoordinates)
                            Else
                                ' The target already holds the document added above, so
                                ' StoreErrorTagrets can store that document together with the
                                ' target.
                                ErrorTargets.Add(iTarget)
                            End If
                        End If
                        ' The flag is cleared for every processed item, whether it was merged into
                        ' a target, became a point, or went to ErrorTargets. The next model item's
                        ' GetSelectedRequiredItemList call sees the updated flags.
                        iRequiredItem.IsSelected = False
                    Next
                Next
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try

        End Sub
#End Region

#Region "GenerateRoute"
        ''' <summary>
        ''' Runs one planning pass for the selected device. It collects point groups (start, each
        ''' model item, finish), calls VehicleRoutingProcess, and on success stores a new drive
        ''' order with its points. Results come back through ErrorStatus, the progress events and
        ''' WorkCompleted, not through a return value.
        ''' </summary>
        Public Sub GenerateRoute()
            Try
                Dim iInputPointsArray As New List(Of InputPoints)

                'PROGRESS: Inicializace (2)
                Me.ProgressLogAndEvents("Generování trasy", 5, 0, "Inicializace", 2, 0, "Pročištění chybových bodů", Beacon.EventsPrivate._textinfo)
                'Smažeme existující výpisy chybových bodů trasy
                Me.ErrorTargets.Clear()

                Me.ProgressLogAndEvents("Generování trasy", 5, 0, "Inicializace", 2, 1, "Nastavení výjezdního času", Beacon.EventsPrivate._textinfo)
                'Pokud není nastavený čas odjezdu, pak se počítně od aktuálního času
                If Me.StartTime Is Nothing Then
                    ' Ten minutes after the current time. The value stays on the instance for the
                    ' drive order record and for later runs.
                    Me.StartTime = System.DateTime.Now.AddMinutes(10)
                End If

                'Mějme seznam doku s chybami
                Dim ErrorDocList = New List(Of Integer)
                Me.ErrorStatus = Ixleza.ElvaLia.Logistics.MatrixErrorStatus.OK
                Me.ProgressLogAndEvents("Generování trasy", 5, 0, "Inicializace", 2, 2, "Dokončeno", Beacon.EventsPrivate._textinfo)

                'PROGRESS: Načtení bodů trasy
                iInputPointsArray.Clear()

                'Získání podkladů pro matici vzdáleností a trasu
                If Me.SelectedDevice.ID > 0 Then
                    ' Work happens only when the device ID is positive and the device has at least
                    ' one route. With no device selected, the ID access throws and the catch sets
                    ' Fault without raising WorkCompleted. With a non-positive ID nothing is done,
                    ' and WorkCompleted fires with status OK.
                    If Me.SelectedDevice.TransportServiceList.Count > 0 Then
                        ' Both counts are read before any model item clears selection flags.
                        Me.ProgressLogAndEvents("Generování trasy", 5, 0, "Inicializace", 2, 2, "Vybráno " & Me.SelectedDevice.CountSelectedRequiredItemList(True) & " z " & Me.SelectedDevice.CountSelectedRequiredItemList(False) & " položek", Beacon.EventsPrivate._textinfo)

                        'Úvodní místo
                        Dim iInputPoints As InputPoints = Me.getInputPointsFromUserPoint(Me.SelectedDevice.OptimalizationModel.StartItem)
                        'Počítat úvodní místo pouze pokud existuje (existují k němu souřadnice)
                        If iInputPoints.PointsArray IsNot Nothing AndAlso iInputPoints.PointsArray.Count > 0 Then

                            ' When present, the start group is added first, so it is element 0. A
                            ' start place whose lookup failed is left out.
                            iInputPointsArray.Add(iInputPoints)
                        End If

                        ' Model items are handled in list order. Each Waypoints or Problems item
                        ' clears IsSelected on the items it processes before the next item runs.
                        ' Progress is reported before and after each item, with the description
                        ' kept untranslated.
                        For Each ModelItem As OptimalizationModelItem In Me.SelectedDevice.OptimalizationModel.Items
                            Me.ProgressLogAndEvents("Generování trasy", 5, 2, "Vyčtení bodů trasy", 1, 0, ModelItem.Description, Beacon.EventsPrivate._textinfo, True)
                            'PROGRESS: Stack (počet zastávek)
                            iInputPoints.PointsArray = New List(Of Ixleza.ElvaLia.Logistics.Point)

                            ' Only UserDefined, Waypoints and Problems are handled; any other type
                            ' adds nothing. Each case adds its group only when it has at least one
                            ' point.
                            Select Case ModelItem.Type
                                Case Ixleza.ElvaLia.Logistics.PlanPointType.UserDefined
                                    iInputPoints = Me.getInputPointsFromUserPoint(ModelItem)

                                    'Počítat trasu pouze pokud existují souřadnice
                                    If iInputPoints.PointsArray IsNot Nothing AndAlso iInputPoints.PointsArray.Count > 0 Then

                                        iInputPointsArray.Add(iInputPoints)
                                    End If
                                Case Ixleza.ElvaLia.Logistics.PlanPointType.Waypoints
                                    iInputPoints = Me.getInputPointsFromGroup(ModelItem, Ixleza.ElvaLia.Logistics.PlanPointType.Waypoints)

                                    'Počítat trasu pouze pokud existují souřadnice
                                    If iInputPoints.PointsArray IsNot Nothing AndAlso iInputPoints.PointsArray.Count > 0 Then

                                        iInputPointsArray.Add(iInputPoints)
                                    End If
                                Case Ixleza.ElvaLia.Logistics.PlanPointType.Problems
                                    iInputPoints = Me.getInputPointsFromGroup(ModelItem, Ixleza.ElvaLia.Logistics.PlanPointType.Problems)

                                    'Počítat trasu pouze pokud existují souřadnice
                                    If iInputPoints.PointsArray IsNot Nothing AndAlso iInputPoints.PointsArray.Count > 0 Then

                                        iInputPointsArray.Add(iInputPoints)
                                    End If
                            End Select
                            Me.ProgressLogAndEvents("Generování trasy", 5, 2, "Vyčtení bodů trasy", 1, 0, ModelItem.Description, Beacon.EventsPrivate._textinfo, True)


                        Next ModelItem
                        'koncové místo
                        iInputPoints = Me.getInputPointsFromUserPoint(Me.SelectedDevice.OptimalizationModel.FinishItem)
                        'Počítat koncové místo pouze pokud existuje (existují k němu souřadnice)
                        If iInputPoints.PointsArray IsNot Nothing AndAlso iInputPoints.PointsArray.Count > 0 Then

                            ' The finish group is added after all model groups, so the group order
                            ' is start, model items, finish.
                            iInputPointsArray.Add(iInputPoints)
                        End If
                        'Pokud jsou nějaké body trasy a nemáme chyby v generování bodů trasy
                        If iInputPointsArray.Count > 0 And Me.ErrorTargets.Count = 0 Then

                            ' Routing runs only when there is at least one group and ErrorTargets
                            ' is empty. A single recipient with neither coordinates nor an address
                            ' therefore blocks the whole route and produces RouteError with a dump
                            ' of all collected targets.
                            Me.ProgressLogAndEvents("Generování trasy", 5, 3, "Generování trasy pomocí Google OR-Tools", 10, 0, "Zahájeno", Beacon.EventsPrivate._textinfo)
                            'Spuštění postupu plánování trasy
                            Me.ErrorStatus = VehicleRoutingProcess(Me.SelectedDevice.ID, iInputPointsArray, Me.SelectedDevice.CalcTimeMode, Me.WaypointMode, Me.SelectedDevice.AvoidTolls, Me.SelectedDevice.AvoidHighways, Me.SelectedDevice.AvoidFerries, Me.SelectedDevice.OptimalizationModel)
                            Me.ProgressLogAndEvents("Generování trasy", 5, 3, "Generování trasy pomocí Google OR-Tools", 10, 10, "Dokončeno", Beacon.EventsPrivate._textinfo)
                            'PROGRESS: Uložení do příkazu k jízdě (10)
                            If Me.OutputPoints.Count > 0 And (Me.ErrorStatus = Ixleza.ElvaLia.Logistics.MatrixErrorStatus.OK Or Me.ErrorStatus = Ixleza.ElvaLia.Logistics.MatrixErrorStatus.DiferencePointError) Then
                                If Me.OutputPoints.Count > 0 Then
                                    Me.ProgressLogAndEvents("Generování trasy", 5, 4, "Vyhodnocení výpočtu", 3, 0, "Uložení bodů trasy", Beacon.EventsPrivate._textinfo)
                                    'Založit nový DO
                                    Dim iDriveOrderID As Integer = 0
                                    ' The document number is taken from the drive-order series
                                    ' first. Table.AddRow then creates the row, and
                                    ' UpdateDriveOrder fills it below.
                                    Dim iNumber As String = Ixleza.ERP.Documents.Series.GetFinal(Session.Info, Ixleza.ERP.Documents.SeriesDocuments.PrikazKJizde).Number
                                    iDriveOrderID = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan_DriveOrder")


                                    'Změna stavu
                                    Dim iConfirmation As New Ixleza.ERP.General.Confirmation.Confirmation(Ixleza.ElvaLia.General.Confirmation.ConfirmationType.DriveOrder, Ixleza.ElvaLia.General.Confirmation.ConfirmationState.Create, DateTime.Now, -1)
                                    Dim iValue As Integer
                                    ' A confirmation in the Create state is attached to the new
                                    ' drive order. When the call does not report Success, the
                                    ' status stored for the drive order is -1 and processing
                                    ' continues.
                                    Dim methodResponse As Ixleza.ElvaLia.General.Confirmation.MethodResponse(Of Integer) = Ixleza.ERP.General.Confirmation.Confirmation.AddConfirmation(iConfirmation, iDriveOrderID)

                                    'kontrolyu chyb
                                    If methodResponse.ResponseStatus.ResponseStatusType = Ixleza.ElvaLia.General.Confirmation.MethodResponseStatus.Success Then
                                        iValue = methodResponse.ResponseValue
                                    Else
                                        iValue = -1
                                    End If
                                    ' This is written before the points, so the drive order
                                    ' already has its number, device, vehicle, start time, status
                                    ' and point count when StoreOutputPoints links rows to it.
                                    DriveOrder.UpdateDriveOrder(iDriveOrderID, iNumber, Me.SelectedDevice.ID, Me.SelectedDevice.VehicleID, Me.StartTime.Value, iValue, Me.NumberOfGeneratedPoints)
                                    ' Saves OutputPoints under the new drive order. Errors inside
                                    ' it are logged there and do not stop the progress messages
                                    ' that follow.
                                    Me.StoreOutputPoints(iDriveOrderID, Me.OutputPoints)
                                    'Příkaz k jízdě uložen
                                    Me.ProgressLogAndEvents("Generování trasy", 5, 4, "Vyhodnocení výpočtu", 3, 1, "Vyhodnocení chybových bodů trasy", Beacon.EventsPrivate._textinfo)
                                    'Pokud některé body name chybu počítání, pak je uložit při založení chybou
                                    If Me.ErrorTargets.Count > 0 Then
                                        ' Routing began only with ErrorTargets empty, so any
                                        ' entries here were added after that check, for example
                                        ' during VehicleRoutingProcess. They are stored in a
                                        ' separate plan row of the same drive order.
                                        Me.ProgressLogAndEvents("Generování trasy", 5, 4, "Vyhodnocení výpočtu", 3, 2, "Uložení chybových bodů trasy", Beacon.EventsPrivate._warning)
                                        Me.StoreErrorTagrets(iDriveOrderID, Me.ErrorTargets)
                                    End If

                                End If
                                'Závěrečně vše uloženo
                                Me.ProgressLogAndEvents("Generování trasy", 5, 4, "Vyhodnocení výpočtu", 3, 3, "Dokončeno", Beacon.EventsPrivate._textinfo)
                            End If

                        Else
                            ' Either there is no group or at least one target could not be placed.
                            ' Nothing is routed or stored, and the error message lists every
                            ' target from all collected groups.
                            Me.ErrorStatus = MatrixErrorStatus.RouteError
                            Me.ProgressLogAndEvents("Generování trasy", 5, 4, "", 1, 1, Me.DumpTargets(iInputPointsArray), Beacon.EventsPrivate._errinfo)
                        End If
                    Else
                        ' The device has no routes, so there is nothing to plan and the run ends
                        ' with RouteError.
                        Me.ErrorStatus = MatrixErrorStatus.RouteError
                        Me.ProgressLogAndEvents("Generování trasy", 5, 4, "Zařízení neobsahuje žádné trasy", 1, 1, "", Beacon.EventsPrivate._errinfo)
                    End If
                End If


                ' Raised on normal completion whatever ErrorStatus holds, but not after an
                ' exception.
                RaiseEvent WorkCompleted()

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' Any exception that reaches this catch ends the run with Fault. Rows already
                ' created by Table.AddRow before the failure remain in the database.
                Me.ErrorStatus = Ixleza.ElvaLia.Logistics.MatrixErrorStatus.Fault
            End Try
        End Sub
#End Region

#Region "Output Points"
        ''' <summary>
        ''' Each output point becomes a DOPRAVA_RoutePlan row, each of its targets a
        ''' DOPRAVA_RoutePlan_Target row, and each target's documents DOPRAVA_RoutePlan_Item rows.
        ''' Rows are created one at a time with Table.AddRow, while their UPDATE statements are
        ''' joined into one text and sent in batches on one command.
        ''' </summary>
        Public Sub StoreOutputPoints(DriveOrderID As Integer, OutputPointList As List(Of Ixleza.ElvaLia.Logistics.Point))
            Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
                Dim SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                Try
                    Dim SortID As Integer = 0
                    Dim PreviousPoint As New Ixleza.ElvaLia.Logistics.Point
                    Dim ItemsInConf As Integer = 0
                    ' ItemsInConf counts points, and a batch is sent once it exceeds 150, that is,
                    ' after the 151st point. For example, 400 points go out as 151, then 151, then
                    ' the final 98 in the flush after the loop.
                    Dim MaxItemsInConf As Integer = 150
                    Dim SQL As String = ""
                    For Each ThePoint In OutputPointList
                        SortID += 1
                        ' The plan row exists from this call on, so its ID is known to the target
                        ' UPDATEs that reference it later in the same batch.
                        Dim RoutePlanID As Integer = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan")

                        ItemsInConf += 1

                        Dim DelayOnPoint As Integer = 0

                        Dim MinuteDur As Integer
                        Dim Sec As Integer, SecInTraffic As Integer
                        ' Distance, duration and duration in traffic are copied from the routed
                        ' point and written to the plan row unchanged.
                        MinuteDur = ThePoint.Distance
                        Sec = ThePoint.Duration
                        SecInTraffic = ThePoint.DurationInTrafic


                        For Each TheTarget In ThePoint.PointTargets

                            ' Each target row is created immediately and its UPDATE is added to
                            ' the batch text. Text fields go through CorrectSQLString, and phone
                            ' fields also go through ExtractPhoneNumber.
                            Dim TargetID = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan_Target")
                            SQL &= " UPDATE DOPRAVA_RoutePlan_Target SET "
                            SQL &= "RoutePlanID=" & RoutePlanID & ", "
                            SQL &= "Confirmed=0, "
                            SQL &= "TargetAllowed=1, "
                            SQL &= "PointType=" & TheTarget.PointType & ", "
                            SQL &= "ID_Prijemce=" & TheTarget.ID & ", "
                            SQL &= "PartnerPriority=" & TheTarget.Priority & ", "
                            SQL &= "SortTargetID=" & TheTarget.SortID & ", "
                            SQL &= "TRG_Name='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(TheTarget.TargetName) & "', "
                            SQL &= "TRG_Street='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(TheTarget.Street) & "', "
                            SQL &= "TRG_City='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(TheTarget.City) & "', "
                            SQL &= "TRG_Phone='" & ElvaLia.TypeExtensions.ExtractPhoneNumber(ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(TheTarget.Phone)) & "', "
                            SQL &= "TRG_Mobile='" & ElvaLia.TypeExtensions.ExtractPhoneNumber(ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(TheTarget.Mobile)) & "' "
                            SQL &= " WHERE ID=" & TargetID & " " & vbCrLf


                            Dim HasInvoice As Boolean = False
                            Dim HasReturnedItems As Boolean = False
                            Dim IsEntrace As Boolean = False
                            ' Document items are stored only for Waypoints and Problems targets.
                            ' UserDefined targets have no documents here but can add their
                            ' configured delay.
                            Select Case TheTarget.PointType
                                Case Ixleza.ElvaLia.Logistics.PlanPointType.Waypoints, Ixleza.ElvaLia.Logistics.PlanPointType.Problems
                                    If Not TheTarget.PointDocs Is Nothing Then
                                        For Each PointDoc In TheTarget.PointDocs
                                            Dim PointDocID = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan_Item")
                                            SQL &= " UPDATE DOPRAVA_RoutePlan_Item SET "
                                            SQL &= "RoutePlanTargetID=" & TargetID & ","
                                            SQL &= "DocID=" & PointDoc.DocID & ","
                                            SQL &= "DocType=" & PointDoc.DocType & ","
                                            SQL &= "Castka=" & PointDoc.Castka.SQLDouble & ","
                                            SQL &= "IDMena=" & PointDoc.IDMena & " "
                                            SQL &= " WHERE ID=" & PointDocID & " " & vbCrLf
                                            Select Case PointDoc.DocType
                                                Case Ixleza.ElvaLia.Logistics.DocType.Receipt, Ixleza.ElvaLia.Logistics.DocType.Document, Ixleza.ElvaLia.Logistics.DocType.SpecialPoint
                                                    HasInvoice = True
                                                Case Ixleza.ElvaLia.Logistics.DocType.BackReceipt
                                                    HasReturnedItems = True
                                            End Select
                                        Next
                                    End If
                                Case Ixleza.ElvaLia.Logistics.PlanPointType.UserDefined
                                    ' The delay of a user-defined place is skipped for the first
                                    ' output point (SortID 1). The lookup runs immediately on the
                                    ' same command and overwrites CommandText, while the batch
                                    ' waits in the separate SQL string. The result is multiplied
                                    ' by 60.
                                    If SortID > 1 Then
                                        SQLCommand.CommandText = "SELECT DelayDuration FROM DOPRAVA_OptimalizationModels_UserWaypoints with (nolock) WHERE ID=" & TheTarget.ID
                                        DelayOnPoint += SQLCommand.ExecuteScalar.ToString.ToInt32 * 60
                                    End If
                                    IsEntrace = True
                            End Select

                            ' For each target, the configured loading duration times 60 is added
                            ' once if any of its documents is a receipt, document or preset point,
                            ' and once more if any is a return sheet. For example, with a setting
                            ' of 5, a target with both adds 300 + 300 = 600. The flags start False
                            ' for every target.
                            If HasInvoice Then DelayOnPoint += Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.AverageDurationLoadingAndDischarge * 60
                            If HasReturnedItems Then DelayOnPoint += Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.AverageDurationLoadingAndDischarge * 60
                        Next
                        SQL &= " UPDATE DOPRAVA_RoutePlan SET "
                        ' The date is added through AddParameter, while the other values are
                        ' placed directly in the text.
                        SQL &= "DatumDopravy=" & SQLCommand.AddParameter("DatumDopravy", System.Data.SqlDbType.DateTime, System.DateTime.Now) & ","
                        SQL &= "UpdateTrigger=1,"
                        SQL &= "IDDriveOrder=" & DriveOrderID & ","
                        SQL &= "IDZarizeni=" & Me.SelectedDevice.ID & ","
                        SQL &= "IDVozidlo=" & Me.SelectedDevice.VehicleID & ","
                        SQL &= "SortID=" & SortID & ","
                        SQL &= "Latitude=" & If(ThePoint.Latitude Is Nothing, "0", ThePoint.Latitude.Value.SQLDouble) & ","
                        SQL &= "Longitude=" & If(ThePoint.Longitude Is Nothing, "0", ThePoint.Longitude.Value.SQLDouble) & ","
                        SQL &= "SortGroupID=" & ThePoint.GroupIndex & ","
                        SQL &= "Distance=" & MinuteDur & ", "
                        SQL &= "Duration=" & Sec & ", "
                        SQL &= "DurationInTrafic=" & SecInTraffic & ", "
                        ' The polyline is passed as a parameter whose name includes SortID
                        ' (@PolylineFromPrevious1, @PolylineFromPrevious2, and so on), so the
                        ' names stay unique across all points on the one command.
                        SQL &= String.Format("PolylineFromPrevious = @PolylineFromPrevious{0}, ", SortID)
                        SQLCommand.Parameters.AddWithValue(String.Format("@PolylineFromPrevious{0}", SortID), ThePoint.Polylines)
                        ' A delay of zero or less is written as 0.
                        SQL &= "DelayOnPoint=" & If(DelayOnPoint > 0, DelayOnPoint, 0) & " "
                        SQL &= " WHERE ID=" & RoutePlanID & " " & vbCrLf

                        ' After ExecuteNonQuery the SQL text starts over, but parameters already
                        ' added stay on the command. Their SortID-based names keep later batches
                        ' from reusing a name.
                        If ItemsInConf > MaxItemsInConf Then
                            SQLCommand.CommandText = SQL
                            SQLCommand.ExecuteNonQuery()
                            SQL = ""
                            ItemsInConf = 0
                        End If
                        PreviousPoint = ThePoint
                    Next
                    ' Sends the remaining statements. With an empty OutputPointList nothing is
                    ' executed.
                    If SQL.Trim.Length > 0 Then
                        SQLCommand.CommandText = SQL
                        SQLCommand.ExecuteNonQuery()
                        SQL = ""
                        ItemsInConf = 0
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
#End Region

#Region "Error Targets"
        ''' <summary>
        ''' Stores the targets that could not be placed as one extra DOPRAVA_RoutePlan row of the
        ''' drive order, with zero coordinates and durations. Unlike StoreOutputPoints, each UPDATE
        ''' runs as soon as it is built instead of being batched.
        ''' </summary>
        Public Sub StoreErrorTagrets(DriveOrderID As Integer, ErrorTargetList As List(Of Ixleza.ElvaLia.Logistics.Target))
            Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
                Try
                    ' This one plan row receives all error targets; its own fields are written
                    ' only after every target and item.
                    Dim RouteID As Integer = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan")
                    Dim SortID As Integer = 0

                    For Each ThePoint In ErrorTargetList
                        SortID += 1

                        Dim TargetID = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan_Target")
                        SQLCommand.CommandText = "UPDATE DOPRAVA_RoutePlan_Target SET "
                        SQLCommand.CommandText &= "RoutePlanID=" & RouteID & ", "
                        SQLCommand.CommandText &= "Confirmed=0, "
                        SQLCommand.CommandText &= "TargetAllowed=1, "
                        ' Every error target gets PointType 3 whatever its own type, and
                        ' SortTargetID numbers the targets 1, 2, 3 and so on in list order.
                        SQLCommand.CommandText &= "PointType=" & 3 & ", "
                        SQLCommand.CommandText &= "ID_Prijemce=" & ThePoint.ID & ", "
                        SQLCommand.CommandText &= "PartnerPriority=" & ThePoint.Priority & ", "
                        SQLCommand.CommandText &= "SortTargetID=" & SortID & ", "
                        SQLCommand.CommandText &= "TRG_Name='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(ThePoint.TargetName) & "', "
                        SQLCommand.CommandText &= "TRG_Street='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(ThePoint.Street) & "', "
                        SQLCommand.CommandText &= "TRG_City='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(ThePoint.City) & "', "
                        SQLCommand.CommandText &= "TRG_Phone='" & ElvaLia.TypeExtensions.ExtractPhoneNumber(ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(ThePoint.Phone)) & "', "
                        SQLCommand.CommandText &= "TRG_Mobile='" & ElvaLia.TypeExtensions.ExtractPhoneNumber(ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(ThePoint.Mobile)) & "' "
                        SQLCommand.CommandText &= " WHERE ID=" & TargetID
                        ' Each statement runs immediately. If one fails partway through the list,
                        ' the earlier targets and items stay stored, the plan row keeps its unset
                        ' fields, and the catch only logs.
                        SQLCommand.ExecuteNonQuery()

                        Dim HasInvoice As Boolean = False
                        Dim HasReturnedItems As Boolean = False
                        If Not ThePoint.PointDocs Is Nothing Then
                            For Each PointDoc In ThePoint.PointDocs
                                Dim PointDocID = Ixleza.ERP.Database.Table.AddRow("DOPRAVA_RoutePlan_Item")
                                SQLCommand.CommandText = "UPDATE DOPRAVA_RoutePlan_Item SET "
                                SQLCommand.CommandText &= "RoutePlanTargetID=" & TargetID & ","
                                SQLCommand.CommandText &= "DocID=" & PointDoc.DocID & ","
                                SQLCommand.CommandText &= "DocType=" & PointDoc.DocType & ","
                                SQLCommand.CommandText &= "Castka=" & PointDoc.Castka.SQLDouble & ","
                                SQLCommand.CommandText &= "IDMena=" & PointDoc.IDMena & " "
                                SQLCommand.CommandText &= " WHERE ID=" & PointDocID
                                SQLCommand.ExecuteNonQuery()
                                Select Case PointDoc.DocType
                                    Case Ixleza.ElvaLia.Logistics.DocType.Receipt, Ixleza.ElvaLia.Logistics.DocType.Document, Ixleza.ElvaLia.Logistics.DocType.SpecialPoint
                                        HasInvoice = True
                                    Case Ixleza.ElvaLia.Logistics.DocType.BackReceipt
                                        HasReturnedItems = True
                                End Select
                            Next
                        End If
                    Next

                    SQLCommand.CommandText = "UPDATE DOPRAVA_RoutePlan SET "
                    SQLCommand.CommandText &= "DatumDopravy=" & SQLCommand.AddParameter("DatumDopravy", System.Data.SqlDbType.DateTime, System.DateTime.Now) & ","
                    SQLCommand.CommandText &= "UpdateTrigger=1,"
                    SQLCommand.CommandText &= "IDDriveOrder=" & DriveOrderID & ","
                    SQLCommand.CommandText &= "IDZarizeni=" & Me.SelectedDevice.ID & ","
                    SQLCommand.CommandText &= "IDVozidlo=" & Me.SelectedDevice.VehicleID & ","
                    ' -999 keeps this row apart from the 1-based SortID values given to routed
                    ' points.
                    SQLCommand.CommandText &= "SortID=" & -999 & ","
                    SQLCommand.CommandText &= "Latitude=" & 0 & ","
                    SQLCommand.CommandText &= "Longitude=" & 0 & ","
                    SQLCommand.CommandText &= "Distance=" & 0 & ", "
                    SQLCommand.CommandText &= "Duration=" & 0 & ", "
                    SQLCommand.CommandText &= "DurationInTrafic=" & 0 & ", "
                    SQLCommand.CommandText &= "DelayOnPoint=" & 0 & " "
                    SQLCommand.CommandText &= " WHERE ID=" & RouteID
                    SQLCommand.ExecuteNonQuery()
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
#End Region

#Region "Delete Points"
        ''' <summary>
        ''' Removes a drive order's plan rows, targets, items and their confirmations. It also sets
        ''' the drive order's status through the CompleteDelete change and deletes its monitoring
        ''' location rows. Three nested readers, each on its own command, collect the IDs first; the
        ''' deletions follow.
        ''' </summary>
        Public Shared Sub DeleteExistingPoints(IDDriveOrder As Integer)
            Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
                Using SQLCommandRoutePlanTarget As New ElvaLia.SQLClient.SQLCommand
                    Using SQLCommandRoutePlanItem As New ElvaLia.SQLClient.SQLCommand
                        Dim SQLReaderRoutePlan As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        Dim SQLReaderRoutePlanTarget As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        Dim SQLReaderRoutePlanItem As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        Try
                            Dim DeleteRoutePlan As New List(Of Integer)
                            Dim DeleteRoutePlanTarget As New List(Of Integer)
                            Dim DeleteRoutePlanItem As New List(Of Integer)
                            Dim DeleteConfirmation As New List(Of Integer)
                            ' Walks the plan rows, then their targets, then their items. All ID
                            ' lists are filled and every reader is closed before any row is
                            ' deleted.
                            SQLCommand.CommandText = "SELECT ID FROM DOPRAVA_RoutePlan with (nolock) WHERE IDDriveOrder=" & IDDriveOrder
                            SQLReaderRoutePlan = SQLCommand.ExecuteReader
                            Do While SQLReaderRoutePlan.Read
                                DeleteRoutePlan.Add(SQLReaderRoutePlan.Item("ID").ToString.ToInt32(-1))
                                SQLCommandRoutePlanTarget.CommandText = "SELECT ID FROM DOPRAVA_RoutePlan_Target with (nolock) WHERE RoutePlanID=" & SQLReaderRoutePlan.Item("ID").ToString.ToInt32(-1)
                                SQLReaderRoutePlanTarget = SQLCommandRoutePlanTarget.ExecuteReader
                                Do While SQLReaderRoutePlanTarget.Read
                                    DeleteRoutePlanTarget.Add(SQLReaderRoutePlanTarget.Item("ID").ToString.ToInt32(-1))
                                    SQLCommandRoutePlanItem.CommandText = "SELECT ID,ConfirmationID FROM DOPRAVA_RoutePlan_Item with (nolock) WHERE RoutePlanTargetID=" & SQLReaderRoutePlanTarget.Item("ID").ToString.ToInt32(-1)
                                    SQLReaderRoutePlanItem = SQLCommandRoutePlanItem.ExecuteReader
                                    Do While SQLReaderRoutePlanItem.Read
                                        DeleteRoutePlanItem.Add(SQLReaderRoutePlanItem.Item("ID").ToString.ToInt32(-1))
                                        ' The item's ConfirmationID is collected here, and all
                                        ' collected IDs are deleted from GLOBAL_Confirmation at
                                        ' the end.
                                        DeleteConfirmation.Add(SQLReaderRoutePlanItem.Item("ConfirmationID").ToString.ToInt32(-1))
                                    Loop
                                    SQLReaderRoutePlanItem.Close()
                                Loop
                                SQLReaderRoutePlanTarget.Close()
                            Loop
                            SQLReaderRoutePlan.Close()
                            'zmena stavu    
                            Dim iResponse As Integer = -1
                            ' The status change runs first. Its return value becomes
                            ' DriveOrderStatus in the update below, together with the current user
                            ' and the server time.
                            iResponse = Ixleza.ERP.General.Confirmation.Confirmation.ChangeConfirmationStatus(IDDriveOrder, Ixleza.ElvaLia.General.Confirmation.ConfirmationType.DriveOrder, Ixleza.ElvaLia.General.Confirmation.ConfirmationState.CompleteDelete, -1)

                            SQLCommand.CommandText = "UPDATE DOPRAVA_RoutePlan_DriveOrder SET DriveOrderStatus = " & iResponse & ", IDUser=" & Session.Info.User.ID & ",ModificationDT=getdate() WHERE ID=" & IDDriveOrder
                            SQLCommand.ExecuteNonQuery()

                            SQLCommand.CommandText = "DELETE FROM DOPRAVA_RoutePlan_Monitoring_LocationSet WHERE DriveOrderID=" & IDDriveOrder
                            SQLCommand.ExecuteNonQuery()

                            ' Each delete runs only for a non-empty list, because "IN ( )" is not
                            ' valid SQL. Plan rows are deleted before targets, and targets before
                            ' items.
                            If DeleteRoutePlan.Count > 0 Then
                                SQLCommand.CommandText = "DELETE FROM DOPRAVA_RoutePlan WHERE ID IN ( " & String.Join(",", DeleteRoutePlan) & " ) "
                                SQLCommand.ExecuteNonQuery()
                            End If
                            If DeleteRoutePlanTarget.Count > 0 Then
                                SQLCommand.CommandText = "DELETE FROM DOPRAVA_RoutePlan_Target WHERE ID IN ( " & String.Join(",", DeleteRoutePlanTarget) & " ) "
                                SQLCommand.ExecuteNonQuery()
                            End If
                            If DeleteRoutePlanItem.Count > 0 Then
                                SQLCommand.CommandText = "DELETE FROM DOPRAVA_RoutePlan_Item WHERE ID IN ( " & String.Join(",", DeleteRoutePlanItem) & " ) "
                                SQLCommand.ExecuteNonQuery()
                            End If
                            If DeleteConfirmation.Count > 0 Then
                                SQLCommand.CommandText = "DELETE FROM GLOBAL_Confirmation WHERE ID IN (" & String.Join(",", DeleteConfirmation) & ")"
                                SQLCommand.ExecuteNonQuery()
                            End If
                        Catch ex As Exception
                            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        End Try
                    End Using
                End Using
            End Using
        End Sub

#End Region


        ''' <summary>
        ''' Builds the error text for RouteError: a header line, then one line per target across all
        ''' groups with name, street, city, country and coordinates.
        ''' </summary>
        Private Function DumpTargets(InputPointArray As List(Of InputPoints)) As String
            Dim sdump As New StringBuilder
            sdump.AppendLine("Seznam zákazníků")
            For Each poinst In InputPointArray
                For Each PointLevel As Ixleza.ElvaLia.Logistics.Point In poinst.PointsArray
                    For Each TargetLevel As Ixleza.ElvaLia.Logistics.Target In PointLevel.PointTargets
                        Dim iGPS As String = "-"
                        ' Coordinates are printed only when both are set, each with five decimals
                        ' (N5, culture-dependent); otherwise "-" is shown. For example, 50.1234567
                        ' and 14.9876543 give "50.12346, 14.98765".
                        If Not (PointLevel.Latitude Is Nothing Or PointLevel.Longitude Is Nothing) Then iGPS = String.Format("{0:N5}, {1:N5}", PointLevel.Latitude, PointLevel.Longitude)
                        sdump.AppendLine(TargetLevel.TargetName & "(" & TargetLevel.Street & ", " & TargetLevel.City & ", " & TargetLevel.Country & ", " & iGPS & ")")
                    Next
                Next
            Next
            Return sdump.ToString
        End Function
#End Region

        '=========================================================
        'IDisposable Support
        '=========================================================
#Region "IDisposable Support"

        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The first call clears both lists whether disposing is True or False. Later calls
            ' only set the flag again.
            If Not Me.disposedValue Then
                If disposing Then
                End If
                Me.OutputPoints.Clear()
                Me.ErrorTargets.Clear()
            End If
            Me.disposedValue = True
        End Sub

        ''' <summary>
        ''' Delegates to Dispose(True), which empties OutputPoints and ErrorTargets once.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
        End Sub

#End Region

    End Class
End Namespace
