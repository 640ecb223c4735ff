' Issue kinds in three value ranges: 1 to 99, 101 to 102 and 201 to 204. OstatniVydej at 99 closes
' the first range. _notset is -1, and an unset variable's 0 matches no member.
Imports System.ComponentModel

Namespace Documents
Public Enum DruhVydeje

  <Description("(není)")> _notset = -1

  <Description("Běžný výdej")> BeznyVydej = 1
  <Description("Výdej do výroby")> VydejDoVyroby = 2
  <Description("Likvidace zásob")> LikvidaceZasob = 3
  <Description("Ostatní výdej")> OstatniVydej = 99

  <Description("Dobropis")> Dobropis = 101
  <Description("Reklamace")> Reklamace = 102

  <Description("Inventura")> Inventura = 201
  <Description("Režie")> Rezie = 202
  <Description("Interní převod")> InterniPrevod = 203
  <Description("Rezervace")> Rezervace = 204
End Enum
End Namespace
