' Nests the transfer status enumeration in a class; each status's Description attribute gives its
' display label.
Namespace Warehouse.Transfers
Public Class Enums

    Public Enum TransferStatus
        <System.ComponentModel.Description("Koncept")>
        Concept
        <System.ComponentModel.Description("Vyskladněno (na cestě)")>
        Issued
        <System.ComponentModel.Description("Přijato - neuzavřeno")>
        Received
        <System.ComponentModel.Description("Uzavřeno")>
        Closed = 4
    End Enum


End Class
End Namespace
