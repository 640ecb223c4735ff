''' <summary>
''' Lets every licence-dependent control in a container hide itself when the session's licence does
''' not reach it. ILicenceDependent.ValidateLicenceLevel acts only on created controls, so the base
''' forms (IForm, IMDIForm) call this once they are shown.
''' </summary>
Public Module LicenceValidation
  Public Sub ValidateLicences(Container As Control)
    For Each c As Control In Container.Controls
      If TypeOf c Is ILicenceDependent Then CType(c, ILicenceDependent).ValidateLicenceLevel()
      If c.HasChildren Then ValidateLicences(c)
    Next
  End Sub
End Module
