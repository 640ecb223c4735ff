' Plain containers for the Laximo manufacturer list. Manufacturers holds the list, and each
' ManufacturerItem carries one manufacturer's ID, code, name, version and the search flags it
' reports.
Namespace Entities.Laximo
Public Class Manufacturers

    Public Property Items As List(Of ManufacturerItem)

    Public Sub New()
        ' The constructor creates the list, so Items is not Nothing after construction and callers
        ' can add items straight away.
        Items = New List(Of ManufacturerItem)
    End Sub

End Class

Public Class ManufacturerItem

    Public Property ID As Integer
    Public Property Code As String
    Public Property Name As String
    Public Property FrameSearch As Boolean
    Public Property VINSearch As Boolean
    Public Property ParameterSearch As Boolean
    Public Property QuickGroup As Boolean
    Public Property Version As String

    Public Sub New(id As Integer, code As String, name As String, frameSearch As Boolean, vinSearch As Boolean, parameterSearch As Boolean, quickGroup As Boolean, version As String)
        Me.ID = id
        Me.Code = code
        Me.Name = name
        Me.FrameSearch = frameSearch
        Me.VINSearch = vinSearch
        Me.ParameterSearch = parameterSearch
        Me.QuickGroup = quickGroup
        Me.Version = version
    End Sub

End Class

End Namespace
