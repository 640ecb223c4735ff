Namespace Culture
    ''' <summary>
    ''' Latin is 0, so a defaulted Charsets value means Latin.
    ''' </summary>
    Public Enum Charsets
        Latin = 0
        Cyrillic = 1
        Cyrilic = Cyrillic
        ''' <summary>
        ''' Text in a Latin charset is searched normalized (NxNormalize), Cyrillic text as written.
        ''' </summary>
        Normalized = Latin
        CaseSensitive = Cyrillic
    End Enum
End Namespace
