' Article state codes stored as Long; values are non-contiguous, with -1 meaning unknown.
Namespace Articles
Public Enum ArticleStates As Long
    unknown = -1
    Preparing = 0
    Active = 1
    Ending = 8
    Ended = 9
    Pseudo = 7
End Enum
End Namespace
