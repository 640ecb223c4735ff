' Holds the route-planning settings for one device (vehicle, departure time, avoidance flags,
' optimization model) together with its recipients and their required items, and offers bulk
' selection, counting and filtered enumeration over those items. Recipients are keyed by ID, and
' each recipient's RequiredItemList groups items first by DocType and then by item ID; every
' traversal below walks these three levels in that order. The optimization model and the transport
' service list are each loaded on first read and then cached. The shared methods delete a device
' with its routes, but refuse while any scheduled task's configuration still refers to the device.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Common
Imports Ixleza.ElvaLia.Partners
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.External.Google
Imports Ixleza.ElvaLia.SQLClient

Namespace Logistics.RoutePlanner
    Public Class Device
        ''' <summary>
        ''' ID zařízení
        ''' </summary>
        Public Property ID As Integer = -1
        ''' <summary>
        ''' Název zařízení
        ''' </summary>
        Public Property Name As String = ""

        Public Property OptimalizationModelID As Integer = -1
        Private Property _OptimalizationModel As OptimalizationModel = Nothing
        Public ReadOnly Property OptimalizationModel As OptimalizationModel
            Get
                ' The model is built from OptimalizationModelID on first read only, so changing
                ' the ID afterwards does not rebuild an already cached model.
                If _OptimalizationModel Is Nothing Then _OptimalizationModel = New OptimalizationModel(OptimalizationModelID)
                Return _OptimalizationModel
            End Get
        End Property

        ''' <summary>
        ''' Typ optimalizace jakým se bude plánování provádět
        ''' </summary>
        Public Property CalcTimeMode As CalcTimeType = CalcTimeType._BestGuess
        ''' <summary>
        ''' ID vozidla, které se má dopravit
        ''' </summary>
        Public Property VehicleID As Integer = -1
        ''' <summary>
        ''' Čas výjezdu vozidla
        ''' </summary>
        Public Property DateTimeOfDeparture As DateTime? = Nothing
        ''' <summary>
        ''' Nastaví čas odjezdu zařízení
        ''' </summary>
        Public Sub SetTimeOfDeparture(Time As String)
            ' Accepts either "H:M" / "HH:MM" or a run of up to four digits, and always uses
            ' today's date with zero seconds, e.g. "7:05" gives today 07:05. Blank or
            ' whitespace-only input leaves the current value unchanged.
            Try
                If Time.Trim.Length > 0 Then
                    If Time.Contains(":") Then
                        Dim _Temp() As String = Time.NxSplit(":")
                        DateTimeOfDeparture = New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day, CInt(_Temp(0)), CInt(_Temp(1)), 0)
                    Else
                        ' Left-padding to four digits makes the first two characters the hour and
                        ' the next two the minutes, e.g. "915" becomes "0915", which gives 09:15.
                        Time = Time.PadLeft(4, "0"c)
                        DateTimeOfDeparture = New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day, CInt(Time.Substring(0, 2)), CInt(Time.Substring(2, 2)), 0)
                    End If
                End If
            Catch ex As Exception
                ' Any parse or range failure (e.g. "25:00" or "ab") clears the departure time
                ' instead of keeping the earlier value, and the error is logged.
                DateTimeOfDeparture = Nothing
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Udává zda se mají vyhýbat zoplatě
        ''' </summary>
        Public Property AvoidTolls As Boolean = False
        ''' <summary>
        ''' Udává zda se má vyhýbat rychlostní komunikaci
        ''' </summary>
        Public Property AvoidHighways As Boolean = False
        ''' <summary>
        ''' Udává zda je možné používat trajekty
        ''' </summary>
        Public Property AvoidFerries As Boolean = False

        ''' <summary>
        ''' Nothing here means "not loaded yet"; setting it back to Nothing forces the next read of
        ''' TransportServiceList to query again.
        ''' </summary>
        Public Property _TransportServiceList As List(Of Integer) = Nothing
        ''' <summary>
        ''' Dodací služby ktere jsou povoleny pro dané zarizeni
        ''' </summary>
        Public ReadOnly Property TransportServiceList As List(Of Integer)
            Get
                If _TransportServiceList Is Nothing Then
                    ' The list is fetched for the ID at the time of the first read, so a later
                    ' change of ID is not reflected until the cache is reset.
                    _TransportServiceList = RoutePlanner.GetTransportIDsForDevice(Me.ID)
                End If
                Return _TransportServiceList
            End Get
        End Property

        ''' <summary>
        ''' Keyed by recipient ID; ChangePriorityOfRecipient and the selection methods look
        ''' recipients up by this key.
        ''' </summary>
        Public Property RecipientList As SortedList(Of Integer, Recipient) = New SortedList(Of Integer, Recipient)

        ''' <summary>
        ''' Zariseni ma vsechny require items pro optimalizaci?
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                ' Needs a positive ID and VehicleID and a valid model. Because plain And evaluates
                ' both sides, reading this property always triggers the lazy model load, even when
                ' the ID checks already fail.
                Return ID > 0 And VehicleID > 0 And OptimalizationModel IsNot Nothing AndAlso OptimalizationModel.IsValid
            End Get
        End Property

        ''' <summary>
        ''' Sets the priority on the recipient and also on the Recipient object referenced by each
        ''' of its required items, so both are updated whether or not they are the same instance. An
        ''' unknown RecipientID does nothing.
        ''' </summary>
        Sub ChangePriorityOfRecipient(RecipientID As Integer, Priority As Priorita)
            Try
                If RecipientList.ContainsKey(RecipientID) Then
                    RecipientList(RecipientID).Priority = Priority
                    For Each _DocType As DocType In RecipientList(RecipientID).RequiredItemList.Keys
                        For Each _RequiredItem As RequiredItem In RecipientList(RecipientID).RequiredItemList(_DocType).Values
                            _RequiredItem.Recipient.Priority = Priority
                        Next
                    Next
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Clears IsSelected on every required item of every recipient and document type.
        ''' </summary>
        Sub DeselectAllRequiredItems()
            For Each _Recipient As Recipient In RecipientList.Values
                For Each _SortedListOfRequiredItem As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                    For Each _RequiredItem As RequiredItem In _SortedListOfRequiredItem.Values
                        _RequiredItem.IsSelected = False
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Marks every required item as selected. It walks the same three levels by key, converting
        ''' each DocType key to Integer and casting it back to DocType for indexing.
        ''' </summary>
        Sub SelectAllRequiredItems()
            For Each _ReceptionID As Integer In RecipientList.Keys
                For Each _DocTypeID As Integer In RecipientList(_ReceptionID).RequiredItemList.Keys
                    For Each RequestItemID As Integer In RecipientList(_ReceptionID).RequiredItemList(CType(_DocTypeID, DocType)).Keys
                        RecipientList(_ReceptionID).RequiredItemList(CType(_DocTypeID, DocType))(RequestItemID).IsSelected = True
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Pocet dotceny na novace
        ''' </summary>
        Public Function CountSelectedRequiredItemList(OnlySelected As Boolean) As Integer
            ' With OnlySelected False this counts all required items; with True it counts only
            ' those with IsSelected set. If an exception is logged, the function falls through and
            ' returns 0.
            Try
                Dim _Result As Integer = 0
                For Each _Recipient As Recipient In RecipientList.Values
                    For Each _SortedListByDocType As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                        For Each RequiredItem As RequiredItem In _SortedListByDocType.Values
                            If OnlySelected Then
                                If RequiredItem.IsSelected Then _Result = _Result + 1
                            Else
                                _Result = _Result + 1
                            End If
                        Next
                    Next
                Next
                Return _Result
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Function

        ''' <summary>
        ''' Odstranneni zaznameu
        ''' </summary>
        Public Shared Function Delete(DeviceID As Integer) As Boolean
            ' Returns False without deleting anything when GetSchedulledTaskList finds any task
            ' set that references this device; otherwise it removes the device row and then its
            ' route rows.
            Using _SQLCommand As SQLCommand = New SQLCommand
                Try
                    ' GetSchedulledTaskList rethrows its errors, and they are caught below, so a
                    ' failed lookup also makes Delete return False.
                    Dim _TaskList As SortedList(Of Integer, String) = Device.GetSchedulledTaskList(DeviceID)
                    If _TaskList.Count > 0 Then Return False


                    Table.DeleteRow("DOPRAVA_Zarizeni", DeviceID)

                    _SQLCommand.CommandText = "DELETE FROM DOPRAVA_Zarizeni_Trasy WHERE  IDZarizeni=" & DeviceID
                    _SQLCommand.ExecuteNonQuery()

                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Finds tasks whose XMLConfig text contains IDZarizeniSelected="&lt;DeviceID&gt;", e.g.
        ''' IDZarizeniSelected="7" for device 7. It returns their parent task sets (joined through
        ''' ID_Sada) keyed by set ID, with the trimmed set description.
        ''' </summary>
        Shared Function GetSchedulledTaskList(DeviceID As Integer) As SortedList(Of Integer, String)
            Using _SQLCommand As SQLCommand = New SQLCommand
                Dim _SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                Try
                    'SELECT DECLARATION
                    Dim _Result As SortedList(Of Integer, String) = New SortedList(Of Integer, String)
                    ' The doubled quotes inside the Visual Basic string literal produce a single
                    ' quote character, so the LIKE pattern matches the attribute value exactly as
                    ' it is written in the XML.
                    _SQLCommand.CommandText = " 
	SELECT		TaskSet.ID, 
				TaskSet.Popis 
	FROM		GLOBAL_Tasks	Task		with (nolock) 
	LEFT JOIN	GLOBAL_Tasks	TaskSet		with (nolock)	ON	TaskSet.ID = Task.ID_Sada 
	WHERE		Task.XMLConfig like '%IDZarizeniSelected=""" & DeviceID & """%' "

                    _SQLReader = _SQLCommand.ExecuteReader
                    'READ
                    While _SQLReader.Read
                        ' Several tasks can belong to the same set, so only the first row for each
                        ' set ID is kept.
                        If Not _Result.ContainsKey(_SQLReader("ID").ToString.ToInt32(-1)) Then
                            _Result.Add(_SQLReader("ID").ToString.ToInt32(-1), _SQLReader("Popis").ToString.Trim)
                        End If
                    End While
                    Return _Result
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Unlike the other methods, this one logs and then rethrows, so callers such
                    ' as Delete see the failure.
                    Throw ex
                End Try
            End Using
        End Function

        ''' <summary>
        ''' vrati requiredItems ktere jsou vybrány pro generovani.
        ''' </summary>
        Public Iterator Function GetSelectedRequiredItemList(Optional ByVal Priority As Priorita? = Nothing) As IEnumerable(Of RequiredItem)
            ' Because this is an iterator, nothing runs until the result is enumerated. Without a
            ' priority it yields every selected item; with one, it yields only the selected items
            ' of recipients whose Priority equals it. An exception during enumeration is logged
            ' and ends the sequence early.
            Try
                If Priority Is Nothing Then
                    For Each _Recipient As Recipient In RecipientList.Values
                        For Each _SortedList As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                            For Each RequiredItem As RequiredItem In _SortedList.Values
                                If RequiredItem.IsSelected Then Yield RequiredItem
                            Next
                        Next
                    Next
                Else
                    For Each _Recipient As Recipient In RecipientList.Values
                        ' Both priorities are compared as integers. Filtering happens per
                        ' recipient, so an item's own Recipient.Priority is not consulted here.
                        Dim _Priority As Integer = _Recipient.Priority
                        Dim _RequestedPriority As Integer? = Priority
                        If _Priority = _RequestedPriority Then
                            For Each _SortedList As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                                For Each RequiredItem As RequiredItem In _SortedList.Values
                                    If RequiredItem.IsSelected Then Yield RequiredItem
                                Next
                            Next
                        End If
                    Next
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Function

        ''' <summary>
        ''' Yields the IDs of selected items and is evaluated lazily, like
        ''' GetSelectedRequiredItemList. An exception is logged and ends the sequence early.
        ''' </summary>
        Public Iterator Function GetSelectedRequiredItemIDList(Optional ByVal DocType As DocType? = Nothing) As IEnumerable(Of Integer)
            Try
                If DocType Is Nothing Then
                    For Each _Recipient As Recipient In RecipientList.Values
                        For Each _SortedList As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                            For Each RequiredItem As RequiredItem In _SortedList.Values
                                If RequiredItem.IsSelected Then Yield RequiredItem.ID
                            Next
                        Next
                    Next
                Else
                    For Each _Recipient As Recipient In RecipientList.Values
                        For Each _SortedList As SortedList(Of Integer, RequiredItem) In _Recipient.RequiredItemList.Values
                            For Each RequiredItem As RequiredItem In _SortedList.Values
                                ' The filter uses each item's own DocType property rather than the
                                ' DocType key of the group it sits in, so every group is scanned
                                ' when a DocType is given.
                                Dim _DocTypeID As Integer = RequiredItem.DocType
                                Dim _RequestedDocType As Integer? = DocType
                                If _DocTypeID = _RequestedDocType Then
                                    If RequiredItem.IsSelected Then Yield RequiredItem.ID
                                End If
                            Next
                        Next
                    Next
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Function

    End Class
End Namespace
