' Kind of content a document holds. An unset variable's 0 matches no member.
Imports System.ComponentModel

Namespace Documents
Public Enum DocumentContentType
  <Description("Prázdné")> empty = -1
  <Description("Zboží")> goods = 1
  <Description("Smíšený")> mixed = 2
  <Description("Jiné")> other = 3
End Enum
End Namespace
