' Holds a list of manufacturer entries, each with an ID, a name and a favourite or prioritised
' state; the constructor starts Items as an empty list rather than Nothing.
Namespace Entities.ACI
Public Class Manufacturers
  Public Sub New()
    Me.Items = New List(Of ManufacturerItem)
  End Sub

  Public Property Items As List(Of ManufacturerItem)

End Class

Public Class ManufacturerItem

  Public Enum States
    None = 0
    Favorite = 1
    Priorized = 2
  End Enum

  Public Sub New(ByVal id As Long, ByVal name As String, ByVal state As States)
    Me.ID = id
    Me.Name = name
    Me.State = state
  End Sub

  Public Property ID As Long
  Public Property Name As String
  Public Property State As States

End Class
End Namespace
