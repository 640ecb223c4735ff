Namespace My
    ''' <summary>
    ''' Starts the program: the OS language and the list of helper processes that the code reads,
    ''' then the main window with the connections panel (layout 2).
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            GlobalSettings.OSLanguage = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
            GlobalSettings.ExternalProcesses = New List(Of Process)
            Me.MainForm = New frmTerminalMulti With {.iVzhled = frmTerminalMulti.Vzhled.Vzhled2}
        End Sub
    End Class
End Namespace
