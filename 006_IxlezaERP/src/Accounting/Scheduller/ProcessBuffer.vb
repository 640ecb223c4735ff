' Registers a scheduler task that creates a Buffer process for the configuration ID stored in its
' ProcessBufferConfig; running the task needs the Enterprise licence level.
Imports Ixleza.NSBase
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing

Namespace Accounting.Scheduller

    Public Class ProcessBuffer : Inherits TaskHost

        Sub New()
            MyBase.New(90_001_001, "Zpracování účetní mezipaměti", "Účetnictví")
        End Sub

        Protected Overrides Function GetProcess() As ERP.Processing.ProcessAsyncEx
            ' The cast relies on Config returning the ProcessBufferConfig that the Config override
            ' below requests.
            Dim bufferConfig = DirectCast(Me.Config, ProcessBufferConfig)
            Return New Buffer(bufferConfig.IDConfig)
        End Function

        Public Overrides ReadOnly Property Config As TaskInfoConfiguration
            Get
                Return Me.GetConfig(Of ProcessBufferConfig)()
            End Get
        End Property

        Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
            Get
                Return LicenceLevels.Enterprise
            End Get
        End Property

    End Class

End Namespace
