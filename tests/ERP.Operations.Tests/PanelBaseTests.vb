Imports Ixleza.ERP.General.ProgressPanel

' A progress panel runs queued beacon events one at a time through its delegates.
Public Class PanelBaseTests

    Private Class Panel : Inherits PanelBase
        Public Overrides Sub InitEventIDsToProcessAsyncOrNot()
        End Sub
        Public Overrides Sub PrivateDelegate(IDEvent As Ixleza.ERP.Beacon.EventsPrivate)
        End Sub
        Public Overrides Sub GlobalDelegate(IDEvent As Ixleza.ERP.Beacon.Events)
        End Sub
        Public Overrides Sub DefineTiles()
        End Sub
        Public Overrides Sub LoadData()
        End Sub
    End Class

    <Fact>
    Public Sub AsyncDelegateEndingAfterDisposeIsIgnored()
        Dim p As New Panel
        p.Dispose()
        p.AsyncEventEnded()
    End Sub

End Class
