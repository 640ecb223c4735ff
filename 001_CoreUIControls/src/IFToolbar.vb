''' <summary>
''' The popup toolbar of an IFormHeader: the window menu, the custom menu and the header's other
''' popups. It is an IToolbar with the form-header look and its own translation prefix.
''' </summary>
Public Class IFToolbar
  Inherits IToolbar

  Public Sub New()
    MyBase.New("IXLEZA_FORMHEADER")
    Me.ToolbarPurpose = ToolbarPurposes._formheader
  End Sub
End Class
