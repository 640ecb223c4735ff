' Order kinds, each with a Description attribute; the numbering skips 3 and 4, so values are not
' contiguous.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Namespace Orders
    Public Enum OrderType
        <Description("General")> General = 0
        <Description("Warehouse")> Warehouse = 1
        <Description("Fast")> Fast = 2
        <Description("Personal")> Personal = 5
        <Description("Manufacturer")> Manufacturer = 6
    End Enum
End Namespace
