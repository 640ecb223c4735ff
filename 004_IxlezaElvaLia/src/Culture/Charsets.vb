Namespace Culture
    ''' <summary>
    ''' Latin is 0, so a defaulted Charsets value means Latin.
    ''' </summary>
    Public Enum Charsets
        Latin = 0
        Cyrillic = 1
    End Enum
End Namespace
