''' <summary>
''' A control that lists its keyboard shortcuts, for the shortcut overview dialog
''' (IFormShortcutOverview). PriorityLevel orders controls (lower first); ControlName heads the
''' control's group of shortcuts.
''' </summary>
Public Interface IKeyboardShortcutInterface
  ReadOnly Property PriorityLevel As Integer
  ReadOnly Property ControlName As String
  ReadOnly Property ShortcutList As List(Of ShortcutInfo)
End Interface

''' <summary>One keyboard shortcut: the keys (Name, e.g. "Ctrl + F") and what they do.</summary>
Public Class ShortcutInfo
  Public Sub New(Name As String, Description As String)
    Me.Name = Name
    Me.Description = Description
  End Sub

  Public Property Name As String
  Public Property Description As String

  Public Overrides Function ToString() As String
    Return Name & " - " & Description
  End Function
End Class
