Imports System.ComponentModel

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

Namespace Logistics
    ''' <summary>
    ''' Document kinds a route plan draws its stops from.
    ''' </summary>
    Public Enum PlanDocType
        Invoice = 1
        Delivery = 2
        OfferOrder_SalesOrder = 3
    End Enum

    ''' <summary>
    ''' Colour sets for the route map.
    ''' </summary>
    Public Enum ColorPalettes
        Basic = 0
        Pastel = 1
        Velmenix = 2
        Configuration2 = 3
    End Enum

    ''' <summary>
    ''' Kind of document carried on a drive order.
    ''' </summary>
    Public Enum DocumentOfDelivery
        <Description("Neznámý")> Unknown = -1
        <Description("Doklad")> Document = 1
        <Description("Dodací list")> DeliveryNote = 2
        <Description("Vratka")> ReturnNote = 3
        <Description("Zvláštní úkol")> SpecialTask = 4
    End Enum

    ''' <summary>
    ''' Whether goods go out, come back, or the vehicle only travels.
    ''' </summary>
    Public Enum LogisticMovementType
        <Description("Výdej")> DeliveryNote = 1
        <Description("Vratka")> ReturnNote = 2
        <Description("Přejezd")> Locomotion = 3
    End Enum

    ''' <summary>
    ''' The level of detail a logistics query reads, from the drive order down to document items.
    ''' </summary>
    Public Enum InformationLevel
        DriveOrder = 1
        Target = 2
        RoutePlanItem = 3
        Point = 4
        Document = 5
        DocumentItem = 6
        DocumentItems = 7
    End Enum

    ''' <summary>
    ''' Outcome of building the distance matrix and the routes.
    ''' </summary>
    Public Enum MatrixErrorStatus
        OK = 0
        RouteError = 1
        Fault = 2
        DiferencePointError = 3
    End Enum

    ''' <summary>
    ''' How far back tax documents are offered for planning.
    ''' </summary>
    Public Enum TaxDocDateFrom
        From1Year = 4
    End Enum

    ''' <summary>
    ''' Default parameter for route waypoints; -1 is not set.
    ''' </summary>
    Public Enum WaypointDefaultParameterType
        _NA = -1
    End Enum

    ''' <summary>
    ''' Whether targets may be moved between route plans; 0 does not allow it.
    ''' </summary>
    Public Enum PossibilityToMoveRoutePlanTargets
        NotAllowed = 0
    End Enum
End Namespace
