Imports System.ComponentModel

Namespace Config.Global.API
  ''' <summary>
  ''' Exposes three API limits as integer properties: token lifetime, items per product-check
  ''' request, and product-check requests per day. Each property reads and writes through the
  ''' inherited GetValueInteger and SetValueInteger under its own numeric key, and the
  ''' ComponentModel attributes give property editors Czech labels.
  ''' </summary>
  Public Class General
    Inherits Configuration(Of General)

#Region "Ověření uživatele"
    <Category("Ověření uživatele")>
    <DisplayName("Platnost tokenu (sekundy)")>
    <Description("")>
    Public Property TokenValiditySeconds As Integer
      Get
        ' Default 3600 seconds, which is one hour.
        Return GetValueInteger(4001000, 3600)
      End Get
      Set(value As Integer)
        ' Uses the same key as the getter, so a stored value is read back.
        SetValueInteger(4001000, value)
      End Set
    End Property
#End Region

#Region "Ověření položky"
    <Category("Ověření položky")>
    <DisplayName("Počet položek na dotaz")>
    <Description("Maximální počet položek na jeden dotaz")>
    Public Property CheckProductRequestLimit As Integer
      Get
        ' Default 100 items per request.
        Return GetValueInteger(4001002, 100)
      End Get
      Set(value As Integer)
        SetValueInteger(4001002, value)
      End Set
    End Property

    <Category("Ověření položky")>
    <DisplayName("Počet dotazů za den")>
    <Description("Maximální počet dotazů za jeden den")>
    Public Property CheckProductCallsPerDay As Integer
      Get
        ' Default 500 requests per day.
        Return GetValueInteger(4001003, 500)
      End Get
      Set(value As Integer)
        ' Stays distinct from 4001002 so the two limits don't overwrite each other.
        SetValueInteger(4001003, value)
      End Set
    End Property
#End Region

  End Class
End Namespace
