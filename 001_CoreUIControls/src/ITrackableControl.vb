''' <summary>
''' Controls implementing ICSSaveValue expose a single parameterless call to store their value.
''' </summary>
Public Interface ITrackableControl
  Sub ICSSaveValue ()
End Interface
