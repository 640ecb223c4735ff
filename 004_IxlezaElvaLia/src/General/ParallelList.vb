' Runs a batch of named background actions, collects their results in a concurrent dictionary and
' measures how long they took. A subclass implements ProcessInternal, which starts work with
' AddAction and waits for it with RunActions. Process wraps that call, optionally clears earlier
' results and records the total wall-clock time. Each task gets its own polling thread, which
' reports the task's duration back to the owner, and the owner stores it in
' ParallelListProcessingTimes under a new GUID key. That collection offers the three slowest
' entries and the average, while the owner compares summed task time against elapsed time.
Imports System.Threading.Tasks
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Collections.Concurrent

Namespace General
    Public MustInherit Class ParallelList(Of TKey, TValue)
        Inherits ConcurrentDictionary(Of TKey, TValue)
        Implements IDisposable
        Protected Sub New()
            Actions = New List(Of NxTask)
        End Sub
        ''' <summary>
        ''' Stays DateTime.MinValue until Process runs for the first time.
        ''' </summary>
        Dim iStartTime As DateTime = Nothing
        Protected MustOverride Sub ProcessInternal()
        Public Sub Process()
            Me.Process(True)
        End Sub
        Public ReadOnly Property StartTime As DateTime
            Get
                Return iStartTime
            End Get
        End Property
        ''' <summary>
        ''' Timings from the previous run are always discarded here, while stored results are kept
        ''' only when Clear is False.
        ''' </summary>
        Public Sub Process(Clear As Boolean)
            iStartTime = DateTime.Now
            If Clear Then Me.Clear()
            ProcessingTimes.Clear()
            ProcessInternal()
            ' Elapsed wall-clock time of the whole ProcessInternal call, with overlapping tasks
            ' counted once.
            iProcessingTime_Parallel = New TimeSpan(DateTime.Now.Ticks - iStartTime.Ticks)
        End Sub
        ''' <summary>
        ''' Keys and Values are re-exposed only to hide them from property browsers through
        ''' Browsable(False).
        ''' </summary>
        <Browsable(False)>
        Public Overloads ReadOnly Property Keys As ICollection(Of TKey)
            Get
                Return MyBase.Keys
            End Get
        End Property

        <Browsable(False)>
        Public Overloads ReadOnly Property Values As ICollection(Of TValue)
            Get
                Return MyBase.Values
            End Get
        End Property
        Dim iProcessingTime_Parallel As TimeSpan
        <DisplayName("Processing time (parallel)")>
        Public ReadOnly Property ProcessingTimeParallel As TimeSpan
            Get
                Return iProcessingTime_Parallel
            End Get
        End Property

        <DisplayName("Processing time (serialized)")>
        Public ReadOnly Property ProcessingTimeSerial As TimeSpan
            Get
                ' Sums every recorded duration, including those added through the public
                ' AddProcessingTime, as if they had run one after another.
                Dim sum As Double = 0
                For Each itm In ProcessingTimes.Values
                    sum += itm.Duration.Ticks
                Next
                Return New TimeSpan(CLng(sum))
            End Get
        End Property

        <DisplayName("Processing times")>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public ReadOnly Property ProcessingTimes As New ParallelListProcessingTimes

        <DisplayName("Processing time (comparation)")>
        Public ReadOnly Property ProcessingTimeSavings As String
            Get
                ' Reports parallel time as a percentage of serial time; for example, 400 ms serial
                ' and 100 ms parallel give "25.00% (from serial processing)". When no time is
                ' recorded, the division is avoided.
                If Me.ProcessingTimeSerial.TotalMilliseconds > 0 Then
                    Return (100 / Me.ProcessingTimeSerial.TotalMilliseconds * Me.ProcessingTimeParallel.TotalMilliseconds).ToString("#0.00") & "% (from serial processing)"
                Else
                    Return "(no info)"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Items and IDs return new lists built from the current contents, so later changes to the
        ''' dictionary do not alter them.
        ''' </summary>
        Public ReadOnly Property Items As List(Of TValue)
            Get
                Return Values.ToList
            End Get
        End Property

        Public ReadOnly Property IDs As List(Of TKey)
            Get
                Return Keys.ToList
            End Get
        End Property

        Private Actions As List(Of NxTask)
        Public ReadOnly Property ActionCount As Integer
            Get
                Return Actions.Count
            End Get
        End Property
        ''' <summary>
        ''' The task starts as soon as it is added, so work begins before RunActions is called.
        ''' </summary>
        Protected Sub AddAction(a As Action, Name As String)
            Dim t As New NxTask(a, Me, Name)
            Actions.Add(t)
            t.Start()
        End Sub
        ''' <summary>
        ''' The subclass calls this after its AddAction calls; it returns only when every started
        ''' task has ended.
        ''' </summary>
        Protected Sub RunActions()
            ' WaitAll throws an AggregateException if any task faulted; the tasks are still
            ' disposed and the list emptied before it propagates.
            Try
                Task.WaitAll(Actions.ToArray)
            Finally
                For Each t In Actions
                    t.Dispose()
                Next
                Actions.Clear()
            End Try
        End Sub
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Private Class NxTask
            Inherits Task
            Private Owner As ParallelList(Of TKey, TValue)
            Public ReadOnly Property Name As String = ""
            Public Sub New(action As Action, Owner As ParallelList(Of TKey, TValue), Name As String)
                MyBase.New(action)
                Me.Owner = Owner
                _Name = Name
            End Sub
            Public Overloads Sub Start()
                MyBase.Start()
                ' A separate thread for each task watches for completion, because Task.Start on
                ' its own records no timing.
                With New Threading.Thread(AddressOf Timer)
                    .Start()
                End With
            End Sub

            Private Sub Timer()
                ' The span is measured on the watching thread, from when that thread starts until
                ' it sees IsCompleted, with polling granularity of about 1 ms.
                Dim iStart As Long = DateTime.Now.Ticks
                Do While Not Me.IsCompleted
                    Threading.Thread.Sleep(1)
                Loop
                ' This reports once the task has ended, whether it completed, faulted or was
                ' cancelled.
                Owner.TaskFinished(Me, New TimeSpan(DateTime.Now.Ticks - iStart))
                ' The owner reference is released after its single report.
                Owner = Nothing
            End Sub
        End Class
        ''' <summary>
        ''' Timings from tasks are marked Parallel, unlike those added through the public
        ''' AddProcessingTime.
        ''' </summary>
        Private Sub TaskFinished(ByVal t As NxTask, ByVal Duration As TimeSpan)
            AddProcessingTime(Duration, t.Name, True)
        End Sub

        Public Sub AddProcessingTime(ByVal Duration As TimeSpan, ByVal Name As String)
            AddProcessingTime(Duration, Name, False)
        End Sub

        Private Sub AddProcessingTime(ByVal Duration As TimeSpan, ByVal Name As String, Parallel As Boolean)
            ' Zero or negative durations are not stored. Each stored entry gets a new GUID key, so
            ' entries with the same name do not overwrite each other.
            If Duration.Ticks > 0 Then ProcessingTimes.TryAdd(Guid.NewGuid.ToString, New ParallelListProcessingTime(Duration, Name, Parallel))
        End Sub

        ''' <summary>
        ''' Managed cleanup empties the results and timings, and the disposed flag makes repeated
        ''' calls do nothing.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Me.Clear()
                    Me.ProcessingTimes.Clear()
                End If
                Me.disposedValue = True
            End If
        End Sub


#Region " IDisposable Support "
        Private disposedValue As Boolean
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' Timing entries keyed by GUID strings; ToString shows only the count in a property browser,
    ''' for example "[Total: 3 tasks] ".
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ParallelListProcessingTimes
        Inherits ConcurrentDictionary(Of String, ParallelListProcessingTime)
        Public Sub New()
        End Sub
        Public Overrides Function ToString() As String
            Return "[Total: " & CStr(Me.Count) & " tasks] "
        End Function
        ''' <summary>
        ''' Returns the entry with the longest duration. On ties the first one enumerated wins, and
        ''' Nothing is returned when the collection is empty.
        ''' </summary>
        <DisplayName("1. most expensive action")>
        Public ReadOnly Property _1stMostExpensiveAction As ParallelListProcessingTime
            Get
                Dim act As ParallelListProcessingTime = Nothing
                For Each t In Values
                    If act Is Nothing Then
                        act = t
                    Else
                        If t.Duration > act.Duration Then act = t
                    End If
                Next
                Return act
            End Get
        End Property
        ''' <summary>
        ''' Picks the longest duration strictly shorter than the first, so an entry tying the
        ''' maximum is skipped: durations 5, 5 and 3 give 3 here. Returns Nothing when no shorter
        ''' entry exists.
        ''' </summary>
        <DisplayName("2. most expensive action")>
        Public ReadOnly Property _2ndMostExpensiveAction As ParallelListProcessingTime
            Get
                If _1stMostExpensiveAction Is Nothing Then
                    Return Nothing
                Else
                    Dim act As ParallelListProcessingTime = Nothing
                    For Each t In Values
                        If act Is Nothing Then
                            If t.Duration < _1stMostExpensiveAction.Duration Then
                                act = t
                            End If
                        Else
                            If t.Duration > act.Duration And t.Duration < _1stMostExpensiveAction.Duration Then
                                act = t
                            End If
                        End If
                    Next
                    Return act
                End If


            End Get
        End Property
        ''' <summary>
        ''' Applies the same rule one rank lower, taking the longest duration strictly shorter than
        ''' the second. The first and second are recomputed on every access, including inside the
        ''' loop.
        ''' </summary>
        <DisplayName("3. most expensive action")>
        Public ReadOnly Property _3thMostExpensiveAction As ParallelListProcessingTime
            Get
                If _2ndMostExpensiveAction Is Nothing Then
                    Return Nothing
                Else
                    Dim act As ParallelListProcessingTime = Nothing
                    For Each t In Values
                        If act Is Nothing Then
                            If t.Duration < _2ndMostExpensiveAction.Duration Then
                                act = t
                            End If
                        Else
                            If t.Duration > act.Duration And t.Duration < _2ndMostExpensiveAction.Duration Then
                                act = t
                            End If
                        End If
                    Next
                    Return act
                End If
            End Get
        End Property
        ''' <summary>
        ''' Divides the total ticks by the count in floating point and rounds; for example, 10, 20
        ''' and 31 ticks give 20. An empty collection gives TimeSpan.Zero, since Nothing is the
        ''' default for TimeSpan.
        ''' </summary>
        Public ReadOnly Property ActionAverage As TimeSpan
            Get
                If Me.Count > 0 Then
                    Dim totalTicks As Long = 0
                    For Each t In Me.Values
                        totalTicks += t.Duration.Ticks
                    Next
                    Return New TimeSpan(CLng(totalTicks / Me.Count))
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Count, IsEmpty, Keys and Values are re-exposed only to hide them from property browsers.
        ''' </summary>
        <Browsable(False)>
        Public Overloads ReadOnly Property Count As Integer
            Get
                Return MyBase.Count
            End Get
        End Property

        <Browsable(False)>
        Public Overloads ReadOnly Property IsEmpty As Boolean
            Get
                Return MyBase.IsEmpty
            End Get
        End Property

        <Browsable(False)>
        Public Overloads ReadOnly Property Keys As ICollection(Of String)
            Get
                Return MyBase.Keys
            End Get
        End Property

        <Browsable(False)>
        Public Overloads ReadOnly Property Values As ICollection(Of ParallelListProcessingTime)
            Get
                Return MyBase.Values
            End Get
        End Property

        ''' <summary>
        ''' Returns the entries as a new List built at the time of the call.
        ''' </summary>
        Public ReadOnly Property Other As List(Of ParallelListProcessingTime)
            Get
                Return MyBase.Values.ToList
            End Get
        End Property

    End Class

End Namespace
