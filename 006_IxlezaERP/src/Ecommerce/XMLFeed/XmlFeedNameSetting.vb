' Chooses the XML feed naming mode: default style (1) or a template (2).
Namespace Ecommerce.XMLFeed
    Public Enum XmlFeedNameSetting
        DefaultStyle = 1
        Template = 2
    End Enum

End Namespace
