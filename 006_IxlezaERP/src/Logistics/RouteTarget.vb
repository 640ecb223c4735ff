Imports System.Runtime.Serialization
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.Partners

Namespace Logistics

  ''' <summary>
  ''' Zadání jízdy načtením typové zakázky
  ''' </summary>
  ''' <remarks>Zadavatel jízdy zadává tuto definici a ve výsledku dostane sadu rozpracovaných zakázek</remarks>
  <DataContract>
  Public Class RouteTarget
    ''' <summary>
    ''' Jízda ke které tento cíl patří
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property RoutePointID As Integer
    ''' <summary>
    ''' An ID of 0 is left out of the serialized form.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ID As Integer
    <DataMember(EmitDefaultValue:=False)>
    Public Property Status As Integer
    ''' <summary>
    ''' Lze zakázku stornovat?
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property Allowed As Boolean
    ''' <summary>
    ''' Unlike the other members, PointType is always emitted, even at its default value.
    ''' </summary>
    <DataMember()>
    Public Property PointType As PlanPointType
    <DataMember(EmitDefaultValue:=False)>
    Public Property PartnerPriority As Priorita

    ''' <summary>
    ''' Název adresy
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property AddressName As String

    ''' <summary>
    ''' Ulice adresy
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property AddressStreet As String

    ''' <summary>
    ''' Město adresy
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property AddressCity As String

    ''' <summary>
    ''' Identifikátor partnera, který tuto adresu/sídlo vlastní
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property PartnerID As Integer

    ''' <summary>
    ''' Kontaktní telefon
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ContactPhone As String

    ''' <summary>
    ''' Kotaktní mobil
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ContactMobile As String

    ''' <summary>
    ''' Doklady potřebné k převzetí/předání vozidla
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property Documents As List(Of Document)

    ''' <summary>
    ''' The Documents list is stored by reference, not copied.
    ''' </summary>
    Public Sub New(routePointID As Integer, id As Integer, status As Integer, allowed As Boolean, pointType As PlanPointType, partnerPriority As Priorita, addressName As String, addressStreet As String, addressCity As String, partnerID As Integer, contactPhone As String, contactMobile As String, documents As List(Of Document))
      Me.RoutePointID = routePointID
      Me.ID = id
      Me.Status = status
      Me.Allowed = allowed
      Me.PointType = pointType
      Me.PartnerPriority = partnerPriority
      Me.AddressName = addressName
      Me.AddressStreet = addressStreet
      Me.AddressCity = addressCity
      Me.PartnerID = partnerID
      Me.ContactPhone = contactPhone
      Me.ContactMobile = contactMobile
      Me.Documents = documents
    End Sub
    ''' <summary>
    ''' Documents stays Nothing, so it is left out of the serialized form.
    ''' </summary>
    Public Sub New(routePointID As Integer, id As Integer, status As Integer, allowed As Boolean, pointType As PlanPointType, partnerPriority As Priorita, addressName As String, addressStreet As String, addressCity As String, partnerID As Integer, contactPhone As String, contactMobile As String)
      Me.RoutePointID = routePointID
      Me.ID = id
      Me.Status = status
      Me.Allowed = allowed
      Me.PointType = pointType
      Me.PartnerPriority = partnerPriority
      Me.AddressName = addressName
      Me.AddressStreet = addressStreet
      Me.AddressCity = addressCity
      Me.PartnerID = partnerID
      Me.ContactPhone = contactPhone
      Me.ContactMobile = contactMobile
    End Sub
    Public Sub New()
    End Sub
  End Class
End Namespace
