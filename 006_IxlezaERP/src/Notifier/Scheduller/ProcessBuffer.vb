' Registers scheduler task 8810002, which runs a Buffer process for the notification buffer and
' requires the Enterprise licence level. Its configuration type declares no settings beyond
' TaskInfoConfiguration.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing

Namespace Notifier.Scheduller

''' <summary>
''' Declares no members, so this task's configuration holds only the base settings.
''' </summary>
Public Class ProcessBufferConfig
    Inherits TaskInfoConfiguration

End Class

Public Class ProcessBuffer
    Inherits TaskHost

    Public Sub New()
        MyBase.New(8810002, "Zpracování notifikační mezipaměti", "Notifikace")
    End Sub

    Protected Overrides Function GetProcess() As Processing.ProcessAsyncEx
        Dim Params As ProcessBufferConfig = Config
        ' Buffer is constructed without arguments.
        Return New Buffer()
    End Function

    Public Overrides ReadOnly Property Config As TaskInfoConfiguration
        Get
            Return GetConfig(Of ProcessBufferConfig)()
        End Get
    End Property

    Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
        Get
            Return LicenceLevels.Enterprise
        End Get
    End Property
End Class
End Namespace
