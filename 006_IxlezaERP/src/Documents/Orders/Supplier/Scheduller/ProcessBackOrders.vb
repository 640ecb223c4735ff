' Registers the back-order cancellation as a scheduler task under the given numeric ID, name and
' category, restricted to the Enterprise licence level. Config and GetProcess both obtain a
' BackOrdersConfiguration through GetConfig, and GetProcess hands it to a new BackOrders process.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ERP.Licencing

Namespace Documents.Orders.Supplier.Scheduller

    Public Class ProcessBackOrders
        Inherits TaskHost

        Public Sub New()
            MyBase.New(90002001, "Rušení objednávek k dodavateli (back-order)", "Objednávky")
        End Sub

        Public Overrides ReadOnly Property Config() As TaskInfoConfiguration
            Get
                Return GetConfig(Of BackOrdersConfiguration)()
            End Get
        End Property

        Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
            Get
                Return LicenceLevels.Enterprise
            End Get
        End Property

        Protected Overrides Function GetProcess() As Ixleza.ERP.Processing.ProcessAsyncEx
            Return New Ixleza.ERP.Documents.Orders.Supplier.BackOrders(GetConfig(Of BackOrdersConfiguration))
        End Function
    End Class

End Namespace
