''' <summary>
''' Keeps a grouped list of terminal connection settings that the user can add, edit, delete,
''' import, export and search, and opens each setting as a frmSubterminal child of the MDI form
''' given to the constructor. LoadConnectionList and SaveConnectionList move the list to and from
''' XML. Each list item is keyed by the setting's ID and carries the TerminalConnectionSetting in
''' its Tag, so every method matches items and open terminals by that ID. Open terminals report
''' their status through StateChanged, which redraws the item and then lets SetButtonLayout decide
''' which toolbar tools are enabled.
''' </summary>
Public Class frmWelcome
    'property MDI Window Controler
    Public Property MDIController As Form = Nothing
    Dim MDITools As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = Nothing
    'True only when the last LoadConnectionList call read the whole file
    Dim LoadSucceeded As Boolean = False

    Public Sub New(ByVal MDI As Form, ByVal MainTools As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MDITools = MainTools
        MDIController = MDI
        ' MDIController is assigned before the list loads because loading ends in SetButtonLayout,
        ' and its ActiveSessions call reads MDIController.
        LoadConnectionList()
    End Sub

    Private Sub lstConnections_ItemDoubleClick(sender As Object, e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles lstConnections.ItemDoubleClick
        ' If a terminal for the double-clicked setting is already open, it is brought forward and
        ' no second connection is made. For example, when the item with ID "A" already has a child
        ' whose Setting.ID is "A", that child is activated and the method returns.
        If e.Item IsNot Nothing Then
            For Each F As Form In MDIController.MdiChildren
                If TypeOf F Is frmSubterminal Then
                    Dim SubF As frmSubterminal = CType(F, frmSubterminal)
                    If SubF.Setting.ID = CType(e.Item.Tag, TerminalConnectionSetting).ID Then
                        SubF.Activate()
                        SubF.BringToFront()
                        Return
                    End If
                End If
            Next
        End If
        ' Reached when no open terminal matched, so a new session is started for the selected
        ' item.
        Connect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
    End Sub
    Public Sub Connect(s As TerminalConnectionSetting)
        ' The terminal gets this form's own toolbar manager and is shown as an MDI child before
        ' connecting.
        Dim SubF As New frmSubterminal(s, UltraToolbarsManager1)
        SubF.MdiParent = MDIController
        SubF.Show()
        ' Lets pending window messages run so the new child is drawn before SubF.Connect starts.
        Application.DoEvents()
        SubF.Connect()
        ' The handler is attached after Connect returns, so only state changes raised from then on
        ' update this list.
        AddHandler SubF.StateChanged, AddressOf StateChanged
    End Sub
    Public Sub Disconnect(s As TerminalConnectionSetting)
        'if connection Exist then close terminal
        For Each F As Form In MDIController.MdiChildren
            If TypeOf F Is frmSubterminal Then
                Dim SubF As frmSubterminal = CType(F, frmSubterminal)
                If SubF.Setting.ID = s.ID Then
                    SubF.Close()
                    Return
                End If
            End If
        Next
    End Sub
    Private Sub DisconnectAll()
        ' MdiChildren returns an array, so closing and disposing children inside the loop does not
        ' disturb the iteration.
        For Each F As Form In MDIController.MdiChildren
            If TypeOf F Is frmSubterminal Then
                Dim SubF As frmSubterminal = CType(F, frmSubterminal)
                SubF.Close()
                SubF.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handler for frmSubterminal.StateChanged, and it is also called directly after items are
    ''' added or edited. It finds the list item whose key equals c.ID and sets the item icon, the
    ''' "State" subitem text, colour and icon from c.ConnectionStatus. The text language follows
    ''' GlobalSettings.IsCzechOS.
    ''' </summary>
    Private Sub StateChanged(c As TerminalConnectionSetting)
        For Each l As Infragistics.Win.UltraWinListView.UltraListViewItem In lstConnections.Items
            If l.Key = c.ID Then
                Select Case c.ConnectionStatus
                    Case TerminalConnectionSetting.ConnectionStatusList.Offline
                        'Nastavit IKonu Offline
                        l.Appearance.Image = My.Resources.Network_Monitors_Offline()
                        If GlobalSettings.IsCzechOS Then
                            l.SubItems("State").Value = "Odpojeno"
                        Else
                            l.SubItems("State").Value = "Disconnect"
                        End If
                        l.SubItems("State").Appearance.ForeColor = Color.Gray

                        l.SubItems("State").Appearance.Image = My.Resources.offline_16()


                    ' The Connecting state reuses the offline icons and marks the state only
                    ' through the text and colour.
                    Case TerminalConnectionSetting.ConnectionStatusList.Connecting
                        'Nastavit Ikonu Offline
                        l.Appearance.Image = My.Resources.Network_Monitors_Offline()
                        If GlobalSettings.IsCzechOS Then
                            l.SubItems("State").Value = "Připojování..."
                        Else
                            l.SubItems("State").Value = "Connecting..."
                        End If
                        l.SubItems("State").Appearance.ForeColor = Color.Crimson

                        l.SubItems("State").Appearance.Image = My.Resources.offline_16()
                    Case TerminalConnectionSetting.ConnectionStatusList.Online
                        'nastavit Ikonu Online
                        l.Appearance.Image = My.Resources.Network_Monitors()
                        If GlobalSettings.IsCzechOS Then
                            l.SubItems("State").Value = "Připojeno"
                        Else
                            l.SubItems("State").Value = "Connected"
                        End If
                        l.SubItems("State").Appearance.ForeColor = Color.RoyalBlue
                        l.SubItems("State").Appearance.Image = My.Resources.online_16()
                End Select
            End If
        Next

        ' Runs after every status change, because the Connect and Odpojit tools depend on the
        ' selected item's status and DisconnectAll depends on how many terminals are open.
        SetButtonLayout()
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Select Case e.Tool.Key
            Case "Add"
                ' A fresh TerminalConnectionSetting is edited in the dialog. It is added only on
                ' OK, but the list is saved in either case.
                Dim Frm As New frmConnection(New TerminalConnectionSetting)
                If Frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    AddConnectionToList(Frm.TerminalSetting)
                End If
                Frm.Dispose()
                SaveConnectionList()
            Case "Edit"
                ' Edits the setting object held in the selected item's Tag. UpdateConnectionToList
                ' later looks the item up by that setting's ID.
                Dim Frm As New frmConnection(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
                If Frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    UpdateConnectionToList(Frm.TerminalSetting)
                End If
                Frm.Dispose()
                SaveConnectionList()
            ' The Connect, Odpojit, Edit and Delete tools index SelectedItems(0). SetButtonLayout
            ' enables them only when exactly one item is selected.
            Case "Connect"
                Connect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
            Case "Odpojit"
                Disconnect(CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting))
            Case "DisconnectAll"
                DisconnectAll()
            Case "Delete"
                Dim _txt As String
                If GlobalSettings.IsCzechOS Then
                    _txt = "Opravdu odstranit vybrané připojení?"
                Else
                    _txt = "Delete selected connection?"
                End If
                If MsgBox(_txt, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    lstConnections.Items.Remove(lstConnections.SelectedItems(0))
                    SaveConnectionList()
                End If
            Case "Import"
                Dim _txt As String
                If GlobalSettings.IsCzechOS Then
                    _txt = "Přepsat všechny aktuální nastavení připojení?"
                Else
                    _txt = "Replace all connection settings?"
                End If
                ' Importing replaces the current list. If the chosen file cannot be fully read,
                ' the default file is reloaded and the method exits without saving. If it can be
                ' read, its content is saved over the default file. If the dialog is cancelled,
                ' the current list is saved unchanged.
                If MsgBox(_txt, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Dim fldr As New OpenFileDialog
                    fldr.Multiselect = False
                    fldr.Filter &= "XML file (*.xml)|*.xml"
                    If fldr.ShowDialog = Windows.Forms.DialogResult.OK Then
                        LoadConnectionList(fldr.FileName)
                        If Not LoadSucceeded Then
                            LoadConnectionList()
                            Exit Sub
                        End If
                    End If
                    SaveConnectionList()
                End If
            Case "Export"
                Dim fldr As New SaveFileDialog
                fldr.Filter &= "XML file (*.xml)|*.xml"
                If fldr.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SaveConnectionList(fldr.FileName)
                End If
            ' Closes all terminals first, then End stops the application at once.
            Case "Konec"
                DisconnectAll()
                End
            ' These tool keys are accepted but do nothing here.
            Case "IxlezaOnline"
            Case "About"
            Case "OptimizeScreen"
            Case "StateInfo"
        End Select
    End Sub
    Private Sub LoadConnectionList(Optional CustomFile As String = "")
        Try
            ' Reset first so that any early return or exception leaves it False. Only a pass
            ' through every Session node sets it True.
            LoadSucceeded = False
            'nastav prazdny seznam
            lstConnections.Items.Clear()
            lstConnections.Groups.Clear()
            lstConnections.BeginUpdate()
            ' An empty CustomFile selects ntcconfig.xml in the user's Documents folder, which is
            ' the same default path SaveConnectionList uses.
            Dim Fi As String = IIf(CustomFile.Length > 0, CustomFile, IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ntcconfig.xml"))
            ' Returning here still runs the Finally block, so the buttons, sorting and EndUpdate
            ' are handled for an empty list as well.
            If Not IO.File.Exists(Fi) Then Return
            Dim Xml As New Xml.XmlDocument
            Xml.Load(Fi)
            ' A missing root element makes SelectSingleNode return Nothing, and the exception goes
            ' to the outer Catch. Every child of the root is read as one connection.
            For Each N As Xml.XmlNode In Xml.SelectSingleNode("Ixleza.7.TerminalClientConfiguration").ChildNodes
                Dim S As TerminalConnectionSetting

                ' A missing Group attribute makes .Value fail, and the setting is rebuilt with an
                ' empty group. ID, Name, Server, User and Pwd have no fallback, so a node without
                ' one of them ends the load through the outer Catch. Items added before that node
                ' stay in the list. Pwd is read through Utils.DeCrypt with Utils.PasswordKey,
                ' which must stay paired with the Utils.EnCrypt call in SaveConnectionList.
                Try
                    S = New TerminalConnectionSetting(N.Attributes("ID").Value, N.Attributes("Group").Value, N.Attributes("Name").Value, N.Attributes("Server").Value, N.Attributes("User").Value, Utils.DeCrypt(Utils.PasswordKey, N.Attributes("Pwd").Value))
                Catch ex As Exception
                    S = New TerminalConnectionSetting(N.Attributes("ID").Value, "", N.Attributes("Name").Value, N.Attributes("Server").Value, N.Attributes("User").Value, Utils.DeCrypt(Utils.PasswordKey, N.Attributes("Pwd").Value))
                End Try
                ' Each optional attribute falls back to a default when it is missing or its text
                ' cannot be assigned. For example, Port="abc" or no Port attribute gives 3389, and
                ' no ColorPallete attribute gives 24.
                Try : S.Port = N.Attributes("Port").Value : Catch ex As Exception : S.Port = 3389 : End Try
                Try : S.Drives = N.Attributes("Drives").Value : Catch ex As Exception : S.Drives = True : End Try
                Try : S.Printers = N.Attributes("Printers").Value : Catch ex As Exception : S.Printers = True : End Try
                Try : S.ColorPallete = N.Attributes("ColorPallete").Value : Catch ex As Exception : S.ColorPallete = 24 : End Try
                Try : S.ConsoleUser = N.Attributes("ConsoleUser").Value : Catch ex As Exception : S.ConsoleUser = False : End Try
                Try : S.SmartSize = N.Attributes("SmartSize").Value : Catch ex As Exception : S.SmartSize = False : End Try
                Try : S.Gateway = N.Attributes("Gateway").Value : Catch ex As Exception : S.Gateway = "" : End Try
                'SSL Connections
                Try : S.ConnectionUseIxlezaSSL = N.Attributes("UseIxlezaSSL").Value : Catch ex As Exception : S.ConnectionUseIxlezaSSL = False : End Try
                Try : S.ConnectionCertFileName = N.Attributes("CertFile").Value : Catch ex As Exception : S.ConnectionCertFileName = "" : End Try
                'add session to listbox
                AddConnectionToList(S)
            Next
            LoadSucceeded = True
        Catch ex As Exception
            If GlobalSettings.IsCzechOS Then
                MsgBox("Chyba v: " & Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf & ex.Message.ToString)
            Else
                MsgBox("Error : " & Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf & ex.Message.ToString)
            End If
        Finally
            ' The toolbar is refreshed for every outcome.
            SetButtonLayout()
            ' Switching sorting off and then back to ascending, refreshing each time, re-sorts the
            ' items added during the load by their main column.
            lstConnections.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.None
            lstConnections.Items.RefreshSort(True)
            lstConnections.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.Ascending
            lstConnections.Items.RefreshSort(True)
            lstConnections.EndUpdate()
        End Try
    End Sub
    'add Session to List and display group
    Private Sub AddConnectionToList(c As TerminalConnectionSetting)
        'add session to listbox as Item
        Dim Item As New Infragistics.Win.UltraWinListView.UltraListViewItem(c.ID)
        ' The item is added under the key c.ID first and filled in afterwards. That key is how
        ' StateChanged and UpdateConnectionToList find it again.
        lstConnections.Items.Add(Item)
        Item.Value = c.Name
        Item.Tag = c
        Item.SubItems("Server").Value = c.Server
        ' Groups are created by name on demand. An empty group name gets its own group.
        If Not lstConnections.Groups.Exists(c.Group) Then
            lstConnections.Groups.Add(c.Group)
        End If
        Item.Group = lstConnections.Groups(c.Group)
        ' Every newly listed setting starts Offline, whatever status the object carried before.
        c.ConnectionStatus = TerminalConnectionSetting.ConnectionStatusList.Offline
        StateChanged(c)
    End Sub
    'add update Session to List and display group
    Private Sub UpdateConnectionToList(c As TerminalConnectionSetting)
        If Not lstConnections.Groups.Exists(c.Group) Then
            lstConnections.Groups.Add(c.Group)
        End If
        'add session to listbox as Item
        Dim Item As Infragistics.Win.UltraWinListView.UltraListViewItem = lstConnections.Items(c.ID)
        lstConnections.Items.Remove(Item)
        lstConnections.Items.Add(Item)
        Item.Value = c.Name
        Item.Tag = c
        Item.SubItems("Server").Value = c.Server
        Item.Group = lstConnections.Groups(c.Group)
        ' Unlike AddConnectionToList, the status is not reset, and the item is redrawn with the
        ' status the setting already has.
        StateChanged(c)
    End Sub

    'save connection to XML
    Private Sub SaveConnectionList(Optional CustomFile As String = "")
        Try
            ' Uses the same default path as LoadConnectionList when CustomFile is empty.
            Dim Fi As String = IIf(CustomFile.Length > 0, CustomFile, IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ntcconfig.xml"))
            If Not IO.File.Exists(Fi) Then IO.File.WriteAllText(Fi, "")
            ' The document is rebuilt from the list on every save, so the file holds exactly the
            ' listed items, including any hidden by the search filter.
            Dim Xml As New Xml.XmlDocument
            Dim _Attr As Xml.XmlAttribute
            'version
            Dim _Deklar As Xml.XmlDeclaration = Xml.CreateXmlDeclaration("1.0", "UTF-8", vbNullString)
            Xml.AppendChild(_Deklar)
            'Main content
            Dim _Parent As Xml.XmlElement = Xml.CreateElement("Ixleza.7.TerminalClientConfiguration")
            Xml.AppendChild(_Parent)
            For Each i As Infragistics.Win.UltraWinListView.UltraListViewItem In lstConnections.Items
                ' Items without a TerminalConnectionSetting in the Tag are skipped.
                If i.Tag IsNot Nothing Then
                    Dim t As TerminalConnectionSetting = CType(i.Tag, TerminalConnectionSetting)
                    Dim _Child As Xml.XmlNode = Xml.CreateElement("Session")
                    _Parent.AppendChild(_Child)
                    'Node Task
                    With t
                        'add Attributes to Task Node
                        _Attr = Xml.CreateAttribute("ID") : _Attr.Value = .ID : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Group") : _Attr.Value = .Group : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Name") : _Attr.Value = .Name : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Server") : _Attr.Value = .Server : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("User") : _Attr.Value = .User : _Child.Attributes.Append(_Attr)
                        ' The password is stored only in the form returned by Utils.EnCrypt with
                        ' Utils.PasswordKey.
                        _Attr = Xml.CreateAttribute("Pwd") : _Attr.Value = Utils.EnCrypt(Utils.PasswordKey, .Pwd) : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Port") : _Attr.Value = .Port : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Drives") : _Attr.Value = .Drives : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Printers") : _Attr.Value = .Printers : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("ColorPallete") : _Attr.Value = .ColorPallete : _Child.Attributes.Append(_Attr)
                        'If it is console or ram session
                        _Attr = Xml.CreateAttribute("ConsoleUser") : _Attr.Value = .ConsoleUser : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("SmartSize") : _Attr.Value = .SmartSize : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("Gateway") : _Attr.Value = .Gateway : _Child.Attributes.Append(_Attr)
                        'SSL Connections
                        _Attr = Xml.CreateAttribute("UseIxlezaSSL") : _Attr.Value = .ConnectionUseIxlezaSSL : _Child.Attributes.Append(_Attr)
                        _Attr = Xml.CreateAttribute("CertFile") : _Attr.Value = .ConnectionCertFileName : _Child.Attributes.Append(_Attr)


                    End With
                End If
            Next
            ' Errors are reported in a message box and are not rethrown, so callers such as the
            ' Import branch continue as if the save had worked.
            Xml.Save(Fi)
        Catch ex As Exception
            If GlobalSettings.IsCzechOS Then
                MsgBox("Chyba v: " & Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf & ex.Message.ToString)
            Else
                MsgBox("Error : " & Reflection.MethodBase.GetCurrentMethod.ToString & vbCrLf & ex.Message.ToString)
            End If
        End Try
    End Sub

    Private Sub lstConnections_ItemSelectionChanged(sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles lstConnections.ItemSelectionChanged
        'check selected connection
        SetButtonLayout()
        ' Selecting an item that already has an open terminal brings that terminal to the front.
        ' The MDIController check guards against a form with no MDI parent set.
        If e.SelectedItems.Count > 0 AndAlso MDIController IsNot Nothing Then
            For Each F As Form In MDIController.MdiChildren
                If TypeOf F Is frmSubterminal Then
                    Dim SubF As frmSubterminal = CType(F, frmSubterminal)
                    If SubF.Setting.ID = CType(e.SelectedItems(0).Tag, TerminalConnectionSetting).ID Then
                        SubF.Activate() : SubF.BringToFront()
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub SetButtonLayout()
        ' Delete and Edit need exactly one selected item. Connect is enabled only when that item
        ' is Offline, and Odpojit only when it is Online. While it is Connecting, both are
        ' disabled.
        If lstConnections.SelectedItems.Count = 1 Then
            Me.UltraToolbarsManager1.Tools("Delete").SharedProps.Enabled = True
            Me.UltraToolbarsManager1.Tools("Edit").SharedProps.Enabled = True
            'Status
            Select Case CType(lstConnections.SelectedItems(0).Tag, TerminalConnectionSetting).ConnectionStatus
                Case TerminalConnectionSetting.ConnectionStatusList.Connecting
                    Me.UltraToolbarsManager1.Tools("Odpojit").SharedProps.Enabled = False
                    Me.UltraToolbarsManager1.Tools("Connect").SharedProps.Enabled = False
                Case TerminalConnectionSetting.ConnectionStatusList.Offline
                    Me.UltraToolbarsManager1.Tools("Odpojit").SharedProps.Enabled = False
                    Me.UltraToolbarsManager1.Tools("Connect").SharedProps.Enabled = True
                Case TerminalConnectionSetting.ConnectionStatusList.Online
                    Me.UltraToolbarsManager1.Tools("Odpojit").SharedProps.Enabled = True
                    Me.UltraToolbarsManager1.Tools("Connect").SharedProps.Enabled = False
            End Select
        Else
            ' With no selection or several selected items, every single-item tool is disabled.
            Me.UltraToolbarsManager1.Tools("Odpojit").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("Delete").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("Edit").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("Connect").SharedProps.Enabled = False
        End If
        ' DisconnectAll follows the number of open terminal windows, not their connection status.
        If ActiveSessions() > 0 Then
            Me.UltraToolbarsManager1.Tools("DisconnectAll").SharedProps.Enabled = True
        Else
            Me.UltraToolbarsManager1.Tools("DisconnectAll").SharedProps.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Counts the frmSubterminal children of the MDI form and returns 0 when no MDI form was set.
    ''' </summary>
    Private Function ActiveSessions() As Integer
        ActiveSessions = 0
        If MDIController Is Nothing Then Exit Function
        For Each F As Form In MDIController.MdiChildren
            If TypeOf F Is frmSubterminal Then
                ActiveSessions = ActiveSessions + 1
            End If
        Next
    End Function

    Private Sub lstConnections_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstConnections.MouseDown
        ' A right click adds the item under the pointer to the selection, without replacing it, so
        ' the tools then act on that item.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lstConnections.ItemFromPoint(e.Location) IsNot Nothing Then
                lstConnections.SelectedItems.Add(lstConnections.ItemFromPoint(e.Location))
            End If
        End If
    End Sub

    Private Sub txtSearch_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSearch.EditorButtonClick
        ' The "clear" button empties the search box, which raises ValueChanged and shows every
        ' item again.
        If e.Button.Key = "clear" Then txtSearch.Text = ""
    End Sub

    Private Sub txtSearch_ValueChanged(sender As Object, e As EventArgs) Handles txtSearch.ValueChanged
        lstConnections.BeginUpdate()
        'clear button je viditelny
        If txtSearch.Text.Length > 0 Then
            txtSearch.ButtonsRight.Item("clear").Visible = True
            lstConnections.GroupHeadersVisible = Infragistics.Win.DefaultableBoolean.[False]
        Else
            txtSearch.ButtonsRight.Item("clear").Visible = False
            lstConnections.GroupHeadersVisible = Infragistics.Win.DefaultableBoolean.[True]
        End If
        'viditelne vsechny
        For Each Item As Infragistics.Win.UltraWinListView.UltraListViewItem In lstConnections.Items
            Item.Visible = True
        Next
        'filtrovat viditelne
        For Each Item As Infragistics.Win.UltraWinListView.UltraListViewItem In lstConnections.Items
            ' A case-insensitive substring match on the item's name. For example, "srv" keeps
            ' "Main SRV01" visible. An empty search matches every item.
            If Item.Value.ToString.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                Item.Visible = True
            Else
                Item.Visible = False
            End If
        Next
        lstConnections.EndUpdate()
    End Sub

    Private Sub frmWelcome_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    Private Sub frmWelcome_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
