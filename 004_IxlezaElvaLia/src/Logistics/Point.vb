Namespace Logistics

    ''' <summary>
    ''' A route point with coordinates, timings and targets ordered by SortId through AddTarget.
    ''' </summary>
    Public Class Point

        Private _colTarget As List(Of Target)
        ''' <summary>
        ''' Coordinates are nullable, so a point can exist without a location.
        ''' </summary>
        Private _Latitude As Double?
        Private _Longitude As Double?
        Private _DurationInTrafic As Integer
        Private _Duration As Integer
        Private _GroupIndex As Integer
        Private _Delay As Integer
        Private _Distance As Integer
        Public Property Polylines As String = ""

        Public Sub AddTarget(target As Target)
            If _colTarget Is Nothing Then 'If there is no elements in the list, generate a new one and add the target
                _colTarget = New List(Of Target)
                ' The first target added to an empty point always gets SortId 1.
                target.SortId = 1
                _colTarget.Add(target)
            Else
                Dim isInList As Boolean = False 'Indicates if the target is already in the list
                'Check if there is an Id in the list with the passed target Id
                For Each currentTarget As Target In _colTarget
                    ' A target whose Id is already listed is ignored, leaving the list and all
                    ' SortIds unchanged.
                    If currentTarget.Id = target.Id Then
                        isInList = True
                        Exit For
                    End If
                Next

                'If there is no Id in the list with the passed target Id, we have to look for the appropriate position to insert it in the list

                If Not isInList Then
                    ' The new target goes to the end when any existing target is a UserPoint or
                    ' has a positive Priority below the new one's (1 ranks highest). A UserPoint
                    ' goes to the end only when a UserPoint is already listed. Otherwise it goes
                    ' to the front.
                    Dim isUserPointOrHasBiggerPrio As Integer = 0 'Used to check if all targets in the list are UserPoints or has less priority (1 is the most important priority. If the value passed to the method has a bigger number, it is considered less important)
                    'Check if all targets in the list are User Points or higher priority (Bigger Numbers)
                    For Each currentTarget As Target In _colTarget
                        'When the point type is different than UserPoint
                        If target.PointType <> PlanPointType.UserPoint Then
                            'If the value passed to the method has a bigger number
                            'This means that the priority is lower
                            If currentTarget.Priority > 0 And currentTarget.Priority < target.Priority Or currentTarget.PointType = PlanPointType.UserPoint Then
                                isUserPointOrHasBiggerPrio = 1
                            End If
                        Else
                            'User points order will be the same that you add even if the list contains targets with different priority
                            If currentTarget.PointType = PlanPointType.UserPoint Then
                                isUserPointOrHasBiggerPrio = 1
                            End If
                        End If
                    Next

                    If isUserPointOrHasBiggerPrio = 1 Then
                        ' Appending gives SortId one past the count, which matches only if the
                        ' existing SortIds run 1..n.
                        target.SortId = _colTarget.Count + 1
                    Else
                        target.SortId = 1
                        'If the Id was not inserted at the end of the list, the Id in the list (SortID) must be increased 1 unit
                        For Each currentTarget As Target In _colTarget
                            currentTarget.SortId = currentTarget.SortId + 1
                        Next
                    End If

                    ' The list is always appended to, so list order and SortId order can differ;
                    ' read SortId for the sequence.
                    _colTarget.Add(target)
                End If
            End If
        End Sub

        Property GroupIndex() As Integer
            Get
                Return _GroupIndex
            End Get
            Set(value As Integer)
                _GroupIndex = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this replaces the list without renumbering; Nothing makes the next AddTarget
        ''' start a new list.
        ''' </summary>
        Property PointTargets() As List(Of Target)
            Get
                Return _colTarget
            End Get
            Set(value As List(Of Target))
                _colTarget = value
            End Set
        End Property

        Property DurationInTrafic() As Integer
            Get
                Return _DurationInTrafic
            End Get
            Set(value As Integer)
                _DurationInTrafic = value
            End Set
        End Property

        Property Duration() As Integer
            Get
                Return _Duration
            End Get
            Set(value As Integer)
                _Duration = value
            End Set
        End Property

        Property Delay() As Integer
            Get
                Return _Delay
            End Get
            Set(value As Integer)
                _Delay = value
            End Set
        End Property

        Property Distance() As Integer
            Get
                Return _Distance
            End Get
            Set(value As Integer)
                _Distance = value
            End Set
        End Property

        Property Latitude() As Double?
            Get
                Return _Latitude
            End Get
            Set(value As Double?)
                _Latitude = value
            End Set
        End Property

        Property Longitude() As Double?
            Get
                Return _Longitude
            End Get
            Set(value As Double?)
                _Longitude = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A separate type from MethodResponse in General.Confirmation; this one also has a value-only
    ''' constructor.
    ''' </summary>
    Public Class MethodResponse(Of T)
        ''' <summary>
        ''' Export Result Status
        ''' </summary>
        ''' 
        Public ResponseStatus As ResponseStatus

        ''' <summary>
        ''' Result Value
        ''' </summary>
        ''' 
        Public ResponseValue As T

        ''' <summary>
        ''' Contructor
        ''' </summary>
        ''' 
        Public Sub New(ByVal responseStatus As ResponseStatus, ByVal responseValue As T)
            Me.ResponseStatus = responseStatus
            Me.ResponseValue = responseValue
        End Sub

        ''' <summary>
        ''' A value-only response gets a default-constructed status.
        ''' </summary>
        Public Sub New(ByVal responseValue As T)
            Me.ResponseValue = responseValue
            Me.ResponseStatus = New ResponseStatus()
        End Sub

        ''' <summary>
        ''' ResponseValue keeps the default of T, which is Nothing for reference types.
        ''' </summary>
        Public Sub New(ByVal responseStatus As ResponseStatus)
            Me.ResponseStatus = responseStatus
        End Sub

        Public Sub New()
            Me.ResponseStatus = New ResponseStatus()
        End Sub

    End Class

End Namespace
