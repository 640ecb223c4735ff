''' <summary>
''' Side panel control that lists saved remote terminal connections, opens them as frmSubterminal
''' windows and keeps each list row in step with its session's connection state. InitControl must
''' run first: it stores the MDI parent form, creates the collection of full-screen sessions and
''' loads the list, and most later handlers read both. A session opens either as an MDI child or,
''' when full screen and multi-monitor are both set, as a free form kept in
''' FullScreenFormsCollection under its setting ID. Each session's StateChanged event repaints its
''' row and refreshes the toolbar. The list is read from and written to an XML file in My Documents,
''' or to a chosen file on import or export.
''' </summary>
Public Class ctlConnections
    ''' <summary>
    ''' The MDI parent whose MdiChildren are searched for open sessions; it stays Nothing until
    ''' InitControl sets it.
    ''' </summary>
    Public Property MDIControl As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Full-screen multi-monitor sessions, keyed by setting ID, that are not MDI children and so
    ''' would not be found through MdiChildren; it is a one-based VB Collection whose Remove throws
    ''' on an unknown key.
    ''' </summary>
    Private FullScreenFormsCollection As Collection = Nothing
    ''' <summary>
    ''' True only when the last LoadConnectionList call read the whole file.
    ''' </summary>
    Private LoadSucceeded As Boolean = False

    ''' <summary>
    ''' Sets the search box's placeholder text in the language chosen by GlobalSettings.IsCzechOS.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If GlobalSettings.IsCzechOS Then
            txtSearch.NullText = "Zadejte hledaný text..."
        Else
            txtSearch.NullText = "Search ...."
        End If
    End Sub

    ''' <summary>
    ''' Stores the panel width through the VB SaveSetting registry store, and ignores any error so
    ''' that shutdown can go on.
    ''' </summary>
    Public Sub SavePanelWidth()
        Try
            SaveSetting("Ixleza.TerminalClient", "Panel", "Width", Me.Width)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order matters here: MDIControl and the collection are set before LoadConnectionList, because
    ''' its Finally block calls SetButtonLayout and then ActiveSessions, which read both.
    ''' </summary>
    Public Sub InitControl(ByVal MDI As System.Windows.Forms.Form)
        MDIControl = MDI
        FullScreenFormsCollection = New Collection

        ' GetSetting returns an empty string when nothing is stored, and Val of that is 0, so the
        ' designer width stays; a stored "250" gives 250.
        Dim w As Integer = Val(GetSetting("Ixleza.TerminalClient", "Panel", "Width") & "")
        If w > 0 Then Me.Width = w

        LoadConnectionList()
    End Sub

    ''' <summary>
    ''' Double-clicking a connection brings its open session to the front if one exists, and
    ''' otherwise starts a new one.
    ''' </summary>
    Private Sub lstConnections_ItemDoubleClick(sender As Object, e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles lstConnections.ItemDoubleClick
        If e.Item IsNot Nothing Then
            'Check Maximized Window - MDI
            For Each ch As System.Windows.Forms.Form In MDIControl.MdiChildren
                ' Only frmSubterminal children are compared, because the MDI parent may host other
                ' form types.
                If TypeOf (ch) Is frmSubterminal Then
                    Dim f As frmSubterminal = ch
                    If f.Setting.ID = CType(e.Item.Tag, TerminalConnectionSetting).ID Then
                        f.Activate()
                        f.BringToFront()
                        Exit Sub
                    End If
                End If
            Next

            'Check Full screen - MDI
            'Is in collection of full screen forms?
            If FullScreenFormsCollection.Contains(CType(e.Item.Tag, TerminalConnectionSetting).ID) Then
                ' A full-screen session is not an MDI child, so it is found here by ID and
                ' restored from minimized before it is activated.
                Dim f As frmSubterminal
                f = FullScreenFormsCollection.Item(CType(e.Item.Tag, TerminalConnectionSetting).ID)

                'Check maximized window
                If f.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    f.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
                f.Activate()
                f.BringToFront()
                Exit Sub
            End If
        End If

        ' Reached only when no open window matched, so a new session starts for the selected row.
        Connect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
    End Sub


    Public Event OnConnect(ByVal s As TerminalConnectionSetting)
    ''' <summary>
    ''' Creates the session window, places it as an MDI child or as a tracked full-screen form,
    ''' shows it and then starts the connection.
    ''' </summary>
    Public Sub Connect(ByVal s As TerminalConnectionSetting)
        Dim subTerminal As frmSubterminal
        subTerminal = New frmSubterminal(s, UltraToolbarsManager1)

        'Check if conenction is setup FullScreen and Multimon
        If s.ConnectionFullScreen = True And s.ConnectionMultiMon = True Then
            'Is this session in MDI?
            If Not FullScreenFormsCollection.Contains(s.ID) Then
                ' The Contains check is needed because Collection.Add throws when the key is
                ' already there; when the ID is present, the new form is neither added nor made an
                ' MDI child.
                FullScreenFormsCollection.Add(subTerminal, s.ID, Nothing, Nothing)
            End If
        Else
            'Normal connection - MDIChild
            subTerminal.MdiParent = MDIControl
        End If

        subTerminal.Show()
        ' Lets pending window messages run so that the shown form is laid out before Connect is
        ' called.
        System.Windows.Forms.Application.DoEvents()

        subTerminal.Connect()

        ' Each state change of the session then reaches StateChanged, which repaints the row and
        ' the toolbar buttons.
        AddHandler subTerminal.StateChanged, AddressOf StateChanged
    End Sub

    ''' <summary>
    ''' Closes the one session whose setting ID matches, looking first among MDI children and then
    ''' among full-screen forms.
    ''' </summary>
    Public Sub Disconnect(ByVal s As TerminalConnectionSetting)
        Dim trm As Form

        'Close conenction somewhere in application
        'MDI child
        For Each trm In Me.MDIControl.MdiChildren
            If TypeOf (trm) Is frmSubterminal Then
                Dim sub_t As frmSubterminal
                sub_t = trm
                If sub_t.Setting.ID = s.ID Then
                    sub_t.Close()
                    Exit Sub
                End If
            End If
        Next

        'Check Full screen - MDI
        'Is in collection of full screen forms?
        If FullScreenFormsCollection.Contains(s.ID) Then
            Dim f As frmSubterminal
            f = FullScreenFormsCollection.Item(s.ID)

            f.Close()
            ' Only the full-screen path removes its entry here; MDI children need no bookkeeping,
            ' because they leave MdiChildren when closed.
            DeleteFormFromCollection(s.ID)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Removes an entry without failing when the key is already gone, since Collection.Remove
    ''' throws for an unknown key.
    ''' </summary>
    Private Sub DeleteFormFromCollection(ByVal ID As String)
        Try
            FullScreenFormsCollection.Remove(ID)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes every session. MdiChildren returns an array snapshot, so closing forms inside the
    ''' loop does not disturb it.
    ''' </summary>
    Private Sub DisconnectAll()
        Dim trm As Form

        'Disconnect all in MDI
        For Each trm In Me.MDIControl.MdiChildren
            If TypeOf (trm) Is frmSubterminal Then
                Dim sub_t As frmSubterminal
                sub_t = trm
                sub_t.Close()
                sub_t.Dispose()

            End If
        Next

        'Close all in Full screen mode
        Dim i As Integer = 1

        ' The collection is one-based, so indexes run from 1 to Count; Clear afterwards drops any
        ' entries that are left.
        For i = 1 To FullScreenFormsCollection.Count
            Dim f As frmSubterminal
            f = FullScreenFormsCollection.Item(i)
            f.Close()
        Next

        FullScreenFormsCollection.Clear()
    End Sub


    ''' <summary>
    ''' Finds the row whose key equals the setting ID and sets its icon, state text, color and state
    ''' image to match the new status.
    ''' </summary>
    Private Sub StateChanged(ByVal c As TerminalConnectionSetting)
        Dim itm As Infragistics.Win.UltraWinListView.UltraListViewItem
        For Each itm In lstConnections.Items
            If itm.Key = c.ID Then
                Select Case c.ConnectionStatus
                    Case TerminalConnectionSetting.ConnectionStatusList.Online
                        itm.Appearance.Image = My.Resources.Network_Monitors
                        If GlobalSettings.IsCzechOS Then
                            itm.SubItems("State").Value = "Připojeno"
                        Else
                            itm.SubItems("State").Value = "Connected"
                        End If


                        itm.SubItems("State").Appearance.ForeColor = Color.RoyalBlue
                        itm.SubItems("State").Appearance.Image = My.Resources.online_16

                    Case TerminalConnectionSetting.ConnectionStatusList.Connecting
                        itm.Appearance.Image = My.Resources.Network_Monitors_Offline
                        If GlobalSettings.IsCzechOS Then
                            itm.SubItems("State").Value = "Připojování ..."
                        Else
                            itm.SubItems("State").Value = "Connecting ..."
                        End If


                        itm.SubItems("State").Appearance.ForeColor = Color.Crimson
                        itm.SubItems("State").Appearance.Image = My.Resources.offline_16

                    Case TerminalConnectionSetting.ConnectionStatusList.Offline
                        itm.Appearance.Image = My.Resources.Network_Monitors_Offline
                        If GlobalSettings.IsCzechOS Then
                            itm.SubItems("State").Value = "Odpojeno"
                        Else
                            itm.SubItems("State").Value = "Disconnected"
                        End If

                        itm.SubItems("State").Appearance.ForeColor = Color.Gray
                        itm.SubItems("State").Appearance.Image = My.Resources.offline_16

                        ' Once a full-screen session goes offline it is dropped from the
                        ' collection, so ActiveSessions stops counting it and a later Connect can
                        ' add a new form under the same ID.
                        If FullScreenFormsCollection.Contains(c.ID) Then
                            DeleteFormFromCollection(c.ID)
                        End If

                End Select
            End If
        Next

        ' Runs for every state change so that the enabled toolbar tools follow the selected row's
        ' current status.
        SetButtonLayout()
    End Sub

    ''' <summary>
    ''' Runs the toolbar command named by the tool key; most cases act on the first selected row,
    ''' which SetButtonLayout enables only when exactly one row is selected.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Select Case e.Tool.Key
            Case "Odpojit"
                ' The Odpojit tool disconnects the selected connection.
                Me.Disconnect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
            Case "DisconnectAll"
                Me.DisconnectAll()

            Case "Connect"
                Me.Connect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))

            Case "OptimizeScreen"
            Case "StateInfo"
            Case "Add"
                ' A fresh setting goes into the dialog; on OK it is added as an offline row and
                ' the whole list is saved.
                Dim frm_con As New frmConnection(New TerminalConnectionSetting)

                If frm_con.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    AddConnectionToList(frm_con.TerminalSetting)
                    SaveConnectionList()
                End If
                frm_con.Dispose()

            Case "Copy"
                ' Copies every field except ID onto a new setting, adds " - kopie" to the name and
                ' opens it for editing; ConnectionUserLogOut is copied here but is not written to
                ' the XML file.
                Dim c As New TerminalConnectionSetting

                c.Group = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Group
                c.Name = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Name & " - kopie"
                c.Server = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Server
                c.User = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).User
                c.Pwd = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Pwd
                c.Port = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Port
                c.Drives = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Drives
                c.Printers = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Printers
                c.ColorPallete = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ColorPallete
                c.ConsoleUser = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConsoleUser
                c.SmartSize = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).SmartSize
                c.UseRDGateway = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).UseRDGateway
                c.Gateway = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).Gateway
                c.GatewayPort = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).GatewayPort
                c.GatewayUser = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).GatewayUser
                c.GatewayPWD = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).GatewayPWD
                c.GatewayUseUserLogin = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).GatewayUseUserLogin
                c.ConnectionUseIxlezaSSL = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionUseIxlezaSSL
                c.ConnectionCertFileName = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionCertFileName
                c.ConnectionFullScreen = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionFullScreen
                c.ConnectionMultiMon = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionMultiMon
                c.ConnectionUserLogOut = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionUserLogOut

                Dim frm_con As New frmConnection(c)

                If frm_con.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    AddConnectionToList(frm_con.TerminalSetting)
                    SaveConnectionList()
                End If
                frm_con.Dispose()

            Case "Delete"
                Dim s As String = ""
                If GlobalSettings.IsCzechOS Then
                    s = "Opravdu odstranit vybrané připojení?"
                Else
                    s = "Delete selected connection?"
                End If
                If MsgBox(s, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Only the list row is removed; a session that is open stays open until it is
                    ' closed.
                    lstConnections.Items.Remove(lstConnections.SelectedItems(0))
                    SaveConnectionList()
                End If

            Case "Edit"
                ' The dialog gets the row's own setting object, and UpdateConnectionToList finds
                ' the row again by that setting's ID.
                Dim frm_con As New frmConnection(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))

                If frm_con.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    UpdateConnectionToList(frm_con.TerminalSetting)
                End If
                frm_con.Dispose()
                ' Saves even when the dialog was cancelled, which rewrites the file with the
                ' current list.
                SaveConnectionList()

            Case "Konec"
                ' Saves the width and closes all sessions before End stops the process at once.
                SavePanelWidth()
                DisconnectAll()
                End

            Case "Export"
                Dim dlg As New SaveFileDialog
                ' Appends to an empty filter, so XML is the only file type offered.
                dlg.Filter += "XML file (*.xml)|*.xml"
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SaveConnectionList(dlg.FileName)
                End If

            Case "Import"
                Dim s As String = ""
                If GlobalSettings.IsCzechOS Then
                    s = "Přepsat všechny aktuální nastavení připojení?"
                Else
                    s = "Rewrite all connections settings?"
                End If
                If MsgBox(s, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Dim dlg As New OpenFileDialog
                    dlg.Multiselect = False
                    dlg.Filter += "XML file (*.xml)|*.xml"
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' A failed import can leave a partial list, so the list is reloaded from
                        ' the default file and the save is skipped, leaving the default file
                        ' unchanged. For example, a file without the expected root element fails
                        ' at once.
                        LoadConnectionList(dlg.FileName)
                        If Not LoadSucceeded Then
                            LoadConnectionList()
                            Exit Sub
                        End If
                    End If
                    ' On a good import this writes the imported list to the default file; when the
                    ' file dialog is cancelled it rewrites the current list unchanged.
                    SaveConnectionList()
                End If
            Case "About"
            Case "IxlezaOnline"
            ' For an MDI session, the form's FullScreen property is set; for a session in the
            ' full-screen collection, the form is closed and its entry removed.
            Case "Fullscreen"
                Dim trm As Form

                'Find the connection in MDI and set as full screen -> =Minimaze window
                For Each trm In Me.MDIControl.MdiChildren
                    If TypeOf (trm) Is frmSubterminal Then
                        Dim sub_t As frmSubterminal
                        sub_t = trm
                        If sub_t.Setting.ID = CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ID Then
                            sub_t.FullScreen = True
                            sub_t.Activate()
                            sub_t.BringToFront()
                            Exit Sub
                        End If
                    End If
                Next

                'When is set Ixleza to Multimon and has full screen, change it from MDI window into full screen -> Maximaze window
                'Is conenction in Full screen?
                If FullScreenFormsCollection.Contains(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ID) Then
                    Dim f As frmSubterminal
                    f = FullScreenFormsCollection.Item(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ID)
                    f.Close()
                    DeleteFormFromCollection(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ID)
                End If

            Case "AnyDesk"
                ' Starts the external remote desktop tool through AnyDesk.Run; the connection list
                ' is not involved.
                AnyDesk.Run()
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the default file, or from CustomFile when one is given, and sets
    ''' LoadSucceeded only after every Session node is read.
    ''' </summary>
    Private Sub LoadConnectionList(Optional CustomFile As String = "")
        Try
            ' Cleared first, so that every early exit or exception below leaves the flag False.
            LoadSucceeded = False
            lstConnections.Items.Clear()
            lstConnections.Groups.Clear()

            With lstConnections
                .BeginUpdate()

                'Loading from XML configuration file

                Dim cfg_file As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "ntcconfig.xml")
                If CustomFile.Length > 0 Then cfg_file = CustomFile
                ' A missing file, or one under 10 bytes, ends the load with an empty list; Exit
                ' Sub inside Try still runs the Finally block, so EndUpdate and the button refresh
                ' happen.
                If Not System.IO.File.Exists(cfg_file) Then Exit Sub

                Dim fi As New System.IO.FileInfo(cfg_file)
                If fi.Length < 10 Then Exit Sub

                'Load configuration file
                Dim xdoc As New Xml.XmlDocument
                ' With no resolver, no external DTDs or entities are fetched while the file is
                ' parsed.
                xdoc.XmlResolver = Nothing
                xdoc.Load(cfg_file)
                Dim xnd As Xml.XmlNode
                ' When the root element is missing, SelectSingleNode returns Nothing, and the
                ' exception that follows goes to the outer Catch as a failed load.
                For Each xnd In xdoc.SelectSingleNode("Ixleza.7.TerminalClientConfiguration").ChildNodes
                    'New item
                    Dim c As TerminalConnectionSetting
                    ' A missing Group attribute makes .Value throw; the retry puts the connection
                    ' in a group with an empty name. A missing ID, Name, Server, User or Pwd also
                    ' fails the retry and ends the whole load.
                    Try
                        c = New TerminalConnectionSetting(xnd.Attributes("ID").Value, xnd.Attributes("Group").Value, xnd.Attributes("Name").Value, xnd.Attributes("Server").Value, xnd.Attributes("User").Value, Utils.DeCrypt(Utils.PasswordKey, xnd.Attributes("Pwd").Value))
                    Catch ex As Exception
                        c = New TerminalConnectionSetting(xnd.Attributes("ID").Value, "", xnd.Attributes("Name").Value, xnd.Attributes("Server").Value, xnd.Attributes("User").Value, Utils.DeCrypt(Utils.PasswordKey, xnd.Attributes("Pwd").Value))
                    End Try

                    ' Each optional attribute below falls back to a default when it is missing or
                    ' cannot convert, such as Port 3389, GatewayPort 443 or ColorPallete 24, so
                    ' older or hand-edited files still load.
                    Try
                        c.Port = xnd.Attributes("Port").Value
                    Catch ex As Exception
                        c.Port = 3389
                    End Try

                    Try
                        c.Drives = xnd.Attributes("Drives").Value
                    Catch ex As Exception
                        c.Drives = True
                    End Try

                    Try
                        c.Printers = xnd.Attributes("Printers").Value
                    Catch ex As Exception
                        c.Printers = True
                    End Try

                    Try
                        c.ColorPallete = xnd.Attributes("ColorPallete").Value
                    Catch ex As Exception
                        c.ColorPallete = 24
                    End Try

                    Try
                        c.ConsoleUser = xnd.Attributes("ConsoleUser").Value
                    Catch ex As Exception
                        c.ConsoleUser = False
                    End Try

                    Try
                        c.SmartSize = xnd.Attributes("SmartSize").Value
                    Catch ex As Exception
                        c.SmartSize = False
                    End Try

                    Try
                        c.UseRDGateway = xnd.Attributes("UseRDGateway").Value
                    Catch ex As Exception
                        c.UseRDGateway = False
                    End Try

                    Try
                        c.Gateway = xnd.Attributes("Gateway").Value
                    Catch ex As Exception
                        c.Gateway = ""
                    End Try

                    Try
                        c.GatewayPort = xnd.Attributes("GatewayPort").Value
                    Catch ex As Exception
                        c.GatewayPort = 443
                    End Try

                    Try
                        c.GatewayUser = xnd.Attributes("GatewayUser").Value
                    Catch ex As Exception
                        c.GatewayUser = ""
                    End Try

                    Try
                        ' Stored gateway passwords go through Utils.DeCrypt with
                        ' Utils.PasswordKey, which pairs with the EnCrypt call in
                        ' SaveConnectionList.
                        c.GatewayPWD = Utils.DeCrypt(Utils.PasswordKey, xnd.Attributes("GatewayPWD").Value)
                    Catch ex As Exception
                        c.GatewayPWD = ""
                    End Try

                    Try
                        c.GatewayUseUserLogin = xnd.Attributes("GatewayUseUserLogin").Value
                    Catch ex As Exception
                        c.GatewayUseUserLogin = False
                    End Try

                    Try
                        ' The attribute names UseIxlezaSSL and CertFile differ from their property
                        ' names and must stay the same as those SaveConnectionList writes.
                        c.ConnectionUseIxlezaSSL = xnd.Attributes("UseIxlezaSSL").Value
                    Catch ex As Exception
                        c.ConnectionUseIxlezaSSL = False
                    End Try

                    Try
                        c.ConnectionCertFileName = xnd.Attributes("CertFile").Value
                    Catch ex As Exception
                        c.ConnectionCertFileName = ""
                    End Try

                    Try
                        c.ConnectionFullScreen = xnd.Attributes("FullScreen").Value
                    Catch ex As Exception
                        c.ConnectionFullScreen = False
                    End Try

                    Try
                        c.ConnectionMultiMon = xnd.Attributes("MultiMon").Value
                    Catch ex As Exception
                        c.ConnectionMultiMon = False
                    End Try

                    ' Every loaded row starts as Offline, whatever state it had before the reload.
                    AddConnectionToList(c)
                    xnd = Nothing
                Next
                LoadSucceeded = True
            End With
        Catch ex As Exception
            ' Rows added before the error stay in the list, but LoadSucceeded remains False so
            ' that the caller can tell.
            MsgBox("Error : " & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf _
                   & ex.Message.ToString)
        Finally
            ' Runs whether the load worked or not, so the toolbar state always matches what is now
            ' listed.
            SetButtonLayout()

            'Set startup main column sort into UP
            lstConnections.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.Ascending
            ' After the two sorts the main column ends sorted Descending.
            lstConnections.Items.RefreshSort(True)
            lstConnections.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.Descending

            lstConnections.Items.RefreshSort(True)
            lstConnections.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Creates a row keyed by the setting ID, shows the name and server, places it in its group and
    ''' marks it offline.
    ''' </summary>
    Private Sub AddConnectionToList(ByVal c As TerminalConnectionSetting)
        Dim lsItem As New Infragistics.Win.UltraWinListView.UltraListViewItem(c.ID)

        ' The item is added to the list before its sub-items are set, so sub-items such as Server
        ' are filled only once it is in the list.
        lstConnections.Items.Add(lsItem)
        lsItem.Value = c.Name
        lsItem.Tag = c

        lsItem.SubItems("Server").Value = c.Server

        'Add group
        If Not lstConnections.Groups.Exists(c.Group) Then
            ' Groups are created on demand by name, so the first setting in a new group creates
            ' that group.
            lstConnections.Groups.Add(c.Group)
        End If

        lsItem.Group = lstConnections.Groups.Item(c.Group)
        c.ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Offline
        ' Calling StateChanged paints the offline icon and text and also refreshes the toolbar.
        Me.StateChanged(c)
    End Sub

    ''' <summary>
    ''' Moves an edited setting onto its existing row by ID, creating the group if it is new, and
    ''' keeps the setting's current connection status.
    ''' </summary>
    Private Sub UpdateConnectionToList(ByVal c As TerminalConnectionSetting)
        'Add new group
        If Not lstConnections.Groups.Exists(c.Group) Then
            lstConnections.Groups.Add(c.Group)
        End If

        Dim lsItem As Infragistics.Win.UltraWinListView.UltraListViewItem
        ' The lookup by ID requires that editing left the ID unchanged.
        lsItem = lstConnections.Items.Item(c.ID)
        ' The same item object is removed and added again, then its value, tag, server and group
        ' are set anew.
        lstConnections.Items.Remove(lsItem)
        lstConnections.Items.Add(lsItem)
        lsItem.Value = c.Name
        lsItem.Tag = c

        lsItem.SubItems("Server").Value = c.Server

        lsItem.Group = lstConnections.Groups.Item(c.Group)

        Me.StateChanged(c)
    End Sub

    ''' <summary>
    ''' Writes every row's setting to the default file or to CustomFile, replacing the file's whole
    ''' content.
    ''' </summary>
    Private Sub SaveConnectionList(Optional CustomFile As String = "")
        Try
            Dim cfg_file As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "ntcconfig.xml")
            If CustomFile.Length > 0 Then cfg_file = CustomFile

            ' Creates an empty file when none exists; xdoc.Save below overwrites it either way.
            If Not System.IO.File.Exists(cfg_file) Then
                System.IO.File.WriteAllText(cfg_file, "")
            End If


            'Save configuration file
            Dim xdoc As New Xml.XmlDocument
            Dim xatr As Xml.XmlAttribute
            'Add base vertex
            Dim xvertex As Xml.XmlNode
            ' The declaration names UTF-8, and the root element name must match the one
            ' LoadConnectionList looks up.
            Dim xd As Xml.XmlDeclaration = xdoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            xdoc.AppendChild(xd)

            Dim root As Xml.XmlElement = xdoc.CreateElement("Ixleza.7.TerminalClientConfiguration")
            xdoc.AppendChild(root)

            Dim itm As Infragistics.Win.UltraWinListView.UltraListViewItem
            For Each itm In lstConnections.Items
                ' Rows without a setting in Tag are skipped, so only real connections are written.
                If itm.Tag IsNot Nothing Then
                    Dim c As TerminalConnectionSetting = itm.Tag
                    xvertex = xdoc.CreateElement("Session")
                    root.AppendChild(xvertex)
                    With c
                        ' Booleans and numbers become text through implicit conversion, for
                        ' example True or 3389, which LoadConnectionList converts back on the next
                        ' load.
                        xatr = xdoc.CreateAttribute("ID") : xatr.Value = .ID : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Group") : xatr.Value = .Group : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Name") : xatr.Value = .Name : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Server") : xatr.Value = .Server : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("User") : xatr.Value = .User : xvertex.Attributes.Append(xatr)
                        ' Passwords are stored only as the output of Utils.EnCrypt with
                        ' Utils.PasswordKey, never as the plain value.
                        xatr = xdoc.CreateAttribute("Pwd") : xatr.Value = Utils.EnCrypt(Utils.PasswordKey, .Pwd) : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Port") : xatr.Value = .Port : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Drives") : xatr.Value = .Drives : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Printers") : xatr.Value = .Printers : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("ColorPallete") : xatr.Value = .ColorPallete : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("ConsoleUser") : xatr.Value = .ConsoleUser : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("SmartSize") : xatr.Value = .SmartSize : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("UseRDGateway") : xatr.Value = .UseRDGateway : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("Gateway") : xatr.Value = .Gateway : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("GatewayPort") : xatr.Value = .GatewayPort : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("GatewayUser") : xatr.Value = .GatewayUser : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("GatewayPWD") : xatr.Value = Utils.EnCrypt(Utils.PasswordKey, .GatewayPWD) : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("GatewayUseUserLogin") : xatr.Value = .GatewayUseUserLogin : xvertex.Attributes.Append(xatr)

                        xatr = xdoc.CreateAttribute("UseIxlezaSSL") : xatr.Value = .ConnectionUseIxlezaSSL : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("CertFile") : xatr.Value = .ConnectionCertFileName : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("FullScreen") : xatr.Value = .ConnectionFullScreen : xvertex.Attributes.Append(xatr)
                        xatr = xdoc.CreateAttribute("MultiMon") : xatr.Value = .ConnectionMultiMon : xvertex.Attributes.Append(xatr)

                    End With
                End If
            Next

            xdoc.Save(cfg_file)

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers such as Import carry on
            ' after a failed save.
            MsgBox("Error : " & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf _
                   & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the toolbar, then brings the newly selected connection's open session, if any, to
    ''' the front without starting a new one.
    ''' </summary>
    Private Sub lstConnections_ItemSelectionChanged(sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles lstConnections.ItemSelectionChanged
        SetButtonLayout()

        If e.SelectedItems.Count > 0 Then
            'Find the connection in MDI and set as full screen -> =Minimaze window
            For Each trm In Me.MDIControl.MdiChildren
                If TypeOf (trm) Is frmSubterminal Then
                    Dim sub_t As frmSubterminal
                    sub_t = trm
                    If sub_t.Setting.ID = CType(e.SelectedItems(0).Tag, TerminalConnectionSetting).ID Then
                        sub_t.Activate()
                        sub_t.BringToFront()
                        Exit Sub
                    End If
                End If
            Next

            'Change the connecction in Full screen into MDI window
            'Is conenction in Full screen?
            If FullScreenFormsCollection.Contains(CType(e.SelectedItems(0).Tag, TerminalConnectionSetting).ID) Then
                Dim f As frmSubterminal
                f = FullScreenFormsCollection.Item(CType(e.SelectedItems(0).Tag, TerminalConnectionSetting).ID)
                'Check maximized window
                If f.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    f.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
                f.Activate()
                f.BringToFront()
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enables the row tools only when exactly one row is selected, then picks Connect, Odpojit and
    ''' Fullscreen from that row's status.
    ''' </summary>
    Private Sub SetButtonLayout()
        If lstConnections.SelectedItems.Count = 1 Then
            UltraToolbarsManager1.Tools.Item("Delete").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools.Item("Edit").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools.Item("Copy").SharedProps.Enabled = True

            Select Case CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionStatus
                Case TerminalConnectionSetting.ConnectionStatusList.Connecting
                    UltraToolbarsManager1.Tools.Item("Odpojit").SharedProps.Enabled = False
                    UltraToolbarsManager1.Tools.Item("Connect").SharedProps.Enabled = False
                    UltraToolbarsManager1.Tools.Item("Fullscreen").SharedProps.Enabled = False
                Case TerminalConnectionSetting.ConnectionStatusList.Offline
                    UltraToolbarsManager1.Tools.Item("Odpojit").SharedProps.Enabled = False
                    UltraToolbarsManager1.Tools.Item("Connect").SharedProps.Enabled = True
                    UltraToolbarsManager1.Tools.Item("Fullscreen").SharedProps.Enabled = False
                Case TerminalConnectionSetting.ConnectionStatusList.Online
                    UltraToolbarsManager1.Tools.Item("Odpojit").SharedProps.Enabled = True
                    UltraToolbarsManager1.Tools.Item("Connect").SharedProps.Enabled = False

                    ' An online session that is both full screen and multi-monitor gets no
                    ' Fullscreen tool; any other online session gets it.
                    If CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionFullScreen = True And CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionMultiMon = True Then
                        UltraToolbarsManager1.Tools.Item("Fullscreen").SharedProps.Enabled = False
                    Else
                        UltraToolbarsManager1.Tools.Item("Fullscreen").SharedProps.Enabled = True
                    End If
            End Select
        Else
            UltraToolbarsManager1.Tools.Item("Odpojit").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools.Item("Delete").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools.Item("Edit").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools.Item("Connect").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools.Item("Copy").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools.Item("Fullscreen").SharedProps.Enabled = False

        End If

        ' DisconnectAll is enabled whenever any session window exists, whatever the selection.
        If ActiveSessions() > 0 Then
            UltraToolbarsManager1.Tools.Item("DisconnectAll").SharedProps.Enabled = True
        Else
            UltraToolbarsManager1.Tools.Item("DisconnectAll").SharedProps.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Counts open sessions as the frmSubterminal MDI children plus the tracked full-screen forms;
    ''' two MDI sessions and one full-screen session give 3.
    ''' </summary>
    Private Function ActiveSessions() As Integer
        Dim n As New Integer

        n = 0
        For Each ch In Me.MDIControl.MdiChildren
            If TypeOf (ch) Is frmSubterminal Then
                n = n + 1
            End If
        Next

        n = n + Me.FullScreenFormsCollection.Count
        Return n
    End Function

    ''' <summary>
    ''' A right-click adds the row under the pointer to the selection, so toolbar and menu tools act
    ''' on it; with other rows already selected the count exceeds one and the row tools are
    ''' disabled.
    ''' </summary>
    Private Sub lstConnections_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstConnections.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lstConnections.ItemFromPoint(e.Location) IsNot Nothing Then
                lstConnections.SelectedItems.Add(lstConnections.ItemFromPoint(e.Location))
            End If
        End If
    End Sub

    Private Sub txtSearch_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSearch.EditorButtonClick
        ' The clear button empties the text, which fires ValueChanged and shows every row again.
        If e.Button.Key = "clear" Then
            txtSearch.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Filters the rows by case-insensitive substring on the name or the server; for example "SRV"
    ''' keeps a row named "srv01" and one whose server is "app.srv.local".
    ''' </summary>
    Private Sub txtSearch_ValueChanged(sender As Object, e As EventArgs) Handles txtSearch.ValueChanged
        lstConnections.BeginUpdate()

        If txtSearch.Text.Length > 0 Then
            txtSearch.ButtonsRight.Item("clear").Visible = True
            ' Group headers are hidden while a filter is active, so matches appear as one flat
            ' list.
            lstConnections.GroupHeadersVisible = Infragistics.Win.DefaultableBoolean.[False]
        Else
            txtSearch.ButtonsRight.Item("clear").Visible = False
            lstConnections.GroupHeadersVisible = Infragistics.Win.DefaultableBoolean.[True]
        End If


        For Each itm In lstConnections.Items
            itm.Visible = True
        Next

        For Each itm In lstConnections.Items
            ' An empty search text is contained in every string, so clearing the box makes every
            ' row visible.
            If (itm.Value.ToString.ToUpper.Contains(txtSearch.Text.ToUpper)) Or (CType(itm.Tag, TerminalConnectionSetting).Server.ToUpper.Contains(txtSearch.Text.ToUpper)) Then
                itm.Visible = True
            Else
                itm.Visible = False
            End If
        Next

        lstConnections.EndUpdate()
    End Sub

End Class
