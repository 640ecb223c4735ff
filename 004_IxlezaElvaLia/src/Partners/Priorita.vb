Namespace Partners
    ''' <summary>
    ''' Priorita partnera. 1 ranks highest; values below 1 mean no priority. Priorita1 to Priorita3
    ''' are the same levels as High, Medium and Low.
    ''' </summary>
    Public Enum Priorita
        _None = -1
        NoPriorita = _None
        High = 1
        Medium = 2
        Low = 3
        Priorita1 = High
        Priorita2 = Medium
        Priorita3 = Low
    End Enum
End Namespace
