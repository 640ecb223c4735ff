Imports System.ComponentModel

Namespace Documents.DeliveryNotes.Issued
''' <summary>
''' No member has value 2. Converting a stored 2 to this enum raises no error, but it matches no
''' name, so ToString gives "2".
''' </summary>
Public Enum CustomerConfirmationStates
  <Description("Nenastaveno")> NotConfirmed = 0
  <Description("Potvrzeno")> Confirmed = 1
  <Description("Potvrzeno s výhradou")> ConfirmedWithProviso = 3
  <Description("Odmítnuto s výhradou")> NotTaken = 4

  ''' <summary>
  ''' Zmena vytvoreni noveho nakladoveho listu
  ''' </summary>
  <Description("Přesunuto k dalšímu rozvozu")> MovedToNextRoute = 5

  ''' <summary>
  ''' Zakaznikovi bylo dodano pres operatora
  ''' </summary>
  <Description("Potvrzeno operátorem")> OperatorConfirmed = 6


End Enum
End Namespace
