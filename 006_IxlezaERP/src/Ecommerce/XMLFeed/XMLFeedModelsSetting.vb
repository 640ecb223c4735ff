' Chooses how models text goes to XML feeds: omitted, plain, or with HTML.
Namespace Ecommerce.XMLFeed
    Public Enum XMLFeedModelsSetting
        DoNotExport = 0
        ExportSimpleText = 1
        ExportWithHTML = 2
    End Enum
End Namespace
