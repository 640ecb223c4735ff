Imports System.ComponentModel

Namespace Entities.UISetting
    ''' <summary>
    ''' Where the product comparer sits on the detail page: under the picture, or under the
    ''' information table with the order button (EshopV9.ProductCompareBarPosition, default 1).
    ''' </summary>
    Public Enum ProductCompareBarPosition
        <Description("Pod obrázkem")> UnderImage = 1
        <Description("Pod informační tabulkou")> UnderInformationTable = 2
    End Enum
End Namespace
