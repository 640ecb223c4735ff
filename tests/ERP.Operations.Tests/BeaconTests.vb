Imports Ixleza.ERP.Beacon

' In-process events: what every process logs through UIPrivate reaches the window's handler.
Public Class BeaconTests

    <Fact>
    Public Sub PrivateEventsReachTheHandlerWhileEnabled()
        ' Init is called before any handler is created or any event is sent.
        Controler.Init()
        Dim got As New List(Of String)
        ' The handler is created enabled and is disposed at the end of the Using block.
        Using h As New FormPrivateEventsHandler(True)
            ' id.ToString gives the enum member's name, which produces "_textinfo:Zahájeno".
            AddHandler h.PrivateEventHandled, Sub(id, text) got.Add(id.ToString & ":" & text)
            Controler.UIPrivate.AddEvent(EventsPrivate._textinfo, "Zahájeno")
            h.EventsEnabled = False
            ' This event is sent after EventsEnabled is set to False, so the warning must not
            ' reach the list.
            Controler.UIPrivate.AddEvent(EventsPrivate._warning, "skryto")
        End Using
        Assert.Equal({"_textinfo:Zahájeno"}, got)
    End Sub

    <Fact>
    Public Sub TheWatcherStartsAgainRightAfterAPause()
        Controler.Init()
        Controler.Start()
        Try
            ' Pause followed at once by Start checks the restart; the sleep gives the watcher time
            ' to report Activated.
            Controler.Pause()
            Controler.Start()
            Threading.Thread.Sleep(2000)
            Assert.Equal(SyseventsHandlerState.Activated, New Controler.UIPublic().State)
        Finally
            ' Pause in Finally stops the watcher again so it does not keep running after the test.
            Controler.Pause()
        End Try
    End Sub

    <Fact>
    Public Sub PrintServiceEndRestartingIsToldApartFromItsBegin()
        ' Events reach the handlers as the number read back from the events table.
        Dim received = CType(CInt(Events.NETPRINT_PrintServiceEndRestarting), Events)
        ' Going through Integer would land on the begin member if both members shared one number.
        Assert.NotEqual(Events.NETPRINT_PrintServiceBeginRestarting, received)
    End Sub

End Class
