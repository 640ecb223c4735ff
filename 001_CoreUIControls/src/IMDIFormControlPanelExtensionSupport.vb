' Control panel contract: its visibility, button list, a Reposition call and a click event, each
' hidden from the property grid and designer serialization.
Imports System.ComponentModel

Public Interface IMDIFormControlPanelExtensionSupport
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Property Visible As Boolean
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> ReadOnly Property Buttons As IMDIFormMainPanelButtonList
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Sub Reposition()

  ''' <summary>
  ''' Cancel is passed by reference so a handler can set it to request cancelling the click.
  ''' </summary>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> <Browsable(False)> Event ClickButton(Btn As IMDIFormMainPanelButton, ByRef Cancel As Boolean)
End Interface
