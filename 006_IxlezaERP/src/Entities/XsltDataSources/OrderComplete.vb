' Holds the data of a completed order as public read/write properties: customer billing and
' delivery addresses, transport, payment, totals, current date and time parts, and branch
' contacts. Product lines sit in the Items list. Serialize turns the whole instance into an XML
' string that an XSLT template can read.
Imports Ixleza.Core.Entities
Imports System.Xml.Serialization
Imports System.IO

Namespace Entities.XsltDataSources

  ''' <summary>
  ''' Dokončená objednávka pro XSLT šablony
  ''' </summary>
  Public Class OrderComplete
    Property OrderNumber As String
    Property Salutation As String
    Property BillingCompanyName As String
    Property BillingFirstName As String
    Property BillingLastName As String
    Property BillingStreet As String
    Property BillingCity As String
    Property BillingZipCode As String
    Property BillingState As String
    Property IsCompany As Boolean
    Property BillingCompanyID As String
    Property BillingCompanyVATNumber As String
    Property BillingCompanyForeignVATNumber As String
    Property IsDeliveryAddressDifferent As Boolean
    Property DeliveryCompanyName As String
    Property DeliveryName As String
    Property DeliveryStreet As String
    Property DeliveryCity As String
    Property DeliveryZipCode As String
    Property DeliveryState As String
    Property PhoneNumber As String
    Property Email As String
    Property TransportMethod As String
    Public Property IsZasilkovna As Boolean
    Public Property TransportZasilkovna As String
    Property Notes As String
    Property OrderProductsNotOnStock As Boolean
    Property FinalDocumentTypeName As String
    Property OrderTypeName As String
    Property PaymentTypeName As String
    Public Property IWantToRegister As Boolean
    Public Property CustomOrderNumber As String
    Public Property IsHeurekaOverenoConfirmed As Boolean
    Property CurrencyCode As String
    ''' <summary>
    ''' Totals are Double values, so the XML gets the serializer's number text, and any rounding or
    ''' currency formatting is left to the template.
    ''' </summary>
    Property TotalPurchasePrice As Double
    Property TotalPurchasePriceWithVAT As Double
    ''' <summary>
    ''' The date and time are split into separate integers, so the template can use them without
    ''' parsing a date. Unset values serialize as 0.
    ''' </summary>
    Public Property CurrentDayOfWeek As Integer
    Public Property CurrentDay As Integer
    Public Property CurrentMonth As Integer
    Public Property CurrentYear As Integer
    Public Property CurrentHour As Integer
    Public Property CurrentMinute As Integer
    Public Property IsEmailSendedToCustomer As Boolean
    Public Property PaymentGatewayReopenLink As String
    Public Property IsWaitingToBePaidByGateway As Boolean
    Public Property BranchName As String
    Public Property BranchPhoneNumber As String
    Public Property BranchMobileNumber As String
    Public Property BranchFaxNumber As String
    Public Property BranchEmailAddress As String


    ''' <summary>
    ''' The list is created with each instance, so it is not Nothing unless replaced. The XML then
    ''' still carries an Items element when no product has been added.
    ''' </summary>
    Property Items As New List(Of OrderCompleteProductItem)

    Public Function Serialize() As String
      ' Using Me.GetType() makes a subclass serialize under its runtime type, including its extra
      ' public properties.
      Dim serializer = New XmlSerializer(Me.GetType())
      ' StringWriter reports UTF-16 encoding, so the XML declaration in the returned text names
      ' utf-16.
      Using writer = New StringWriter()
        serializer.Serialize(writer, Me)

        Return writer.ToString()
      End Using
    End Function

  End Class

End Namespace
