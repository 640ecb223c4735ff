' Defines two scheduled tasks on the task host base class. Each passes an ID, a display name and a
' group to the base constructor. Each also reports its configuration type through GetConfig and a
' licence level, and builds the process the scheduler runs in GetProcess.
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ElvaLia.Culture

Namespace Database.Maintenance.Scheduller
    Public Class RegularMaintenance
        Inherits TaskHost

        Sub New()
            MyBase.New(19987501, "Komplexní údržba systému", "SERVIS")
        End Sub

        Public Overrides ReadOnly Property Config As Config.TaskInfoConfiguration
            Get
                Return MyBase.GetConfig(Of EngineConfiguration)()
            End Get
        End Property

        ''' <summary>
        ''' _independent level, unlike the Enterprise level of the list synchronizer below.
        ''' </summary>
        Public Overrides ReadOnly Property LicenceLevel As Licencing.LicenceLevels
            Get
                Return Licencing.LicenceLevels._independent
            End Get
        End Property

        Protected Overrides Function GetProcess() As Processing.ProcessAsyncEx

            ' A new configuration receives the host's XML, which hands those settings to the new
            ' Engine.
            Dim CFG As New EngineConfiguration
            CFG.XML = XML
            Dim LST As New Engine(CFG)
            Return LST
        End Function
    End Class

    Public Class TableSynchronizerConfig
        Inherits Config.TaskInfoConfiguration


    End Class
    Public Class TableSynchronizer
        Inherits TaskHost

        Sub New()
            MyBase.New(19987502, "Synchronizace seznamů", "SERVIS")
        End Sub

        Protected Overrides Function GetProcess() As Processing.ProcessAsyncEx
            Dim CFG As TableSynchronizerConfig
            CFG = Config

            Dim LST As Processing.ProcessAsyncEx

            ' Each call returns a new CountrySynchronizer process.
            LST = New Culture.Maintenance.CountrySynchronizer

            Return LST
        End Function

        Public Overrides ReadOnly Property Config As Config.TaskInfoConfiguration
            Get
                Return MyBase.GetConfig(Of TableSynchronizerConfig)()
            End Get
        End Property

        Public Overrides ReadOnly Property LicenceLevel As Licencing.LicenceLevels
            Get
                Return Licencing.LicenceLevels.Enterprise
            End Get
        End Property
    End Class
End Namespace
