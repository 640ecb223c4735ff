' Plain data holders for a vehicle parts catalogue: model families with their models, unit trees,
' model parameters with their options, code-tagged rectangles given by X and Y ranges, and
' aftermarket part results grouped by OE number and by part group. Classes whose constructor takes
' no list create their Items list there, so callers can Add to Items straight after New without a
' null check. Models.GetModels is the only member with logic; every other member just stores what
' the caller passes in. Constructors that receive a list keep that same list object, so later
' changes the caller makes to it show through here.
Namespace Entities.Levam
    Public Class UnitItemImagePointer
        Public Property Code As String
        Public Property FromX As Integer
        Public Property ToX As Integer
        Public Property FromY As Integer
        Public Property ToY As Integer

        ''' <summary>
        ''' The arguments come as code, then the X range, then the Y range (fromX, toX, fromY, toY),
        ''' not as two corner points. Passing them in x, y, x, y order still compiles, because all
        ''' four are Integer.
        ''' </summary>
        Public Sub New(ByVal code As String, ByVal fromX As Integer, ByVal toX As Integer, ByVal fromY As Integer, ByVal toY As Integer)
            Me.Code = code
            Me.FromX = fromX
            Me.ToX = toX
            Me.FromY = fromY
            Me.ToY = toY
        End Sub
    End Class

    Public Class VehicleDetail

        Public Enum ViewModes
            ''' <summary>
            ''' _NA = -1 lies outside the 0 to 2 range used by the real modes, so it matches none of
            ''' them.
            ''' </summary>
            _NA = -1
            Pictures = 0
            Tree = 1
            Informations = 2
        End Enum

    End Class

    Public Class TreeUnits
        Public Property ManufacturerID As Integer
        Public Property Manufacturer As String
        Public Property Family As String
        Public Property Model As String
        Public Property Items As List(Of TreeUnitItem)

        Public Sub New()
            Items = New List(Of TreeUnitItem)
        End Sub
    End Class

    Public Class TreeUnitItem
        Public Property Code As String
        Public Property Name As String
        Public Property ImageURL As String
        Public Property SSD As String

        Public Sub New(ByVal code As String, ByVal name As String, ByVal imageUrl As String, ByVal ssd As String)
            Me.Code = code
            Me.Name = name
            Me.ImageURL = imageUrl
            Me.SSD = ssd
        End Sub

    End Class

    Public Class Models
        Public Property Manufacturer As String
        Public Property Items As List(Of ModelFamilyItem)

        ''' <summary>
        ''' Returns the models of the family whose Name equals modelCode, and falls back to the
        ''' first family when none matches. For example, with families "A" and "B" and modelCode
        ''' "C", the result is the models of "A". On a match the list is scanned twice, once by
        ''' Exists and once by Find. An empty Items list makes First throw
        ''' InvalidOperationException.
        ''' </summary>
        Public Function GetModels(ByVal modelCode As String) As List(Of ModelItem)

            If Items.Exists(Function(x As ModelFamilyItem) x.Name = modelCode) Then
                Return Items.Find(Function(x As ModelFamilyItem) x.Name = modelCode).Models
            Else
                Return Items.First.Models
            End If

        End Function

        Public Sub New()
            Items = New List(Of ModelFamilyItem)
        End Sub

    End Class

    Public Class ModelFamilyItem
        Public Property Name As String
        Public Property ImageUrl As String
        Public Property Models As List(Of ModelItem)

        Public Sub New(ByVal name As String, ByVal imageUrl As String, ByVal models As List(Of ModelItem))
            Me.Name = name
            Me.ImageUrl = imageUrl
            Me.Models = models
        End Sub
    End Class

    Public Class ModelItem
        Public Property Name As String
        Public Property ImageUrl As String

        Public Sub New(ByVal name As String, ByVal imageUrl As String)
            Me.Name = name
            Me.ImageUrl = imageUrl
        End Sub
    End Class

    Public Class ModelParameters
        Public Property Items As List(Of ModelParameterItem)
        Public Property ImageUrl As String
        Public Property SSD As String

        Public Sub New()
            Items = New List(Of ModelParameterItem)
        End Sub

    End Class

    Public Class ModelParameterItem
        Public Property Code As String
        Public Property Name As String
        Public Property IsUsed As Boolean
        Public Property Options As List(Of ModelParameterOptionItem)

        ''' <summary>
        ''' IsUsed has no default and must always be supplied. Options keeps the caller's list
        ''' rather than a copy of it.
        ''' </summary>
        Public Sub New(ByVal code As String, ByVal name As String, isUsed As Boolean, ByVal options As List(Of ModelParameterOptionItem))
            Me.Code = code
            Me.Name = name
            Me.IsUsed = isUsed
            Me.Options = options
        End Sub
    End Class

    Public Class ModelParameterOptionItem
        Public Property Code As String
        Public Property Name As String

        Public Sub New(ByVal code As String, ByVal name As String)
            Me.Code = code
            Me.Name = name
        End Sub
    End Class

    Public Class AftermarketParts
        Public Property OE As String
        Public Property Manufacturer As String
        Public Property Items As List(Of AftermarketPartItem)
        Public Property OEGroups As OEGroups
        Public Property PartGroups As PartGroups

        Public Sub New()
            Items = New List(Of AftermarketPartItem)
            Me.OEGroups = New OEGroups
        End Sub

        ''' <summary>
        ''' Sets the OE number and manufacturer for the result set and creates all three containers
        ''' empty, so Items, OEGroups.Items and PartGroups.Items can be filled at once.
        ''' </summary>
        Public Sub New(ByVal oe As String, ByVal manufacturer As String)
            Me.OE = oe
            Me.Manufacturer = manufacturer
            Items = New List(Of AftermarketPartItem)
            Me.OEGroups = New OEGroups
            Me.PartGroups = New PartGroups
        End Sub
    End Class

    Public Class AftermarketPartItem
        Public Property Code As String
        Public Property Manufacturer As String
        Public Property ManufacturerID As Long
        Public Property Name As String
        Public Property OE As String
        Public Property OEGroup As String
        Public Property Quality As Double

        Public Sub New(ByVal code As String, ByVal manufacturer As String,
                       ByVal manufacturerID As Long,
                       ByVal name As String,
                       ByVal oe As String,
                       ByVal oeGroup As String,
                       ByVal quality As Double)
            Me.Code = code
            Me.Manufacturer = manufacturer
            Me.ManufacturerID = manufacturerID
            Me.Name = name
            Me.OE = oe
            Me.OEGroup = oeGroup
            Me.Quality = quality
        End Sub
    End Class

    Public Class OEGroups
        Public Property Items As List(Of OEGroupItem)

        Public Sub New()
            Items = New List(Of OEGroupItem)
        End Sub
    End Class

    Public Class OEGroupItem
        Public Property OE As String
        Public Property Name As String
        Public Property ItemsCount As Integer
        Public Property IsSelected As Boolean

        ''' <summary>
        ''' Every group starts unselected. ItemsCount is taken exactly as passed and is not derived
        ''' from any list here, so it only agrees with the parts if the code that builds the group
        ''' counts them.
        ''' </summary>
        Public Sub New(ByVal oe As String, ByVal name As String, ByVal itemsCount As Integer)
            Me.OE = oe
            Me.Name = name
            Me.ItemsCount = itemsCount
            Me.IsSelected = False
        End Sub

    End Class

    Public Class PartGroups
        Public Property Items As List(Of PartGroupItem)

        Public Sub New()
            Items = New List(Of PartGroupItem)
        End Sub
    End Class

    Public Class PartGroupItem
        Public Property GroupID As String
        Public Property OEs As List(Of String)
        Public Property Name As String
        Public Property ItemsCount As Integer
        Public Property IsSelected As Boolean

        ''' <summary>
        ''' OEs is the caller's list itself, not a copy, so the OE numbers a group covers can change
        ''' through either reference. As in OEGroupItem, IsSelected starts False and ItemsCount is
        ''' stored as given.
        ''' </summary>
        Public Sub New(ByVal groupID As String, ByVal oes As List(Of String), ByVal name As String, ByVal itemsCount As Integer)
            Me.GroupID = groupID
            Me.OEs = oes
            Me.Name = name
            Me.ItemsCount = itemsCount
            Me.IsSelected = False
        End Sub
    End Class

End Namespace
