' Unknown is 0, the default. The five named sources run from 1 to 5.
Namespace Catalogs

Public Enum ArticleSource
    Unknown = 0
    Internal = 1
    Fulltext = 2
    Uniparts = 3
    TecDOC = 4
    OEM = 5
End Enum
End Namespace
