''' <summary>
''' Placeholder user control of the TestForm harness, so the harness has a child in its fill panel.
''' </summary>
Public Class TesctControl
  Inherits UserControl
End Class
