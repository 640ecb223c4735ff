' Plain record of a past search: its name, text, search type and number sub-type, an optional
' vehicle type, manufacturer, model and engine, and the time it ran. The two constructors differ
' only in whether the vehicle fields are filled.
Namespace Entities
Public Class SearchHistoryItem

    Public Property Name As String
    Public Property Text As String
    Public Property Type As Search.SearchTypes
    Public Property SubType As Search.SearchByNumberTypes
    Public Property VehicleType As VehicleItem.Types
    Public Property VehicleManufacturerID As Integer
    Public Property VehicleManufacturerName As String
    Public Property VehicleModelID As Integer
    Public Property VehicleModelName As String
    Public Property VehicleEngineID As Integer
    Public Property VehicleEngineName As String
    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword.
    ''' </summary>
    Public Property [Date] As DateTime

    ''' <summary>
    ''' Leaves every vehicle field at its default: 0 for the IDs and the vehicle type, Nothing for
    ''' the names.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal text As String, ByVal type As Search.SearchTypes, ByVal subType As Search.SearchByNumberTypes, ByVal [date] As DateTime)
        Me.Name = name
        Me.Text = text
        Me.Type = type
        Me.SubType = subType
        Me.Date = [date]
    End Sub

    ''' <summary>
    ''' Sets all twelve properties at once, including the vehicle IDs and their display names.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal text As String, ByVal type As Search.SearchTypes, ByVal subType As Search.SearchByNumberTypes, ByVal vehicleType As VehicleItem.Types, ByVal vehicleManufacturerID As Integer, ByVal vehicleManufacturerName As String, ByVal vehicleModelID As Integer, ByVal vehicleModelName As String, ByVal vehicleEngineID As Integer, ByVal vehicleEngineName As String, ByVal [date] As DateTime)
        Me.Name = name
        Me.Text = text
        Me.Type = type
        Me.SubType = subType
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
End Namespace
