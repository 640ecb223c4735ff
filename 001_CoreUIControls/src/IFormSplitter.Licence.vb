Imports Ixleza.ERP
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Session

Partial Public Class IFormSplitter
  Implements ILicenceDependent

  ''' <summary>
  ''' Hides the splitter when LicencesAllowed holds neither the session's level nor _independent,
  ''' or (with an empty list) when LicenceLevel is above the session's level. It only ever hides.
  ''' </summary>
  Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
    If Me.Created Then
      If LicencesAllowed.Count > 0 Then
        If Not LicencesAllowed.Contains(Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels._independent) Then
          Visible = False
        End If
      Else
        If LicenceLevel <> LicenceLevels._independent And LicenceLevel > Info.Licence.LicenceLevel Then
          Visible = False
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Shadows, not Overrides: set through a Splitter or Control reference it bypasses the licence
  ''' check. A request to show is refused without the licence; hiding is always applied.
  ''' </summary>
  Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
    Get
      Return MyBase.Visible
    End Get
    Set(value As Boolean)
      If Me.DesignMode Then
        MyBase.Visible = value
      ElseIf LicencesAllowed.Count > 0 Then
        MyBase.Visible = value And (LicencesAllowed.Contains(Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels._independent))
      Else
        MyBase.Visible = value And (LicenceLevel = LicenceLevels._independent Or LicenceLevel <= Info.Licence.LicenceLevel)
      End If
    End Set
  End Property
End Class
