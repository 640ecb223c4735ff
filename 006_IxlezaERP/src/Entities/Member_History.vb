' Plain data holders for search history and vehicle lists, with no logic beyond constructors that
' copy their arguments into properties. SmartSearchHistory keeps a list of SmartSearchHistoryItem
' records. Each record stores a search's name, text, type and date, and may also store a chosen
' vehicle type, manufacturer, model and engine as ID and name pairs. Vehicles wraps VehicleItem
' entries with a separate total count, and SearchHistory wraps SearchHistoryItem entries.
Namespace Entities
Public Class SmartSearchHistory

    ''' <summary>
    ''' Starts as an empty list, so callers can Add without creating it first; nothing here limits
    ''' its size or rejects duplicate entries.
    ''' </summary>
    Public Property Items As New List(Of SmartSearchHistoryItem)

End Class

Public Class SmartSearchHistoryItem

    Public Property Name As String
    Public Property Text As String
    Public Property Type As Search.SearchTypes
    Public Property VehicleType As VehicleItem.Types
    Public Property VehicleManufacturerID As Integer
    Public Property VehicleManufacturerName As String
    Public Property VehicleModelID As Integer
    Public Property VehicleModelName As String
    Public Property VehicleEngineID As Integer
    Public Property VehicleEngineName As String
    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword; the constructors assign it through
    ''' Me.Date.
    ''' </summary>
    Public Property [Date] As Date

    ''' <summary>
    ''' Leaves every vehicle property at its default: IDs are 0, names are Nothing, and VehicleType
    ''' is 0. Types has no member with value 0, so that is neither a named type nor _NA (-1).
    ''' </summary>
    Public Sub New(name As String, text As String, type As Search.SearchTypes, [date] As Date)
        Me.Name = name
        Me.Text = text
        Me.Type = type
        Me.Date = [date]
    End Sub

    ''' <summary>
    ''' Copies all vehicle values as given, without checking that each ID matches its name.
    ''' </summary>
    Public Sub New(name As String, text As String, type As Search.SearchTypes, vehicleType As VehicleItem.Types, vehicleManufacturerID As Integer, vehicleManufacturerName As String, vehicleModelID As Integer, vehicleModelName As String, vehicleEngineID As Integer, vehicleEngineName As String, [date] As Date)
        Me.Name = name
        Me.Text = text
        Me.Type = type
        Me.VehicleType = vehicleType
        Me.VehicleManufacturerID = vehicleManufacturerID
        Me.VehicleManufacturerName = vehicleManufacturerName
        Me.VehicleModelID = vehicleModelID
        Me.VehicleModelName = vehicleModelName
        Me.VehicleEngineID = vehicleEngineID
        Me.VehicleEngineName = vehicleEngineName
        Me.Date = [date]
    End Sub

End Class

Public Class Vehicles
    Public Property Items As New List(Of VehicleItem)
    ''' <summary>
    ''' Set separately from Items, and nothing here keeps it equal to Items.Count.
    ''' </summary>
    Public Property TotalItemsCount As Integer

End Class

Public Class VehicleItem

    ''' <summary>
    ''' _NA is -1, and no member is 0, so an unset Types field holds a value that matches no named
    ''' member.
    ''' </summary>
    Enum Types
        _NA = -1
        Personal = 1
        Truck = 2
    End Enum

    Public Property Type As Types
    Public Property ManufacturerID As Integer
    Public Property Manufacturer As String
    Public Property ModelID As Integer
    Public Property Model As String
    Public Property EngineCode As String
    Public Property EngineID As Integer
    Public Property Engine As String
    ''' <summary>
    ''' Both power values are stored as passed; neither constructor derives one from the other.
    ''' </summary>
    Public Property PowerKW As Integer
    Public Property PowerHP As Integer
    ''' <summary>
    ''' No constructor checks that a From date is not later than its To date.
    ''' </summary>
    Public Property ModelManufacturedFrom As DateTime
    Public Property ModelManufacturedTo As DateTime
    Public Property EngineManufacturedFrom As DateTime
    Public Property EngineManufacturedTo As DateTime
    Public Property ConstructionGroupID As Integer
    Public Property ConstructionGroup As String

    ''' <summary>
    ''' Sets ConstructionGroupID to -1 rather than the default 0 and leaves ConstructionGroup as
    ''' Nothing. An item built here therefore differs from one built by the other constructor with
    ''' group ID 0.
    ''' </summary>
    Sub New(type As Types,
                         manufacturerID As Integer,
                         manufacturer As String,
                         modelID As Integer,
                         model As String,
                         engineCode As String,
                         engineID As Integer,
                         engine As String,
                         powerKW As Integer,
                         powerHP As Integer,
                         modelManufacturedFrom As DateTime,
                         modelManufacturedTo As DateTime,
                         engineManufacturedFrom As DateTime,
                         engineManufacturedTo As DateTime)

        Me.Type = type
        Me.ManufacturerID = manufacturerID
        Me.Manufacturer = manufacturer
        Me.ModelID = modelID
        Me.Model = model
        Me.EngineCode = engineCode
        Me.EngineID = engineID
        Me.Engine = engine
        Me.PowerKW = powerKW
        Me.PowerHP = powerHP
        Me.ModelManufacturedFrom = modelManufacturedFrom
        Me.ModelManufacturedTo = modelManufacturedTo
        Me.EngineManufacturedFrom = engineManufacturedFrom
        Me.EngineManufacturedTo = engineManufacturedTo

        Me.ConstructionGroupID = -1

    End Sub

    ''' <summary>
    ''' Same as the constructor above, but it takes the construction group ID and name from the
    ''' caller, including any -1 that is passed in.
    ''' </summary>
    Sub New(type As Types,
                         manufacturerID As Integer,
                         manufacturer As String,
                         modelID As Integer,
                         model As String,
                         engineCode As String,
                         engineID As Integer,
                         engine As String,
                         powerKW As Integer,
                         powerHP As Integer,
                         modelManufacturedFrom As DateTime,
                         modelManufacturedTo As DateTime,
                         engineManufacturedFrom As DateTime,
                         engineManufacturedTo As DateTime,
                         constructionGroupID As Integer,
                         constructionGroup As String)

        Me.Type = type
        Me.ManufacturerID = manufacturerID
        Me.Manufacturer = manufacturer
        Me.ModelID = modelID
        Me.Model = model
        Me.EngineCode = engineCode
        Me.EngineID = engineID
        Me.Engine = engine
        Me.PowerKW = powerKW
        Me.PowerHP = powerHP
        Me.ModelManufacturedFrom = modelManufacturedFrom
        Me.ModelManufacturedTo = modelManufacturedTo
        Me.EngineManufacturedFrom = engineManufacturedFrom
        Me.EngineManufacturedTo = engineManufacturedTo
        Me.ConstructionGroupID = constructionGroupID
        Me.ConstructionGroup = constructionGroup

    End Sub

End Class

Public Class SearchHistory
    ''' <summary>
    ''' Starts as an empty list, like the other Items properties in this file.
    ''' </summary>
    Public Property Items As New List(Of SearchHistoryItem)

End Class

End Namespace
