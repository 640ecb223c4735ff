' Scheduled-task settings carrying one configuration ID, which defaults to -1.
Imports Ixleza.ERP.Config

Namespace Accounting.Scheduller

    Public Class ProcessBufferConfig : Inherits TaskInfoConfiguration

        Public Property IDConfig As Integer = -1

    End Class

End Namespace
