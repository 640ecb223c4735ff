Namespace Entities.RouteParams
  ''' <summary>
  ''' Catalogue browsing state parsed from one comma-separated route parameter. CurrentStep records
  ''' how deep the route goes.
  ''' </summary>
  Public Class TecDoc

#Region " Properties "

    ''' <summary>
    ''' Stays _NA when params is Nothing or its part count matches no case.
    ''' </summary>
    Public Property CurrentStep As Steps = Steps._NA

    ''' <summary>
    ''' Zde se ukládá typ vozdila dle TecDoc. Momentálně podporujeme Auta (Passanger Cars) a Lehká užitková vozidla (Light Trucks)
    ''' </summary>
    Public Property VehicleType As String

    ''' <summary>
    ''' Pozn. I když je to název "groupID", jedná se jedinečný alfanumerický klíč.
    ''' </summary>
    Public Property ConstructionGroupID As String
    Public Property ConstructionGroupName As String

    ''' <summary>
    ''' Uložená URL; Jedinečný alfanumerický klíč, primárně dle LangID pro more info, ale také SEO HREF.
    ''' </summary>
    Public Property TargetIDs As String

    ''' <summary>
    ''' Tato proměnná obsahuje ID výrobce aktuálně vybraného značkového produktu. Není-li zatím vybrán produkt, nebo se po nějakém klikání v Breadcrumbs vrátíme zpět, bude nulová.
    ''' </summary>
    Public Property ManufacturerID() As Integer
    Public Property ManufacturerName() As String

    ''' <summary>
    ''' značkový skupinový název (skupina) modelu
    ''' </summary>
    Public Property ModelID() As Integer

    ''' <summary>
    ''' Popis modelu (full descr)
    ''' </summary>
    Public Property ModelName As String

    Public Property EngineID() As Integer
    Public Property EngineName() As String

#End Region

#Region " Enums "

    Public Enum Steps
      _NA = -1
      Manufacturer = 1
      Model = 2
      Engine = 3
      Products = 4
    End Enum
#End Region

#Region " Helper methods "

    ''' <summary>
    ''' params goes through CStr. Nothing skips parsing and leaves every property at its default.
    ''' </summary>
    Public Sub New(ByVal params As Object)
      If params IsNot Nothing Then ParseRouteParams(CStr(params))
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The order is vehicle type, then names (group, manufacturer, model, engine), then group ID,
    ''' then optional TargetIDs, then numeric IDs (manufacturer, model, engine). Even counts carry
    ''' TargetIDs. For example, "car,Brakes,Audi,G1,5" has 5 parts: group name Brakes, manufacturer
    ''' Audi, group ID G1, manufacturer ID 5, step Model. Values must not contain commas, or every
    ''' position shifts.
    ''' </summary>
    Private Sub ParseRouteParams(ByVal params As String)
      Dim filters As List(Of String) = params.Split(CChar(",")).ToList
      ' Counts below 3 or above 10 match no case, and nothing is assigned.
      Select Case filters.Count
        Case 3
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(2)
          Me.ConstructionGroupName = filters(1)
          Me.CurrentStep = Steps.Manufacturer

        Case 4
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(2)
          Me.ConstructionGroupName = filters(1)
          Me.TargetIDs = filters(3)
          Me.CurrentStep = Steps.Manufacturer

        Case 5
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(3)
          Me.ConstructionGroupName = filters(1)
          ' CInt throws InvalidCastException when an ID part is not numeric.
          Me.ManufacturerID = CInt(filters(4))
          Me.ManufacturerName = filters(2)
          Me.CurrentStep = Steps.Model

        Case 6
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(3)
          Me.ConstructionGroupName = filters(1)
          Me.ManufacturerID = CInt(filters(5))
          Me.ManufacturerName = filters(2)
          Me.TargetIDs = filters(4)
          Me.CurrentStep = Steps.Model

        Case 7
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(4)
          Me.ConstructionGroupName = filters(1)
          Me.ManufacturerID = CInt(filters(5))
          Me.ManufacturerName = filters(2)
          Me.ModelID = CInt(filters(6))
          Me.ModelName = filters(3)
          Me.CurrentStep = Steps.Engine

        Case 8
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(4)
          Me.ConstructionGroupName = filters(1)
          Me.ManufacturerID = CInt(filters(6))
          Me.ManufacturerName = filters(2)
          Me.ModelID = CInt(filters(7))
          Me.ModelName = filters(3)
          Me.TargetIDs = filters(5)
          Me.CurrentStep = Steps.Engine

        Case 9
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(5)
          Me.ConstructionGroupName = filters(1)
          Me.ManufacturerID = CInt(filters(6))
          Me.ManufacturerName = filters(2)
          Me.ModelID = CInt(filters(7))
          Me.ModelName = filters(3)
          Me.EngineID = CInt(filters(8))
          Me.EngineName = filters(4)
          Me.CurrentStep = Steps.Products

        Case 10
          Me.VehicleType = filters(0)
          Me.ConstructionGroupID = filters(5)
          Me.ConstructionGroupName = filters(1)
          Me.ManufacturerID = CInt(filters(7))
          Me.ManufacturerName = filters(2)
          Me.ModelID = CInt(filters(8))
          Me.ModelName = filters(3)
          Me.EngineID = CInt(filters(9))
          Me.EngineName = filters(4)
          Me.TargetIDs = filters(6)
          Me.CurrentStep = Steps.Products

      End Select
    End Sub

#End Region

  End Class
End Namespace
