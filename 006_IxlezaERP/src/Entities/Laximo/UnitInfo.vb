' Pairs a unit's display name with its SSD string, both given at construction.
Namespace Entities.Laximo

    Public Class UnitInfo
        Public Property Name As String
        Public Property SSD As String

        Public Sub New(ByVal name As String, ByVal ssd As String)
            Me.Name = name
            Me.SSD = ssd
        End Sub
    End Class
End Namespace
