' A Windows Forms user control that shows a map page inside a WebView2 browser and drives it
' through named script functions. The constructor creates a private temp folder and starts
' building a browser environment. InitializeAsync then awaits it, registers the control as a
' script host object and navigates if InitMap has already built the page text from
' Google\map.html. Whichever of the two finishes second does the navigation, and each completed
' navigation pushes the settings and waypoint JSON to the page. The page posts MAPCLICK and
' MOUSEMOVE messages back, which update the labels and the marker; shared helpers read and write
' the Internet Explorer browser-emulation registry values.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Web.Script.Serialization
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Win32

''' <summary>
''' The class is COM-visible because InitializeAsync passes the control itself to
''' AddHostObjectToScript. Its public methods, such as Map_Click or LogException, are then reachable
''' from page script.
''' </summary>
<Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<Serializable()> _
Public Class GoogleMap
    Inherits UserControl

    ''' <summary>
    ''' The integer value is what InitGoogleMapData sends as the eighth SetMap argument, so
    ''' DrawMarkers is sent as 2 and the default _MapOnly as -1.
    ''' </summary>
    Public Enum InitialDrawModeType
        _MapOnly = -1
        DrawWaypointsAsMarkers = 0
        DrawWaypointsAsDirections = 1
        DrawMarkers = 2
    End Enum

    ''' <summary>
    ''' InitGoogleMapData turns each member into lowercase text before sending it, so Hybrid becomes
    ''' "hybrid".
    ''' </summary>
    Public Enum GoogleMapType
        RoadMap
        Terrain
        Hybrid
        Satellite
    End Enum

    ''' <summary>
    ''' Read-only point record. The three-argument constructor leaves ID at 0 and sets Polylines and
    ''' Icon to empty strings instead of Nothing.
    ''' </summary>
    <Serializable()>
    Public Class Waypoint
        Dim _Name As String
        Dim _ID As Integer
        Dim _Lat As Nullable(Of Double)
        Dim _Lng As Nullable(Of Double)
        Dim _Polylines As String
        Dim _Icon As String

        Public Sub New(ByVal Name As String, ByVal Lat As Nullable(Of Double), ByVal Lng As Nullable(Of Double))
            _Name = Name
            _Lat = Lat
            _Lng = Lng
            _Polylines = ""
            _Icon = ""
        End Sub


        Public Sub New(ByVal Name As String, ByVal ID As Integer, ByVal Lat As Nullable(Of Double), ByVal Lng As Nullable(Of Double), ByVal Polylines As String, ByVal Icon As String)
            _Name = Name
            _ID = ID
            _Lat = Lat
            _Lng = Lng
            _Polylines = Polylines
            _Icon = Icon
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property


        ''' <summary>
        ''' Exposes the integer field as text, so an ID of 12 reads back as "12"; ProcessWaypoints
        ''' passes this value into MapItem.
        ''' </summary>
        Public ReadOnly Property ID As String
            Get
                Return _ID
            End Get
        End Property


        Public ReadOnly Property Latitude As Nullable(Of Double)
            Get
                Return _Lat
            End Get
        End Property

        Public ReadOnly Property Longitude As Nullable(Of Double)
            Get
                Return _Lng
            End Get
        End Property

        Public ReadOnly Property Polylines As String
            Get
                Return _Polylines
            End Get
        End Property

        Public ReadOnly Property Icon As String
            Get
                Return _Icon
            End Get
        End Property

    End Class

    ''' <summary>
    ''' One group becomes one inner JSON array in ProcessWaypoints, so the nesting of groups is kept
    ''' when the data reaches the page.
    ''' </summary>
    <Serializable()>
    Public Class WaypointGroup

        Dim _col As List(Of Waypoint)

        ''' <summary>
        ''' In the designer the list is never created, so Items returns Nothing there and Add must
        ''' not be called; ProcessWaypoints skips a group whose Items is Nothing.
        ''' </summary>
        Sub New()
            'Entweder da oder vor NEW List....
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
                Exit Sub
            End If

            _col = New List(Of Waypoint)
        End Sub

        Public Sub Add(ByVal Name As String, ByVal Latitude As Nullable(Of Double), ByVal Longitude As Nullable(Of Double))
            _col.Add(New Waypoint(Name, Latitude, Longitude))
        End Sub
        Public Sub Add(ByVal Name As String, ByVal ID As Integer, ByVal Latitude As Nullable(Of Double), ByVal Longitude As Nullable(Of Double), ByVal Polylines As String, ByVal Icon As String)
            _col.Add(New Waypoint(Name, ID, Latitude, Longitude, Polylines, Icon))
        End Sub

        ''' <summary>
        ''' Returns the live list rather than a copy, so callers can add or remove waypoints
        ''' directly before the next RefreshMap.
        ''' </summary>
        Public ReadOnly Property Items As List(Of Waypoint)
            Get
                Return _col
            End Get
        End Property

    End Class


#Region "Properties..."

    ''' <summary>
    ''' For the Serialization...
    ''' </summary>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property collWaypointGroups As New List(Of WaypointGroup)
    ''' <summary>
    ''' Both collections are serialized and sent as the last two SetMap arguments. Only
    ''' collWaypointGroups decides whether SetMap or InitializeMap is called.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property collWaypointGroupsReal As New List(Of WaypointGroup)

    ''' <summary>
    ''' Written by ShowCarMarker with the last car position it received, even when that position is
    ''' not drawn.
    ''' </summary>
    Public Property CarLat As Double = 0
    Public Property CarLng As Double = 0

#Region "Map Object"

    Private _startPoint As String = ""
    Private _endPoint As String = ""
    Private _APIKey As String = ""

    Private _InitialMapTypeText As String = "ROADMAP"
    Private _InitialZoom As Integer = 6
    ''' <summary>
    ''' Default map centre, exposed as StartPointLatitude and StartPointLongitude.
    ''' </summary>
    Private _InitialLatitude As Double = 49
    Private _InitialLongitude As Double = 18
    ''' <summary>
    ''' Updated by both ChangeMarkerPos and ShowCarMarker, so these hold whichever of the two ran
    ''' last.
    ''' </summary>
    Private _LastMarkerLatitude As Double = 0
    Private _LastMarkerLongitude As Double = 0

    Private _InitialMapType As GoogleMapType = GoogleMapType.RoadMap

    Private _AddMarkerAllowed As Boolean = False
    ''' <summary>
    ''' An empty or Nothing name makes ChangeMarkerPos update only the label and position fields,
    ''' without placing a marker.
    ''' </summary>
    Private _DefaultMarkerName As String = "X"

    ''' <summary>
    ''' When True, ChangeMarkerPos calls the page's DeleteMarkers before each AddMarker, so a click
    ''' replaces the marker instead of adding another one.
    ''' </summary>
    Private _OneMarkerOnly As Boolean = True
    Private _clickableIcons As Boolean = True
    Private _disableDefaultUI As Boolean = True
    Private _disableDoubleClickZoom As Boolean = False

    Private _InitialDrawMode As InitialDrawModeType = InitialDrawModeType._MapOnly

    ''' <summary>
    ''' The setters of these map options only store the value. The page sees the change at the next
    ''' InitGoogleMapData, which runs through RefreshMap or after a navigation.
    ''' </summary>
    Public Property DisableDoubleClickZoom As Boolean
        Get
            Return _disableDoubleClickZoom
        End Get
        Set(value As Boolean)
            _disableDoubleClickZoom = value
        End Set
    End Property

    Public Property DisableDefaultUI As Boolean
        Get
            Return _disableDefaultUI
        End Get
        Set(value As Boolean)
            _disableDefaultUI = value
        End Set
    End Property

    Public Property ClickableIcons As Boolean
        Get
            Return _clickableIcons
        End Get
        Set(value As Boolean)
            _clickableIcons = value
        End Set
    End Property

    Public Property APIKey As String
        Get
            Return _APIKey
        End Get
        Set(value As String)
            _APIKey = value
        End Set
    End Property

    Public Property InitialDrawMode As InitialDrawModeType
        Get
            Return _InitialDrawMode
        End Get
        Set(value As InitialDrawModeType)
            _InitialDrawMode = value
        End Set
    End Property

    Public Property OneMarkerOnly As Boolean
        Get
            Return _OneMarkerOnly
        End Get
        Set(value As Boolean)
            _OneMarkerOnly = value
        End Set
    End Property

    Public Property AddMarkerAllowed As Boolean
        Get
            Return _AddMarkerAllowed
        End Get
        Set(value As Boolean)
            _AddMarkerAllowed = value
        End Set
    End Property

    Public Property DefaultMarkerName As String
        Get
            Return _DefaultMarkerName
        End Get
        Set(value As String)
            _DefaultMarkerName = value
        End Set
    End Property

    ''' <summary>
    ''' Read by InitGoogleMapData and formatted with the invariant culture before it is sent as the
    ''' map centre.
    ''' </summary>
    Public Property StartPointLongitude As Double
        Get
            Return _InitialLongitude
        End Get
        Set(value As Double)
            _InitialLongitude = value
        End Set
    End Property

    Public Property StartPointLatitude As Double
        Get
            Return _InitialLatitude
        End Get
        Set(value As Double)
            _InitialLatitude = value
        End Set
    End Property

    Public Property LastMarkerLongitude As Double
        Get
            Return _LastMarkerLongitude
        End Get
        Set(value As Double)
            _LastMarkerLongitude = value
        End Set
    End Property

    Public Property LastMarkerLatitude As Double
        Get
            Return _LastMarkerLatitude
        End Get
        Set(value As Double)
            _LastMarkerLatitude = value
        End Set
    End Property

    Public Property InitialZoom As Integer
        Get
            Return _InitialZoom
        End Get
        Set(value As Integer)
            _InitialZoom = value
        End Set
    End Property

    Public Property InitialMapType As GoogleMapType
        Get
            Return _InitialMapType
        End Get
        Set(value As GoogleMapType)
            _InitialMapType = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resends the current settings and waypoint groups to the page that is already loaded, without
    ''' navigating; any error is discarded.
    ''' </summary>
    Public Sub RefreshMap()
        Try
            InitGoogleMapData()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ani switches the bottom area between the two position labels and the animation trackbar. The
    ''' page text is built only while Webpage is empty, so a later call with a different key neither
    ''' rebuilds nor reloads the page.
    ''' </summary>
    Public Sub InitMap(ByVal APIKey As String, Optional ByVal Ani As Boolean = False)
        Try
            If Ani Then
                lblMapInfo.Visible = False
                lblSelectedPos.Visible = False
                TrackbarAnimation.Visible = True
            Else
                lblMapInfo.Visible = True
                lblSelectedPos.Visible = True
                TrackbarAnimation.Visible = False
            End If
            _APIKey = APIKey
            WBForPlanning.Visible = True
            panelOFFLINE.Visible = False
            ' Resetting this lets the next NavigationCompleted push the map data again, even if an
            ' earlier attempt had failed.
            retryCount = 0
            If String.IsNullOrEmpty(Webpage) Then
                InitPage()
                ' If the browser core is not ready yet, InitializeAsync performs this navigation
                ' when it finishes, because Webpage is now set.
                If WBForPlanning.CoreWebView2 IsNot Nothing Then
                    WBForPlanning.NavigateToString(Webpage)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' These Ani properties pass straight through to the trackbar, so the min, max and value ranges
    ''' are whatever that control enforces.
    ''' </summary>
    Public Property AniControlEnable As Boolean
        Get
            Return TrackbarAnimation.Enabled
        End Get
        Set(value As Boolean)
            TrackbarAnimation.Enabled = value
        End Set
    End Property

    Public Property AniControlVisible As Boolean
        Get
            Return TrackbarAnimation.Visible
        End Get
        Set(value As Boolean)
            TrackbarAnimation.Visible = value
        End Set
    End Property

    Public Property AniControlValue As Integer
        Get
            Return TrackbarAnimation.Value
        End Get
        Set(value As Integer)
            TrackbarAnimation.Value = value
        End Set
    End Property

    Public Property AniControlMin As Integer
        Get
            Return TrackbarAnimation.MinValue
        End Get
        Set(value As Integer)
            TrackbarAnimation.MinValue = value
        End Set
    End Property

    Public Property AniControlMax As Integer
        Get
            Return TrackbarAnimation.MaxValue
        End Get
        Set(value As Integer)
            TrackbarAnimation.MaxValue = value
        End Set
    End Property

    Public Event AniValueChanged(ByVal Value As Integer)
    ''' <summary>
    ''' Forwards every trackbar change to the host as AniValueChanged, with the new value.
    ''' </summary>
    Private Sub tbAni_ValueChanged(sender As Object, e As EventArgs) Handles TrackbarAnimation.ValueChanged
        RaiseEvent AniValueChanged(TrackbarAnimation.Value)
    End Sub
    Public Event AniControlCarVisible(ByVal Active As Boolean)
    ''' <summary>
    ''' Reports True only while the trackbar is visible, so hosts can show the car marker only
    ''' during animation mode; MouseLeave always reports False.
    ''' </summary>
    Private Sub tbAni_MouseEnter(sender As Object, e As EventArgs) Handles TrackbarAnimation.MouseEnter
        If TrackbarAnimation.Visible Then
            RaiseEvent AniControlCarVisible(True)
        Else
            RaiseEvent AniControlCarVisible(False)
        End If
    End Sub

    Private Sub tbAni_MouseLeave(sender As Object, e As EventArgs) Handles TrackbarAnimation.MouseLeave
        RaiseEvent AniControlCarVisible(False)
    End Sub
#End Region

    ''' <summary>
    ''' InitWebBrowserObject runs before the design-time check, so the temp folder is also created
    ''' in the designer. At run time the browser stays hidden behind the offline panel until InitMap
    ''' shows it.
    ''' </summary>
    Public Sub New()

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            InitWebBrowserObject()
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
                Exit Sub
            End If
            WBForPlanning.Dock = DockStyle.Fill
            WBForPlanning.Visible = False
            panelOFFLINE.Visible = True

            ' InitializeAsync is an Async Sub, so the constructor returns before the browser core
            ' exists; InitMap and NavigationCompleted cope with either order.
            InitializeAsync()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A new GUID folder under the temp path, one per instance, so several map controls never share
    ''' browser profile data.
    ''' </summary>
    Dim UserDataFolder As String = ""
    Private CoreEnv As CoreWebView2Environment = Nothing
    Private CoreEnvTask As Task(Of CoreWebView2Environment) = Nothing

    Public Sub InitWebBrowserObject()
        Try
            UserDataFolder = String.Format("{0}\{1}", Path.GetTempPath, Guid.NewGuid().ToString)
            If Not Directory.Exists(UserDataFolder) Then
                Directory.CreateDirectory(UserDataFolder)
            End If
            ' InitializeAsync awaits the environment. On failure CoreEnv stays Nothing, and
            ' EnsureCoreWebView2Async then uses the default environment.
            CoreEnvTask = CoreWebView2Environment.CreateAsync("runtimes\win-x86\native", UserDataFolder)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Accepts only messages whose raw JSON contains MOUSEMOVE or MAPCLICK. It unescapes them by
    ''' removing every backslash, collapsing doubled quotes and stripping one outer quote at each
    ''' end. For example, a posted string "{\"Element\":\"MAPCLICK\",...}" ends up as the plain
    ''' object {"Element":"MAPCLICK",...}.
    ''' </summary>
    Private Sub WBForPlanning_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs) Handles WBForPlanning.WebMessageReceived
        Try
            If Not IsNothing(e.WebMessageAsJson) Then
                If e.WebMessageAsJson.ToString.Length > 0 Then
                    If e.WebMessageAsJson.ToString.Contains("MOUSEMOVE") Or e.WebMessageAsJson.ToString.Contains("MAPCLICK") Then
                        Dim JSON As String = e.WebMessageAsJson.Replace("\", "").Replace("""""", Chr(34))
                        If JSON.StartsWith(Chr(34)) Then
                            JSON = JSON.Substring(1)
                        End If
                        If JSON.EndsWith(Chr(34)) Then
                            JSON = JSON.Substring(0, JSON.Length - 1)
                        End If
                        ' Property names in JsonEventMessage and LngLat must match the keys the
                        ' page posts. Malformed JSON throws, and the outer Catch discards the
                        ' message.
                        Dim mes As JsonEventMessage = New JavaScriptSerializer().Deserialize(JSON, GetType(JsonEventMessage))

                        ' Any other element name is ignored.
                        Select Case mes.Element
                            Case "MAPCLICK"
                                Me.Map_Click(mes.Value.Lat, mes.Value.Lng)
                            Case "MOUSEMOVE"
                                Me.Map_MouseMove(mes.Value.Lat, mes.Value.Lng)

                        End Select
                    End If
                End If
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub GoogleControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' NavigationCompleted pushes the map data and raises WebDocLoaded only while this is below 1.
    ''' A caught failure increments it, which stops later navigations from retrying until InitMap
    ''' resets it.
    ''' </summary>
    Private retryCount As Integer = 0
    Private Sub WebView21_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WBForPlanning.NavigationCompleted
        If retryCount < 1 Then
            Try
                Me.InitGoogleMapData()
                RaiseEvent WebDocLoaded()
            Catch ex As Exception
                retryCount += 1
            End Try
        End If

    End Sub

    Public Event MapClick()
    ''' <summary>
    ''' Rounds to four decimals for display, so 48.137154 shows as 48.1372. The number is
    ''' concatenated with the current culture's decimal separator.
    ''' </summary>
    Public Sub Map_MouseMove(ByVal lat As Double, ByVal lng As Double)
        Me.lblMapInfo.Text = "Actual position: " & Math.Round(lat, 4) & " , " & Math.Round(lng, 4)
    End Sub


    Public Sub Test()
        MsgBox("TEST")
    End Sub

    ''' <summary>
    ''' ChangeMarkerPos sets the label and the LastMarker fields before its first Await. MapClick
    ''' handlers therefore already see the new position, although the script calls for the marker
    ''' may still be running.
    ''' </summary>
    Public Sub Map_Click(ByVal lat As Double, ByVal lng As Double)
        ChangeMarkerPos(lat, lng)
        RaiseEvent MapClick()
    End Sub

    Public Sub Map_Idle()
        ' OK
    End Sub

    Public Event ExceptionThrew(ByVal message As String)
    ''' <summary>
    ''' Combines message and stack into one newline-separated string, so ExceptionThrew handlers
    ''' receive both.
    ''' </summary>
    Public Sub LogException(ByVal message As String, ByVal stack As String)
        RaiseEvent ExceptionThrew(message & System.Environment.NewLine & stack)
    End Sub

#Region "Voodoo für die Emulation"

    Private Const InternetExplorerRootKey As String = "Software\Microsoft\Internet Explorer"
    ''' <summary>
    ''' Returns Internet Explorer major version number
    ''' </summary>
    Public Shared Function GetInternetExplorerMajorVersion() As Integer

        ' Prefers svcVersion over Version and keeps the text before the first dot, so "11.0.19041"
        ' gives 11. A missing key or value, a version without a dot, or a non-numeric prefix all
        ' give 0.
        Dim result = 0
        Try
            Dim ieKey = Registry.LocalMachine.OpenSubKey(InternetExplorerRootKey)
            If ieKey IsNot Nothing Then
                Dim value = If(ieKey.GetValue("svcVersion", Nothing), ieKey.GetValue("Version", Nothing))
                If value IsNot Nothing Then
                    Dim ver = value.ToString()
                    Dim dotIndex = ver.IndexOf("."c)
                    If dotIndex <> -1 Then
                        Integer.TryParse(ver.Substring(0, dotIndex), result)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    Private Const BrowserEmulationKey As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
    ''' <summary>
    ''' Returns WebBrowser Control current Browser Emulation version
    ''' </summary>
    Public Shared Function GetBrowserEmulationVersion() As BrowserEmulationVersion

        ' Default (0) is returned when the key or the value for this executable is absent, or when
        ' reading fails.
        Dim result = BrowserEmulationVersion.Default
        Try
            Dim key = Registry.CurrentUser.OpenSubKey(BrowserEmulationKey, True)
            If key IsNot Nothing Then
                ' The value name is the file name of the running executable, such as App.exe,
                ' taken from the first command-line argument.
                Dim programName = Path.GetFileName(Environment.GetCommandLineArgs()(0))
                Dim value = key.GetValue(programName, Nothing)
                If value IsNot Nothing Then
                    result = CType(Convert.ToInt32(value), BrowserEmulationVersion)
                End If
                key.Close()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns True if BrowserEmulationVersion was set
    ''' </summary>
    Public Shared Function IsBrowserEmulationSet() As Boolean
        Return GetBrowserEmulationVersion() <> BrowserEmulationVersion.Default
    End Function

    ''' <summary>
    ''' Disable Browser Emulation (use default IE7 Emulation)
    ''' </summary>
    Public Shared Sub DeleteBrowserEmulationVersion()
        ' A missing key is created empty and nothing is deleted. Otherwise the executable's value
        ' is removed, and the False argument keeps an absent value from throwing.
        Try
            Dim key = Registry.CurrentUser.OpenSubKey(BrowserEmulationKey, True)
            If key Is Nothing Then
                'The FEATURE_BROWSER_EMULATION Key or the sub key doesn't exists, create it
                Registry.CurrentUser.CreateSubKey(BrowserEmulationKey, True).Close()
                key = Registry.CurrentUser.OpenSubKey(BrowserEmulationKey, True)
            Else
                'Delete the key instead of setting a value, will automatically use the highest document mode 
                'available and avoid some neat tricks of the userAgent. (Opt for this instead if possible.)
                key.DeleteValue(Path.GetFileName(Environment.GetCommandLineArgs()(0)), False)
            End If
            If key IsNot Nothing Then key.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enable Browser Emulation for current application domain
    ''' </summary>
    Public Shared Function SetBrowserEmulationVersion(browserEmulationVersion__1 As BrowserEmulationVersion) As Boolean
        ' Default removes the executable's value, and any other member is written as its DWORD
        ' number, for example Version11Edge as 11001. Returns True only when the key could be
        ' opened or created.
        Dim result = False
        Try
            Dim key = Registry.CurrentUser.OpenSubKey(BrowserEmulationKey, True)
            If key Is Nothing Then
                'The FEATURE_BROWSER_EMULATION Key or the sub key doesn't exists, create it
                Registry.CurrentUser.CreateSubKey(BrowserEmulationKey, True).Close()
                key = Registry.CurrentUser.OpenSubKey(BrowserEmulationKey, True)
            End If

            If key IsNot Nothing Then
                Dim programName = Path.GetFileName(Environment.GetCommandLineArgs()(0))
                Select Case browserEmulationVersion__1
                    Case BrowserEmulationVersion.Default 'If default value, remove Application Key
                        key.DeleteValue(programName, False)
                        Exit Select
                    Case Else
                        key.SetValue(programName, CInt(browserEmulationVersion__1), RegistryValueKind.DWord)
                        Exit Select
                End Select

                result = True
                key.Close()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Enable Browser Emulation for current application domain
    ''' </summary>
    Public Shared Function SetBrowserEmulationVersion() As Boolean
        ' Get Major Version
        Dim ieVersion = GetInternetExplorerMajorVersion()

        ' Set IE Emulation
        Dim browserVersion As BrowserEmulationVersion
        ' Version 11 or higher maps to Version11Edge. Versions 10, 9 and 8 map to their plain
        ' versions, and anything else, including 0 when no version was found, maps to Version7.
        If ieVersion >= 11 Then
            browserVersion = BrowserEmulationVersion.Version11Edge
        Else
            Select Case ieVersion
                Case 10
                    browserVersion = BrowserEmulationVersion.Version10
                    Exit Select
                Case 9
                    browserVersion = BrowserEmulationVersion.Version9
                    Exit Select
                Case 8
                    browserVersion = BrowserEmulationVersion.Version8
                    Exit Select
                Case Else
                    browserVersion = BrowserEmulationVersion.Version7
                    Exit Select
            End Select
        End If

        Return SetBrowserEmulationVersion(browserVersion)
    End Function

    ''' <summary>
    ''' Internet Feature browser Emulation
    ''' </summary>
    Public Enum BrowserEmulationVersion
        ''' <summary>
        ''' Each member's number is the DWORD written to the registry under the executable's name.
        ''' </summary>
        [Default] = 0
        Version7 = 7000
        Version8 = 8000
        Version8Standards = 8888
        Version9 = 9000
        Version9Standards = 9999
        Version10 = 10000
        Version10Standards = 10001
        Version11 = 11000
        Version11Edge = 11001
    End Enum

#End Region

    ''' <summary>
    ''' Built page text. It stays empty until InitPage finds map.html, and InitMap retries InitPage
    ''' on each call while it is still empty.
    ''' </summary>
    Dim Webpage As String = ""

    ''' <summary>
    ''' Reads Google\map.html from the executable's folder, replaces *APIKEY* with the current key
    ''' and HTML-decodes the whole text, so entities such as &amp;amp; in the file become literal
    ''' characters. If the file is missing, nothing changes.
    ''' </summary>
    Private Sub InitPage()

        Dim sDirectoryPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Google"

        If String.IsNullOrEmpty(Webpage) Then
            If System.IO.File.Exists(sDirectoryPath & "\map.html") Then
                Dim text As String = File.ReadAllText(sDirectoryPath & "\map.html")
                text = text.Replace("*APIKEY*", Me.APIKey)

                Webpage = System.Net.WebUtility.HtmlDecode(text)
            End If

        End If

    End Sub

    ''' <summary>
    ''' This runs only when called through a GoogleMap reference. Disposal through a container goes
    ''' through Dispose(Boolean), which does not suspend the browser; the Disposed handler deletes the folder.
    ''' </summary>
    Public Overloads Sub Dispose()
        ' The suspend is started but not awaited. If CoreWebView2 was never created, the resulting
        ' exception is caught.
        Try
            WBForPlanning.CoreWebView2.TrySuspendAsync()
        Catch ex As Exception
        End Try

        ' Disposing the browser first lets its processes release the profile folder. If they have
        ' not exited yet, the delete below fails silently, and the Disposed handler or
        ' BrowserProcessExited tries again.
        WBForPlanning.Dispose()
        Try
            If UserDataFolder.Length > 0 Then
                System.IO.Directory.Delete(UserDataFolder, True)
            End If
        Catch ex As Exception
        End Try
        ' The base Dispose raises Disposed, so GoogleMap_Disposed runs once more; its
        ' Directory.Exists check makes that harmless after a successful delete.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Also attached to the environment's BrowserProcessExited event in InitializeAsync. Deleting
    ''' only when the folder still exists lets it run several times without error.
    ''' </summary>
    Private Sub GoogleMap_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            If UserDataFolder.Length > 0 AndAlso Directory.Exists(UserDataFolder) Then
                Directory.Delete(UserDataFolder, True)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds a list of lists of MapItem, one inner list per group, and serializes it. Nothing
    ''' gives "[]", a group with Nothing items gives an empty inner array, so two groups where only
    ''' the first holds one waypoint give [[{...}],[]]. Any exception returns "[[]]".
    ''' </summary>
    Private Function ProcessWaypoints(ByVal waypointList As List(Of WaypointGroup)) As String
        Try
            Dim serializer As JavaScriptSerializer = New JavaScriptSerializer()
            Dim coll As New List(Of List(Of MapItem))

            If Not IsNothing(waypointList) Then
                For Each group In waypointList
                    Dim itemscoll As List(Of MapItem) = New List(Of MapItem)
                    If Not IsNothing(group.Items) Then
                        For Each item In group.Items
                            Dim obj As New MapItem(item.Name, item.ID, New Geometry(item.Latitude, item.Longitude), item.Polylines, item.Icon)
                            itemscoll.Add(obj)
                        Next
                    End If

                    coll.Add(itemscoll)
                Next
            End If


            Return serializer.Serialize(coll)

        Catch ex As Exception
            Return "[[]]"

        End Try
    End Function


    Public Event WebDocLoaded()

#Region "Shared Access"

    ''' <summary>
    ''' Created on first read and shared by all GoogleMap instances in the process, independent of
    ''' each control's own WBForPlanning.
    ''' </summary>
    Private Shared Property iWebBrowserMapForPlanning As WebView2 = Nothing
    Public Shared ReadOnly Property WebBrowserMapForPlanning As WebView2
        Get
            If iWebBrowserMapForPlanning Is Nothing Then
                iWebBrowserMapForPlanning = New WebView2
            End If
            Return iWebBrowserMapForPlanning
        End Get
    End Property

    Private Shared Property iWebBrowserMapForPicker As WebView2 = Nothing
    Public Shared ReadOnly Property WebBrowserMapForPicker As WebView2
        Get
            If iWebBrowserMapForPicker Is Nothing Then
                iWebBrowserMapForPicker = New WebView2
            End If
            Return iWebBrowserMapForPicker
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Only the JSON deserializer in WebMessageReceived fills these, so their property names have
    ''' to match the keys sent by the page.
    ''' </summary>
    Public Class LngLat
        Public Property Lng As Double = 0
        Public Property Lat As Double = 0
    End Class

    Public Class JsonEventMessage
        Public Property Element As String
        Public Property Value As LngLat
    End Class

    ''' <summary>
    ''' Calls the page function SelectWaypoint with the ID and camera flag. As an Async Sub it
    ''' cannot be awaited, and the script result is discarded.
    ''' </summary>
    Async Sub SelectWaypoint(ByVal ID As Integer, ByVal moveCamera As Boolean)
        Dim result As String = Await WBForPlanning.ExecuteScriptFunctionAsync("SelectWaypoint", ID, moveCamera)

    End Sub


    ''' <summary>
    ''' Environment failures are swallowed so that EnsureCoreWebView2Async still runs with CoreEnv
    ''' as Nothing. The host object is registered under the control's Name at this moment, and
    ''' navigation happens here only if InitMap built the page first.
    ''' </summary>
    Async Public Sub InitializeAsync()

        Try
            Try
                If CoreEnvTask IsNot Nothing Then CoreEnv = Await CoreEnvTask
                ' The folder is deleted once the browser processes have let go of it.
                If CoreEnv IsNot Nothing Then AddHandler CoreEnv.BrowserProcessExited, AddressOf GoogleMap_Disposed
            Catch ex As Exception
            End Try
            Await WBForPlanning.EnsureCoreWebView2Async(CoreEnv)

            Thread.Sleep(20)
            WBForPlanning.CoreWebView2.AddHostObjectToScript(Me.Name, Me)
            If Not String.IsNullOrEmpty(Webpage) Then
                WBForPlanning.NavigateToString(Webpage)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Coordinates are formatted with the invariant culture, so 49.5 is sent as "49.5" even under a
    ''' comma-decimal locale. The array order is the SetMap argument order: zoom, latitude,
    ''' longitude, map type, three UI flags, draw mode, waypoint JSON and real-waypoint JSON.
    ''' </summary>
    Async Private Sub InitGoogleMapData()
        Dim maptypetext As String = ""
        Select Case Me.InitialMapType
            Case GoogleMapType.RoadMap
                maptypetext = "ROADMAP".ToLower
            Case GoogleMapType.Hybrid
                maptypetext = "HYBRID".ToLower
            Case GoogleMapType.Satellite
                maptypetext = "SATELLITE".ToLower
            Case GoogleMapType.Terrain
                maptypetext = "TERRAIN".ToLower
        End Select

        If Not WBForPlanning Is Nothing Then
            Try
                Dim a As Object() = {Me.InitialZoom, Me.StartPointLatitude.ToString(CultureInfo.InvariantCulture), Me.StartPointLongitude.ToString(CultureInfo.InvariantCulture), maptypetext, Me.ClickableIcons, Me.DisableDefaultUI, Me.DisableDoubleClickZoom, CInt(Me.InitialDrawMode), ProcessWaypoints(Me.collWaypointGroups), ProcessWaypoints(Me.collWaypointGroupsReal)}
                ' With no groups in collWaypointGroups, InitializeMap is called with no arguments,
                ' so zoom, centre and the flags are not sent in that case.
                If collWaypointGroups.Count <= 0 Then
                    Dim INITResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("InitializeMap")
                Else
                    Dim SetResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("SetMap", a)
                End If

            Catch ex As Exception
            End Try

        End If


    End Sub


    ''' <summary>
    ''' The label and the LastMarker fields are always updated. A marker is placed only when
    ''' AddMarkerAllowed is True and the name is not empty, using ID 0 and Nothing for the last two
    ''' AddMarker arguments.
    ''' </summary>
    Async Public Sub ChangeMarkerPos(ByVal lat As Double, ByVal lng As Double)
        Dim MarkerName As String = _DefaultMarkerName
        _LastMarkerLatitude = lat
        _LastMarkerLongitude = lng
        Me.lblSelectedPos.Text = "Selected position: " & Math.Round(lat, 4) & " , " & Math.Round(lng, 4)

        If AddMarkerAllowed Then
            If String.IsNullOrEmpty(MarkerName) Then
            Else
                If _OneMarkerOnly Then
                    ' Awaiting the delete before AddMarker keeps the two script calls in order, so
                    ' the new marker is not removed.
                    Dim deleteResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("DeleteMarkers")
                End If
                Dim addMarkerResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("AddMarker", 0, MarkerName, lat, lng, Nothing, Nothing)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Stores the position in both the car fields and the LastMarker fields, but draws it only when
    ''' latitude and longitude are both strictly positive. For example, (48.1, -0.5) is stored but
    ''' not drawn, and neither is the default (0, 0).
    ''' </summary>
    Async Public Sub ShowCarMarker(ByVal lat As Double, ByVal lng As Double)
        Try
            If IsNothing(WBForPlanning) Then
            Else
                _LastMarkerLatitude = lat
                _LastMarkerLongitude = lng
                Me.CarLat = lat
                Me.CarLng = lng
                If lat > 0 And lng > 0 Then
                    Dim addMarkerResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("CarMarker", CarLat, CarLng)

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the page's car marker only; CarLat, CarLng and the LastMarker fields keep their last
    ''' values.
    ''' </summary>
    Async Public Sub DeleteCarMarker()
        Try
            If IsNothing(WBForPlanning) Then
            Else
                Dim addMarkerResult As String = Await WBForPlanning.ExecuteScriptFunctionAsync("DeleteCarMarker")
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
