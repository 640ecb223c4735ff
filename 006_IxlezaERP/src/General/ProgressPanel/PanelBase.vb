' A panel owns a list of tiles and turns system beacon events into calls to derived-class
' handlers, one at a time. Each event is checked against maps the subclass fills and queued once
' per pending ID, then dispatched by InternalDelegate, global events before private ones. An event
' mapped to True blocks further dispatch until the subclass calls AsyncEventEnded, and one mapped
' to False releases the dispatcher as soon as its handler returns. ReInit rebuilds tiles and
' reloads data, and cell and item updates fan out to every tile.
Imports System.Reflection
Imports Ixleza.ERP.Errors

Namespace General.ProgressPanel
Public MustInherit Class PanelBase
    Implements IDisposable

#Region "Properties"

    ''' <summary>
    ''' A key marks an event as handled. Its value True means the handler finishes later and must
    ''' call AsyncEventEnded, and False means it is done on return. Events without a key are
    ''' ignored.
    ''' </summary>
    Protected Property GlobalEventIDsToProcessAsyncOrNot As New SortedList(Of Beacon.Events, Boolean)
    Protected Property PrivateEventIDsToProcessAsyncOrNot As New SortedList(Of Beacon.EventsPrivate, Boolean)
    Private PrivateEventQueue As New Queue(Of Beacon.EventsPrivate)
    Private GlobalEventQueue As New Queue(Of Beacon.Events)
    Private WithEvents SystemEvents As New Beacon.FormPrivateEventsHandler(True)
    ''' <summary>
    ''' Set while a handler is in progress, so no second handler starts until it is cleared.
    ''' </summary>
    Private IsRunningDelegate As Boolean = False
    Public MustOverride Sub InitEventIDsToProcessAsyncOrNot()

    Private Sub eh_NewPrivateEvent(IDEvent As Beacon.EventsPrivate, EventText As String) Handles SystemEvents.PrivateEventHandled

        'Verify if the control is not being disposed
        If Me.disposedValue Then Return

        If Not PrivateEventIDsToProcessAsyncOrNot.ContainsKey(IDEvent) Then Return
        ' An ID already waiting is not queued again. Three identical events arriving during a
        ' running handler produce one later call.
        If Not PrivateEventQueue.Contains(IDEvent) Then PrivateEventQueue.Enqueue(IDEvent)
        InternalDelegate()

    End Sub

    Public MustOverride Sub PrivateDelegate(IDEvent As Beacon.EventsPrivate)

    Private Sub eh_NewGlobalEvent(IDEvent As Beacon.Events, ReceiveType As Beacon.EventReceiveType) Handles SystemEvents.GlobalEventHandled

        'Verify if the control is not being disposed
        If Me.disposedValue Then Return

        If Not GlobalEventIDsToProcessAsyncOrNot.ContainsKey(IDEvent) Then Return
        If Not GlobalEventQueue.Contains(IDEvent) Then GlobalEventQueue.Enqueue(IDEvent)
        InternalDelegate()

    End Sub

    Public MustOverride Sub GlobalDelegate(IDEvent As Beacon.Events)

    ''' <summary>
    ''' Private events are dispatched only when the global queue is empty. Each synchronous event
    ''' recurses to drain the next one, so stack depth grows with queue length.
    ''' </summary>
    Private Sub InternalDelegate()
        If IsRunningDelegate Then Return
        If GlobalEventQueue.Count > 0 Then
            IsRunningDelegate = True
            Dim IDEvent = GlobalEventQueue.Dequeue
            GlobalDelegate(IDEvent)
            ' Example: with global queue G1 (False) and G2 (True) and private event P1, G1 runs,
            ' then G2 runs and dispatch stops. P1 runs only after AsyncEventEnded.
            If Not GlobalEventIDsToProcessAsyncOrNot(IDEvent) Then
                IsRunningDelegate = False
                InternalDelegate()
            End If
        Else
            If PrivateEventQueue.Count > 0 Then
                IsRunningDelegate = True
                Dim IDEvent = PrivateEventQueue.Dequeue
                PrivateDelegate(IDEvent)
                If Not PrivateEventIDsToProcessAsyncOrNot(IDEvent) Then
                    IsRunningDelegate = False
                    InternalDelegate()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each True-mapped handler must call this exactly once when done. Without the call, every
    ''' queued event waits indefinitely.
    ''' </summary>
    Public Sub AsyncEventEnded()

        'Verify if the control is not being disposed
        If Me.disposedValue Then Return

        IsRunningDelegate = False
        InternalDelegate()

    End Sub

    Public Event PanelUpdated()
    Public Event DataUpdated()

    Public Property Configuration As New PanelConfiguration
    Public Tiles As New List(Of TileBase)

    Public MustOverride Sub DefineTiles()

#End Region

#Region "Constructors"

    Public Sub New()

        ' The base constructor runs before derived field initializers, so the override must not
        ' rely on derived fields. The base maps already exist at this point.
        InitEventIDsToProcessAsyncOrNot()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Old tiles are disposed first, the subclass then defines new ones, and data loads last so it
    ''' reaches the new tiles.
    ''' </summary>
    Public Sub ReInit()

        Clear()
        DefineTiles()
        LoadData()

    End Sub

    Public MustOverride Sub LoadData()

    Protected Sub RaiseEventPanelUpdated()

        RaiseEvent PanelUpdated()

    End Sub

    Protected Sub RaiseEventDataUpdated()

        RaiseEvent DataUpdated()

    End Sub

    ''' <summary>
    ''' The same cell instance is handed to every tile.
    ''' </summary>
    Public Sub AddCell(Cell As CellBase)


        For Each Tile In Tiles
            Tile.AddCell(Cell)
        Next

    End Sub

    Public Sub Clear()

        For Each Tile In Tiles
            Tile.Dispose()
        Next
        Tiles.Clear()

    End Sub

    ''' <summary>
    ''' An exception in one tile is logged and stops the remaining tiles from updating.
    ''' </summary>
    Public Sub UpdateItems(Items As List(Of CellItemBase))

        Try

            For Each Tile In Tiles
                Tile.UpdateItems(Items)
            Next

        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Pour détecter les appels redondants

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Handlers are detached before the queues and maps are set to Nothing, so no event
            ' reaches them during teardown.
            RemoveHandler SystemEvents.PrivateEventHandled, AddressOf eh_NewPrivateEvent
            RemoveHandler SystemEvents.GlobalEventHandled, AddressOf eh_NewGlobalEvent
            If GlobalEventIDsToProcessAsyncOrNot IsNot Nothing Then
                GlobalEventIDsToProcessAsyncOrNot.Clear()
                GlobalEventIDsToProcessAsyncOrNot = Nothing
            End If

            If PrivateEventIDsToProcessAsyncOrNot IsNot Nothing Then
                PrivateEventIDsToProcessAsyncOrNot.Clear()
                PrivateEventIDsToProcessAsyncOrNot = Nothing
            End If

            If PrivateEventQueue IsNot Nothing Then
                PrivateEventQueue.Clear()
                PrivateEventQueue = Nothing
            End If

            If GlobalEventQueue IsNot Nothing Then
                GlobalEventQueue.Clear()
                GlobalEventQueue = Nothing
            End If

            SystemEvents.Dispose()

            ' Disposes and removes every tile.
            Clear()

            Me.disposedValue = True
        End If
    End Sub

    ' Ce code a été ajouté par Visual Basic pour permettre un appel correct de la méthode Dispose.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ne modifiez pas ce code. Insérez le code de nettoyage ci-dessus, dans la méthode Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Grid layout in pixels: a MainPadding margin around the grid and fixed gaps between columns and
''' rows.
''' </summary>
Public Class PanelConfiguration

#Region "Properties"

    Private MainPadding As Integer = 16
    Private ColumnSpaceSize As Integer = 8
    Private RowSpaceSize As Integer = 8

    Private NumberOfColumns As Integer = 1
    Private NumberOfRows As Integer = 2

#End Region

#Region "Init"

    Public Sub Init(NumberOfColumns As Integer, NumberOfRows As Integer)

        Me.NumberOfColumns = NumberOfColumns
        Me.NumberOfRows = NumberOfRows

    End Sub

#End Region

    Private ReadOnly Property Tile1x1Width(ParentCtlWidth As Integer) As Integer
        Get

            ' The Double result is converted to Integer. For example, width 1000 with 3 columns
            ' gives (1000 - 32 - 16) / 3 = 317.33, which becomes 317.
            Return (ParentCtlWidth - 2 * MainPadding - (NumberOfColumns - 1) * ColumnSpaceSize) / NumberOfColumns

        End Get
    End Property

    Public ReadOnly Property Tile1x1Height(ParentCtlHeight As Integer) As Integer
        Get

            Return (ParentCtlHeight - 2 * MainPadding - (NumberOfRows - 1) * RowSpaceSize) / NumberOfRows

        End Get
    End Property

    Public ReadOnly Property TileWidth(ParentCtlWidth As Integer, TileXSize As Integer) As Integer
        Get

            ' A tile spanning 2 columns at that width is 2 * 317 + 8 = 642.
            Return TileXSize * Tile1x1Width(ParentCtlWidth) + (TileXSize - 1) * ColumnSpaceSize

        End Get
    End Property

    Public ReadOnly Property TileHeight(ParentCtlHeight As Integer, TileYSize As Integer) As Integer
        Get

            Return TileYSize * Tile1x1Height(ParentCtlHeight) + (TileYSize - 1) * ColumnSpaceSize

        End Get
    End Property

    Public ReadOnly Property TileLeft(ParentCtlWidth As Integer, ColumnIndex As Integer) As Integer
        Get

            ' ColumnIndex is zero-based. Column 2 at width 1000 with 3 columns starts at 16 + 2 *
            ' (317 + 8) = 666.
            Return MainPadding + ColumnIndex * (Tile1x1Width(ParentCtlWidth) + ColumnSpaceSize)

        End Get
    End Property

    Public ReadOnly Property TileTop(ParentCtlHeight As Integer, RowIndex As Integer) As Integer
        Get

            ' With the default 2 rows and height 600, the unit height is (600 - 32 - 8) / 2 = 280,
            ' so row 1 starts at 16 + 288 = 304.
            Return MainPadding + RowIndex * (Tile1x1Height(ParentCtlHeight) + RowSpaceSize)

        End Get
    End Property

End Class

End Namespace
