' Three XML feed groups whose values 1, 2 and 3 match their names.
Namespace Ecommerce.XMLFeed
    Public Enum XmlFeedGroups
        Skupina1 = 1
        Skupina2 = 2
        Skupina3 = 3
    End Enum
End Namespace
