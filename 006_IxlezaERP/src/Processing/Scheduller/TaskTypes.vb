Namespace Processing.Scheduller
    ''' <summary>
    ''' Slouzi k rozliseni akce, ktera bude predmetem planovace ulohy
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TaskTypes
        ''' <summary>
        ''' _NA is -1 while StandardTaskSet is 0, so an unset field means a standard task set.
        ''' </summary>
        _NA = -1
        ''' <summary>
        ''' Provadi sadu ulolh definovanych v obsahove tabulce
        ''' </summary>
        ''' <remarks></remarks>
        StandardTaskSet = 0
        EDIDocumentDownload = 5
        EDIOrderSend = 7
        AutoCreateDeliveryNotes = 10
        LicenceSet = 110
        SystemDailyTask = 100001
    End Enum

    Public Enum TaskResults
        _NA = -1
        ResultOK = 1
        ''' <summary>
        ''' Implicit values continue from ResultOK: ResultWarning is 2, up to
        ''' ResultInterruptedWarningError at 8.
        ''' </summary>
        ResultWarning
        ResultError
        ResultWarningError
        ResultInterrupted
        ResultInterruptedWarning
        ResultInterruptedError
        ResultInterruptedWarningError
    End Enum
End Namespace
