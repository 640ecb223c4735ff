' Groups the MDI form's extension points: a workplace layout setter taking IMDIWorkplaceOptions,
' plus read-only accessors to each form region's support interface.
Imports System.ComponentModel

Public Interface IMDIExtensionSupport
  Sub SetWorklpace(Options As IMDIWorkplaceOptions)
  ReadOnly Property MainMenu As IMDIFormMainMenuExtensionSupport
  ReadOnly Property TabController As IMDIFormTabControllerExtensionSupport
  ReadOnly Property ControlPanel As IMDIFormControlPanelExtensionSupport
  ReadOnly Property Caption As IMDIFormCaptionExtensionSupport
  ReadOnly Property StatusBar As IMDIFormStatusBarExtensionSupport
  ReadOnly Property Borders As IMDIFormBordersExtensionSupport
End Interface
