Imports System.ComponentModel
Imports System.Web
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Public Class IWebBrowser
    Private CoreEnv As CoreWebView2Environment = Nothing
    Private CoreEnvTask As Task(Of CoreWebView2Environment) = Nothing
    Private WithEvents CoreWebView As CoreWebView2 = Nothing
    Private UserDataFolder As String = ""
    Private iCoreInitialized As Boolean = False

    '//Replacing the WebBrowser control with WebView2 from Microsoft.Web.WebView2.WinForms
    '//to use this, install the following packages:
    '//Microsoft.Web.WebView2
    '//Microsoft.NETCore.App.Runtime.win-x86
    '//Microsoft.Windows.SDK.BuildTools
    Public Sub New()

        ' This call is required by the designer.
        Try
            InitializeComponent()
            ' Environment creation must start before InitBrowser awaits it and passes it to EnsureCoreWebView2Async.
            InitWebBrowserObject()
            InitBrowser()
        Catch ex As Exception

        End Try

    End Sub
    Public Sub InitWebBrowserObject()
        Try
            'Initialize Core WebView2 Environment
            UserDataFolder = $"{System.IO.Path.GetTempPath()}WebView2_{Guid.NewGuid()}"
            If (Not System.IO.Directory.Exists(UserDataFolder)) Then
                System.IO.Directory.CreateDirectory(UserDataFolder)
            End If

            'Create Core WebView2 Environment, tell the location of the runtime, otherwise program execution will be failed
            CoreEnvTask = CoreWebView2Environment.CreateAsync("runtimes\win-x86\native", UserDataFolder)
        Catch ex As Exception

        End Try

    End Sub
    Public Property URI As Uri
        Get
            Return WebView21.Source
        End Get
        Set(value As Uri)
            WebView21.Source = value
        End Set
    End Property

    '/// Webbrowser Properties
    Public Property AccelerationKeysEnabled As Boolean
        Get
            ' All settings properties read WebView21.CoreWebView2, which is Nothing until
            ' initialization completes. Before that they throw.
            Return WebView21.CoreWebView2.Settings.AreBrowserAcceleratorKeysEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.AreBrowserAcceleratorKeysEnabled = value
        End Set
    End Property
    Public Property GeneralAutofillEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsGeneralAutofillEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsGeneralAutofillEnabled = value
        End Set
    End Property
    Public Property ScriptEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsScriptEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsScriptEnabled = value
        End Set
    End Property
    Public Property ZoomControlEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsZoomControlEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsZoomControlEnabled = value
        End Set
    End Property
    Public Property PinchZoomEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsPinchZoomEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsPinchZoomEnabled = value
        End Set
    End Property
    Public Property SwipeNavigationEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsSwipeNavigationEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsSwipeNavigationEnabled = value
        End Set
    End Property
    Public Property StatusBarEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.IsStatusBarEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.IsStatusBarEnabled = value
        End Set
    End Property
    Public Property ContentMenuEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.AreDefaultContextMenusEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.AreDefaultContextMenusEnabled = value
        End Set
    End Property
    Public Property ScriptDialogEnabled As Boolean
        Get
            Return WebView21.CoreWebView2.Settings.AreDefaultScriptDialogsEnabled
        End Get
        Set(value As Boolean)
            WebView21.CoreWebView2.Settings.AreDefaultScriptDialogsEnabled = value
        End Set
    End Property


    Public Sub WriteAndShowTempFile(Value As String)
        Try
            Dim TempFile As String = Guid.NewGuid.ToString() + ".html"
            Dim TempPath As String = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
            ' Content is written as UTF-8 into the Internet cache folder under a random name, so
            ' concurrent calls never collide.
            System.IO.File.WriteAllText(TempPath + "\" + TempFile, Value, System.Text.Encoding.UTF8)
            WebView21.Source = New Uri("file:///" + TempPath + "\" + TempFile)
            '/// Create a delayed removal of the temporary file
            RemoveTempFileDelayed(TempPath + "\" + TempFile)
        Catch ex As Exception

        End Try


    End Sub

    Public Sub ReloadPage()
        WebView21.Reload()
    End Sub

    ''' <summary>
    ''' Overloads hides the base Dispose(). This cleanup runs only when called through an
    ''' IWebBrowser reference.
    ''' </summary>
    Public Overloads Sub Dispose()

        '//Stop all background activities as soon as possible to prevent getting a message like:
        '//This page is unresponsive, Chromium Embedded Framework is utilizing too much of your PC's resources. Closing this window may help free up your PC.
        '//It requires suspending the corewebview2 object. it is not enough to dispose the control only then async call 
        Try
            WebView21.CoreWebView2.TrySuspendAsync()
        Catch ex As Exception

        End Try

        '//dispose underlaying control
        WebView21.Dispose()

        Try
            ' The folder is deleted only after the control is disposed, because the browser uses
            ' it while running. If files are still locked, the delete fails silently.
            If (UserDataFolder.Length > 0) Then
                System.IO.Directory.Delete(UserDataFolder, True)
            End If
        Catch ex As Exception

        End Try


        MyBase.Dispose()
    End Sub



    Public Sub OpenDevTools()
        ' iCoreInitialized turns True only in the CoreWebView2InitializationCompleted handler.
        ' Earlier calls do nothing.
        If (iCoreInitialized) Then
            If (Not IsNothing(CoreWebView)) Then
                CoreWebView.OpenDevToolsWindow()
            End If
        End If
    End Sub


    Public Sub OpenTaskManager()
        If (iCoreInitialized) Then
            If (Not IsNothing(CoreWebView)) Then
                CoreWebView.OpenTaskManagerWindow()
            End If
        End If
    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Public Event ContentLoaded(sender As Object, e As CoreWebView2NavigationCompletedEventArgs)
    Private Sub WebView21_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        RaiseEvent ContentLoaded(sender, e)
    End Sub

    '//web message part
    Public Event WebMessageReceived(JSONMessage As String)
    Private Sub WebView21_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs) Handles WebView21.WebMessageReceived
        ' The message is passed on as JSON, so a plain string posted by the page arrives quoted.
        RaiseEvent WebMessageReceived(e.WebMessageAsJson)
    End Sub

    Public Event BrowserNavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs)
    Private Sub WebView21_NavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs) Handles WebView21.NavigationStarting
        RaiseEvent BrowserNavigationStarting(sender, e)
    End Sub

    Private Sub WebView21_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebView21.CoreWebView2InitializationCompleted
        iCoreInitialized = True
        ' Assigning the WithEvents field hooks CoreWebView_NavigationStarting.
        CoreWebView = WebView21.CoreWebView2
    End Sub

    Public Event CoreNavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs)
    Private Sub CoreWebView_NavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs) Handles CoreWebView.NavigationStarting
        ' Raised only after initialization, since CoreWebView is Nothing until then.
        RaiseEvent CoreNavigationStarting(sender, e)
    End Sub

    ''' <summary>
    ''' Started from the constructor without awaiting, so the settings below take effect only after
    ''' initialization finishes. A failure is passed to the returned task: a caller that awaits it
    ''' gets the error, and the constructor, which swallows errors, does not crash the form.
    ''' </summary>
    Public Async Function InitBrowser() As Task
        If CoreEnvTask IsNot Nothing Then
            ' On failure CoreEnv stays Nothing, and EnsureCoreWebView2Async uses the default environment.
            Try
                CoreEnv = Await CoreEnvTask
                '//remove the per-instance user data folder once the browser processes have exited
                AddHandler CoreEnv.BrowserProcessExited, AddressOf CoreEnv_BrowserProcessExited
            Catch ex As Exception
            End Try
        End If
        Await WebView21.EnsureCoreWebView2Async(CoreEnv)

        '//enables or disables all default context menus of webview2
        ScriptDialogEnabled = False
        AccelerationKeysEnabled = False
        ContentMenuEnabled = False
    End Function

    Private Sub CoreEnv_BrowserProcessExited(sender As Object, e As CoreWebView2BrowserProcessExitedEventArgs)
        Try
            If (UserDataFolder.Length > 0 AndAlso System.IO.Directory.Exists(UserDataFolder)) Then
                System.IO.Directory.Delete(UserDataFolder, True)
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub: callers return at once. Deletion happens on a thread-pool thread.
    ''' </summary>
    Private Async Sub RemoveTempFileDelayed(FilePath As String)
        Try
            Await Task.Run(
                Sub()
                    '//Start new async task to delay the file delete
                    Threading.Thread.Sleep(1200)
                    System.IO.File.Delete(FilePath)
                End Sub)
        Catch ex As Exception

        End Try
    End Sub

    Public Async Sub NavigateToString(value As String)
        Try
            ' Awaiting here ensures CoreWebView2 exists before navigating. It is given the same
            ' CoreEnv as InitBrowser, so a second call reuses the existing core.
            If CoreEnvTask IsNot Nothing Then
                Try
                    CoreEnv = Await CoreEnvTask
                Catch ex As Exception
                End Try
            End If
            Await WebView21.EnsureCoreWebView2Async(CoreEnv)

            ' 2097152 is 2 * 1024 * 1024, the 2 MB limit of NavigateToString. The limit is checked
            ' against the UTF-8 encoded byte count.
            If System.Text.Encoding.UTF8.GetByteCount(value) < 2097152 Then
                WebView21.NavigateToString(value)
            Else
                '// WebView2 NavigateToString has limit that is 2 MB. therefore if the size is bigger than that we should write it as a temporary file and show it from the temp folder
                WriteAndShowTempFile(value)
            End If

        Catch ex As Exception

        End Try

    End Sub
    '///Executes a JavaScript function with a name JSFunctionName and the given parameters
    Public Async Function ExecuteScriptFunctionAsync(JSFunctionName As String, ByVal parameters As Object()) As Task(Of String)
        '//Before ExecuteScript, make sure the Webview has been initialized.
        Return Await WebView21.ExecuteScriptFunctionAsync(JSFunctionName, parameters)
    End Function

End Class
