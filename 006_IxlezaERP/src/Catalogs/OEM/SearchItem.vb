' Holds the ID of one OEM row found by Search.
Namespace Catalogs.OEM
Public Class SearchItem

    Public ReadOnly Property ID() As Integer = -1

    Public Sub New(ByVal ID As Integer)
        _ID = ID
    End Sub

End Class
End Namespace
