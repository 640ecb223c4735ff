Imports System.ComponentModel

Namespace Documents.Orders.Customer
''' <summary>
''' Unfinished = 0 is what an unset field holds. _NA, unlike the others, has no Description
''' attribute.
''' </summary>
Public Enum OrderItemStates
  ''' <summary>
  ''' Not a number
  ''' </summary>
  _NA = -1
  ''' <summary>
  ''' Nevyřízeno
  ''' </summary>
  <Description("Nevyřízeno")> Unfinished = 0

  ''' <summary>
  ''' Vyřízeno
  ''' </summary>
  <Description("Vyřízeno")> Finished = 1

  ''' <summary>
  ''' Vyřízeno částečně
  ''' </summary>
  <Description("Částečně")> FinishedPartial = 2
End Enum
End Namespace
