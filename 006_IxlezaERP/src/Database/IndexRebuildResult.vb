Namespace Database

    ''' <summary>
    ''' enum hodnot nastavení indexů
    ''' </summary>
    Public Enum IndexRebuildResult
        ''' <summary>
        ''' Žádná akce nebyla vykonána
        ''' </summary>
        NoAction = 0

        ''' <summary>
        ''' Reorganizace indexu
        ''' </summary>
        Reorganize = 1

        ''' <summary>
        ''' Rebuild indexu
        ''' </summary>
        Rebuild = 2

        ''' <summary>
        ''' Err sits apart at 9, so values 3 through 8 belong to no member.
        ''' </summary>
        Err = 9
    End Enum

End Namespace
