' Runs CountryList.Synchronize as a low-impact background process, on a list built with the
' default filter and language.
Imports Ixleza.ERP.Culture

Namespace Culture.Maintenance
Public Class CountrySynchronizer
    Inherits Processing.ProcessAsyncEx

    Public Sub New()
        MyBase.New(True, "Country snychornizing", False, Processing.PerformanceImpact.low)

    End Sub

    Protected Overrides Sub Process()
        Dim Countries As New CountryList
        Countries.Synchronize()
    End Sub

End Class
End Namespace
