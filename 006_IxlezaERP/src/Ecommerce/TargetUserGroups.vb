' Targeted user groups: everybody, registered only, or unregistered only. 0 matches no member.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum TargetUserGroups
  <Description("Všichni uživatelé")> Everybody = 1
  <Description("Registrovaní uživatelé")> RegisteredOnly = 2
  <Description("Neregistrovaní uživatelé")> NotRegisteredOnly = 3
End Enum
End Namespace
