' Carries one route point for data-contract serialization: coordinates, arrival and departure
' times, delay, the targets served there, the polyline to the next point, distance and duration.
' Every member has EmitDefaultValue False, so zero numbers, Nothing references and the default
' Date are left out of the serialized data and read back as defaults. Constructors fill only
' identity, coordinates and optionally targets; the rest is set afterwards.
Imports System.Runtime.Serialization

Namespace Logistics

  ''' <summary>
  ''' Výchozí bod, ze kterého se plánuje
  ''' </summary>
  <DataContract>
  Public Class RoutePoint
    <DataMember(EmitDefaultValue:=False)>
    Public Property DriveOrderID As Integer
    <DataMember(EmitDefaultValue:=False)>
    Public Property ID As Integer
    <DataMember(EmitDefaultValue:=False)>
    Public Property Latitude As Double
    <DataMember(EmitDefaultValue:=False)>
    Public Property Longitude As Double

    <DataMember(EmitDefaultValue:=False)>
    Public Property ArrivalDateTime As Date
    <DataMember(EmitDefaultValue:=False)>
    Public Property DepartureDateTime As Date

    <DataMember(EmitDefaultValue:=False)>
    Public Property DelayOnPoint As Integer
    <DataMember(EmitDefaultValue:=False)>
    Public Property SortGroupID As Integer

    ''' <summary>
    ''' Určuje cíle dané jízdy a klade na ně požadavky na dopravu
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property RouteTargets As List(Of RouteTarget)

    ''' <summary>
    ''' Polyline spojující aktuální bod s dalším
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property Polylines As String

    <DataMember(EmitDefaultValue:=False)>
    Public Property Distance As Integer
    <DataMember(EmitDefaultValue:=False)>
    Public Property Duration As Integer

    ''' <summary>
    ''' Stores the passed list reference itself, so later changes to that list show in RouteTargets.
    ''' </summary>
    Public Sub New(driveOrderID As Integer, id As Integer, latitude As Double, longitude As Double, routeTargets As List(Of RouteTarget))
      Me.DriveOrderID = driveOrderID
      Me.ID = id
      Me.Latitude = latitude
      Me.Longitude = longitude
      Me.RouteTargets = routeTargets
    End Sub
    ''' <summary>
    ''' Leaves RouteTargets as Nothing, which EmitDefaultValue False then omits when serializing.
    ''' </summary>
    Public Sub New(driveOrderID As Integer, id As Integer, latitude As Double, longitude As Double)
      Me.DriveOrderID = driveOrderID
      Me.ID = id
      Me.Latitude = latitude
      Me.Longitude = longitude
    End Sub

    Public Sub New()
    End Sub
  End Class
End Namespace
