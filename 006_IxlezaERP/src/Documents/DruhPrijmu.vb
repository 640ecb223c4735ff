' Receipt kinds. _notset is -1 and no member is 0, so an unset variable holds a value that is
' neither _notset nor any other member.
Imports System.ComponentModel

Namespace Documents
Public Enum DruhPrijmu

  <Description("(není)")> _notset = -1

  <Description("Běžný příjem")> BeznyPrijem = 1

  <Description("Výdej na reklamaci")> VydejNaReklamaci = 9

  <Description("Inventura")> Inventura = 11

  <Description("Interní převod")> InterniPrevod = 12

  <Description("Příjem z výroby")> PrijemZVyroby = 13

End Enum
End Namespace
