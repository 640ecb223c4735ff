' Registers the running instance as a connected user in a shared database table and polls a shared
' event table so that this process hears of changes raised by other instances. Service keeps three
' watchers in shared fields that InitWatcher creates once. StartWatcher then starts the global and
' private watchers, and StopWatcher logs the user out before stopping both. UserWatcher writes the
' user's row and keeps its expiry time moving forward from a background worker.
' EventsWatcherGlobal writes events into _Sysevents, polls that table every 800 ms against a local
' snapshot of dates, and raises eEventHandled through its worker's progress handler. Before
' InitWatcher runs, the null checks make StartWatcher and StopWatcher do nothing.
Imports System.ComponentModel
Imports Ixleza.ElvaLia

Namespace Beacon

    Friend Class Service

        ''' <summary>
        ''' Only InitWatcher sets this, and nothing here sets it back to False, so the three
        ''' watchers are created at most once per process.
        ''' </summary>
        Shared iIsInitialized As Boolean = False
        ''' <summary>
        ''' Nothing until InitWatcher runs; StopWatcher and the user's SQL updates go through this
        ''' shared instance.
        ''' </summary>
        Shared iEventsGlobalUser As UserWatcher = Nothing
        Shared iEventsGlobal As EventsWatcherGlobal = Nothing
        Shared iEventsPrivate As EventsWatcherPrivate = Nothing

        Public Shared ReadOnly Property IsInitialized() As Boolean
            Get
                Return iIsInitialized
            End Get
        End Property

        ''' <summary>
        ''' Later calls do nothing, so the objects returned by EventsGlobalUser, EventsGlobal and
        ''' EventsPrivate stay the same for the life of the process.
        ''' </summary>
        Public Shared Sub InitWatcher()
            If Not IsInitialized Then


                iEventsGlobalUser = New UserWatcher
                iEventsGlobal = New EventsWatcherGlobal
                iEventsPrivate = New EventsWatcherPrivate
                iIsInitialized = True
            End If
        End Sub

        ''' <summary>
        ''' Does not log the user in; UserWatcher.LogIn is called separately, so polling can run
        ''' without a user row.
        ''' </summary>
        Public Shared Sub StartWatcher()
            If iEventsGlobal IsNot Nothing Then
                iEventsGlobal.StartControl()
            End If
            If iEventsPrivate IsNot Nothing Then
                iEventsPrivate.StartControl()
            End If

        End Sub

        ''' <summary>
        ''' The user's row is deleted before polling stops. LogOut runs even if LogIn never did, and
        ''' it still raises USER_Disconnect in that case.
        ''' </summary>
        Public Shared Sub StopWatcher()
            If iEventsGlobalUser IsNot Nothing Then
                iEventsGlobalUser.LogOut()
            End If
            If iEventsGlobal IsNot Nothing Then
                iEventsGlobal.StopControl()
            End If
            If iEventsPrivate IsNot Nothing Then
                iEventsPrivate.StopControl()
            End If
        End Sub

        Public Shared ReadOnly Property EventsGlobalUser() As UserWatcher
            Get
                Return iEventsGlobalUser
            End Get
        End Property

        Public Shared ReadOnly Property EventsGlobal() As EventsWatcherGlobal
            Get
                Return iEventsGlobal
            End Get
        End Property
        Public Shared ReadOnly Property EventsPrivate() As EventsWatcherPrivate
            Get
                Return iEventsPrivate
            End Get
        End Property


        Friend Class UserWatcher

            ''' <summary>
            ''' A new GUID with its hyphens removed and upper-cased, which gives 32 hex characters;
            ''' it is the key of this process's row in _Sysevents_Users.
            ''' </summary>
            Friend UserGUID As String
            Private WithEvents BG As New BackgroundWorker
            ''' <summary>
            ''' Stops LogIn from inserting a second row, and is the loop condition of the ReinitUser
            ''' heartbeat.
            ''' </summary>
            Private IsActive As Boolean = False


            Sub New()
                UserGUID = Guid.NewGuid.ToString().Replace("-", "").ToUpperInvariant
            End Sub

            ''' <summary>
            ''' The row is inserted with DateForDelete 30 seconds ahead. The heartbeat pushes it
            ''' forward every 20 seconds, so the row's expiry stays in the future while the worker
            ''' runs. If the insert throws, IsActive stays False and a later LogIn tries again.
            ''' Single quotes in the machine name are doubled so the name stays inside its SQL
            ''' literal.
            ''' </summary>
            Friend Sub LogIn(ByVal Type As UserTypes)
                If Not IsActive Then
                    Try
                        Using Q As New SQLClient.SQLCommand
                            Q.CommandText = "INSERT INTO _Sysevents_Users (ID_Uzivatel,GUID,Stanice,Datum,DateForDelete,AppType) values (" & Session.Info.User.ID & ",'" & UserGUID & "', '" & Session.Info.Machine.MachineName.Replace("'", "''") & "' ,GetDate(), DATEADD(second,30,GetDate())," & CInt(Type) & ") "
                            Q.ExecuteNonQuery(SQLClient.SQLCommand.DBType.SysBase)
                            IsActive = True
                            ' After a quick LogOut and LogIn, the earlier worker may still be
                            ' asleep. It finds IsActive True again and goes on looping, so no
                            ' second worker is started.
                            If Not BG.IsBusy Then
                                BG.RunWorkerAsync()
                            End If
                            ' SetUserState updates the row keyed by the shared
                            ' Service.EventsGlobalUser GUID, not necessarily this instance's own
                            ' GUID.
                            SetUserState(ConnectedUserState.isActive)
                            Controler.UIPublic.AddEvent(Events.USER_Connect)
                        End Using
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try

                End If
            End Sub

            ''' <summary>
            ''' IsActive is cleared first so the heartbeat loop leaves after its current round. If a
            ''' heartbeat UPDATE arrives after the DELETE, it matches no row.
            ''' </summary>
            Friend Sub LogOut()
                IsActive = False
                Try

                    Using Q As New SQLClient.SQLCommand
                        Q.CommandText = "DELETE _Sysevents_Users WHERE GUID='" & UserGUID & "'"
                        Q.ExecuteNonQuery(SQLClient.SQLCommand.DBType.SysBase)
                        Controler.UIPublic.AddEvent(Events.USER_Disconnect)
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Sub

            ''' <summary>
            ''' Heartbeat loop with a 1-second command timeout. Every exception is swallowed.
            ''' Because the 20-second sleep sits after the UPDATE inside the Try, a failed UPDATE
            ''' skips the sleep and the next attempt starts at once.
            ''' </summary>
            Private Sub ReinitUser(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BG.DoWork
                Do While IsActive
                    Try
                        Using Q As New SQLClient.SQLCommand
                            Q.CommandTimeout = 1
                            Q.CommandText = "UPDATE _Sysevents_Users SET DateForDelete=DATEADD(second,30,GetDate()) WHERE GUID='" & UserGUID & "'"
                            Q.ExecuteNonQuery(CType(3, SQLClient.SQLCommand.DBType))
                            Threading.Thread.Sleep(20000)
                        End Using

                    Catch

                    End Try
                Loop
            End Sub

            ''' <summary>
            ''' Get reads State from the shared user's row. A missing shared watcher, any exception
            ''' and the isOut state all give _NA. Set writes the state and then raises
            ''' USER_StateChange.
            ''' </summary>
            Public Property UserState() As ConnectedUserState
                Get

                    If EventsGlobalUser IsNot Nothing Then
                        Try
                            Using Q As New SQLClient.SQLCommand


                                Q.CommandText = "SELECT State FROM  _Sysevents_Users with (nolock) WHERE GUID='" & EventsGlobalUser.UserGUID & "' "
                                Dim St As ConnectedUserState = CType(Q.ExecuteScalar(SQLClient.SQLCommand.DBType.SysBase).ToString().ToInt32(), ConnectedUserState)

                                If St = ConnectedUserState.isOut Then Return ConnectedUserState._NA
                                Return St
                            End Using
                        Catch ex As Exception
                            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                            Return ConnectedUserState._NA
                        End Try
                    Else
                        Return ConnectedUserState._NA
                    End If
                End Get
                Set(ByVal value As ConnectedUserState)
                    SetUserState(value)
                    Controler.UIPublic.AddEvent(Events.USER_StateChange)
                End Set
            End Property

            ''' <summary>
            ''' Also stamps DateStateChange. Errors are only logged, so callers such as the
            ''' UserState setter still raise their event after a failed write.
            ''' </summary>
            Private Sub SetUserState(ByVal State As ConnectedUserState)
                Try
                    Using Q As New SQLClient.SQLCommand
                        Q.CommandText = "UPDATE _Sysevents_Users SET DateStateChange=GetDate(), State=" & CInt(State) & " WHERE GUID='" & Service.EventsGlobalUser.UserGUID & "' "
                        Q.ExecuteNonQuery(SQLClient.SQLCommand.DBType.SysBase)
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Sub

        End Class

        Friend Class EventsWatcherGlobal
#Region "Class Events"
            ''' <summary>
            ''' Carries an event id and its receive type from the polling thread to
            ''' BG_ProgressChanged as the ReportProgress user state.
            ''' </summary>
            Private Class EventInfo
                Property IDEvent As Events = Events.UnknownEvent_
                Property IDType As EventReceiveType = EventReceiveType.ForAllUsers

                Sub New(ByVal IDEvent As Events, ByVal IDType As EventReceiveType)
                    Me.IDEvent = IDEvent
                    Me.IDType = IDType
                End Sub
            End Class


            ''' <summary>
            ''' All the work happens in the constructor. AddEvent discards the instance at once, and
            ''' with AsyncSave the write runs on its own thread so the caller does not wait for it.
            ''' </summary>
            Private Class AddEventAsync
                Private EventThread As Threading.Thread
                Private Users As New List(Of Integer)
                Private EventID As Events = Events.UnknownEvent_
                Sub New(ByVal EventID As Events, ByVal AsyncSave As Boolean)

                    Me.EventID = EventID
                    ' The broadcast form leaves Users empty of a list; SaveEventForAll never reads
                    ' it.
                    Users = Nothing
                    If AsyncSave Then
                        EventThread = New System.Threading.Thread(AddressOf Me.SaveEventForAll)
                        EventThread.Start()
                    Else
                        SaveEventForAll()
                    End If
                End Sub

                Sub New(ByVal EventID As Events, ByVal Users As List(Of Integer), ByVal AsyncSave As Boolean)

                    Me.EventID = EventID
                    Me.Users = Users
                    If AsyncSave Then
                        EventThread = New System.Threading.Thread(AddressOf Me.SaveEventWithUsers)
                        EventThread.Start()

                    Else
                        SaveEventWithUsers()
                    End If


                End Sub
                ''' <summary>
                ''' The batch does nothing if _Sysevents_Skip holds this id or -1000. If exactly one
                ''' row exists for the id, it refreshes Datum, adds 1 to counter and clears
                ''' UsersDestination. If no row exists, it inserts one with counter 1. The empty
                ''' UsersDestination is what pollers read as an event for all users. Every error is
                ''' swallowed.
                ''' </summary>
                Private Sub SaveEventForAll()
                    Try
                        Try
                            Using Q As New SQLClient.SQLCommand
                                Q.CommandTimeout = 2
                                Q.CommandText = " IF NOT Exists (SELECT IDEvent FROM _Sysevents_Skip WHERE IDEvent in (" & EventID & ",-1000)) BEGIN" & vbTab & "IF isnull((SELECT count(ID_Event) FROM _Sysevents WHERE ID_Event=" & EventID & "),0)=1 BEGIN UPDATE _Sysevents SET Datum=GetDate(), counter=isnull(counter,0)+1, UsersDestination='' WHERE ID_Event=" & EventID & " END IF isnull((SELECT count(ID_Event) FROM _Sysevents WHERE ID_Event=" & EventID & "),0)=0 BEGIN INSERT INTO _Sysevents(ID_Event,Datum,UsersDestination,counter) Values (" & EventID & ",GetDate(),'',1) END END   "
                                Q.ExecuteNonQuery(SQLClient.SQLCommand.DBType.SysBase)
                            End Using
                        Catch
                        End Try
                    Finally

                    End Try
                End Sub

                ''' <summary>
                ''' Each id becomes a "#id#" token, so users 5 and 12 give "#5##12#". A poller's
                ''' Contains check for "#5#" then matches, while user 15's "#15#" does not. A list
                ''' longer than 100 characters is emptied, which turns the event into a broadcast.
                ''' </summary>
                Private Sub SaveEventWithUsers()
                    Dim UserList As String = ""
                    For Each U As Integer In Me.Users
                        UserList = UserList & "#" & U & "#"

                    Next
                    If UserList.Length > 100 Then UserList = ""

                    Try
                        Using Q As New SQLClient.SQLCommand
                            Q.CommandTimeout = 2
                            Q.CommandText = "IF NOT Exists (SELECT IDEvent FROM _Sysevents_Skip WHERE IDEvent in (" & EventID & ",-1000)) BEGIN" & vbTab & "IF isnull((SELECT count(ID_Event) FROM _Sysevents WHERE ID_Event=" & EventID & "),0)=1 BEGIN UPDATE _Sysevents SET Datum=GetDate(), counter=isnull(counter,0)+1, UsersDestination='" & UserList & "' WHERE ID_Event=" & EventID & " END IF isnull((SELECT count(ID_Event) FROM _Sysevents WHERE ID_Event=" & EventID & "),0)=0 BEGIN INSERT INTO _Sysevents(ID_Event,Datum,UsersDestination,counter) Values (" & EventID & ",GetDate(),'" & UserList & "',1) END END   "
                            Q.ExecuteNonQuery(SQLClient.SQLCommand.DBType.SysBase)
                        End Using
                    Catch
                    End Try
                    ' Users is the list reference the caller passed in, so the caller's own list
                    ' is emptied after the save. With AsyncSave, this happens later on the save
                    ' thread.
                    Me.Users.Clear()
                End Sub
            End Class
#End Region



            ''' <summary>
            ''' The polling loop re-tests this every round. StopControl only changes this value and
            ''' makes no cancellation request.
            ''' </summary>
            Friend iState As SyseventsHandlerState = SyseventsHandlerState.Stoped
            Private GenEventsCount As Integer = 0
            ''' <summary>
            ''' The last Datum seen for each event id. A row whose Datum is not later than the
            ''' stored value is not reported again.
            ''' </summary>
            Private ControlEventsCollection As New SortedList(Of Integer, Date)
            ''' <summary>
            ''' Starts False, so the first successful poll reports _SYSTEMONLINE. After that, only
            ''' changes between success and failure are reported.
            ''' </summary>
            Private IsOnline As Boolean = False

#Region "Events"
            Event eEventHandled(ByVal IDEvent As Events, ByVal ReceiveType As EventReceiveType)
            Event eStartHandling()
            Event eStopHandling()
            Event eStateChanged(ByVal State As SyseventsHandlerState)

            Friend Sub GenerateEvent_eEventHandled(ByVal IDEvent As Integer, ByVal ReceiveType As EventReceiveType)
                RaiseEvent eEventHandled(CType(IDEvent, Events), ReceiveType)
            End Sub

            Friend Sub GenerateEvent_eStartHandling()
                RaiseEvent eStartHandling()
            End Sub

            Friend Sub GenerateEvent_eStopHandling()
                RaiseEvent eStopHandling()
            End Sub

            Friend Sub GenerateEvent_eStateChanged(ByVal State As SyseventsHandlerState)
                RaiseEvent eStateChanged(State)
            End Sub

#End Region

            Private WithEvents BG As New BackgroundWorker

            ''' <summary>
            ''' Acts only when the state is Stoped. The snapshot is loaded before the worker starts,
            ''' so events already in the table are not reported as new. The state is set before
            ''' RunWorkerAsync because the loop tests it on entry.
            ''' </summary>
            Public Sub StartControl()

                If iState = SyseventsHandlerState.Stoped Then
                    PopulateEvents()
                    iState = SyseventsHandlerState.Activated
                    BG.WorkerSupportsCancellation = True
                    BG.WorkerReportsProgress = True
                    ' A worker still finishing after StopControl keeps polling, or is started again
                    ' in BG_RunWorkerCompleted.
                    If Not BG.IsBusy Then BG.RunWorkerAsync()
                    GenerateEvent_eStartHandling()
                    GenerateEvent_eStateChanged(SyseventsHandlerState.Activated)
                End If
            End Sub

            ''' <summary>
            ''' The early exit stops the stop events from being raised twice. The worker notices the
            ''' state at its next loop test, which can be up to 800 ms later.
            ''' </summary>
            Public Sub StopControl()
                Try
                    If iState = SyseventsHandlerState.Stoped Then Exit Sub
                    iState = SyseventsHandlerState.Stoped
                    GenerateEvent_eStopHandling()
                    GenerateEvent_eStateChanged(SyseventsHandlerState.Stoped)
                Catch
                End Try

            End Sub


            ''' <summary>
            ''' For duplicate ids the first date read is kept. If the read fails, the snapshot stays
            ''' empty or partial, and the first poll then reports every missing id as a new
            ''' ForAllUsers event.
            ''' </summary>
            Private Sub PopulateEvents()
                Try
                    Using Q As New SQLClient.SQLCommand
                        Q.CommandText = "SELECT Datum, ID_Event  FROM _Sysevents with (nolock) "
                        Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Q.ExecuteReader()
                        Do While DR.Read
                            If Not ControlEventsCollection.ContainsKey(DR.Item("ID_Event").ToString().ToInt32(-1)) Then ControlEventsCollection.Add(DR.Item("ID_Event").ToString().ToInt32(-1), CDate(DR.Item("Datum")))
                        Loop
                        DR.Close()
                    End Using
                Catch
                End Try

            End Sub


            ''' <summary>
            ''' For each row: a known id with a later Datum gets its stored date replaced and is
            ''' reported by its UsersDestination. An empty value gives ForAllUsers, one containing
            ''' "#&lt;current user id&gt;#" gives ForThisUser, and any other gives NotForThisUser.
            ''' An unknown id is added and reported for all users. ReportProgress passes every
            ''' result to BG_ProgressChanged.
            ''' </summary>
            Private Sub BG_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BG.DoWork
                Do While iState

                    Try
                        Using Q As New SQLClient.SQLCommand
                            Q.CommandText = "SELECT Datum,ID_Event,UsersDestination FROM _Sysevents with (nolock) "
                            Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Q.ExecuteReader()
                            Do While DR.Read

                                If ControlEventsCollection.ContainsKey(DR.Item("ID_Event").ToString().ToInt32(-1)) Then

                                    Try
                                        ' Example: with 10:00:00 stored and the row at 10:00:05,
                                        ' the event is reported once. The next poll finds the same
                                        ' date and skips it. Remove followed by Add replaces the
                                        ' stored date.
                                        If Me.ToDate(CDate(DR.Item("Datum"))) > ControlEventsCollection.Item(DR.Item("ID_Event").ToString().ToInt32(-1)) Then
                                            ControlEventsCollection.Remove(DR.Item("ID_Event").ToString().ToInt32(-1))
                                            ControlEventsCollection.Add(DR.Item("ID_Event").ToString().ToInt32(-1), CDate(DR.Item("Datum")))
                                            If DR.Item("UsersDestination").ToString().Trim() = "" Then
                                                BG.ReportProgress(0, New EventInfo(CType(CInt(DR.Item("ID_Event")), Events), EventReceiveType.ForAllUsers)) ' Pro vsechny uzivatele

                                            Else
                                                If DR.Item("UsersDestination").ToString().Trim.Contains("#" & Session.Info.User.ID & "#") Then ' Pro tohoto uzivatele

                                                    BG.ReportProgress(0, New EventInfo(CType(CInt(DR.Item("ID_Event")), Events), EventReceiveType.ForThisUser))
                                                Else
                                                    BG.ReportProgress(0, New EventInfo(CType(CInt(DR.Item("ID_Event")), Events), EventReceiveType.NotForThisUser))
                                                End If
                                            End If
                                        End If
                                    Catch
                                        ' If the comparison throws, the Add usually fails on the
                                        ' existing key and is ignored, but the event is still
                                        ' reported for all users.
                                        Try
                                            ControlEventsCollection.Add(DR.Item("ID_Event").ToString().ToInt32(-1), CDate(DR.Item("Datum")))
                                        Catch
                                        End Try
                                        BG.ReportProgress(0, New EventInfo(CType(CInt(DR.Item("ID_Event")), Events), EventReceiveType.ForAllUsers))
                                    End Try
                                Else
                                    Try
                                        ControlEventsCollection.Add(DR.Item("ID_Event").ToString().ToInt32(-1), CDate(DR.Item("Datum")))
                                    Catch
                                    End Try
                                    BG.ReportProgress(0, New EventInfo(CType(CInt(DR.Item("ID_Event")), Events), EventReceiveType.ForAllUsers))
                                End If

                            Loop
                            DR.Close()
                        End Using
                        If Not IsOnline Then
                            BG.ReportProgress(0, New EventInfo(Events._SYSTEMONLINE, EventReceiveType.ForAllUsers))
                            IsOnline = True
                        End If
                    Catch
                        ' A failed query or read reports _SYSTEMOFFLINE only on the change from
                        ' online. Later failures stay silent until a poll succeeds again.
                        If IsOnline Then
                            BG.ReportProgress(0, New EventInfo(Events._SYSTEMOFFLINE, EventReceiveType.ForAllUsers))
                            IsOnline = False
                        End If
                    End Try
                    ' The loop also waits after a failed poll, so an unreachable database is
                    ' retried every 800 ms.
                    Threading.Thread.Sleep(800)
                Loop

            End Sub

            ''' <summary>
            ''' Counts events with an id above zero. _ConfigurationChanged reloads the configuration
            ''' unless it is addressed only to other users. eEventHandled is raised for every
            ''' receive type, NotForThisUser included, so subscribers must filter by ReceiveType
            ''' themselves.
            ''' </summary>
            Private Sub BG_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BG.ProgressChanged
                If e.UserState IsNot Nothing Then
                    Dim EI As EventInfo = CType(e.UserState, EventInfo)
                    If EI.IDEvent > 0 Then
                        GenEventsCount += 1
                    End If
                    If EI.IDEvent = Events._ConfigurationChanged And EI.IDType <> EventReceiveType.NotForThisUser Then
                        Config.ConfigurationRepository.ReloadConfiguration()
                    End If
                    GenerateEvent_eEventHandled(EI.IDEvent, EI.IDType)
                End If
            End Sub

            Private Sub BG_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BG.RunWorkerCompleted
                ' If StartControl ran again while the worker was finishing, polling starts again.
                ' Otherwise it resets to Stoped so that StartControl can start the worker again.
                ' A worker that StartControl already started again is left running.
                If BG.IsBusy Then Exit Sub
                ' An exception that escapes DoWork arrives in e.Error. The state then goes to
                ' Stoped and polling is not restarted.
                If e.Error Is Nothing AndAlso iState <> SyseventsHandlerState.Stoped Then
                    BG.RunWorkerAsync()
                Else
                    iState = SyseventsHandlerState.Stoped
                End If
            End Sub

            ''' <summary>
            ''' Broadcast event with an empty UsersDestination. With AsyncSave False, the caller
            ''' waits for the save, whose command timeout is 2 seconds.
            ''' </summary>
            Public Sub AddEvent(ByVal EventID As Events, ByVal AsyncSave As Boolean)
                Dim AEA As New AddEventAsync(EventID, AsyncSave)
            End Sub

            ''' <summary>
            ''' Targeted event. The list passed in is cleared once the save has run.
            ''' </summary>
            Public Sub AddEvent(ByVal EventID As Events, ByVal Users As List(Of Integer), ByVal AsyncSave As Boolean)
                Dim AEA As New AddEventAsync(EventID, Users, AsyncSave)

            End Sub

        End Class


        ''' <summary>
        ''' Keeps a start/stop flag and lets other code raise private events. It has no polling
        ''' worker of its own.
        ''' </summary>
        Friend Class EventsWatcherPrivate
            Friend iState As SyseventsHandlerState = SyseventsHandlerState.Stoped
            Private GenEventsCount As Integer = 0 'Citac novych udalosti
            Private IsOnline As Boolean = False

#Region "Events"
            Friend Event NewPrivateEvent(ByVal IDEvent As EventsPrivate, ByVal EventText As String)
            Friend Event NewGlobalSettingChangeEvent()
            Friend Event AddEventListChange(ByVal ListHandle As String)

            ''' <summary>
            ''' RaiseEvent calls each handler in turn on the caller's thread, so these methods
            ''' return only after all subscribers have run.
            ''' </summary>
            Public Sub GenerateEvent_NewPrivateEvent(ByVal IDEvent As EventsPrivate, ByVal EventText As String)
                RaiseEvent NewPrivateEvent(IDEvent, EventText)
            End Sub

            Public Sub GenerateEvent_NewGlobalSettingChangeEvent()
                RaiseEvent NewGlobalSettingChangeEvent()
            End Sub

            Public Sub GenerateEvent_AddEventListChange(ByVal ListHandle As String)
                RaiseEvent AddEventListChange(ListHandle)
            End Sub

#End Region

            ''' <summary>
            ''' Only sets the Friend iState field; StartWatcher and StopWatcher switch it, and other
            ''' code can read it.
            ''' </summary>
            Public Sub StartControl()
                iState = SyseventsHandlerState.Activated
            End Sub

            Public Sub StopControl()
                iState = SyseventsHandlerState.Stoped
            End Sub

        End Class

    End Class

End Namespace
