' Pairs an OE code with a group name and its item count; IsSelected always starts False on
' construction and is left for callers to set.
Namespace Entities.Laximo

    Public Class OEGroupItem
        Public Property OE As String
        Public Property Name As String
        Public Property ItemsCount As Integer
        Public Property IsSelected As Boolean

        Public Sub New(ByVal oe As String, ByVal name As String, ByVal itemsCount As Integer)
            Me.OE = oe
            Me.Name = name
            Me.ItemsCount = itemsCount
            Me.IsSelected = False
        End Sub
    End Class
End Namespace
