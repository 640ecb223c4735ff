' Contracts for self-translating objects and translators that remember their last language.
Namespace Culture.Translation
    Public Interface ILocalizable
        Sub Translate()
    End Interface

    Public Interface ITranslator
        Property LastUsedLanguage As ElvaLia.Culture.Languages
    End Interface
End Namespace
