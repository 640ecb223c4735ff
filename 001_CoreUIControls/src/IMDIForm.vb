''' <summary>
''' Main window of an Ixleza program: an MDI container whose children are the program's windows.
''' Its sections (caption bar, main control panel, ...) are controls docked on it.
''' </summary>
Public Class IMDIForm
  Inherits Form

  Public Sub New()
    MyBase.New()
    Me.IsMdiContainer = True
    Me.KeyPreview = True
    Me.StartPosition = FormStartPosition.CenterScreen
    Me.Size = New Size(1024, 700)
  End Sub

  Protected Overrides Sub OnShown(e As EventArgs)
    If Not DesignMode Then LicenceValidation.ValidateLicences(Me)
    MyBase.OnShown(e)
  End Sub

End Class
