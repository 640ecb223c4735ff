Imports Ixleza.ElvaLia.External.Google
Imports Ixleza.ElvaLia.Logistics
Imports TimeWindow = Ixleza.ElvaLia.Logistics.VehicleRouting.TimeWindow
Imports Ixleza.ERP.Logistics
Imports Ixleza.ERP.Logistics.RoutePlanner

' The route of a device's stops, solved by OR-Tools between the start and finish points.
Public Class RoutePlannerTests

    ''' <summary>
    ''' A point at the given coordinates, or with none when Nothing, holding one waypoint target
    ''' whose ID is what the asserts read back.
    ''' </summary>
    Private Shared Function Place(ID As Integer, Lat As Double?, Lng As Double?) As Point
        Dim p As New Point With {.Latitude = Lat, .Longitude = Lng}
        p.AddTarget(New Target(ID, PlanPointType.Waypoints, "T" & ID, Ixleza.ElvaLia.Partners.Priorita._None, "", "", "CZ", PlanPointType.Waypoints, RouteType.Invoice))
        Return p
    End Function

    Private Shared Function InGroup(Type As PlanPointType, ParamArray Points As Point()) As InputPoints
        Return New InputPoints With {.PointsArray = Points.ToList, .PointsType = Type, .TimeWindow = New TimeWindow()}
    End Function

    <Fact>
    Public Sub StopsAreOrderedBetweenStartAndFinish()
        Dim r As New RoutePlanner(False)
        ' Start and finish sit at the same place; the waypoints come out of order, and target 9
        ' has no coordinates.
        Dim input As New List(Of InputPoints) From {
            InGroup(PlanPointType.UserDefined, Place(1, 50.0, 14.0)),
            InGroup(PlanPointType.Waypoints, Place(4, 50.0, 14.3), Place(2, 50.0, 14.1), Place(9, Nothing, Nothing), Place(3, 50.0, 14.2)),
            InGroup(PlanPointType.UserDefined, Place(5, 50.0, 14.0))}
        Dim status = r.VehicleRoutingProcess(1, input, CalcTimeType.Pessimistic, 0, False, False, False, Nothing)
        ' The status reports the unusable point, yet a route for the rest is still produced.
        Assert.Equal(MatrixErrorStatus.DiferencePointError, status)
        ' Waypoints on one parallel are visited by rising longitude, 14.1, 14.2, 14.3, between
        ' start and finish; target 9 is left out, giving five points.
        Assert.Equal({1, 2, 3, 4, 5}, r.OutputPoints.Select(Function(p) p.PointTargets(0).ID).ToArray)
        Assert.Equal(9, r.ErrorTargets.Single.ID)
        Assert.Equal(5, r.NumberOfGeneratedPoints)
        ' 0.1° of longitude at 50° N is about 7.1 km: 515 s at 50 km/h, 643 s at 40 km/h.
        Dim second = r.OutputPoints(1)
        ' Distance is in metres from the point before, here the start.
        Assert.InRange(second.Distance, 7100, 7200)
        ' GroupIndex counts input groups from 0, so the waypoints' group is 1.
        Assert.Equal(1, second.GroupIndex)
        Assert.True(second.DurationInTrafic > second.Duration)
    End Sub

    <Fact>
    Public Sub TimeWindowThatCannotBeMetGivesRouteError()
        Dim r As New RoutePlanner(False)
        Dim late = InGroup(PlanPointType.Waypoints, Place(2, 51.0, 14.0))
        late.TimeWindow = New TimeWindow(0, 60)
        Dim status = r.VehicleRoutingProcess(1, New List(Of InputPoints) From {InGroup(PlanPointType.UserDefined, Place(1, 50.0, 14.0)), late}, CalcTimeType._BestGuess, 0, False, False, False, Nothing)
        ' A waypoint one degree of latitude, about 111 km, north of the start cannot be reached
        ' inside the window 0 to 60, so no route is found.
        Assert.Equal(MatrixErrorStatus.RouteError, status)
    End Sub

End Class
