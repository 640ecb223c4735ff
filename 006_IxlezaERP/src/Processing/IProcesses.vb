Namespace Processing
    ''' <summary>
    ''' Polymorfni interface pro tridu Background Worker zajistujici aktualizace procesu beziciho na Frontendu
    ''' </summary>
    Public Interface IProcesses
        Sub ProcessAdd(ByRef p As Ixleza.ERP.Processing.ProcessBase)
        ''' <summary>
        ''' All parameters are ByRef, so an implementation may replace the caller's variable.
        ''' </summary>
        Sub ProcessRemove(ByRef GUID As String)
        Sub ProcessChanged(ByRef list As Ixleza.ERP.Processing.Processes)
    End Interface
End Namespace
