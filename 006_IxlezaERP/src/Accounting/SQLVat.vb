' Builds a SELECT fragment over dbo.fn_GetVATRates to embed as a virtual table, taking the country
' model from the session branch's VAT configuration when none is passed.
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Config

Namespace Accounting

    Public Class SQLVat

        Public Shared Function VATRateVirtualTable(Optional ByVal CountryModel As CountryModels? = Nothing) As String
            If Not CountryModel.HasValue Then CountryModel = Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O(Session.Info.IDStredisko).CountryModelV2
            Return " SELECT ID, Name, Value, Active, SortIndex FROM dbo.fn_GetVATRates (" & CType(CountryModel, Integer?) & ") "
        End Function

    End Class

End Namespace
