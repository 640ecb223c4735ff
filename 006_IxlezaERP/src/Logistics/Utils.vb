Imports Ixleza.ElvaLia.Logistics

Namespace Logistics
    ''' <summary>
    ''' Pieces of the route planner's document queries.
    ''' </summary>
    Public Class Utils

        ''' <summary>
        ''' First day whose documents the planner offers: a year back for From1Year, otherwise the
        ''' configured number of days back for all documents.
        ''' </summary>
        Public Shared Function GetDateFrom(Today As Date, DateFrom As TaxDocDateFrom) As Date
            If DateFrom = TaxDocDateFrom.From1Year Then Return Today.Date.AddYears(-1)
            Return Today.Date.AddDays(-Config.Configuration(Of Config.Global.Logistics.RoutePlanner).O.NumberOfDaysBackForTaxDocFrom)
        End Function

        ''' <summary>
        ''' Subquery of the IDs of documents of the given kind that were set aside for the device,
        ''' for a NOT IN filter.
        ''' </summary>
        Public Shared Function GetIgnoredSQLCmd(DeviceID As Integer, DocType As DocType) As String
            Return "SELECT DocID FROM DOPRAVA_RoutePlan_IgnoredDocs WITH (NOLOCK) WHERE DeviceID = " & CInt(DeviceID) & " AND DocType = " & CInt(DocType)
        End Function

    End Class
End Namespace
