Imports System.ComponentModel

Namespace Documents
''' <summary>
''' navazne na hodnotu v DB identifikujici vydaný nebo přijatý doklad ve smyslu zúčtování
''' </summary>
Public Enum DocumentPosition

  ''' <summary>
  ''' No member is 0, 4 or 7, so an unset field holds a value with no name. NA_ alone carries no
  ''' Description attribute.
  ''' </summary>
  NA_ = -1

  ''' <summary>
  ''' Přijatý
  ''' </summary>
  <Description("Přijatý")> Received = 1

  ''' <summary>
  ''' Vydaný
  ''' </summary>
  <Description("Vydaný")> Issued = 2

  ''' <summary>
  ''' Neutrální
  ''' </summary>
  <Description("Neutrální")> Neutral = 3
  <Description("Ostatní 1")> Others1 = 5

  ''' <summary>
  ''' Doklad není zúčtován k nikomu.
  ''' </summary>
  ''' <remarks>do sloupce ZUCTOVANO_S_ID</remarks>
  <Description("Ostatní 2")> Others2 = 6

  ''' <summary>
  ''' Interní
  ''' </summary>
  <Description("Interní")> Internal = 8

End Enum
End Namespace
