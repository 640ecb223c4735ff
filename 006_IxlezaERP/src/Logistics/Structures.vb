' Declares value holders: flags for three document types, a typed point list with a time window, a
' row of matrix elements, and pairs of route type with group or priority. Assignment copies these
' structures, but their List fields are references. A copy of InputPoints or MatrixTableRow
' therefore still shares its list with the original.
Imports Ixleza.ElvaLia.Logistics.VehicleRouting
Imports Ixleza.ElvaLia.Logistics

Namespace Logistics

    Public Structure AllowedDocTypes

        Public DeliveryNote As Boolean
        Public ReturnList As Boolean
        Public DocWithoutGoods As Boolean

    End Structure

    <Serializable>
    Public Structure InputPoints
        Public PointsArray As List(Of Ixleza.ElvaLia.Logistics.Point)
        Public PointsType As PlanPointType
        Public TimeWindow As TimeWindow
    End Structure

    <Serializable>
    Public Structure MatrixTableRow
        Public Colls As List(Of MatrixTableElement)
    End Structure

    <Serializable>
    Public Structure UsedRoutesType
        Public IDGroup As Integer
        Public IDType As RouteType
    End Structure

    <Serializable>
    Public Structure WaypointsDefs
        Public Priority As Ixleza.ElvaLia.Partners.Priorita
        Public RouteType As RouteType
    End Structure

End Namespace
