' Declares promotion on/off states and promotion-code check outcomes.
Namespace Marketing.Promotions

    Public Enum StavAkce

        _NA = -1

        Povoleno = 1
        Zakazano = 2

    End Enum

    Public Enum PromotionCodeStatuses

        _na = -1

        ''' <summary>
        ''' Valid is 0, so an uninitialised status variable reads as Valid, not _na. Value 4 is
        ''' unused.
        ''' </summary>
        Valid = 0
        ValidNotApplicable = 1

        CodeInvalid = 2
        CodeNotFound = 3

        ValidAlreadyUsed = 5

    End Enum

End Namespace
