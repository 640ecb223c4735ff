' Relays events from the shared private and global event watchers in Service to a form, raising
' each only while EventsEnabled is true. Global "event handled" notifications are either raised at
' once or, in latency-buffer mode, collected and replayed in batches. A BackgroundWorker wakes
' every Latency seconds and triggers a flush through ReportProgress. Disposing stops that loop and
' detaches both watchers.
Namespace Beacon
Public Class FormPrivateEventsHandler
    Implements IDisposable

    ''' <summary>
    ''' Every relay checks this flag when the event arrives, so in buffered mode events that arrive
    ''' while it is false are dropped rather than buffered.
    ''' </summary>
    Public Property EventsEnabled As Boolean = False
    ''' <summary>
    ''' Assigning these WithEvents fields attaches the Handles methods below, and setting them to
    ''' Nothing detaches them.
    ''' </summary>
    Private WithEvents PrivateHandler As Service.EventsWatcherPrivate = Nothing
    Private WithEvents PublicHandler As Service.EventsWatcherGlobal = Nothing

    Private _Mode As EventHandlerMode = EventHandlerMode.Immediate
    Public ReadOnly Property Mode As EventHandlerMode
        Get
            Return _Mode
        End Get
    End Property
    ''' <summary>
    ''' Measured in seconds and multiplied by 1000 for Thread.Sleep, so the default of 30 gives a
    ''' 30000 ms flush interval; it is only read in buffered mode.
    ''' </summary>
    Private _Latency As Integer = 30
    Public ReadOnly Property Latency As Integer
        Get
            Return _Latency
        End Get
    End Property

    Private WithEvents BGLatencyBuffer As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Immediate mode never starts the background worker, so the latency buffer stays empty.
    ''' </summary>
    Public Sub New(EventsEnabled As Boolean)
        _Mode = EventHandlerMode.Immediate
        PrivateHandler = Service.EventsPrivate
        PublicHandler = Service.EventsGlobal
        Me.EventsEnabled = EventsEnabled
    End Sub

    ''' <summary>
    ''' The worker starts before the watchers are attached, so the first flush check comes at least
    ''' Latency seconds after construction.
    ''' </summary>
    Public Sub New(EventsEnabled As Boolean, Latency As Integer)
        _Mode = EventHandlerMode.LatencyBuffer
        _Latency = Latency
        BGLatencyBuffer.WorkerReportsProgress = True
        BGLatencyBuffer.WorkerSupportsCancellation = True
        BGLatencyBuffer.RunWorkerAsync()
        PrivateHandler = Service.EventsPrivate
        PublicHandler = Service.EventsGlobal
        Me.EventsEnabled = EventsEnabled
    End Sub


    Public Event PrivateEventHandled(ByVal IDEvent As EventsPrivate, ByVal EventText As String)

    Public Event PrivateSettingChanged()


    Private Sub PrivateHandler_NewGlobalSettingChangeEvent() Handles PrivateHandler.NewGlobalSettingChangeEvent
        If EventsEnabled Then
            RaiseEvent PrivateSettingChanged()
        End If
    End Sub

    Private Sub PrivateHandler_NewPrivateEvent(IDEvent As EventsPrivate, EventText As String) Handles PrivateHandler.NewPrivateEvent
        If EventsEnabled Then
            RaiseEvent PrivateEventHandled(IDEvent, EventText)
        End If
    End Sub

    Public Event GlobalEventHandled(ByVal IDEvent As Events, ByVal ReceiveType As EventReceiveType)
    ' Ocurre cuando se dispara un evento global manejado por la aplicación.

    Public Event GlobalStartHandling()
    ' Ocurre cuando se inicia el gestor de eventos globales.

    Public Event GlobalStopHandling()
    ' Ocurre cuando se detiene el gestor de eventos globales.

    Public Event GlobalStateChanged(ByVal State As SyseventsHandlerState)

    Friend Sub GenerateEvent_GlobalEventHandled(IDEvent As Integer, ReceiveType As EventReceiveType) Handles PublicHandler.eEventHandled
        If EventsEnabled Then
            Select Case Mode
                Case EventHandlerMode.Immediate
                    RaiseEvent GlobalEventHandled(CType(IDEvent, Events), ReceiveType)
                Case EventHandlerMode.LatencyBuffer
                    'add
                    If Not LatencyBuffer.ContainsKey(IDEvent) Then LatencyBuffer.Add(IDEvent, ReceiveType)
            End Select
        End If

    End Sub

    Friend Sub GenerateEvent_GlobalStartHandling() Handles PublicHandler.eStartHandling
        If EventsEnabled Then RaiseEvent GlobalStartHandling()
    End Sub

    Friend Sub GenerateEvent_GlobalStopHandling() Handles PublicHandler.eStopHandling
        If EventsEnabled Then RaiseEvent GlobalStopHandling()
    End Sub

    Friend Sub GenerateEvent_GlobalStateChanged(State As SyseventsHandlerState) Handles PublicHandler.eStateChanged
        If EventsEnabled Then RaiseEvent GlobalStateChanged(State)
    End Sub

    ''' <summary>
    ''' Because the list is sorted, buffered events are replayed in ascending ID order, not in
    ''' arrival order.
    ''' </summary>
    Private LatencyBuffer As New Generic.SortedList(Of Integer, EventReceiveType)
    Private IsLatencyBufferRaisingEvents As Boolean = False
    Private Sub BGLatencyBuffer_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGLatencyBuffer.DoWork
        ' The dispose flag is checked only after each sleep, so the worker can stay alive for up
        ' to Latency seconds after Dispose.
        While disposedValue = False
            Threading.Thread.Sleep(Latency * 1000)
            ' Skipping the report while a flush is still running stops further flushes from being
            ' queued behind it.
            If (LatencyBuffer.Count > 0) And (IsLatencyBufferRaisingEvents = False) Then
                Try
                    ' Errors from ReportProgress are swallowed, so the loop keeps running.
                    BGLatencyBuffer.ReportProgress(0)
                Catch
                End Try
            End If
        End While
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises ProgressChanged through the synchronization context captured by
    ''' RunWorkerAsync, which puts the replay on the form's thread when the object is built there.
    ''' </summary>
    Private Sub BGLatencyBuffer_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGLatencyBuffer.ProgressChanged
        IsLatencyBufferRaisingEvents = True
        Try
            For Each EventC As Integer In LatencyBuffer.Keys
                RaiseEvent GlobalEventHandled(CType(EventC, Events), LatencyBuffer(EventC))
            Next
            ' Clear is skipped if a handler throws, so in that case every buffered entry,
            ' including those already raised, is raised again on the next flush.
            LatencyBuffer.Clear()
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            IsLatencyBufferRaisingEvents = False
        End Try
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' Para detectar llamadas redundantes

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            ' Setting the handler fields to Nothing unhooks this object from the shared watchers,
            ' so events stop reaching it after disposal.
            BGLatencyBuffer.Dispose()
            PrivateHandler = Nothing
            PublicHandler = Nothing
            Me.disposedValue = True
        End If
    End Sub

    ' Visual Basic agrega este código para implementar correctamente el modelo descartable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en Dispose(ByVal disposing As Boolean).

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
