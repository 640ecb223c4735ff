Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Processing.Scheduller

' TaskHost.Run hands the task to its process, the way every scheduled TaskHost runs.
Public Class SchedulerTests

    ''' <summary>
    ''' Counts the calls to Process, so a test can see that its work ran.
    ''' </summary>
    Private Class CountingProcess : Inherits ProcessAsyncEx
        Public Runs As Integer
        Public Sub New()
            MyBase.New(False, "count", False, PerformanceImpact.low)
        End Sub
        Protected Overrides Sub Process()
            Runs += 1
        End Sub
    End Class

    ''' <summary>
    ''' Hands out the same CountingProcess from GetProcess, so the test reads Runs on the instance
    ''' that Run used.
    ''' </summary>
    Private Class CountingTask : Inherits TaskHost
        Public ReadOnly P As New CountingProcess
        Public Sub New()
            MyBase.New(99, "count")
        End Sub
        Protected Overrides Function GetProcess() As ProcessAsyncEx
            Return P
        End Function
        Public Overrides ReadOnly Property Config As TaskInfoConfiguration
            Get
                Return Nothing
            End Get
        End Property
        Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
            Get
                Return LicenceLevels._independent
            End Get
        End Property
    End Class

    <Fact>
    Public Sub RunReachesTheTasksProcess()
        Dim t As New CountingTask
        ' Nullable so that, if OnFinish is never raised, Assert.False fails on Nothing instead of
        ' passing.
        Dim finished As Boolean? = Nothing
        AddHandler t.OnFinish, Sub(c) finished = c
        ' Run completes the work before it returns: the asserts follow with no wait.
        t.Run()
        Assert.Equal(1, t.P.Runs)
        ' OnFinish passes False after a normal run; the failing process below gets True.
        Assert.False(finished)
    End Sub

    Private Class FailingProcess : Inherits ProcessAsyncEx
        Public Sub New()
            MyBase.New(False, "fail", False, PerformanceImpact.low)
        End Sub
        Protected Overrides Sub Process()
            Throw New InvalidOperationException("fail")
        End Sub
    End Class

    <Fact>
    Public Sub AFailedBackgroundRunDoesNotFinishAsNormal()
        Dim p As New FailingProcess
        ' OnFinish is raised on another thread, so the test waits on this event rather than
        ' polling.
        Dim done As New Threading.ManualResetEventSlim(False)
        Dim finished As Boolean? = Nothing
        AddHandler p.OnFinish, Sub(c)
                                   finished = c
                                   done.Set()
                               End Sub
        ' The worker's completion then runs on the thread pool, not on the test runner's context.
        Dim saved = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            p.RunAsync()
            ' Waits at most 10 seconds, so a lost OnFinish fails the test instead of hanging it.
            Assert.True(done.Wait(10000))
        Finally
            ' Restored in Finally so later tests run with the runner's context.
            Threading.SynchronizationContext.SetSynchronizationContext(saved)
        End Try
        ' A run whose Process threw still raises OnFinish, with True.
        Assert.True(finished)
    End Sub

End Class
