' Which document is checked: delivery note 1, document 2 or order 3; _Nothing = -1 means none.
Namespace Transportation.PackingLabels
    Public Enum DocumentTypeToCheck
        _Nothing = -1
        DeliveryNote = 1
        Document = 2
        Order = 3
    End Enum
End Namespace
