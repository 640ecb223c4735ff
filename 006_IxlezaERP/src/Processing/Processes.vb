' Keeps one shared manager that tracks processes started in this client in Local and a snapshot of
' rows from the _Sysevents_Processes table in Remote. It passes add, remove and remote-change
' notifications on to the UI held by the base class. Remote is reloaded whenever the beacon
' reports RemoteProcessStateChanged, and ProcessRemote.TryCancel raises that same event after it
' writes the cancel flag, so a cancel request leads to a fresh snapshot. Shared count queries read
' the same table. Scheduled tasks wrap RunTask between Register and Unregister, and
' ProgressInfoExtended folds a nested step's progress into an overall percentage.
Imports System.Collections.Generic
Imports Ixleza
Imports Ixleza.ERP.Culture.Translation

Namespace Processing

    Public Class Processes : Inherits ElvaLia.UIBase(Of IProcesses)

        ''' <summary>
        ''' Declared Shared and WithEvents so that the shared Handles methods below receive the
        ''' events of this single instance.
        ''' </summary>
        Protected Shared WithEvents iProcessManager As Processes

        ''' <summary>
        ''' Runs before the first use of any shared member, so ActiveProcessManager is never Nothing
        ''' and the handlers are wired from the start.
        ''' </summary>
        Shared Sub New()

            iProcessManager = New Processes

        End Sub

        Public ReadOnly Shared Property ActiveProcessManager As Processes
            Get
                Return iProcessManager
            End Get
        End Property

        ''' <summary>
        ''' Each handler first checks that a UI is attached. Without one, the notification is
        ''' dropped, but Local and Remote still hold the change. ProcessChanged gets the whole
        ''' manager so the UI can redraw its totals after the single item is added.
        ''' </summary>
        Private Shared Sub iProcessManager_OnAdd(ByRef p As ProcessBase) Handles iProcessManager.OnAdd
            If Not UI Is Nothing Then
                UI.ProcessAdd(p)
                UI.ProcessChanged(iProcessManager)
            End If
        End Sub

        Private Shared Sub iProcessManager_OnRemoteChanged() Handles iProcessManager.OnRemoteChanged
            If Not UI Is Nothing Then UI.ProcessChanged(iProcessManager)
        End Sub

        Private Shared Sub iProcessManager_OnRemove(ByRef ProcessGUID As String) Handles iProcessManager.OnRemove
            If Not UI Is Nothing Then
                UI.ProcessRemove(ProcessGUID)
                UI.ProcessChanged(iProcessManager)
            End If
        End Sub

        ''' <summary>
        ''' Keyed by ProcessGUID. SortedList keeps the entries ordered by the GUID string, not by
        ''' when they were added.
        ''' </summary>
        Public ReadOnly Property [Local] As SortedList(Of String, ProcessBase) = New SortedList(Of String, ProcessBase)

        Public Event OnAdd(ByRef p As ProcessBase)

        ''' <summary>
        ''' A GUID that is already present is ignored and raises no OnAdd, so adding twice does no
        ''' harm.
        ''' </summary>
        Public Sub AddProcess(ByVal p As ProcessBase)
            If Local.ContainsKey(p.ProcessGUID) = False Then
                Local.Add(p.ProcessGUID, p)
                RaiseEvent OnAdd(p)
            End If
        End Sub

        Public Event OnRemove(ByRef ProcessGUID As String)

        ''' <summary>
        ''' An unknown GUID is ignored and raises no OnRemove.
        ''' </summary>
        Public Sub RemoveProcess(ByVal ProcessGUID As String)
            If Local.ContainsKey(ProcessGUID) = True Then
                Local.Remove(ProcessGUID)
                RaiseEvent OnRemove(ProcessGUID)
            End If
        End Sub

        Public Event OnRemoteChanged()

        Public ReadOnly Property Remote As SortedList(Of String, ProcessRemote) = New SortedList(Of String, ProcessRemote)

        Private WithEvents SystemEvents As New Beacon.FormPrivateEventsHandler(True)

        ''' <summary>
        ''' Detaches the beacon handler before disposing SystemEvents, so no reload can start on a
        ''' disposed handler.
        ''' </summary>
        Private Sub ThisDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
            RemoveHandler SystemEvents.GlobalEventHandled, AddressOf GlobalEvents_eEventHandled
            SystemEvents.Dispose()
        End Sub

        ''' <summary>
        ''' Only RemoteProcessStateChanged causes a reload. ReceiveType is not consulted.
        ''' </summary>
        Private Sub GlobalEvents_eEventHandled(ByVal IDEvent As Beacon.Events, ByVal ReceiveType As Beacon.EventReceiveType) Handles SystemEvents.GlobalEventHandled
            If IDEvent = Beacon.Events.RemoteProcessStateChanged Then Call RefreshRemoteProcesses()
        End Sub

        ''' <summary>
        ''' Rebuilds Remote from the table. When the server is offline it returns before clearing
        ''' and without raising OnRemoteChanged, so the previous snapshot stays visible.
        ''' </summary>
        Sub RefreshRemoteProcesses()
            Try
                If Not ElvaLia.SQLClient.SQLServer.OnLine Then Exit Sub
                ' The list is cleared before the query. If the read fails, including on a
                ' duplicate GUID in Add, Remote is left partial; the error is logged and
                ' OnRemoteChanged is still raised.
                Remote.Clear()

                Using SQLC_RunnigProcess As New ElvaLia.SQLClient.SQLCommand
                    SQLC_RunnigProcess.CommandText = "SELECT _Sysevents_Processes.*, " &
                                                     "       isnull(UserRun.Uzivatel,'') as UserName , " &
                                                     "       isnull(UserCancel.Uzivatel,'') as CancelUserName,  " &
                                                     "       isnull(TaskReportsProgress,0) as TaskReportsProgress" &
                                                     " FROM   _Sysevents_Processes with (nolock)" &
                                                     "       LEFT JOIN       " &
                                                     "       v_UZIVATELE_Jmeno as UserRun with (nolock) ON UserRun.ID=_Sysevents_Processes.UserID" &
                                                     "       LEFT JOIN       " &
                                                     "       v_UZIVATELE_Jmeno as UserCancel with (nolock) ON UserCancel.ID=_Sysevents_Processes.CancelPendingByUserID       "

                    While SQLC_RunnigProcess.Read
                        ' The argument order must match the ProcessRemote constructor. AllowCancel
                        ' and CancelPending are read with 0 as the second argument and turned into
                        ' Booleans through CStr and ToBoolean.
                        Dim PN As New ProcessRemote(SQLC_RunnigProcess.Reader("GUID"), SQLC_RunnigProcess.Reader("ExpensiveLevel", PerformanceImpact._NA), SQLC_RunnigProcess.Reader("Date"), CStr(SQLC_RunnigProcess.Reader("ProcessName", "")), CStr(SQLC_RunnigProcess.Reader("ProcessDescription", "")), SQLC_RunnigProcess.Reader("UserID", -1), CStr(SQLC_RunnigProcess.Reader("UserName", "")), SQLC_RunnigProcess.Reader("StationName", ""), CStr(SQLC_RunnigProcess.Reader("AllowCancel", 0)).ToBoolean, CStr(SQLC_RunnigProcess.Reader("CancelPending", 0)).ToBoolean, SQLC_RunnigProcess.Reader("CancelUserName", ""), SQLC_RunnigProcess.Reader("TaskID", -1), SQLC_RunnigProcess.Reader("TaskType", Scheduller.TaskTypes._NA), SQLC_RunnigProcess.Reader("TasksTotal", 0), SQLC_RunnigProcess.Reader("TasksCurrent", 0), SQLC_RunnigProcess.Reader("TaskItemProgress", 0), SQLC_RunnigProcess.Reader("TaskReportsProgress", 0))

                        Remote.Add(PN.ProcessGUID, PN)
                    End While
                End Using

                RaiseEvent OnRemoteChanged()
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                RaiseEvent OnRemoteChanged()
            End Try

        End Sub

        ''' <summary>
        ''' Counts table rows with both this TaskID and this TaskType. The two values are integers
        ''' joined straight into the SQL text. On any error the error is logged and 0 is returned,
        ''' so a failure looks the same as "none running".
        ''' </summary>
        Public Shared ReadOnly Property CountRunnigByTask(ByVal TaskID As Integer, ByVal TaskType As Scheduller.TaskTypes) As Integer
            Get
                Using SQLC_RunnigProcess As New ElvaLia.SQLClient.SQLCommand
                Try
                    SQLC_RunnigProcess.CommandText = "SELECT" & vbTab &
                    "Count(ID) as Pocet " &
                    "FROM" & vbTab & vbTab & "_Sysevents_Processes with (nolock) " &
                    "WHERE" & vbTab & vbTab & "TaskID=" & TaskID & " AND " &
                    " " & vbTab & vbTab & vbTab & "TaskType = " & TaskType & " "


                    Return SQLC_RunnigProcess.ScalarInt32
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return 0
                End Try
                End Using


            End Get
        End Property

        ''' <summary>
        ''' Counts every table row recorded for this user, with the same return of 0 on failure.
        ''' </summary>
        Public Shared ReadOnly Property CountRunnigByUserID(ByVal UserID As Integer) As Integer
            Get
                Using SQLC_RunnigProcess As New ElvaLia.SQLClient.SQLCommand
                Try
                    SQLC_RunnigProcess.CommandText = "SELECT" & vbTab &
                    "Count(ID) as Pocet " &
                    "FROM" & vbTab & vbTab & "_Sysevents_Processes with (nolock) " &
                    "WHERE" & vbTab & vbTab & "UserID=" & UserID & " "


                    Return SQLC_RunnigProcess.ScalarInt32
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return 0
                End Try
                End Using


            End Get
        End Property

        ''' <summary>
        ''' Counts rows of the same task type, other than this process, whose Date is earlier than
        ''' this process's own row, which is how many of that type were registered before it. If the
        ''' GUID has no row, the subquery gives NULL, no comparison holds and the result is 0.
        ''' Single quotes in the GUID are doubled so they cannot end the literal.
        ''' </summary>
        Public Shared ReadOnly Property CountRunnigByProcess(ByVal Proc As ProcessBase) As Integer
            Get
                Using SQLC_RunnigProcess As New ElvaLia.SQLClient.SQLCommand
                Try
                    SQLC_RunnigProcess.CommandText = "SELECT" & vbTab &
                    "Count(ID) as Pocet " &
                    "FROM" & vbTab & vbTab & "_Sysevents_Processes with (nolock) " &
                    "WHERE" & vbTab & vbTab & "GUID != '" & Replace(Proc.ProcessGUID, "'", "''") & "' AND " &
                    " " & vbTab & vbTab & vbTab & "TaskType = " & Proc.IDTaskType & " AND " &
                    vbTab & vbTab & vbTab & "Date < (SELECT Date FROM _Sysevents_Processes with (nolock) WHERE GUID = '" & Replace(Proc.ProcessGUID, "'", "''") & "') "


                    Return SQLC_RunnigProcess.ScalarInt32
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return 0
                End Try
                End Using
            End Get
        End Property

    End Class

    ''' <summary>
    ''' An immutable snapshot of one table row, built only through the constructor. The defaults
    ''' below apply only to properties the constructor does not set.
    ''' </summary>
    Public NotInheritable Class ProcessRemote

        ReadOnly Property ProcessGUID As String = ""
        ReadOnly Property Impact As PerformanceImpact = PerformanceImpact._NA
        ReadOnly Property StartDate As Date = Date.MinValue
        ReadOnly Property Name As String = "Async process"
        ReadOnly Property Description As String = "Asynchronous process working"

        ReadOnly Property UserID As Integer = -1
        ReadOnly Property UserName As String = ""
        ReadOnly Property StationName As String = ""

        ReadOnly Property AllowCancel As Boolean = False
        ReadOnly Property CancelPending As Boolean = False
        ReadOnly Property CancelPendingByUser As String = ""

        ReadOnly Property TaskID As Integer = -1
        ReadOnly Property TaskType As Scheduller.TaskTypes = Scheduller.TaskTypes._NA

        ReadOnly Property TaskTotal As Integer = 0
        ReadOnly Property TaskCurrent As Integer = 0
        ReadOnly Property TaskItemProgress As Integer = 0
        ReadOnly Property TaskReportsProgress As Boolean = False


        ''' <summary>
        ''' The Station parameter is stored in StationName. Every property is overwritten here, so
        ''' the initialisers above never show through.
        ''' </summary>
        Sub New(ByVal GUID As String, ByVal Impact As PerformanceImpact, ByVal StartDate As Date, ByVal Name As String, ByVal Desc As String, ByVal UserID As Integer, ByVal UserName As String, ByVal Station As String, ByVal AllowCancel As Boolean, ByVal CancelPending As Boolean, ByVal CancelPendingByUser As String, ByVal TaskID As Integer, ByVal TaskType As Scheduller.TaskTypes, ByVal TaskTotal As Integer, ByVal TaskCurrent As Integer, ByVal TaskItemProgress As Integer, ByVal TaskReportsProgress As Boolean)

            _ProcessGUID = GUID                                         'As String
            _Impact = Impact                                            'As PerformanceImpact
            _StartDate = StartDate                                      'As Date
            _Name = Name                                                'As String
            _Description = Desc                                         'As String
            _UserID = UserID                                            'As Integer
            _UserName = UserName                                        'As String
            _AllowCancel = AllowCancel                                  'As Boolean
            _StationName = Station                                      'As String
            _CancelPending = CancelPending                              'As Boolean
            _CancelPendingByUser = CancelPendingByUser                  'As String
            _TaskID = TaskID                                            'As Integer
            _TaskType = TaskType                                        'As Scheduller.TaskTypes
            _TaskTotal = TaskTotal                                      'As Integer
            _TaskCurrent = TaskCurrent                                  'As Integer
            _TaskItemProgress = TaskItemProgress                        'As Integer
            _TaskReportsProgress = TaskReportsProgress                  'As Boolean

        End Sub

        ''' <summary>
        ''' Marks the row as cancel-pending and records the current session user. It does not check
        ''' AllowCancel. The beacon event is raised only after the update succeeds. If it fails, the
        ''' error is logged and no event follows, so Remote is not reloaded.
        ''' </summary>
        Sub TryCancel()
            Try
                Using SQLC_UpgradeProcess As New ElvaLia.SQLClient.SQLCommand
                    SQLC_UpgradeProcess.CommandText = "UPDATE" & vbTab & vbTab & "_Sysevents_Processes " &
                 " SET" & vbTab & vbTab & "CancelPending=1 , " &
                 vbTab & vbTab & vbTab & "CancelPendingByUserID=" & Session.Info.User.ID & vbTab &
                 " WHERE" & vbTab & vbTab & "GUID='" & Replace(ProcessGUID, "'", "''") & "' "
                    SQLC_UpgradeProcess.CommandTimeout = 5
                    SQLC_UpgradeProcess.ExecuteNonQuery(10)
                    Beacon.Controler.UIPublic.AddEvent(Beacon.Events.RemoteProcessStateChanged)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            End Try

        End Sub

    End Class

    Namespace Scheduller

        ''' <summary>
        ''' The base class for scheduled work. A subclass supplies only RunTask, and both Run
        ''' overloads handle registration and errors around it.
        ''' </summary>
        Public MustInherit Class Task : Inherits TaskBase

            Sub New(ByVal Key As Integer, ByVal Name As String)
                ' The display name is looked up through Translator under "TI_ITEM_" plus Key, so
                ' Key 7 gives TI_ITEM_7, with Name also passed to the lookup.
                MyBase.New(Key, Translator.LoadObject(New ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK", "IXLEZA"), "TI_ITEM_" & Key, Name))
            End Sub

            Sub New(ByVal Key As Integer, ByVal Name As String, ByVal Impact As PerformanceImpact)
                MyBase.New(Key, Translator.LoadObject(New ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK", "IXLEZA"), "TI_ITEM_" & Key, Name))
                Me.Impact = Impact
            End Sub

            ''' <summary>
            ''' Unregister sits in the outer Finally, so it runs even when Register itself throws.
            ''' Exceptions from Register or RunTask are logged and never reach the caller.
            ''' </summary>
            Public Overrides Sub Run(ByVal Total As Integer, ByVal Current As Integer)
                Try

                    Try
                        Register(Total, Current)
                        Call RunTask()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    End Try

                Finally
                    Unregister()

                End Try
            End Sub

            ''' <summary>
            ''' Same flow as the overload above, without the Total and Current values passed to
            ''' Register.
            ''' </summary>
            Public Overrides Sub Run()
                Try

                    Try
                        Register()
                        Call RunTask()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    End Try

                Finally
                    Unregister()

                End Try
            End Sub

            ''' <summary>
            ''' Implemented by each concrete task. It is called only between Register and
            ''' Unregister.
            ''' </summary>
            Protected MustOverride Sub RunTask()

        End Class

    End Namespace

    Public Class ProgressInfo

        ReadOnly Property Percent As Integer = 0
        ReadOnly Property Text As String

        ''' <summary>
        ''' A value comparison that overloads, and does not override, Object.Equals. Or evaluates
        ''' both sides, so e and e.Text must not be Nothing.
        ''' </summary>
        Public Function Equals(e As ProgressInfo) As Boolean
            If e.Percent <> Percent Or Not e.Text.Equals(Text) Then Return False
            Return True
        End Function

        Sub New(ByVal Percent As Integer, ByVal Text As String)
            _Percent = Percent
            _Text = Text
        End Sub

    End Class

    Public Class ProgressInfoExtended
        ReadOnly Property BaseInfo As ProgressInfo
        ReadOnly Property ExtendedInfo As ProgressInfo

        Public Function Equals(e As ProgressInfoExtended) As Boolean
            ' Equal only when both the base and the extended parts compare equal. Both must be
            ' set, which the constructor ensures.
            If Not BaseInfo.Equals(e.BaseInfo) Or Not ExtendedInfo.Equals(e.ExtendedInfo) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Turns counts into percentages. For example, BaseTotal 4, BaseCurrent 1, ExtendedTotal 10
        ''' and ExtendedCurrent 5 give a base of CInt(100 × (1 + 0.5) / 4) = CInt(37.5) = 38, using
        ''' banker's rounding, and an extended value of 50.
        ''' </summary>
        Sub New(ByVal BaseTotal As Integer, ByVal BaseCurrent As Integer, ByVal BaseText As String, ByVal ExtendedTotal As Integer, ByVal ExtendedCurrent As Integer, ByVal ExtendedText As String)
            ' A total of zero or less becomes 1 with current 0, so the divisions below never
            ' divide by zero and the percentage reads 0.
            If BaseTotal <= 0 Then
                BaseTotal = 1
                BaseCurrent = 0
            End If

            If ExtendedTotal <= 0 Then
                ExtendedTotal = 1
                ExtendedCurrent = 0
            End If


            ' While base steps remain, the fraction of the current sub-step is added to the
            ' completed base steps. That lets the overall bar move between base steps.
            If BaseCurrent < BaseTotal Then
                _BaseInfo = New ProgressInfo(CInt(100.0 * (BaseCurrent + CDbl(ExtendedCurrent) / ExtendedTotal) / BaseTotal), BaseText)
                _ExtendedInfo = New ProgressInfo(CInt(100 * ExtendedCurrent / ExtendedTotal), ExtendedText)
            Else
                ' Once BaseCurrent has reached or passed the total, the extended fraction is left
                ' out, so 4 of 4 gives exactly 100 and not more. A current beyond the total still
                ' gives more than 100.
                _BaseInfo = New ProgressInfo(CInt(100 * BaseCurrent / BaseTotal), BaseText)
                ' VB's / divides as a floating-point value before CInt, so 1 of 3 gives 33 rather
                ' than being cut off by integer division.
                _ExtendedInfo = New ProgressInfo(CInt(100 * ExtendedCurrent / ExtendedTotal), ExtendedText)
            End If
        End Sub


    End Class

End Namespace
