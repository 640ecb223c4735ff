' Two types live here: Manufacturers, a holder whose Items list starts empty, and
' ManufacturerItem, one entry with ID, code, name, a version string and the Boolean flags
' FrameSearch, VINSearch, ParameterSearch and QuickGroup.
Namespace Entities.Levam
    Public Class Manufacturers
        Public Property Items As List(Of ManufacturerItem)

        Public Sub New()
            ' Created here so callers can Add entries at once without first checking for Nothing.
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

        ''' <summary>
        ''' There is no parameterless constructor, so every instance must be given all eight values
        ''' in this order.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal code As String, ByVal name As String, ByVal frameSearch As Boolean, ByVal vinSearch As Boolean, ByVal parameterSearch As Boolean, ByVal quickGroup As Boolean, ByVal version As String)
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
