' Inventory order check statuses with Czech captions, numbered implicitly from 0 to 4, so ToCheck
' is the default.
Imports System.ComponentModel

Namespace Warehouse.Inventory
    Public Enum OrderStatus
        <Description("Ke kontrole")> ToCheck
        <Description("Probíhající")> Running
        <Description("Zkontrolováno")> Checked
        <Description("K dořešení")> ToSolve
        <Description("Ověřené")> Verified
    End Enum
End Namespace
