' Orders section access levels None (0), Read (1), ReadWrite (2), each with a Czech label.
Imports System.ComponentModel


Namespace Ecommerce.Security
    Public Enum SectionAccessLevel
        <Description("Bez oprávnění")> None = 0
        <Description("Jen přehled")> [Read]
        <Description("Přehled a vkládání")> [ReadWrite]
    End Enum
End Namespace
