''' <summary>
''' Selection states for a button; the type's zero default is _base.
''' </summary>
Public Enum ButtonSelectionStates
  _base
  selecting
  selected
End Enum
