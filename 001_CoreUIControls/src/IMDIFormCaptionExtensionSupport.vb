' Caption visibility switch, excluded from the property grid and from designer-generated code.
Imports System.ComponentModel

Public Interface IMDIFormCaptionExtensionSupport
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Property Visible As Boolean
End Interface
