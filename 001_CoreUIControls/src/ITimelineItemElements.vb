''' <summary>
''' Timeline item element kinds, with _none explicitly 0 as the default.
''' </summary>
Public Enum ITimelineItemElements
  _none = 0
  Label = 1
  Description = 2
  Button = 3
End Enum
