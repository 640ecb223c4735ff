' Defines the common base for long-running processes, holding their identity, exclusivity key,
' progress counters and cancellation state. Register adds the instance to ActiveProcessManager
' and, when RegisterAsRemote is set, inserts a row into _Sysevents_Processes and starts a
' background heartbeat thread. Every second that thread pushes DateValid 30 seconds ahead and
' polls the row's CancelPending flag. The Update overloads and TryCancelProcess write to that same
' row, keyed by ProcessGUID, and Unregister deletes it. Database failures are logged rather than
' thrown, and the heartbeat only stops once Dispose sets the Disposed flag.
Imports System.Threading
Imports Ixleza.ERP.Processing.Processes
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Beacon.Controler

Namespace Processing

    ''' <summary>
    ''' Register, Unregister and CompetitorIsRunning are Protected, so only derived classes drive
    ''' registration; public callers can only update, cancel and log.
    ''' </summary>
    Public MustInherit Class ProcessBase : Implements IDisposable

        'persistent properties'
        Private ReadOnly iProcessGUID As String = ""
        Public ReadOnly Property ProcessGUID As String
            Get
                Return iProcessGUID
            End Get
        End Property
        ''' <summary>
        ''' Gates every database statement in this class; with False, registration touches only
        ''' ActiveProcessManager and the Update overloads do nothing.
        ''' </summary>
        Public ReadOnly Property RegisterAsRemote As Boolean = False

        ''' <param name="RegisterAsRemote">when true, the process will created record in database in tabel _Sysevents_Processes </param>
        Public Sub New(ByVal RegisterAsRemote As Boolean)
            ' Uppercased GUID text, embedded as a quoted literal in each WHERE GUID='...' clause
            ' below.
            iProcessGUID = System.Guid.NewGuid.ToString().ToUpper()
            Me.RegisterAsRemote = RegisterAsRemote
        End Sub

        ''' <summary>
        ''' Defines whether function needs to check for other process which are trying to run. When set to True, you use temporary table 
        ''' to determine, whether process can proceed or wait to other will be done.
        ''' </summary>
        ''' <remarks>Default value is True</remarks>
        Public Property Exclusivity As Boolean
            Get
                Return m_Exclusivity
            End Get
            Set(value As Boolean)
                m_Exclusivity = value
            End Set
        End Property
        Private m_Exclusivity As Boolean = True

        ''' <summary>
        ''' Defines an exclusivity, so you can make different kinds of exclusivity for different form of tasks
        ''' </summary>
        ''' <remarks>Default value is empty string. Max key length is 20 characters</remarks>
        Public Property ExclusivityKey As String
            Get
                Return m_ExclusivityKey
            End Get
            Set(value As String)
                m_ExclusivityKey = value
            End Set
        End Property
        Private m_ExclusivityKey As String = ""

        'used for exclusivity checks'
        Protected ReadOnly Property FullExclusivityKey As String
            Get
                ' The concrete type name is part of the key, so two different subclasses with the
                ' same ExclusivityKey do not collide. For example, a type ImportJob with key "A"
                ' yields "ImportJob_A". Both parts are cut by Left (to 26 and 20), and the result
                ' is what Register stores and CompetitorIsRunning compares.
                Return Me.GetType().Name.Left(26) & "_" & ExclusivityKey.Left(20)
            End Get
        End Property

        ''' <summary>
        ''' When ExclusivityType is set to WaitUntilDone, there can be defined time in seconds, how long does it take to wait.
        ''' </summary>
        ''' <remarks>Default value is 60 seconds. When no value is set (or zero respectively) than there will be no wait and on the conflict, processing will be cancelled</remarks>
        Public Property ExclusivityWaitingTime As Integer
            Get
                Return m_ExclusivityWaitingTime
            End Get
            Set(value As Integer)
                m_ExclusivityWaitingTime = value
            End Set
        End Property
        Private m_ExclusivityWaitingTime As Integer = 60

        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property
        Private m_Name As String = "Process name"
        Public Property Description As String
            Get
                Return m_Description
            End Get
            Set(value As String)
                m_Description = value
            End Set
        End Property
        Private m_Description As String = ""
        Public Property Impact As PerformanceImpact
            Get
                Return m_Impact
            End Get
            Set(value As PerformanceImpact)
                m_Impact = value
            End Set
        End Property
        Private m_Impact As PerformanceImpact = PerformanceImpact._NA
        Public Property IDTask As Integer
            Get
                Return m_IDTask
            End Get
            Set(value As Integer)
                m_IDTask = value
            End Set
        End Property
        ''' <summary>
        ''' -1 until a caller assigns a task; it is written as TaskID when the row is inserted.
        ''' </summary>
        Private m_IDTask As Integer = -1
        Public Property IDTaskType As TaskTypes
            Get
                Return m_IDTaskType
            End Get
            Set(value As TaskTypes)
                m_IDTaskType = value
            End Set
        End Property
        Private m_IDTaskType As TaskTypes = TaskTypes._NA
        Public Property Cancelable As Boolean
            Get
                Return m_Cancelable
            End Get
            Set(value As Boolean)
                m_Cancelable = value
            End Set
        End Property
        Private m_Cancelable As Boolean = False
        Public Property ReportsProgress As Boolean
            Get
                Return m_ReportsProgress
            End Get
            Set(value As Boolean)
                m_ReportsProgress = value
            End Set
        End Property
        Private m_ReportsProgress As Boolean = False
        Public Property TaskCount As Integer
            Get
                Return m_TaskCount
            End Get
            Set(value As Integer)
                m_TaskCount = value
            End Set
        End Property
        ''' <summary>
        ''' TaskCount and TaskCurrent reach the database only at Register; neither Update overload
        ''' writes them afterwards.
        ''' </summary>
        Private m_TaskCount As Integer = 0
        Public Property TaskCurrent As Integer
            Get
                Return m_TaskCurrent
            End Get
            Set(value As Integer)
                m_TaskCurrent = value
            End Set
        End Property
        Private m_TaskCurrent As Integer = 0

        'Public properties
        Public ReadOnly Property CancelPending As Boolean
            Get
                Return iCancelPending
            End Get
        End Property
        ''' <summary>
        ''' Register resets it to False. Unlike iCancelPending, it can also be set from outside.
        ''' </summary>
        Public Property Canceled As Boolean = False

        'Implementation of Cancelation process'
        Private iCancelPending As Boolean = False

        ''' <summary>
        ''' Only changes local state and raises the event; the database row is not touched, so other
        ''' readers of _Sysevents_Processes do not see this cancel.
        ''' </summary>
        Public Sub Cancel()
            iCancelPending = True
            Canceled = True
            RaiseEvent CancelationPendig()
        End Sub

        Public Event CancelationPendig As CancelationPendigEventHandler
        ''' <summary>
        ''' Runs for every raise of CancelationPendig, whether from Cancel, TryCancelProcess or the
        ''' heartbeat's poll, so the banner can appear more than once per process.
        ''' </summary>
        Private Sub Process_CancelationPendig() Handles Me.CancelationPendig
            UIPrivate.AddEvent(EventsPrivate._textinfo, "*********************************************************************************")
            UIPrivate.AddEvent(EventsPrivate._textinfo, "CANCEL REQUEST HANDLED (system is trying to cancel process (cancelation pending))")
            UIPrivate.AddEvent(EventsPrivate._textinfo, "*********************************************************************************")
        End Sub
        Protected Sub Register()
            ' Registers with whatever TaskCount and TaskCurrent already hold.
            Register(TaskCount, TaskCurrent)
        End Sub
        Protected Sub Register(ByVal TaskCount As Integer, ByVal TaskCurrent As Integer)
            Try
                ' Clears Canceled so a reused instance starts uncanceled; iCancelPending is only
                ' cleared by Unregister.
                Canceled = False
                Me.TaskCount = TaskCount
                Me.TaskCurrent = TaskCurrent
                ' Added to the in-memory manager before the insert, so if the insert fails (and is
                ' only logged) the process still counts as active locally.
                ActiveProcessManager.AddProcess(Me)
                If RegisterAsRemote Then
                    Using CMD As New SQLCommand
                        ' The row starts with Date set to now and DateValid set to now plus 30
                        ' seconds. CancelPending starts at 0 and CancelPendingByUserID at -1. Text
                        ' values are truncated to 40, 80 and 20 characters and passed as
                        ' parameters, while numeric fields are concatenated directly. INSERT ...
                        ' SELECT with no FROM clause produces exactly one row.
                        CMD.CommandText &= "INSERT INTO    _Sysevents_Processes                (" &
                            "               GUID ," &
                            "                ExpensiveLevel ," &
                            "                Date ," &
                            "                DateValid ," &
                            "                ProcessName	 ," &
                            "                ProcessDescription	 ," &
                            "                UserID	 ," &
                            "                StationName	 , 				 AllowCancel,                 CancelPending	 ,                CancelPendingByUserID,  				 TaskID, 				TaskType,               TaskReportsProgress, 			    TasksTotal,	 			    TasksCurrent, 			    ExclusivityKey" &
                            "                ) SELECT          '" & ProcessGUID & "'," &
                            "                 " & CInt(Impact) & "," &
                            "                 GetDate()," &
                            "                 DATEADD(second,30,GetDate())," &
                            "                 " & CMD.AddParameter("ProcessName", SqlDbType.NVarChar, Name.Left(40)) & "," &
                            "                 " & CMD.AddParameter("ProcessDescription", SqlDbType.NVarChar, Description.Left(80)) & "," &
                            "                 " & Session.Info.User.ID & "," &
                            "                 " & CMD.AddParameter("StationName", SqlDbType.NVarChar, Session.Info.Machine.MachineName.Left(20)) & ", 				   " & If(Cancelable, 1, 0) & "," &
                            "                 0," &
                            "                 -1, 				  " & IDTask & ", 				  " & CInt(IDTaskType) & "," &
                            "                 " & If(ReportsProgress, 1, 0) & ", 				  " & Me.TaskCount & ", 				  " & Me.TaskCurrent & ", 				  " & CMD.AddParameter("ExclusivityKey", SqlDbType.NVarChar, FullExclusivityKey) & " "
                        CMD.CommandTimeout = 5
                        CMD.ExecuteNonQuery(10)
                    End Using
                    ' Starts the heartbeat only when none is alive, so calling Register again does
                    ' not spawn a second thread. As a background thread, it does not keep the
                    ' application running on exit.
                    If THRRegistration Is Nothing OrElse Not THRRegistration.IsAlive Then
                        THRRegistration = New System.Threading.Thread(AddressOf ReinitRegistration)
                        THRRegistration.IsBackground = True
                        THRRegistration.Start()
                    End If
                    UIPublic.AddEvent(Events.RemoteProcessStateChanged)
                End If
            Catch ex As System.Exception
                ' Swallowed after logging; callers cannot tell that registration failed.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        Public Sub Update(ByVal Description As String)
            Try
                If RegisterAsRemote Then
                    Using CMD As New SQLCommand
                        ' Uses the same 80-character limit as the insert, so descriptions are cut
                        ' identically in both paths.
                        CMD.CommandText = "UPDATE		_Sysevents_Processes SET		ProcessDescription= " & CMD.AddParameter("ProcessDescription", SqlDbType.NVarChar, Description.Left(80)) & "	 WHERE		GUID='" & ProcessGUID & "' "
                        CMD.CommandTimeout = 5
                        CMD.ExecuteNonQuery(10)
                        UIPublic.AddEvent(Events.RemoteProcessStateChanged)
                    End Using
                End If
            Catch ex As System.Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        Public Sub Update(ByVal ProgressPercent As Integer)
            ' Only the upper bound is clamped: 150 becomes 100, while a negative value is written
            ' unchanged.
            If ProgressPercent > 100 Then ProgressPercent = 100
            Try
                If RegisterAsRemote Then
                    Using CMD As New SQLCommand
                        CMD.CommandText = "UPDATE	    _Sysevents_Processes SET		TaskItemProgress= " & ProgressPercent & "	 WHERE		GUID='" & ProcessGUID & "' "
                        CMD.CommandTimeout = 5
                        CMD.ExecuteNonQuery(10)
                        UIPublic.AddEvent(Events.RemoteProcessStateChanged)
                    End Using
                End If
            Catch ex As System.Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Raises the event locally, then marks the row as cancel-pending along with the requesting
        ''' user's ID. The local flags are set only when ControlTryCancel later reads
        ''' CancelPending=1 on the next heartbeat pass.
        ''' </summary>
        Public Sub TryCancelProcess()
            Try
                RaiseEvent CancelationPendig()
                If RegisterAsRemote Then
                    Using CMD As New SQLCommand
                        CMD.CommandText = "UPDATE		_Sysevents_Processes SET		CancelPending=1 , 			CancelPendingByUserID=" & Session.Info.User.ID & "	 WHERE		GUID='" & ProcessGUID & "' "
                        CMD.CommandTimeout = 5
                        CMD.ExecuteNonQuery(10)
                        UIPublic.AddEvent(Events.RemoteProcessStateChanged)
                    End Using
                End If
            Catch ex As System.Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        Private THRRegistration As System.Threading.Thread
        ''' <summary>
        ''' Heartbeat loop that runs until Dispose sets Disposed. Each pass refreshes DateValid to
        ''' 30 seconds ahead, sleeps, and then polls for cancellation. Errors on the refresh are
        ''' ignored, so a temporary database outage does not end the loop; DateValid simply stops
        ''' advancing until the next successful pass. After Unregister the loop keeps running, but
        ''' its UPDATE matches no row.
        ''' </summary>
        Private Sub ReinitRegistration()
            If Not RegisterAsRemote Then Exit Sub
            Do While Not Disposed
                Try
                    Using CMD As New SQLCommand
                        CMD.CommandText = "UPDATE _Sysevents_Processes SET DateValid=DATEADD(second,30,GetDate()) WHERE GUID='" & ProcessGUID & "'"
                        CMD.CommandTimeout = 3
                        CMD.ExecuteNonQuery(10)
                    End Using
                Catch ex As System.Exception

                End Try
                ' The one-second pause sets both the heartbeat rate and how quickly a remote
                ' cancel is noticed.
                If System.Threading.Thread.CurrentThread IsNot Nothing And System.Threading.Thread.CurrentThread.IsAlive Then System.Threading.Thread.Sleep(1000)
                ControlTryCancel()
            Loop
        End Sub
        Private Sub ControlTryCancel()
            ' Once a cancel has been seen, polling stops and only the DateValid refresh continues
            ' until Unregister clears the flag.
            If Not iCancelPending And RegisterAsRemote Then
                Try
                    Using CMD As New SQLCommand
                        CMD.CommandText = "SELECT isnull(CancelPending,0) as CancelPending FROM _Sysevents_Processes WITH (nolock) WHERE GUID='" & ProcessGUID & "'"
                        CMD.CommandTimeout = 3
                        ' ISNULL maps a missing flag to 0; only the exact value 1 triggers
                        ' cancellation.
                        Dim I As Integer = CMD.ScalarInt32(10)
                        If I = 1 Then
                            iCancelPending = True
                            Canceled = True
                            RaiseEvent CancelationPendig()
                        End If
                    End Using
                Catch ex As System.Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Removes the in-memory entry first, then deletes the row. The heartbeat thread is not
        ''' stopped here, only by Dispose.
        ''' </summary>
        Protected Sub Unregister()
            Try
                ActiveProcessManager.RemoveProcess(ProcessGUID)
                If RegisterAsRemote Then
                    Using CMD As New SQLCommand
                        CMD.CommandText = "DELETE _Sysevents_Processes WHERE GUID='" & ProcessGUID & "'"
                        CMD.CommandTimeout = 5
                        CMD.ExecuteNonQuery(10)
                        UIPublic.AddEvent(Events.RemoteProcessStateChanged)
                    End Using
                End If
                ' Placed after the delete inside the Try, so if the delete throws, the
                ' cancel-pending flag stays set for a later Register.
                iCancelPending = False
            Catch ex As System.Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        Public Sub AppendLog(ByVal Text As String)
            ' Removes CR+LF pairs so each entry stays on one line; a lone CR or LF is kept.
            UIPrivate.AddEvent(EventsPrivate._textinfo, Text.Replace(vbCrLf, ""))
        End Sub
        Public Sub AppendLogErr(ByVal ExMessage As String)
            UIPrivate.AddEvent(EventsPrivate._errinfo, ExMessage.Replace(vbCrLf, ""))
        End Sub

        ''' <summary>
        ''' Counts other rows with the same full exclusivity key whose Date is strictly earlier than
        ''' this instance's own row. For example, if A registered at 10:00:00 and B at 10:00:05, B
        ''' gets 1 and returns True while A gets 0 and returns False, so only the earliest
        ''' registrant sees no competitor; rows with equal Date do not see each other. Without this
        ''' instance's own row (no remote registration yet), the subquery yields NULL, the
        ''' comparison matches nothing and the result is False. Errors also return False, letting
        ''' the caller proceed.
        ''' </summary>
        Protected Function CompetitorIsRunning() As Boolean
            Try
                Using CMD As New SQLCommand
                    CMD.CommandText = "SELECT Count(*) FROM " &
                        "      _Sysevents_Processes WHERE " &
                        "     ExclusivityKey = " & CMD.AddParameter("ExclusivityKey", SqlDbType.NVarChar, FullExclusivityKey) & "" &
                        "            And GUID != " & CMD.AddParameter("GUID", SqlDbType.NVarChar, ProcessGUID) & "" &
                        "            And Date < (SELECT Date FROM _Sysevents_Processes WHERE GUID=" & CMD.AddParameter("GUID", SqlDbType.NVarChar, ProcessGUID) & ") "

                    If CMD.ScalarInt32(0) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End Using

            Catch ex As System.Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function
        Public Event OnDispose As OnDisposeEventHandler
        ''' <summary>
        ''' Besides guarding Dispose, this flag is the exit condition of the heartbeat loop.
        ''' </summary>
        Private Disposed As Boolean = False
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' OnDispose is raised at most once; later calls only set the flag again.
            If Not Disposed Then
                If disposing Then
                    ' Pokud je /spuštěn/, dispose first /managed resources/.
                    THRRegistration = Nothing
                    RaiseEvent OnDispose()
                End If
                ' Dispose /unmanaged resources/ here (e.g. shared objects).
            End If
            Disposed = True
        End Sub
        ''' <summary>
        ''' Pokud je Me instance odstraněna uvolní zdroje
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) 
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Both delegates take no arguments, so handlers learn nothing except that the event
        ''' happened.
        ''' </summary>
        Public Delegate Sub CancelationPendigEventHandler()
        Public Delegate Sub OnDisposeEventHandler()

    End Class

End Namespace
