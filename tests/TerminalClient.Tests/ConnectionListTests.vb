Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The terminal client's main window as the program starts it (connections panel), on a list file
''' written to MyDocuments\ntcconfig.xml; any file there before is put back afterwards.
''' </summary>
Public Class ConnectionListTests
    Implements IDisposable

    ''' <summary>
    ''' The program's real list file in the user's Documents folder; the constructor moves any
    ''' existing one aside to Kept, and Dispose puts it back.
    ''' </summary>
    Private ReadOnly ListFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ntcconfig.xml")
    Private ReadOnly Kept As String = ListFile & ".kept-by-tests"
    ''' <summary>
    ''' Windows opened by the test, disposed in Dispose; Opened(0) is the first main window.
    ''' </summary>
    Private ReadOnly Opened As New List(Of Form)
    ''' <summary>
    ''' Shared because WhenShown is shared; Dispose disposes and clears the timers still waiting, so
    ''' none fires into the next test.
    ''' </summary>
    Private Shared ReadOnly Waiting As New List(Of Timer)
    ''' <summary>
    ''' Listeners standing in for servers, stopped in Dispose.
    ''' </summary>
    Private ReadOnly Listeners As New List(Of TcpListener)

    Public Sub New()
        ' xUnit creates a new instance for each test, so every test starts with no list file.
        If IO.File.Exists(ListFile) Then IO.File.Move(ListFile, Kept)
        ' Fixes the program's UI language so that texts the tests read, such as the State column,
        ' are the English ones.
        GlobalSettings.OSLanguage = "en"
        ' A fresh, empty list of helper processes, since the closing test adds processes to it.
        GlobalSettings.ExternalProcesses = New List(Of Process)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Waiting
            t.Dispose()
        Next
        Waiting.Clear()
        For Each f In Opened
            f.Dispose()
        Next
        For Each l In Listeners
            l.Stop()
        Next
        ' Removes the file the test wrote, then restores the kept one if there was one.
        IO.File.Delete(ListFile)
        If IO.File.Exists(Kept) Then IO.File.Move(Kept, ListFile)
    End Sub

#Region " Helpers "
    ''' <summary>Writes the list file with the given sessions and opens the main window on it.</summary>
    Private Function Open(ParamArray sessions As String()) As ctlConnections
        ' With no sessions no file is written, so the window starts with no list file.
        If sessions.Length > 0 Then
            IO.File.WriteAllText(ListFile, "<?xml version=""1.0"" encoding=""UTF-8""?><Ixleza.7.TerminalClientConfiguration>" &
                                 String.Join("", sessions) & "</Ixleza.7.TerminalClientConfiguration>")
        End If
        ' The window opens in the Vzhled2 layout, whose connections panel is returned below.
        Dim main As New frmTerminalMulti With {.iVzhled = frmTerminalMulti.Vzhled.Vzhled2}
        Opened.Add(main)
        main.Show()
        ' Lets the window finish loading, including reading the list file, before the test uses
        ' the panel.
        Application.DoEvents()
        Return main.CtlConnections1
    End Function

    Private Shared Function Session(id As String, name As String, server As String, Optional port As Integer = 3389, Optional group As String = "Office", Optional more As String = "") As String
        ' Port and more go in as raw text, so more can add further attributes such as
        ' UseRDGateway; the user is always admin and the password empty.
        Return String.Format("<Session ID=""{0}"" Group=""{1}"" Name=""{2}"" Server=""{3}"" User=""admin"" Pwd="""" Port=""{4}"" {5}/>", id, group, name, server, port, more)
    End Function

    Private Shared Function Item(ctl As ctlConnections, name As String) As Infragistics.Win.UltraWinListView.UltraListViewItem
        ' Items are matched by their shown value, the session name; First throws if none has that
        ' name.
        Return ctl.lstConnections.Items.Cast(Of Infragistics.Win.UltraWinListView.UltraListViewItem)().First(Function(i) CStr(i.Value) = name)
    End Function

    Private Shared Function Setting(ctl As ctlConnections, name As String) As TerminalConnectionSetting
        ' Each list item carries its TerminalConnectionSetting in Tag.
        Return CType(Item(ctl, name).Tag, TerminalConnectionSetting)
    End Function

    Private Shared Function VisibleNames(ctl As ctlConnections) As String()
        ' Only visible items, sorted, so checks see the search filter's effect and do not depend
        ' on list order.
        Return ctl.lstConnections.Items.Cast(Of Infragistics.Win.UltraWinListView.UltraListViewItem)().
            Where(Function(i) i.Visible).Select(Function(i) CStr(i.Value)).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>The sessions of the list file as (name, attribute) pairs.</summary>
    Private Function Saved(attribute As String) As Dictionary(Of String, String)
        ' Reads the file from disk on each call, so checks see what the window saved, not what it
        ' shows; a duplicate name would make ToDictionary throw.
        Dim x As New Xml.XmlDocument
        x.Load(ListFile)
        Return x.SelectNodes("/Ixleza.7.TerminalClientConfiguration/Session").Cast(Of Xml.XmlElement)().
            ToDictionary(Function(e) e.GetAttribute("Name"), Function(e) e.GetAttribute(attribute))
    End Function

    Private Shared Sub Select_(ctl As ctlConnections, name As String)
        ' Adding to SelectedItems selects the item as a click would; DoEvents lets the selection
        ' handlers run.
        ctl.lstConnections.SelectedItems.Add(Item(ctl, name))
        Application.DoEvents()
    End Sub

    ''' <summary>Runs act on the first open window that matches, once it is shown (it may be modal).</summary>
    Private Shared Sub WhenShown(match As Func(Of Form, Boolean), act As Action(Of Form))
        ' A WinForms timer ticks on the UI thread, so it still fires while a modal dialog opened
        ' by the click runs its own message loop.
        Dim tm As New Timer With {.Interval = 50}
        Waiting.Add(tm)
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Visible AndAlso match(o))
                                ' Keeps polling every 50 ms until a matching form is visible.
                                If f Is Nothing Then Return
                                ' Stopped before act runs, so act runs once even if it opens more
                                ' forms or message loops.
                                tm.Stop()
                                tm.Dispose()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Fills the connection dialog when it opens and confirms it with its OK button.</summary>
    Private Shared Sub WhenDialog(fill As Action(Of frmConnection))
        ' The dialog is filled and confirmed inside the timer tick, while the tool's click is
        ' still waiting on the modal dialog.
        WhenShown(Function(f) TypeOf f Is frmConnection, Sub(f)
                                                              fill(CType(f, frmConnection))
                                                              CType(f, frmConnection).btnOk.PerformClick()
                                                          End Sub)
    End Sub

    ''' <summary>Answers Yes to the next message box.</summary>
    Private Shared Sub AnswerYes()
        ' The message box is found by its type name; setting DialogResult closes the modal box
        ' with Yes.
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes)
    End Sub

    ''' <summary>Clicks a tool; a message box that nobody waits for (an error) is closed and fails the test.</summary>
    Private Shared Sub ClickTool(ctl As ctlConnections, key As String)
        Dim unexpected As Form = Nothing
        ' Ticks once a second during the click; a message box no waiter answered is cancelled so
        ' the click can return, and kept so the test fails.
        Dim watchdog As New Timer With {.Interval = 1000}
        AddHandler watchdog.Tick, Sub()
                                      unexpected = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                      If unexpected IsNot Nothing Then unexpected.DialogResult = DialogResult.Cancel
                                  End Sub
        watchdog.Start()
        Try
            ToolClick(ctl.UltraToolbarsManager1, key)
            Application.DoEvents()
        Finally
            watchdog.Dispose()
        End Try
        ' Checked after the click returns, so a cancelled error box fails the test and names the
        ' tool key.
        Assert.True(unexpected Is Nothing, "a message box came up at " & key)
    End Sub

    ''' <summary>Clicks a tool of the toolbars as the user does: the manager raises ToolClick.</summary>
    Private Shared Sub ToolClick(m As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, key As String)
        ' Calls the manager's non-public OnToolClick through reflection, so ToolClick is raised
        ' with the tool found by key, as a user click would raise it.
        m.GetType().GetMethod("OnToolClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(m, {New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(m.Tools(key))})
    End Sub

    Private Shared Sub PumpUntil(done As Func(Of Boolean), what As String)
        Dim sw = Stopwatch.StartNew()
        Do Until done()
            ' Gives up after 30 seconds and names the awaited condition in the exception.
            If sw.ElapsedMilliseconds > 30000 Then Throw New TimeoutException(what)
            ' DoEvents keeps the UI thread handling events so status changes can happen while the
            ' test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A listener on 127.0.0.1 that stands for the session's server until the test ends.</summary>
    Private Function Listen() As TcpListener
        ' Port 0 lets the system choose a free port; the listener stays open, so connections to it
        ' succeed until Dispose stops it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Listeners.Add(l)
        Return l
    End Function

    ''' <summary>
    ''' Returns a port that was just free and is then closed again, so connections to it are
    ''' refused.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function
#End Region

    <Fact>
    Public Sub LoadsTheListFileAndFiltersByNameAndServer()
        ' Beta is in group Home; Gamma's server is upper case, for the search checks below.
        Dim ctl = Open(Session("1", "Alpha", "srv-one.local"), Session("2", "Beta", "beta.host", group:="Home"), Session("3", "Gamma", "SRV-two.local"))

        Assert.Equal({"Alpha", "Beta", "Gamma"}, VisibleNames(ctl))
        Assert.Equal("beta.host", Setting(ctl, "Beta").Server)
        Assert.Equal("Home", Setting(ctl, "Beta").Group)

        ' The search ignores case and looks at names: BET finds Beta.
        ctl.txtSearch.Text = "BET"
        Assert.Equal({"Beta"}, VisibleNames(ctl))
        ' It also looks at servers: srv finds Alpha and Gamma through srv-one and SRV-two.
        ctl.txtSearch.Text = "srv"
        Assert.Equal({"Alpha", "Gamma"}, VisibleNames(ctl))
        ctl.txtSearch.Text = ""
        Assert.Equal({"Alpha", "Beta", "Gamma"}, VisibleNames(ctl))
    End Sub

    <Fact>
    Public Sub ThePanelWidthIsKeptForTheNextStart()
        ' The width is kept as a program setting; the old value is read first and written back so
        ' the test leaves the setting as it found it.
        Dim before = GetSetting("Ixleza.TerminalClient", "Panel", "Width")
        Try
            Dim ctl = Open()
            ctl.Width = 345
            ' Closing the window stores the panel width; the second Open reads it back.
            Opened(0).Close()
            Assert.Equal(345, Open().Width)
        Finally
            SaveSetting("Ixleza.TerminalClient", "Panel", "Width", before)
        End Try
    End Sub

    <Fact>
    Public Sub AddEditCopyAndDeleteAreWrittenToTheListFile()
        Dim ctl = Open(Session("1", "Alpha", "alpha.local"))

        ' The dialog fields are filled when it appears, and Add writes the new session to the list
        ' file.
        WhenDialog(Sub(d)
                       d.txtSkupina.Text = "Branch"
                       d.txtNazev.Text = "Delta"
                       d.txtServer.Text = "delta.local"
                       d.txtPort.Text = "3390"
                   End Sub)
        ClickTool(ctl, "Add")
        Assert.Equal("delta.local", Saved("Server")("Delta"))
        Assert.Equal("3390", Saved("Port")("Delta"))
        ' The ID given at Add is kept to check that Edit keeps it and Copy gets a new one.
        Dim deltaId = Saved("ID")("Delta")

        Select_(ctl, "Delta")
        WhenDialog(Sub(d) d.txtServer.Text = "delta2.local")
        ClickTool(ctl, "Edit")
        Assert.Equal("delta2.local", Saved("Server")("Delta"))
        Assert.Equal(deltaId, Saved("ID")("Delta"))

        ' Editing puts the entry back into the list unselected.
        Select_(ctl, "Delta")
        ' The copy dialog is confirmed unchanged, so the copy keeps server and group and is named
        ' "Delta - kopie".
        WhenDialog(Sub(d)
                   End Sub)
        ClickTool(ctl, "Copy")
        Assert.Equal("delta2.local", Saved("Server")("Delta - kopie"))
        Assert.NotEqual(deltaId, Saved("ID")("Delta - kopie"))
        Assert.Equal("Branch", Saved("Group")("Delta - kopie"))

        Select_(ctl, "Alpha")
        ' Delete asks for confirmation; the Yes waiter is set up before the click so the timer can
        ' answer the box.
        AnswerYes()
        ClickTool(ctl, "Delete")
        Assert.Equal({"Delta", "Delta - kopie"}, Saved("Name").Keys.OrderBy(Function(n) n).ToArray())
    End Sub

    <Fact>
    Public Sub APasswordIsSavedHiddenAndReadBackByBothLists()
        Dim ctl = Open()
        WhenDialog(Sub(d)
                       d.txtNazev.Text = "Epsilon"
                       d.txtServer.Text = "eps.local"
                       d.txtHeslo.Text = "Heslo*123"
                   End Sub)
        ClickTool(ctl, "Add")
        ' The stored Pwd attribute is neither empty nor the plain text.
        Dim stored = Saved("Pwd")("Epsilon")
        Assert.NotEqual("", stored)
        Assert.DoesNotContain("Heslo", stored)

        ' A second main window reads the file again and gives back the plain password.
        Assert.Equal("Heslo*123", Setting(Open(), "Epsilon").Pwd)
        ' The welcome window, owned by the first main window, reads the same list and gives the
        ' same plain password.
        Dim home As New frmWelcome(Opened(0), Nothing)
        Opened.Add(home)
        Assert.Equal("Heslo*123", home.lstConnections.Items.Cast(Of Infragistics.Win.UltraWinListView.UltraListViewItem)().
                     Select(Function(i) CType(i.Tag, TerminalConnectionSetting)).Single(Function(s) s.Name = "Epsilon").Pwd)
    End Sub

    <Fact>
    Public Sub ExportThenImportBringsTheListBack()
        Dim ctl = Open(Session("1", "Alpha", "alpha.local"), Session("2", "Beta", "beta.local", 3391))
        Dim exported = IO.Path.GetTempFileName()
        Try
            ' SaveConnectionList and LoadConnectionList are non-public and take a path; here the
            ' whole list is written to the temporary file.
            ctl.GetType().GetMethod("SaveConnectionList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {exported})
            Select_(ctl, "Beta")
            AnswerYes()
            ClickTool(ctl, "Delete")
            Assert.Equal({"Alpha"}, Saved("Name").Keys.ToArray())

            ' Loading the export brings Beta back into the window; saving with an empty path
            ' writes the list file again, which Saved then reads.
            ctl.GetType().GetMethod("LoadConnectionList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {exported})
            ctl.GetType().GetMethod("SaveConnectionList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {""})
            Assert.Equal({"Alpha", "Beta"}, VisibleNames(ctl))
            Assert.Equal("3391", Saved("Port")("Beta"))
        Finally
            IO.File.Delete(exported)
        End Try
    End Sub

    <Fact>
    Public Sub ImportOfAFileWithAnotherRootKeepsTheList()
        Dim ctl = Open(Session("1", "Alpha", "alpha.local"), Session("2", "Beta", "beta.local"))
        Dim other = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
        Try
            ' The root is Configuration instead of the list file's root, so the import brings an
            ' error and the window keeps its own list.
            IO.File.WriteAllText(other, "<?xml version=""1.0"" encoding=""UTF-8""?><Configuration><Session ID=""9"" Name=""Other"" /></Configuration>")
            ' Yes to the question, the file in the file dialog, OK to the error message it brings.
            WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                      Sub(q)
                          ' Each waiter is set up inside the previous one, just before that form
                          ' is answered, so it is already polling when the next modal form opens.
                          WhenShown(Function(f) f.GetType().Name = "DialogForm",
                                    Sub(d)
                                        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
                                        ' The file name box is the editable combo box of the
                                        ' dialog; drop-down-only ones are skipped.
                                        d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = other
                                        d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                    End Sub)
                          q.DialogResult = DialogResult.Yes
                      End Sub)
            ClickTool(ctl, "Import")
            Assert.Equal({"Alpha", "Beta"}, VisibleNames(ctl))
            ' Neither the window nor the list file takes the session from the foreign file.
            Assert.Equal({"Alpha", "Beta"}, Saved("Name").Keys.OrderBy(Function(n) n).ToArray())
        Finally
            IO.File.Delete(other)
        End Try
    End Sub

    <Fact>
    Public Sub GatewayPasswordKeepsItsSpaces()
        ' The password starts empty; the dialog must return the typed text with its leading and
        ' trailing spaces.
        Dim d As New frmRDGateway("gw.local", 443, "user", "", False)
        Opened.Add(d)
        d.Show()
        d.txtGatewayHeslo.Text = " heslo "
        d.btnOk.PerformClick()
        Assert.Equal(DialogResult.OK, d.DialogResult)
        Assert.Equal(" heslo ", d.GatewayPassword)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheHelpersAfterOneThatHasEnded()
        Dim ended = Process.Start("sleep", "0")
        ended.WaitForExit()
        Dim running = Process.Start("sleep", "60")
        ' A separate Process object for the same ID, used to wait for the exit apart from the one
        ' handed to the window.
        Dim watch = Process.GetProcessById(running.Id)
        Try
            GlobalSettings.ExternalProcesses.AddRange({ended, running})
            Open()
            Opened(0).Close()
            Assert.True(watch.WaitForExit(5000), "the second helper still runs")
        Finally
            ' Ends the helper if closing the window did not, so no process is left behind.
            If Not watch.HasExited Then watch.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ConnectShowsOnlineAndDisconnectOffline()
        Dim listener = Listen()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        ' Local points at the open listener, Closed at a port nothing listens on, and ViaGateway
        ' at a host that cannot resolve, reached through a gateway at the listener's port.
        Dim ctl = Open(Session("1", "Local", "127.0.0.1", port),
                       Session("2", "Closed", "127.0.0.1", FreePort()),
                       Session("3", "ViaGateway", "no-such-host.invalid", 1, more:=String.Format("UseRDGateway=""True"" Gateway=""127.0.0.1"" GatewayPort=""{0}""", port)))

        ctl.Connect(Setting(ctl, "Local"))
        ' Connecting runs without blocking; the UI is pumped until the setting reports Online.
        PumpUntil(Function() Setting(ctl, "Local").ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Online, "online")
        Assert.Equal("Connected", Item(ctl, "Local").SubItems("State").Value)
        ' Takes Local's connection from the listener, so the next AcceptTcpClient gets the gateway
        ' session's connection.
        Dim server = listener.AcceptTcpClient()
        ctl.Disconnect(Setting(ctl, "Local"))
        PumpUntil(Function() Setting(ctl, "Local").ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Offline, "offline")
        Assert.Equal("Disconnected", Item(ctl, "Local").SubItems("State").Value)

        ' The gateway session connects to the listener's port, not to the host that cannot
        ' resolve.
        ctl.Connect(Setting(ctl, "ViaGateway"))
        PumpUntil(Function() Setting(ctl, "ViaGateway").ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Online, "online through the gateway")
        ' The server ends the session: the list shows it offline and its window closes.
        listener.AcceptTcpClient().Close()
        PumpUntil(Function() Setting(ctl, "ViaGateway").ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Offline, "ended by the server")

        server.Close()

        ' A refused connection ends the session: its window closes and the list shows it offline.
        ctl.Connect(Setting(ctl, "Closed"))
        ' The session window for the refused connection closes by itself; the session windows are
        ' MDI children of the main window Opened(0).
        PumpUntil(Function() Not Opened(0).MdiChildren.OfType(Of frmSubterminal)().Any(), "session window closed")
        Assert.Equal(TerminalConnectionSetting.ConnectionStatusList.Offline, Setting(ctl, "Closed").ConnectionStatus)
        Assert.Equal("Disconnected", Item(ctl, "Closed").SubItems("State").Value)
    End Sub

    <Fact>
    Public Sub DisconnectAllClosesTwoFullScreenSessions()
        ' Both sessions use the same open listener; their connections wait in its queue, as nobody
        ' accepts them.
        Dim port = CType(Listen().LocalEndpoint, IPEndPoint).Port
        Dim full = "FullScreen=""True"" MultiMon=""True"""
        Dim ctl = Open(Session("1", "One", "127.0.0.1", port, more:=full), Session("2", "Two", "127.0.0.1", port, more:=full))
        ' Both sessions run full screen across monitors and are connected before DisconnectAll is
        ' clicked.
        ctl.Connect(Setting(ctl, "One"))
        ctl.Connect(Setting(ctl, "Two"))
        PumpUntil(Function() {"One", "Two"}.All(Function(n) Setting(ctl, n).ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Online), "both online")

        ClickTool(ctl, "DisconnectAll")
        PumpUntil(Function() Not Application.OpenForms.OfType(Of frmSubterminal)().Any(), "both session windows closed")
        ' The State column must read Disconnected for both once they are offline.
        PumpUntil(Function() {"One", "Two"}.All(Function(n) CStr(Item(ctl, n).SubItems("State").Value) = "Disconnected"), "both shown offline")
    End Sub

End Class
