Imports Ixleza.ERP.Entities.Catalog

Namespace Entities.Motorcycles
  ''' <summary>
  ''' Availability display options for B2C and B2B. Both default to enum value 0 until assigned.
  ''' </summary>
  <Serializable> Public Class Settings

    ''' <summary>
    ''' Zobrazovat dostupnost v Online B2C? Musí být skrytá, aby nebylo možné pokoušet se dohledat dostupnost k položkám, k nimž nemám fyzický přístup.
    ''' </summary>
    Public Property AvailabilityB2C() As Availabilities

    ''' <summary>
    ''' Zobrazovat dostupnost v Online B2B? Neměla by se zobrazovat ani uvnitř systému
    ''' </summary>
    Public Property AvailabilityB2B() As Availabilities

#Region " Helper methods "

    Public Sub New()

    End Sub

#End Region

  End Class

End Namespace
