''' <summary>
''' Implementers provide one parameterless Translate call for updating their displayed text.
''' </summary>
Public Interface ITranslatable
  Sub Translate ()
End Interface
