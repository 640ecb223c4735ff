' Defines the status codes a payout gateway payment can take, each carrying Czech display text
' through the Description attribute.
Imports System.ComponentModel

Namespace Entities.PayoutGateway
  Public Class Payment

    Public Enum Status
      ''' <summary>
      ''' _NA marks an unset status; no member has the value 0, so an uninitialized Status field
      ''' holds no named member.
      ''' </summary>
      <Description("(nenastaveno)")> _NA = -1
      <Description("Založeno")> processing = 1 'Paypal, payu

      <Description("Vyžaduje dodatečnou autorizaci")> requires_capture = 2 'Stripe

      ''' <summary>
      ''' successed (3), successfull (6) and succeeded (11) are distinct codes that share the same
      ''' description, so the displayed text alone does not tell them apart.
      ''' </summary>
      <Description("Zaplaceno")> successed = 3 'Stripe
      <Description("Vypršela platnost")> expired = 4
      <Description("Čeká na ověření platební karty")> pending = 5
      <Description("Zaplaceno")> successfull = 6
      <Description("Transakce selhala")> failed = 7
      <Description("Refundováno")> refunded = 8
      <Description("Vytvořen bankovní převod")> in_transit = 9
      <Description("Transakce zpracována")> avaiable = 10
      <Description("Zaplaceno")> succeeded = 11
      'Transaction expired
      'Pending
      'Succesfull
      'Refunded
      'In-transit - vytvořen bankovní převod
      'Available - proběhlá transakce
      'Succeeded - Paypal
    End Enum
  End Class
End Namespace
