''' <summary>
''' Pairs a licence-level validation call with a Visible property that implementers expose.
''' </summary>
Public Interface ILicenceDependent
  Sub ValidateLicenceLevel ()
  Property Visible As Boolean
End Interface
