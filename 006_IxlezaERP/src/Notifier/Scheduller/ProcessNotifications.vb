' Registers scheduler task 8810001, which sends notifications and requires the Enterprise licence
' level. GetProcess reads the task's ServiceParams settings and hands them to a new Service
' process.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing

Namespace Notifier.Scheduller
Public Class ProcessNotifications
    Inherits TaskHost

    Public Sub New()
        MyBase.New(8810001, "Odeslání notifikací", "Notifikace")
    End Sub

    Protected Overrides Function GetProcess() As Processing.ProcessAsyncEx
        ' Config is typed as the base class, so the value is converted back to ServiceParams here.
        Dim Params As ServiceParams = Config
        Return New Service(Params)
    End Function

    Public Overrides ReadOnly Property Config As TaskInfoConfiguration
        Get
            Return GetConfig(Of ServiceParams)()
        End Get
    End Property

    Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
        Get
            Return LicenceLevels.Enterprise
        End Get
    End Property

End Class
End Namespace
