Namespace Beacon
    ''' <summary>
    ''' Hlavni ovladaci trida pro Beacon. Tato trida je jediny mozny vstupni bod pro Beacon eventy
    ''' </summary>
    Public Class Controler

        ''' <summary>
        ''' Inicializace hlidace zmen. Pred spustenim je nutne pouzit tuto vstupni metodu.
        ''' </summary>
        Public Shared Sub Init()

            ' Must run before Start, Pause, LogInUser and LogOutUser. Each of them throws while
            ' Service.IsInitialized is False.
            Service.InitWatcher()

        End Sub

        ''' <summary>
        ''' Nastartuje hlidani zmen Beacon. Pred spustenim je nutne beacon inicializovat
        ''' </summary>
        Public Shared Sub Start()
            ' Without Init this throws a plain System.Exception instead of starting the watcher.
            If Service.IsInitialized Then

                Service.StartWatcher()

            Else
                Throw New System.Exception("Beacon watcher not initialized. Call ---Init--- first!")
            End If

        End Sub

        ''' <summary>
        ''' Zastavi hlidani zmen. Pred pouzitim je nutne zajistit beacon inicializaci a nejspise i spusteni
        ''' </summary>
        Public Shared Sub Pause()
            ' Only initialization is checked, not whether the watcher was started first.
            If Service.IsInitialized Then
                Service.StopWatcher()
            Else
                Throw New System.Exception("Beacon not initialized. Call ---Init--- first!")
            End If
        End Sub

        ''' <summary>
        ''' Prida daneho uzivatele mezi prihlasene uzivatele (po pripojeni)
        ''' </summary>
        Public Shared Sub LogInUser(ByVal UserType As Beacon.UserTypes)
            ' Same precondition as Start. The login is not recorded at all when Init has not run.
            If Service.IsInitialized Then
                Service.EventsGlobalUser.LogIn(UserType)
            Else
                Throw New System.Exception("Beacon not initialized. Call ---Init--- first!")
            End If
        End Sub

        ''' <summary>
        ''' Uzivatel se kompletne odhlasil
        ''' </summary>
        Public Shared Sub LogOutUser()
            If Service.IsInitialized Then
                Service.EventsGlobalUser.LogOut()
            Else
                Throw New System.Exception("Beacon not initialized. Call ---InitWatch--- first!")
            End If
        End Sub

        ''' <summary>
        ''' Rozhrani pro praci s udalostmi pro UI aplikace
        ''' </summary>
        Public Class UIPublic

            ''' <summary>
            ''' Vrati aktualni stav inicializace globalniho handleru udalosti
            ''' </summary>
            Public ReadOnly Property State As Beacon.SyseventsHandlerState
                Get
                    ' Reports NotInitialized instead of throwing when the global handler does not
                    ' exist. State is an instance member, unlike the Shared AddEvent methods.
                    If Service.EventsGlobal Is Nothing Then
                        Return Beacon.SyseventsHandlerState.NotInitialized
                    Else
                        Return Service.EventsGlobal.iState
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Prida udalost s automatickym volanim Insert pri aktualnim stavu
            ''' </summary>
            Public Shared Sub AddEvent(ByVal EventID As Beacon.Events)
                ' Unlike the Controler methods, the AddEvent overloads do nothing when the handler
                ' is missing, so events raised before initialization are dropped without an error.
                ' This overload always passes True for Async.
                If Service.EventsGlobal IsNot Nothing Then Service.EventsGlobal.AddEvent(EventID, True)
            End Sub

            ''' <summary>
            ''' Prida udalost s automatickym volanim Insert pri aktualnim stavu
            ''' </summary>
            ''' <param name="Async">Pokud je True, tak akce je asynchronni, zaobali se jako vlakno</param>
            Public Shared Sub AddEvent(ByVal EventID As Beacon.Events, ByVal Async As Boolean)
                If Service.EventsGlobal IsNot Nothing Then Service.EventsGlobal.AddEvent(EventID, Async)
            End Sub

            ''' <summary>
            ''' Prida udalost pro dany seznam uzivatelu s automatickym volanim Insert pri aktualnim stavu
            ''' </summary>
            ''' <param name="Users">Kolekce uzivatelu, kterym se ma event sirit/zpracovat</param>
            ''' <param name="AsyncSave">Pokud je True (vychozi), tak akce je asynchronni, zaobali se jako vlakno</param>
            Public Shared Sub AddEvent(ByVal EventID As Beacon.Events, ByVal Users As List(Of Integer), Optional AsyncSave As Boolean = True)
                ' The user list is handed on as given, and AsyncSave is True unless the caller
                ' passes False.
                If Service.EventsGlobal IsNot Nothing Then Service.EventsGlobal.AddEvent(EventID, Users, AsyncSave)

            End Sub

        End Class

        ''' <summary>
        ''' Rozhrani pro praci s udalostmi postavenymi na SQL serveru, interni pouziti pouze
        ''' </summary>
        Public Class UIPrivate

            ''' <summary>
            ''' Vrati aktualni stav inicializace privatniho (SQL server) handleru udalosti
            ''' </summary>
            Public ReadOnly Property State As Beacon.SyseventsHandlerState
                Get
                    ' Same rule as UIPublic.State, but for the SQL server handler.
                    If Service.EventsPrivate Is Nothing Then
                        Return Beacon.SyseventsHandlerState.NotInitialized
                    Else
                        Return Service.EventsPrivate.iState
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Prida privatni event do fronty pro zapsani (podle aktualniho stavu)
            ''' </summary>
            Public Shared Sub AddEvent(ByVal IDEvent As Beacon.EventsPrivate)
                ' Passes an empty text. Use the other overload for events that expect instructions
                ' in EventText.
                If Service.EventsPrivate IsNot Nothing Then Service.EventsPrivate.GenerateEvent_NewPrivateEvent(IDEvent, "")
            End Sub
            ''' <summary>
            ''' Prida privatni event do fronty pro zapsani (podle aktualniho stavu)
            ''' </summary>
            ''' <param name="IDEvent">Typ privatni udalosti</param>
            ''' <param name="EventText">Text udalosti. Vyhrazeno pro specificke udalosti, 
            ''' ktere v tomto textu ocekavaji pokyny pro vykonani akce (jen obtizne pro jiny zpusob vyslani, 
            ''' typicky u System.RestartRequest)</param>
            Public Shared Sub AddEvent(ByVal IDEvent As Beacon.EventsPrivate, ByVal EventText As String)
                If Service.EventsPrivate IsNot Nothing Then Service.EventsPrivate.GenerateEvent_NewPrivateEvent(IDEvent, EventText)
            End Sub

            ''' <summary>
            ''' Prida privatni event o zmene globalniho nastaveni
            ''' </summary>
            Public Shared Sub AddGlobalSettingChangeEvent()
                ' Like the other private events, this is skipped when the private handler does not
                ' exist.
                If Service.EventsPrivate IsNot Nothing Then Service.EventsPrivate.GenerateEvent_NewGlobalSettingChangeEvent()
            End Sub

            ''' <summary>
            ''' Prida privatni event o zmene seznamu
            ''' </summary>
            Public Shared Sub AddEventListChange(ByVal ListHandle As String)
                If Service.EventsPrivate IsNot Nothing Then Service.EventsPrivate.GenerateEvent_AddEventListChange(ListHandle)
            End Sub

        End Class

        ''' <summary>
        ''' Rozhrani pro praci s uzivateli
        ''' </summary>
        Public Class UIUser
            ''' <summary>
            ''' Aktualni stav uzivatele: Online vs Offline. Zapisem samotna notifikace
            ''' </summary>
            Public Shared Property UserState As Beacon.ConnectedUserState
                Get
                    ' Without a user handler the getter reports _NA and the setter discards the
                    ' value, so no notification is sent.
                    If Service.EventsGlobalUser Is Nothing Then
                        Return Beacon.ConnectedUserState._NA
                    Else
                        Return Service.EventsGlobalUser.UserState
                    End If
                End Get
                Set(value As Beacon.ConnectedUserState)
                    If Service.EventsGlobalUser IsNot Nothing Then Service.EventsGlobalUser.UserState = value
                End Set
            End Property

        End Class

    End Class


End Namespace
