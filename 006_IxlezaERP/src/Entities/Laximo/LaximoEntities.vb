' Plain data holders for vehicle catalog lookups, filled by other code and read back by it. They
' cover vehicles found by model or by VIN, models with key/value options, units grouped into
' categories with their parts and image rectangles, and aftermarket cross-references for an OE
' number. Collection wrappers create an empty Items list in their constructors, so callers can Add
' without a null check. Item classes take their values through constructors and keep the caller's
' list references instead of copying them. Only Vehicles and VehicleItem carry DataContract
' attributes, so only their DataMember properties take part in that serialization.
Imports System.Runtime.Serialization

Namespace Entities.Laximo
    <DataContract()>
    Public Class Vehicles

        <DataMember()>
        Public Property Items As List(Of VehicleItem)
        ''' <summary>
        ''' Source has no DataMember, so DataContract serialization never writes it. A deserialized
        ''' Vehicles therefore holds the default value, which is Model because that member is 0.
        ''' </summary>
        Public Property Source As Sources

        ''' <summary>
        ''' Items always starts as an empty list, so a vehicle search that finds nothing still
        ''' returns an empty Items rather than Nothing.
        ''' </summary>
        Public Sub New(source As Sources)

            Items = New List(Of VehicleItem)
            Me.Source = source

        End Sub

        ''' <summary>
        ''' Model is pinned to 0 and VIN follows as 1, so an unset Sources value reads as Model.
        ''' </summary>
        Public Enum Sources
            Model = 0
            VIN
        End Enum
    End Class
    <DataContract()>
    Public Class VehicleItem
        <DataMember()> Public Property ID As Int32
        <DataMember()> Public Property Manufacturer As String
        <DataMember()> Public Property Model As String
        ''' <summary>
        ''' No constructor parameter sets this property. It stays Nothing unless it is assigned
        ''' after construction.
        ''' </summary>
        <DataMember()> Public Property Martket As String
        <DataMember()> Public Property DestinationRegion As String
        <DataMember()> Public Property Engine As String
        <DataMember()> Public Property EngineCode As String
        <DataMember()> Public Property EngineNumber As String
        <DataMember()> Public Property ManufacturedYear As String
        <DataMember()> Public Property InteriorColor As String
        <DataMember()> Public Property Gearbox As String
        <DataMember()> Public Property Color As String
        <DataMember()> Public Property Catalog As String
        <DataMember()> Public Property SSD As String

        ''' <summary>
        ''' Leaves ID at 0 and every string at Nothing. Callers must fill each member they need.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copies each argument into the property of the same name. Martket has no parameter here,
        ''' so it is left unset.
        ''' </summary>
        Public Sub New(id As Int32,
                       manufacturer As String,
                       model As String,
                       destinationRegion As String,
                       engine As String,
                       engineCode As String,
                       engineNumber As String,
                       manufacturedYear As String,
                       interiorColor As String,
                       gearbox As String,
                       color As String,
                       catalog As String,
                       ssd As String)
            Me.ID = id
            Me.Manufacturer = manufacturer
            Me.Model = model
            Me.DestinationRegion = destinationRegion
            Me.Engine = engine
            Me.EngineCode = engineCode
            Me.EngineNumber = engineNumber
            Me.ManufacturedYear = manufacturedYear
            Me.InteriorColor = interiorColor
            Me.Gearbox = gearbox
            Me.Color = color
            Me.Catalog = catalog
            Me.SSD = ssd
        End Sub
    End Class

    Public Class Models
        Public Property Items As List(Of ModelItem)

        Public Sub New()

            Items = New List(Of ModelItem)

        End Sub
    End Class
    Public Class ModelItem
        Public Property ID As Int32
        Public Property Name As String
        Public Property SelectedText As String
        ''' <summary>
        ''' The list passed in is stored as is. Later changes to that list are seen here, and
        ''' passing Nothing leaves Options as Nothing.
        ''' </summary>
        Public Property Options As List(Of ModelItemOption)

        Public Sub New(id As Int32,
                       name As String,
                       selectedText As String,
                       options As List(Of ModelItemOption))
            Me.ID = id
            Me.Name = name
            Me.SelectedText = selectedText
            Me.Options = options
        End Sub
    End Class
    Public Class ModelItemOption
        Public Property Key As String
        Public Property Value As String

        Public Sub New(key As String, value As String)
            Me.Key = key
            Me.Value = value
        End Sub
    End Class


    Public Class Units
        Public Property Items As List(Of UnitItem)

        Public Sub New()

            Items = New List(Of UnitItem)

        End Sub
    End Class
    Public Class UnitsByCategories
        Public Property Items As List(Of UnitCategory)

        Public Sub New()

            Items = New List(Of UnitCategory)

        End Sub
    End Class
    Public Class UnitCategory
        Public Property ID As Int32
        Public Property Name As String
        Public Property SSD As String
        ''' <summary>
        ''' Holds the caller's list directly. Nothing here creates an empty list when Nothing is
        ''' passed.
        ''' </summary>
        Public Property Units As List(Of UnitItem)
        Public Sub New(id As Int32,
                       name As String,
                       ssd As String,
                       units As List(Of UnitItem))
            Me.ID = id
            Me.Name = name
            Me.SSD = ssd
            Me.Units = units
        End Sub
    End Class

    Public Class UnitItem
        Public Property ID As Int32
        Public Property Code As String
        Public Property Name As String
        Public Property Note As String
        Public Property ImageURL As String
        Public Property SSD As String
        ''' <summary>
        ''' Details and ImagePointers are set only by the longer constructors. After the
        ''' five-argument constructor both are Nothing, so readers must check them before iterating.
        ''' </summary>
        Public Property Details As List(Of UnitItemDetail)
        Public Property ImagePointers As List(Of UnitItemImagePointer)
        ''' <summary>
        ''' The shortest form leaves Note, Details and ImagePointers unset. It fits listings where
        ''' only the unit header is known.
        ''' </summary>
        Public Sub New(id As Int32,
                       code As String,
                       name As String,
                       imageUrl As String,
                       ssd As String)

            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.ImageURL = imageUrl
            Me.SSD = ssd
        End Sub
        ''' <summary>
        ''' Same as the full form but without image pointers, so ImagePointers stays Nothing.
        ''' </summary>
        Public Sub New(id As Int32,
                       code As String,
                       name As String,
                       note As String,
                       imageUrl As String,
                       ssd As String,
                       details As List(Of UnitItemDetail))

            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.Note = note
            Me.ImageURL = imageUrl
            Me.SSD = ssd
            Me.Details = details

        End Sub

        ''' <summary>
        ''' The only constructor that sets every property of the unit.
        ''' </summary>
        Public Sub New(id As Int32,
                       code As String,
                       name As String,
                       note As String,
                       imageUrl As String,
                       ssd As String,
                       details As List(Of UnitItemDetail),
                       imagePointers As List(Of UnitItemImagePointer))

            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.Note = note
            Me.ImageURL = imageUrl
            Me.SSD = ssd
            Me.Details = details
            Me.ImagePointers = imagePointers

        End Sub

    End Class
    Public Class UnitItemDetail
        Public Property ID As Int32
        Public Property Name As String
        Public Property Note As String
        Public Property OE As String
        Public Property ImageCode As String
        Public Property SSD As String
        ''' <summary>
        ''' Both constructors create an empty dictionary, so Attributes is never Nothing unless it
        ''' is reassigned. Adding a key that already exists throws.
        ''' </summary>
        Public Property Attributes As Dictionary(Of String, String)

        Public Sub New()
            Attributes = New Dictionary(Of String, String)
        End Sub
        ''' <summary>
        ''' Attributes is still created empty here. Callers add attribute pairs after construction.
        ''' </summary>
        Public Sub New(id As Int32, name As String, note As String, oe As String, imageCode As String, ssd As String)

            Me.ID = id
            Me.Name = name
            Me.Note = note
            Me.OE = oe
            Me.ImageCode = imageCode
            Me.SSD = ssd
            Me.Attributes = New Dictionary(Of String, String)
        End Sub

    End Class
    Public Class UnitItemImagePointer
        Public Property Code As String
        Public Property FromX As Int32
        Public Property ToX As Int32
        Public Property FromY As Int32
        Public Property ToY As Int32

        ''' <summary>
        ''' The arguments take both X bounds before both Y bounds. For example, New("3", 10, 40, 20,
        ''' 50) gives x from 10 to 40 and y from 20 to 50. No check keeps From below To.
        ''' </summary>
        Public Sub New(code As String,
                       fromX As Int32,
                       toX As Int32,
                       fromY As Int32,
                       toY As Int32)
            Me.Code = code
            Me.FromX = fromX
            Me.ToX = toX
            Me.FromY = fromY
            Me.ToY = toY
        End Sub
    End Class



    Public Class VehicleDetail
        ''' <summary>
        ''' Because _NA is -1, Pictures becomes 0 and Tree becomes 1. An uninitialized ViewModes
        ''' variable is therefore Pictures, not _NA.
        ''' </summary>
        Public Enum ViewModes
            _NA = -1
            Pictures
            Tree
        End Enum

    End Class


    Public Class AftermarketAliases
        Public Property Items As List(Of AftermarketAliasItem)

        Public Sub New()

            Items = New List(Of AftermarketAliasItem)

        End Sub
    End Class
    Public Class AftermarketAliasItem
        Public Property Names As List(Of String)

        ''' <summary>
        ''' Names starts empty, so an alias item can be built up by adding strings.
        ''' </summary>
        Public Sub New()

            Names = New List(Of String)

        End Sub
    End Class

    Public Class AftermarketParts
        Public Property OE As String
        Public Property Manufacturer As String
        Public Property Items As List(Of AftermarketPartItem)
        Public Property OEGroups As OEGroups

        ''' <summary>
        ''' Both constructors create Items and OEGroups, so neither is ever Nothing after
        ''' construction. OE and Manufacturer stay Nothing in this form.
        ''' </summary>
        Public Sub New()

            Items = New List(Of AftermarketPartItem)

            OEGroups = New OEGroups()

        End Sub
        Public Sub New(oe As String, manufacturer As String)
            Me.OE = oe
            Me.Manufacturer = manufacturer
            Items = New List(Of AftermarketPartItem)

            OEGroups = New OEGroups()
        End Sub

        ''' <summary>
        ''' The values are fixed at 1 and 2 with no zero member. A default CrossSources variable
        ''' holds 0, which matches neither name.
        ''' </summary>
        Public Enum CrossSources
            Laximo = 1
            TecDoc = 2
        End Enum
    End Class
    Public Class AftermarketPartItem
        Public Property Code As String
        Public Property Manufacturer As String
        ''' <summary>
        ''' This is an Int64, unlike the Int32 IDs in the other classes, so conversions to Int32 can
        ''' overflow.
        ''' </summary>
        Public Property ManufacturerID As Int64

        Public Property Name As String
        Public Property OE As String
        ''' <summary>
        ''' Stored as given. No range is enforced here.
        ''' </summary>
        Public Property Quality As Double

        Public Sub New(code As String,
                       manufacturer As String,
                       manufacturerID As Int64,
                       name As String,
                       oe As String,
                       quality As Double)

            Me.Code = code
            Me.Manufacturer = manufacturer
            Me.ManufacturerID = manufacturerID
            Me.Name = name
            Me.OE = oe
            Me.Quality = quality

        End Sub
    End Class

    Public Class OEGroups
        Public Property Items As List(Of OEGroupItem)

        ''' <summary>
        ''' Items starts empty. The class holds nothing besides this list.
        ''' </summary>
        Public Sub New()

            Items = New List(Of OEGroupItem)

        End Sub

    End Class

End Namespace
