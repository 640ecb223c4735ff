' Holds vehicle data as manufacturer objects that own lists of models. Each CarModelInfo keeps the
' CarManuInfo passed at construction, and a manufacturer's TargetType is likewise fixed at
' construction.
Namespace Catalogs.TecDOC
Public Class CarManuInfo

    Public ReadOnly Property TargetType As TecDocTargetType = TecDocTargetType.P
    Public Property ManufacturerID As Integer = -1
    Public Property Manufacturer As String = ""
    Public Property Models As New List(Of CarModelInfo)

    Public Sub New(TargetType As TecDocTargetType)
        Me._TargetType = TargetType
    End Sub
End Class
Public Class CarModelInfo

    Public Property ModelID As Integer = -1
    Public Property ModelName As String = ""
    Public Property Engines As New List(Of CarEngineInfo)
    Public Property ConsYearFrom As Integer = 0
    Public Property ConsYearTo As Integer = 0

    Public ReadOnly Property Manufacturer As CarManuInfo = Nothing
    Public Sub New(Manu As CarManuInfo)
        Me._Manufacturer = Manu
    End Sub

End Class
End Namespace
