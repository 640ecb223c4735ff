' Returns an Integer for a SeriesDocuments type and branch ID, and passes errors to ReportError as
' a SerieInfo.
Namespace Documents
Public Interface ISeries
  Function SelectSerie(Type As SeriesDocuments, IDBranch As Integer) As Integer
  Sub ReportError(info As SerieInfo)
End Interface
End Namespace
