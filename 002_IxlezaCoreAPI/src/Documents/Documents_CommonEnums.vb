' Codes for document kinds and line kinds; unknown, -1, stays apart from the positive kinds.
Namespace Documents
    Public Enum DocumentTypes
        unknown = -1
        Invoice = 1
        Receipt = 2
        DeliveryNote = 3
        CorrectionNote = 4
        ProformaInvoice = 5
    End Enum

    Public Enum DocumentItemTypes
        goods = 1
        nongoods = 2
        rounding = 9
    End Enum

End Namespace
