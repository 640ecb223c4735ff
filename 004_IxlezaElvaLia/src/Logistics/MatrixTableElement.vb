Namespace Logistics

    ''' <summary>
    ''' One distance/duration matrix entry for the point in PointData. Numeric and text forms are
    ''' set separately and nothing keeps them in step.
    ''' </summary>
    Public Class MatrixTableElement
        ''' <summary>
        ''' The class gives Status no meaning and stores whatever text the caller assigns, with no
        ''' check.
        ''' </summary>
        Private _Status As String
        ''' <summary>
        ''' Duration, DurationInTrafic and Distance are Long fields that default to 0, so an entry
        ''' never filled reads as zero rather than as missing.
        ''' </summary>
        Private _Duration As Long
        Private _DurationText As String
        ''' <summary>
        ''' The traffic duration is kept apart from Duration, and nothing here compares the two or
        ''' falls back from one to the other.
        ''' </summary>
        Private _DurationInTrafic As Long
        Private _DurationInTraficText As String
        Private _Distance As Long
        Private _DistanceText As String


        ''' <summary>
        ''' This field stays at its default until PointData is assigned, because the constructor
        ''' leaves it alone.
        ''' </summary>
        Private _point As Point
        Private _UsedPoint As Boolean

        Public Property Status() As String
            Get
                Return _Status
            End Get
            Set(ByVal value As String)
                _Status = value
            End Set
        End Property

        ''' <summary>
        ''' Each setter stores its value unchanged. Negative or zero numbers and Nothing strings are
        ''' accepted as they are.
        ''' </summary>
        Public Property Duration() As Long
            Get
                Return _Duration
            End Get
            Set(ByVal value As Long)
                _Duration = value
            End Set
        End Property

        Public Property DurationText() As String
            Get
                Return _DurationText
            End Get
            Set(ByVal value As String)
                _DurationText = value
            End Set
        End Property

        Public Property DurationInTrafic() As Long
            Get
                Return _DurationInTrafic
            End Get
            Set(ByVal value As Long)
                _DurationInTrafic = value
            End Set
        End Property

        Public Property DurationInTraficText() As String
            Get
                Return _DurationInTraficText
            End Get
            Set(ByVal value As String)
                _DurationInTraficText = value
            End Set
        End Property

        ''' <summary>
        ''' The class attaches no unit to Distance. Only DistanceText may carry one, as whatever
        ''' text the caller supplies.
        ''' </summary>
        Public Property Distance() As Long
            Get
                Return _Distance
            End Get
            Set(ByVal value As Long)
                _Distance = value
            End Set
        End Property

        Public Property DistanceText() As String
            Get
                Return _DistanceText
            End Get
            Set(ByVal value As String)
                _DistanceText = value
            End Set
        End Property

        Public Property PointData() As Point
            Get
                Return _point
            End Get
            Set(ByVal value As Point)
                _point = value
            End Set
        End Property

        ''' <summary>
        ''' A plain flag that nothing in this class sets.
        ''' </summary>
        Public Property UsedPoint() As Boolean
            Get
                Return _UsedPoint
            End Get
            Set(ByVal value As Boolean)
                _UsedPoint = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor does nothing, so all fields hold their language defaults until a caller
        ''' sets them: strings are Nothing, numbers are 0 and UsedPoint is False.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

End Namespace
