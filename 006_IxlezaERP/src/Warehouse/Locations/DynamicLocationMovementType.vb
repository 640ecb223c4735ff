Namespace Warehouse.Locations

    Public Enum DynamicLocationMovementType
        _NA = -1
        ''' <summary>
        ''' Automatické rozvolnění odchozího pohybu
        ''' </summary>
        ''' <remarks></remarks>
        AutoRelease = 1
        ''' <summary>
        ''' Rozvolnění odchozího pohybu terminálem
        ''' </summary>
        ''' <remarks></remarks>
        TerminalRelease
        ''' <summary>
        ''' Kontrola příjmu z dodacího listu
        ''' </summary>
        ''' <remarks></remarks>
        CheckDelivery
        ''' <summary>
        ''' Implicit numbering continues from AutoRelease = 1: CheckDelivery is 3, LocationIn 4,
        ''' CheckTransfer 14; inserting a member shifts all later values.
        ''' </summary>
        LocationIn
        LocationOut
        LocationInventory
        LocationTransfer
        LocationSearchProduct
        ManualEdit
        RetailSale
        Production
        DynamicInventory
        Maintenance
        ''' <summary>
        ''' Kontrola převodu
        ''' </summary>
        ''' <remarks></remarks>
        CheckTransfer
        ManualCreateTransfer
        FillingPositions
        RemovingIncomingItem
    End Enum
End Namespace
