' Pairs an item ID with a level value, both given at construction.
Namespace Entities

    Public Class ReplacementItem

        Public Property ID As Integer
        Public Property Level As Integer

        Public Sub New(id As Integer, level As Integer)
            Me.ID = id
            Me.Level = level
        End Sub

    End Class

End Namespace
