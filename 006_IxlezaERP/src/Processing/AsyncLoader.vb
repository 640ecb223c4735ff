' Base class for loaders that run the subclass's ProcessData either on the calling thread or on a
' BackgroundWorker. Process raises OnStart, then runs the work. OnFinish reports the outcome as a
' string: empty on success, "Cancelled" after a cancel request, otherwise the exception message.
' Progress from ProcessData travels through the worker and comes out as OnProgress.
Imports System.ComponentModel
Imports Ixleza.ERP.Processing
Namespace Processing

Public MustInherit Class AsyncLoader

    Protected MustOverride Sub ProcessData()

    Public Event OnStart()
    Public Event OnFinish(ByVal Info As String)
    Public Event OnProgress(p As ProgressInfo)

    Private WithEvents BG As BackgroundWorker = Nothing

    Public Sub New()
        BG = New BackgroundWorker
        BG.WorkerSupportsCancellation = True
        BG.WorkerReportsProgress = True
    End Sub

    Public Sub Cancel()
        BG.CancelAsync()
    End Sub

    Protected ReadOnly Property CancelationPending As Boolean
        Get
            Return Me.BG.CancellationPending
        End Get
    End Property

    ''' <summary>
    ''' When Async is true and the worker is already busy, OnStart is still raised, but nothing runs
    ''' and no OnFinish follows for that call.
    ''' </summary>
    Public Sub Process(ByVal Async As Boolean)
        Try
            RaiseEvent OnStart()
            If Async = True Then
                If Me.BG.IsBusy = False Then
                    Me.BG.RunWorkerAsync()
                End If
            Else
                ProcessData()
                RaiseEvent OnFinish("")
            End If
        Catch ex As Exception
            ' Catches a failure in synchronous ProcessData, and in OnStart handlers, so the caller
            ' gets it as an OnFinish message, never as an exception.
            RaiseEvent OnFinish(ex.Message.ToString)
        End Try
    End Sub

    Protected Sub ReportProgress(p As ProgressInfo)
        ' The percentage argument is always 0; the whole payload rides in UserState and is cast
        ' back in BG_ProgressChanged.
        Me.BG.ReportProgress(0, p)
    End Sub

    Private Sub BG_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BG.DoWork
        Try
            ProcessData()
        Catch ex As Exception
            ' Storing the exception as the result, rather than letting it escape, is what lets
            ' RunWorkerCompleted report its message.
            e.Result = ex
        End Try
    End Sub

    Private Sub BG_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BG.ProgressChanged
        RaiseEvent OnProgress(DirectCast(e.UserState, ProgressInfo))
    End Sub

    Private Sub BG_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BG.RunWorkerCompleted

        Dim MyEx As Exception = TryCast(e.Result, Exception)
        If MyEx Is Nothing Then
            ' "Cancelled" depends only on whether Cancel was called, so it is reported even if
            ' ProcessData ignored the request and finished its work.
            If Me.BG.CancellationPending = False Then
                RaiseEvent OnFinish("")
            Else
                RaiseEvent OnFinish("Cancelled")
            End If
        Else
            RaiseEvent OnFinish(MyEx.Message.ToString)
        End If

    End Sub

End Class

End Namespace
