Namespace Logistics
    ''' <summary>
    ''' Kind of a route plan point. The values are stored in the database (Waypoints.Type,
    ''' DOPRAVA_RoutePlan_Item.DocType for SpecialPoint, which shares its value with
    ''' DocType.SpecialPoint).
    ''' </summary>
    Public Enum PlanPointType
        UserPoint = 0
        UserDefined = 1
        Group = 2
        SpecialGroup = 3
        SpecialPoint = 4
        Problems = 5
        Waypoints = 6
    End Enum

    ''' <summary>
    ''' Document a route plan stop delivers or collects. Vydejka is the Czech name of Receipt.
    ''' </summary>
    Public Enum DocType
        Receipt = 1
        Vydejka = Receipt
        BackReceipt = 2
        Document = 3
        SpecialPoint = PlanPointType.SpecialPoint
        Invoice = 5
        Shipment = 6
    End Enum

    ''' <summary>
    ''' What a route carries, derived from the plan's document kinds.
    ''' </summary>
    Public Enum RouteType
        Invoice = 0
        Order_Delivery = 1
        OrderWithOrWithoutDelivery_Invoice = 2
    End Enum
End Namespace
