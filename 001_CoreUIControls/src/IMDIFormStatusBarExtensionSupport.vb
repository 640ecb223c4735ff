' Status bar visibility switch, hidden from the property grid and designer serialization.
Imports System.ComponentModel

Public Interface IMDIFormStatusBarExtensionSupport
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)>  Property Visible As Boolean
End Interface
