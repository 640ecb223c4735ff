''' <summary>
''' Splitter between docked panels of an Ixleza form (for example the connection list and the
''' session tabs of the terminal client): it resizes the control docked on its side; RestoreExtent
''' and hot tracking come from UltraSplitter. LicenceLevel hides it where the licence is too low
''' (IFormSplitter.Licence.vb).
''' </summary>
Partial Public Class IFormSplitter
  Inherits Infragistics.Win.Misc.UltraSplitter

  Public Sub New()
    MyBase.New()
    Me.BackColor = Color.FromArgb(211, 211, 211)
  End Sub

  ''' <summary>Lowest licence level that shows the splitter; _independent (-1) shows it always.</summary>
  <System.ComponentModel.DefaultValue(GetType(Ixleza.ERP.Licencing.LicenceLevels), "_independent")>
  Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = Ixleza.ERP.Licencing.LicenceLevels._independent

  ''' <summary>Licence levels that show the splitter; empty means LicenceLevel decides.</summary>
  Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)
End Class
