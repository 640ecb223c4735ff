' Plain data containers for vehicle-catalog lookups: engine details bound to their owning model,
' vehicle applications, OEM cross-reference numbers, name/value/unit attributes, documents, and a
' flat category tree with parent links. Unset IDs default to -1, text to empty strings and counts
' to zero, so callers can test for "not filled" on these fields without null checks. Derived
' read-only properties rebuild their values from the stored fields on every read rather than
' caching them.
Imports Json = Newtonsoft.Json

Namespace Catalogs.TecDOC

    Public Class CarEngineInfo
        ''' <summary>
        ''' Assigned only through its backing field in the constructor, so the owning model cannot
        ''' be swapped later; it is Nothing if the caller passes Nothing.
        ''' </summary>
        Public ReadOnly Property Model As CarModelInfo
        Public Property EngineID As Long = -1
        Public Property EngineName As String = ""
        Public Property EngineNumber As Integer = 0
        Public Property Cylinder As Integer = 0
        Public Property Valves As Integer = 0
        Public Property FirstCountry As String = ""
        Public Property ManufacturerName As String = ""
        Public Property ModelName As String = ""
        Public Property PowerKW As Integer = 0
        Public Property PowerHP As Integer = 0
        Public Property FuelType As String = ""
        Public Property FuelTypeProcess As String = ""
        Public Property ManufacturedFrom As Integer = 0
        Public Property ManufacturedTo As Integer = 0
        Public Property ConstructionType As String = ""
        Public Property ImpulsionType As String = ""
        Public Property BreakeSystem As String = ""
        Public Property CapacityCcm As Integer = 0
        Public Property CapacityLiters As Integer = 0
        Public Property KBANumbers As List(Of String) = New List(Of String)
        Public Property MotorCodes As List(Of String) = New List(Of String)
        ''' <summary>
        ''' Joins codes in list order with " | ", e.g. {"A","B"} gives "A | B" and an empty list
        ''' gives "". The separator test looks at the result length, so an empty first code such as
        ''' {"","B"} yields "B" with no leading separator.
        ''' </summary>
        Public ReadOnly Property MotorCodesToString As String
            Get
                Dim Result = ""
                For Each Motor In MotorCodes
                    If Result.Length = 0 Then
                        Result = Motor
                    Else
                        Result += " | " + Motor
                    End If
                Next
                Return Result
            End Get
        End Property
        Public Property PictureID As String = ""
        Public Property PictureURL As String = ""
        Sub New(Model As CarModelInfo)
            Me._Model = Model
        End Sub
    End Class

    Public Class CarApplicationInfo
        Sub New()
            Me.TypeID = -1
            Me.ManuID = -1
            Me.ModelID = -1
            Me.EngineID = -1
            Me.TypeName = ""
            Me.ManuName = ""
            Me.ModelName = ""
            Me.EngineName = ""
            Me.EngineCode = ""
            Me.YearFrom = ""
            Me.YearTo = ""
            Me.PowerKw = 0
            Me.PowerHP = 0
            ' Every field is reset here, so a fresh instance reads as "no target" with -1 IDs and
            ' empty strings.
            Me.TargetType = TecDocTargetType.NA
        End Sub
        Public Property TypeID As Integer
        Public Property ManuID As Integer
        Public Property ModelID As Integer
        Public Property EngineID As Integer
        Public Property TypeName As String
        Public Property ManuName As String
        Public Property ModelName As String
        Public Property EngineName As String
        Public Property EngineCode As String
        Public Property YearFrom As String
        Public Property YearTo As String
        Public Property PowerKw As Integer
        Public Property PowerHP As Integer
        Public Property TargetType As TecDocTargetType
    End Class

    Public Class OEMNumberInfo
        Sub New()
            Me.Number = ""
            Me.ManuName = ""
            Me.BlockNumber = ""
            Me.SortNumber = 0
        End Sub
        Public Property Number As String
        Public Property ManuName As String
        Public Property BlockNumber As String
        Public Property SortNumber As Integer
    End Class

    Public Class AttributeInfo
        Sub New()
            Me.PropertyName = ""
            Me.PropertyValue = ""
            Me.PropertyUnit = ""
        End Sub
        Public Property PropertyName As String
        Public Property PropertyValue As String
        Public Property PropertyUnit As String
    End Class

    Public Class DocumentInfo
        Public ReadOnly Property ID As String = ""
        ''' <summary>
        ''' Trims the ID and appends the source, so the same ID from different sources gives
        ''' different keys. Reading it throws if ID is Nothing.
        ''' </summary>
        Public ReadOnly Property Key As String
            Get
                Return ID.Trim + "_" + Source.ToString
            End Get
        End Property

        ''' <summary>
        ''' A read-only field rather than a property, so it can only be set here or in the
        ''' constructor.
        ''' </summary>
        Public ReadOnly Source As DocumentSource = DocumentSource.URL

        ''' <summary>
        ''' Writes the hidden backing field because ID has no setter.
        ''' </summary>
        Sub New(ID As String, Source As DocumentSource)
            Me._ID = ID
            Me.Source = Source
        End Sub

        Public Property BrandID As Integer = -1
        Public Property FileName As String = ""
        Public Property FileTypeName As String = ""
        Public Property LinkId As Long = -1
        Public Property Text As String = ""
        Public Property TypeId As Long = -1
        Public Property TypeName As String = ""
        Public Property URLFullSize As String = ""
        Public Property URLThumbnail As String = ""
        Public Property URLDocument As String = ""
        Public Property BinnaryFullSize As Object = Nothing
        Public Property BinnaryThumbnail As Object = Nothing
    End Class

    Public Class TecDocTreeNode
        Sub New(ID As Integer, IDParent As Integer, Name As String)
            Me.ID = ID
            Me.IDParent = IDParent
            Me.Name = Name
        End Sub
        ''' <summary>
        ''' The only constructor overwrites all three values, so these defaults never show on a
        ''' constructed node.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property IDParent As Integer = -1
        Public Property Name As String = ""
    End Class

    Public Class GetTreeResponse
        Public Property Nodes As List(Of TecDocTreeNode)
        ''' <summary>
        ''' Builds a new list on each read, keeping first-seen order and dropping repeats, e.g. node
        ''' IDs 5, 3, 5 give [5, 3]. Contains scans the list, so cost grows with the square of the
        ''' node count. Reading it throws if Nodes is Nothing.
        ''' </summary>
        Public ReadOnly Property NodesIDs As List(Of Integer)
            Get
                Dim Result = New List(Of Integer)
                For Each Node In Nodes
                    If Not Result.Contains(Node.ID) Then Result.Add(Node.ID)
                Next
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Keeps the caller's list reference, so later changes to that list show up in Nodes and
        ''' NodesIDs.
        ''' </summary>
        Sub New(Nodes As List(Of TecDocTreeNode))
            Me.Nodes = Nodes
        End Sub
    End Class

End Namespace
