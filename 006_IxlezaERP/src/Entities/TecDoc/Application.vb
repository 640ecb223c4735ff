' Carries vehicle applications as flat ApplicationItem records in a list owned by Applications,
' which can also present them grouped by manufacturer and flags whether the list is the last page.
Namespace Entities.TecDoc

    <Serializable()>
    Public Class Applications

        Public Property Items As List(Of ApplicationItem)

        ''' <summary>
        ''' Rebuilt on every read by grouping Items on ManufacturerID. LINQ GroupBy keeps groups in
        ''' the order each ID first appears, and keeps items within a group in their original order,
        ''' so items with IDs 5, 7, 5 yield [[5, 5], [7]]. Items must not be Nothing.
        ''' </summary>
        Public ReadOnly Property GroupedItems As List(Of List(Of ApplicationItem))
            Get
                Return Me.Items.GroupBy(Function(x) x.ManufacturerID).Select(Function(x) x.ToList).ToList
            End Get
        End Property

        Public Property IsLastPage As Boolean

        ''' <summary>
        ''' Starts with an empty list so that adding items and reading GroupedItems work before any
        ''' assignment.
        ''' </summary>
        Public Sub New()
            Me.Items = New List(Of ApplicationItem)
        End Sub

    End Class

    <Serializable()>
    Public Class ApplicationItem

        Public Property ManufacturerID As Long

        Public Property ManufacturerName As String

        Public Property ModelID As Long

        Public Property ModelName As String

        Public Property EngineID As Long

        Public Property EngineName As String

        Public Property ConstructionType As String

        Public Property ManufacturedFrom As Date

        Public Property ManufacturedTo As Date

        Public Property PowerKW As Integer

        Public Property PowerHP As Integer

        Public Property VehicleType As String

        ''' <summary>
        ''' This is the only constructor, so every item is created with all twelve fields given;
        ''' there is no parameterless constructor.
        ''' </summary>
        Public Sub New(manufacturerID As Long, manufacturerName As String, modelID As Long, modelName As String, engineID As Long, engineName As String, constructionType As String, manufacturedFrom As Date, manufacturedTo As Date, powerKW As Integer, powerHP As Integer, vehicleType As String)
            Me.ManufacturerID = manufacturerID
            Me.ManufacturerName = manufacturerName
            Me.ModelID = modelID
            Me.ModelName = modelName
            Me.EngineID = engineID
            Me.EngineName = engineName
            Me.ConstructionType = constructionType
            Me.ManufacturedFrom = manufacturedFrom
            Me.ManufacturedTo = manufacturedTo
            Me.PowerKW = powerKW
            Me.PowerHP = powerHP
            Me.VehicleType = vehicleType
        End Sub

    End Class

End Namespace
