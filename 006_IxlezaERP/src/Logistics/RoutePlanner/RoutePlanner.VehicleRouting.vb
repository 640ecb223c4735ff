Imports Google.OrTools.ConstraintSolver
Imports Ixleza.ElvaLia.External.Google
Imports Ixleza.ElvaLia.Logistics

Namespace Logistics.RoutePlanner
    Partial Public Class RoutePlanner

        ''' <summary>
        ''' Average driving speed in km/h: the plain one gives Duration, the one of the time mode
        ''' gives DurationInTrafic, by which the route is planned.
        ''' </summary>
        Private Const AverageSpeed As Double = 50
        Private Shared Function AverageSpeedInTraffic(CalcTimeMode As CalcTimeType) As Double
            Select Case CalcTimeMode
                Case CalcTimeType.Pessimistic : Return 40
                Case CalcTimeType.Optimistic : Return 60
                Case Else : Return AverageSpeed
            End Select
        End Function

        ''' <summary>
        ''' Distance in metres between two GPS positions along the earth's surface.
        ''' </summary>
        Private Shared Function GreatCircleDistance(A As Point, B As Point) As Long
            Dim rad = Math.PI / 180
            Dim dLat = (B.Latitude.Value - A.Latitude.Value) * rad
            Dim dLng = (B.Longitude.Value - A.Longitude.Value) * rad
            Dim h = Math.Sin(dLat / 2) ^ 2 + Math.Cos(A.Latitude.Value * rad) * Math.Cos(B.Latitude.Value * rad) * Math.Sin(dLng / 2) ^ 2
            Return CLng(2 * 6371000 * Math.Asin(Math.Min(1, Math.Sqrt(h))))
        End Function

        ''' <summary>
        ''' Orders every point of the input groups into one route of the device with Google OR-Tools
        ''' and fills OutputPoints in driving order. A first group of UserDefined type is the start
        ''' and a last one the finish; each point must be reached inside the time window of its group
        ''' (seconds from the departure), and a point's Delay (minutes) is spent on it. Points without
        ''' GPS position go to ErrorTargets (DiferencePointError); no route gives RouteError.
        ''' Tolls, highways and ferries are not known from positions, so the avoid options leave the
        ''' estimate as it is.
        ''' </summary>
        Public Function VehicleRoutingProcess(DeviceID As Integer, InputPointsArray As List(Of InputPoints), CalcTimeMode As CalcTimeType, WaypointMode As WaypointDefaultParameterType, AvoidTolls As Boolean, AvoidHighways As Boolean, AvoidFerries As Boolean, Model As OptimalizationModel) As MatrixErrorStatus
            Try
                Dim Status As MatrixErrorStatus = MatrixErrorStatus.OK
                Dim Nodes As New List(Of Point), Groups As New List(Of Integer)
                For g = 0 To InputPointsArray.Count - 1
                    If InputPointsArray(g).PointsArray Is Nothing Then Continue For
                    For Each p In InputPointsArray(g).PointsArray
                        If p.Latitude Is Nothing Or p.Longitude Is Nothing Then
                            If p.PointTargets IsNot Nothing Then ErrorTargets.AddRange(p.PointTargets)
                            Status = MatrixErrorStatus.DiferencePointError
                        Else
                            Nodes.Add(p) : Groups.Add(g)
                        End If
                    Next
                Next
                If Nodes.Count = 0 Then Return MatrixErrorStatus.RouteError

                ' Without a start or finish point the route begins or ends at a free node (index
                ' Nodes.Count) that is zero seconds from everywhere; it is in the model only then.
                Dim Free = Nodes.Count
                Dim StartNode = If(Groups(0) = 0 AndAlso InputPointsArray(0).PointsType = PlanPointType.UserDefined, 0, Free)
                Dim LastGroup = InputPointsArray.Count - 1
                Dim EndNode = If(LastGroup > 0 AndAlso Groups(Nodes.Count - 1) = LastGroup AndAlso InputPointsArray(LastGroup).PointsType = PlanPointType.UserDefined AndAlso Nodes.Count - 1 <> StartNode, Nodes.Count - 1, Free)

                Dim Distance(Nodes.Count - 1, Nodes.Count - 1) As Long
                For i = 0 To Nodes.Count - 1
                    For j = 0 To Nodes.Count - 1
                        Distance(i, j) = If(i = j, 0, GreatCircleDistance(Nodes(i), Nodes(j)))
                    Next
                Next
                Dim TrafficSpeed = AverageSpeedInTraffic(CalcTimeMode)
                Dim Seconds = Function(Metres As Long, Speed As Double) CLng(Metres * 3.6 / Speed)

                Dim Manager As New RoutingIndexManager(Nodes.Count + If(StartNode = Free Or EndNode = Free, 1, 0), 1, New Integer() {StartNode}, New Integer() {EndNode})
                Using Manager
                    Dim Routing As New RoutingModel(Manager)
                    Dim Transit = Routing.RegisterTransitCallback(
                        Function(FromIndex As Long, ToIndex As Long) As Long
                            Dim a = Manager.IndexToNode(FromIndex), b = Manager.IndexToNode(ToIndex)
                            If a = Free Or b = Free Then Return 0
                            Return Nodes(a).Delay * 60L + Seconds(Distance(a, b), TrafficSpeed)
                        End Function)
                    Routing.SetArcCostEvaluatorOfAllVehicles(Transit)

                    Dim Horizon As Long = 24 * 3600
                    For Each ip In InputPointsArray
                        If ip.TimeWindow IsNot Nothing AndAlso ip.TimeWindow.to > Horizon Then Horizon = CLng(ip.TimeWindow.to)
                    Next
                    Routing.AddDimension(Transit, Horizon, Horizon, False, "Time")
                    Dim Time = Routing.GetMutableDimension("Time")
                    For n = 0 To Nodes.Count - 1
                        Dim w = InputPointsArray(Groups(n)).TimeWindow
                        If w Is Nothing OrElse w.from < 0 OrElse w.to < w.from Then Continue For
                        Dim Index = If(n = EndNode, Routing.End(0), If(n = StartNode, Routing.Start(0), Manager.NodeToIndex(n)))
                        Time.CumulVar(Index).SetRange(CLng(w.from), CLng(w.to))
                    Next

                    Dim Search = operations_research_constraint_solver.DefaultRoutingSearchParameters()
                    Search.FirstSolutionStrategy = FirstSolutionStrategy.Types.Value.PathCheapestArc
                    Search.TimeLimit = New Google.Protobuf.WellKnownTypes.Duration With {.Seconds = 3}
                    Dim Solution = Routing.SolveWithParameters(Search)
                    If Solution Is Nothing Then Return MatrixErrorStatus.RouteError

                    OutputPoints.Clear()
                    Dim Previous = -1
                    Dim Current = Routing.Start(0)
                    Do
                        Dim n = Manager.IndexToNode(Current)
                        If n <> Free Then
                            Dim p = Nodes(n)
                            p.GroupIndex = Groups(n)
                            p.Distance = If(Previous < 0, 0, Distance(Previous, n))
                            p.Duration = If(Previous < 0, 0, Seconds(p.Distance, AverageSpeed))
                            p.DurationInTrafic = If(Previous < 0, 0, Seconds(p.Distance, TrafficSpeed))
                            OutputPoints.Add(p)
                            Previous = n
                        End If
                        If Routing.IsEnd(Current) Then Exit Do
                        Current = Solution.Value(Routing.NextVar(Current))
                    Loop
                    NumberOfGeneratedPoints = OutputPoints.Count
                End Using
                Return Status
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return MatrixErrorStatus.Fault
            End Try
        End Function

    End Class
End Namespace
