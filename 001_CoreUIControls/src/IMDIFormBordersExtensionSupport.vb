' Visibility switches for the left and right borders, hidden from the property grid and never
' serialized by the designer.
Imports System.ComponentModel

Public Interface IMDIFormBordersExtensionSupport
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Property VisibleRigt As Boolean
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Property VisibleLeft As Boolean
End Interface
