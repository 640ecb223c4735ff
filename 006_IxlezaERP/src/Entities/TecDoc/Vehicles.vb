' Vehicle model and engine data, marked for data-contract serialization. A Models container lists
' model items, each with a production start and end date. It also reports the earliest production
' year among them, clamped to a floor. An Engines container lists engine items that carry
' manufacturer, model, power, fuel, construction and motor-code details. Their constructors fill
' in only the identifying fields.
Imports System.Runtime.Serialization

Namespace Entities.TecDoc
<DataContract>
Public Class Models
    <DataMember>
    Public Property Items() As List(Of ModelItem)

    ''' <summary>
    ''' Starts from the current year and lowers it to the earliest ManufacturedFrom year;
    ''' ManufacturedTo is ignored. An empty list therefore returns the current year, and a start
    ''' year later than now never raises the result. A model with an unset ManufacturedFrom has year
    ''' 1, which becomes the minimum and is then clamped to 1900.
    ''' </summary>
    Public ReadOnly Property LowestManufacturedYear As Integer
        Get
            Dim intYear As Integer = Date.Now.Year
            For Each model As ModelItem In Me.Items
                If intYear > model.ManufacturedFrom.Year Then
                    intYear = model.ManufacturedFrom.Year
                End If
            Next
            If intYear < 1900 Then intYear = 1900
            Return intYear
        End Get
    End Property

    Public Sub New()
        Me.Items = New List(Of ModelItem)
    End Sub
End Class

<DataContract>
Public Class ModelItem
    <DataMember>
    Public Property ID As Long
    <DataMember>
    Public Property Name As String
    <DataMember>
    Public Property ManufacturedFrom As Date
    <DataMember>
    Public Property ManufacturedTo As Date

    Public Sub New(ByVal id As Long, ByVal name As String, ByVal manufacturedFrom As Date, ByVal manufacturedTo As Date)
        Me.ID = id
        Me.Name = name
        Me.ManufacturedFrom = manufacturedFrom
        Me.ManufacturedTo = manufacturedTo
    End Sub
End Class

<DataContract>
Public Class Engines
    <DataMember>
    Public Property Items() As List(Of EngineItem)
    Public Sub New()
        Me.Items = New List(Of EngineItem)
    End Sub
End Class

<DataContract>
Public Class EngineItem
    <DataMember>
    Public Property ID As Long
    <DataMember>
    Public Property ManufacturerID As Long
    <DataMember>
    Public Property ModelID As Long
    <DataMember>
    Public Property Name As String
    <DataMember>
    Public Property Type As String
    <DataMember>
    Public Property FirstCountry As String
    <DataMember>
    Public Property ManufacturerName As String
    <DataMember>
    Public Property ModelName As String
    <DataMember>
    Public Property PowerKW As Integer
    <DataMember>
    Public Property PowerHP As Integer
    <DataMember>
    Public Property FuelType As String
    <DataMember>
    Public Property FuelTypeProcess As String
    <DataMember>
    Public Property EngineType As String
    <DataMember>
    Public Property ManufacturedFrom As Date
    <DataMember>
    Public Property ManufacturedTo As Date
    <DataMember>
    Public Property ConstructionType As String
    <DataMember>
    Public Property ImpulsionType As String
    <DataMember>
    Public Property BreakeSystem As String
    <DataMember>
    Public Property Ccm As Integer
    <DataMember>
    Public Property ImageUrl As String
    <DataMember>
    Public Property MotorCodes As List(Of String)
    ''' <summary>
    ''' Sets nothing, so MotorCodes stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(id As Long)
        Me.ID = id
    End Sub

    ''' <summary>
    ''' Fills only the identity, type and first-country fields; power, fuel, dates and the rest keep
    ''' their type defaults.
    ''' </summary>
    Public Sub New(id As Long, name As String, type As String, firstCountry As String)
        Me.ID = id
        Me.Name = name
        Me.Type = type
        Me.FirstCountry = firstCountry
    End Sub
End Class
End Namespace
