Namespace My.Resources
    ''' <summary>The program's images, read from Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Ixleza._7.TerminalClient.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Private Function GetImage(ByVal name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name, Culture), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property Network_Monitors() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Network_Monitors")
            End Get
        End Property

        Friend ReadOnly Property Network_Monitors_Offline() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Network_Monitors_Offline")
            End Get
        End Property

        Friend ReadOnly Property online_16() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("online_16")
            End Get
        End Property

        Friend ReadOnly Property offline_16() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("offline_16")
            End Get
        End Property

        Friend ReadOnly Property Document() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Document")
            End Get
        End Property

        Friend ReadOnly Property close_16_c() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("close_16_c")
            End Get
        End Property

        Friend ReadOnly Property Pen() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Pen")
            End Get
        End Property

        Friend ReadOnly Property Monitor_White_Move_Up() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Monitor_White_Move_Up")
            End Get
        End Property

        Friend ReadOnly Property Monitor_White_Stop() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Monitor_White_Stop")
            End Get
        End Property

        Friend ReadOnly Property SaveDown_16() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("SaveDown_16")
            End Get
        End Property

        Friend ReadOnly Property Export_16() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("Export_16")
            End Get
        End Property

        Friend ReadOnly Property win_zoomout() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("win_zoomout")
            End Get
        End Property

        Friend ReadOnly Property ClearInputButton() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ClearInputButton")
            End Get
        End Property

        Friend ReadOnly Property serach_field_16c() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("serach_field_16c")
            End Get
        End Property

        Friend ReadOnly Property icons8_anydesk_48() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("icons8_anydesk_48")
            End Get
        End Property
    End Module
End Namespace
