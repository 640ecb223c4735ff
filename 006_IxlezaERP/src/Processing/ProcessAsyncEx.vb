' Runs the subclass's Process either inline (RunSync) or on a lazily created BackgroundWorker
' (RunAsync). Each run registers with the ProcessBase machinery, then raises OnStart and an empty
' first progress report. It then optionally waits out a competing exclusive task, calls Process,
' raises OnFinish and unregisters. RunAsTask copies a TaskBase's identity into this object, runs
' synchronously and writes Canceled back. Progress reports are deduplicated and routed by Mode. A
' handler on the class's own OnProgress posts a text event whenever the percentage changes.
Imports System.ComponentModel
Imports Ixleza.ERP.Processing.Scheduller

Namespace Processing

Public MustInherit Class ProcessAsyncEx : Inherits ProcessBase

    Private WithEvents BG As BackgroundWorker = Nothing
    ''' <summary>
    ''' Set at the start of each run; decides how ReportProgress delivers reports and how IsWorking
    ''' answers.
    ''' </summary>
    Private Mode As WorkerModes = WorkerModes.Sync
    Private SyncIsWorking As Boolean = False
    Private Task As TaskBase = Nothing

    ' Events
    Public Event OnStart(Mode As WorkerModes)
    Public Event OnProgress(info As ProgressInfoExtended)
    Public Event OnFinish(Canceled As Boolean)

    Public Enum WorkerModes As Integer
        Async = 0
        Sync = 1
    End Enum

    ' Ctors
    Protected MustOverride Sub Process()
    Public Sub New(RegisterAsRemote As Boolean, Name As String, Cancelable As Boolean, Impact As PerformanceImpact)
        MyBase.New(RegisterAsRemote)
        Me.Name = Name
        Me.Cancelable = Cancelable
        Me.Impact = Impact
        ReportsProgress = True
    End Sub

    ' Queries
    Public ReadOnly Property IsWorking As Boolean
        Get
            Select Case Mode
                Case WorkerModes.Async
                    ' Async mode without a worker falls back to the synchronous flag.
                    Return If(BG Is Nothing, SyncIsWorking, BG.IsBusy)
                Case WorkerModes.Sync
                    Return SyncIsWorking
            End Select
            Return False
        End Get
    End Property

    ' Task
    Public Sub RunAsTask(Task As TaskBase)
        Me.Task = Task
        With Me.Task
            IDTask = .IDTask
            IDTaskType = .IDTaskType
            Name = .Name
            Description = .Description
            TaskCount = .TaskCount
            TaskCurrent = .TaskCurrent
            RunSync()
            ' Skipped, along with clearing Task, if RunSync throws.
            .Canceled = Canceled
        End With
        Me.Task = Nothing
    End Sub

    ' Runner - Sync
    Public Sub RunSync()
        Try

            Mode = WorkerModes.Sync
            ' Cleared so the first report of a new run is not dropped as a repeat of the previous
            ' run's last report.
            LastProgress = Nothing
            Register()
            RaiseEvent OnStart(Mode)
            RaiseEvent OnProgress(New ProgressInfoExtended(0, 0, "", 0, 0, ""))
            ' Set after OnStart and the first progress event, so handlers of those events still
            ' see IsWorking as False.
            SyncIsWorking = True

            ProcessInternal()
        Catch ex As Exception
            Throw ex
        Finally
            ' OnFinish and Unregister run even when Process throws. OnFinish receives
            ' CancelPending, not Canceled, so an exclusivity timeout alone is not reported as
            ' cancelled.
            SyncIsWorking = False
            RaiseEvent OnFinish(Me.CancelPending)
            Unregister()
        End Try
    End Sub

    ' Runner - ASync
    Public Sub RunAsync()
        RunAsync(0, 0)
    End Sub
    Public Sub RunAsync(ByVal TaskCount As Integer, ByVal TaskCurrent As Integer)
        If BG Is Nothing Then
            BG = New BackgroundWorker
            BG.WorkerReportsProgress = True
            BG.WorkerSupportsCancellation = True
        End If

        ' A call while the worker is busy is ignored completely: no registration and no events.
        If BG.IsBusy = False Then
            Mode = WorkerModes.Async
            LastProgress = Nothing
            Register(TaskCount, TaskCurrent)
            RaiseEvent OnStart(Mode)
            RaiseEvent OnProgress(New ProgressInfoExtended(0, 0, "", 0, 0, ""))
            BG.RunWorkerAsync()
        End If
    End Sub

    ' Internal
    Private Sub ProcessInternal()

        'is Exculusive task ? if true, wait to start
        If Me.Exclusivity = True Then
            'This task will wait for the end of a competitor process
            Dim WaitCounter As Integer = 0
            ' Polls once per second. Example: with ExclusivityWaitingTime 30, the progress text
            ' counts down 29, 28 and so on to 0; if the competitor is still running at the 30th
            ' poll, the run is marked Canceled and Process is never called.
            Do While CompetitorIsRunning()
                System.Threading.Thread.Sleep(1000)

                WaitCounter += 1
                ReportProgress(0, Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Čekání na konkurenční úlohu") & " (" & ExclusivityWaitingTime - WaitCounter & " seconds)")
                AppendLog("Competitive waiting seconds " & WaitCounter & " from " & ExclusivityWaitingTime)
                If WaitCounter >= ExclusivityWaitingTime Then
                    If CompetitorIsRunning = True Then

                        'max execution exclusive wait time is elapsed, so I cancel the task
                        Me.Canceled = True
                        Exit Sub
                    End If
                End If


            Loop
            'here only if competitor has stopped
            ReportProgress(0, Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Příprava..."))
            Process()
        Else
            ReportProgress(0, Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Příprava..."))
            Process()

        End If

    End Sub

    ' Progress
    Public Sub ReportProgress(ByVal Total As Integer, ByVal Current As Integer, ByVal BaseText As String)
        ' Treats the arguments as the base level and fills the extended level with total 1 and
        ' current 0.
        ReportProgress(New ProgressInfoExtended(Total, Current, BaseText, 1, 0, ""))
    End Sub
    Public Sub ReportProgress(ByVal BaseTotal As Integer, ByVal BaseCurrent As Integer, ByVal BaseText As String, _
                                      ByVal ExtendedTotal As Integer, ByVal ExtendedCurrent As Integer, ByVal ExtendedText As String)
        ReportProgress(New ProgressInfoExtended(BaseTotal, BaseCurrent, BaseText, ExtendedTotal, ExtendedCurrent, ExtendedText))
    End Sub
    Public Sub ReportProgress(ByVal BasePercent As Integer, ByVal BaseText As String)
        ' Expresses a percentage as progress against a total of 100; for example, 40 becomes 100
        ' and 40.
        ReportProgress(New ProgressInfoExtended(100, BasePercent, BaseText, 1, 0, ""))
    End Sub
    Public Sub ReportProgress(ByVal info As ProgressInfoExtended)
        ' LastProgress holds the previous report of this run, so only repeated reports are dropped.
        If LastProgress Is Nothing = False Then
            If LastProgress.Equals(info) = True Then
                Exit Sub
            End If
        End If
        LastProgress = info
        Select Case Mode
            Case WorkerModes.Async
                If BG Is Nothing = False Then
                    ' In async mode the report goes through the worker, and BG_ProgressChanged
                    ' raises OnProgress.
                    BG.ReportProgress(0, info)
                Else
                    RaiseEvent OnProgress(info)
                End If
            Case WorkerModes.Sync
                RaiseEvent OnProgress(info)
        End Select
        Update(info.BaseInfo.Percent)
    End Sub

    ' BackgroundWorker - Events
    Private Sub BG_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BG.DoWork
        ProcessInternal()
    End Sub
    Private Sub BG_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BG.ProgressChanged
        RaiseEvent OnProgress(DirectCast(e.UserState, ProgressInfoExtended))
    End Sub
    Private Sub BG_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BG.RunWorkerCompleted
        If e.Error Is Nothing = False Then
            AppendLog("Process failed: " & e.Error.ToString())
        End If
        ' Errors from Process are only logged and end up as True here, so subscribers cannot tell
        ' a failure from a cancellation.
        RaiseEvent OnFinish(Me.CancelPending OrElse e.Error Is Nothing = False)
        Unregister()
    End Sub
    Private Sub AsyncWorker_OnDispose() Handles Me.OnDispose
        If BG Is Nothing = False Then
            BG.Dispose()
        End If
    End Sub
    Private LastProgress As Processing.ProgressInfoExtended = Nothing
    Private LastPercent As Integer = 0
    Private Sub ProcessAsync_OnProgress(info As ProgressInfoExtended) Handles Me.OnProgress
        ' LastPercent is not reset between runs. Reports at 40%, 40% and 41% post two events, and
        ' a new run whose first percentage equals the last run's final one posts nothing for it.
        If info.BaseInfo.Percent <> LastPercent Then
            LastPercent = info.BaseInfo.Percent
            Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, info.BaseInfo.Text & "... (" & info.BaseInfo.Percent & "%)")
        End If
    End Sub

End Class

End Namespace
