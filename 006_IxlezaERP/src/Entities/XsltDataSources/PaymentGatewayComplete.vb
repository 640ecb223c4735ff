' Holds the billing, delivery, contact, transport, payment and timestamp details of a completed
' gateway order and turns them into an XML string through XmlSerializer. Callers fill the
' properties first and then call Serialize, which writes every public read/write property as an
' element named after it; String properties left as Nothing are omitted from the output.
Namespace Entities.XsltDataSources
    Public Class PaymentGatewayComplete

#Region "Properties"
        Public Property OrderNumber As String
        Public Property Salutation As String

        Public Property BillingCompanyName As String
        Public Property BillingFirstName As String
        Public Property BillingLastName As String
        Public Property BillingStreet As String
        Public Property BillingCity As String
        Public Property BillingZipCode As String
        Public Property BillingState As String
        Public Property IsCompany As Boolean
        Public Property BillingCompanyID As String
        Public Property BillingCompanyVATNumber As String
        Public Property BillingCompanyForeignVATNumber As String

        Public Property IsDeliveryAddressDifferent As Boolean
        Public Property DeliveryCompanyName As String
        Public Property DeliveryName As String
        Public Property DeliveryStreet As String
        Public Property DeliveryCity As String
        Public Property DeliveryZipCode As String
        Public Property DeliveryState As String

        Public Property PhoneNumber As String
        Public Property Email As String

        Public Property TransportMethod As String
        Public Property IsZasilkovna As Boolean
        Public Property TransportZasilkovna As String
        Public Property Notes As String
        Public Property OrderProductsNotOnStock As Boolean
        Public Property FinalDocumentTypeName As String
        Public Property OrderTypeName As String
        Public Property PaymentTypeName As String
        Public Property IWantToRegister As Boolean
        Public Property CustomOrderNumber As String

        Public Property IsHeurekaOverenoConfirmed As Boolean


        ''' <summary>
        ''' The date and time parts are plain Integers that nothing here fills, so any part the
        ''' caller does not set serializes as 0.
        ''' </summary>
        Public Property CurrencyCode As String
        Public Property CurrentDayOfWeek As Integer
        Public Property CurrentDay As Integer
        Public Property CurrentMonth As Integer
        Public Property CurrentYear As Integer
        Public Property CurrentHour As Integer
        Public Property CurrentMinute As Integer

        Public Property PaymentGatewayReopenLink As String
        ''' <summary>
        ''' XmlSerializer writes Doubles in invariant culture, so 1234.5 appears as "1234.5"
        ''' whatever the thread culture is.
        ''' </summary>
        Public Property TotalPrice As Double

#End Region

#Region "Methods"
        ''' <summary>
        ''' Method serializes object to string and then to XElement.
        ''' </summary>
        ''' <returns>String of Serialized Object</returns>
        Public Function Serialize() As String
            ' Building the serializer from Me.GetType uses the runtime type, so a derived instance
            ' is written with its own members and root element name.
            Dim XmlSerializerObject As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            ' Because StringWriter reports UTF-16, the returned XML declaration names utf-16 as
            ' its encoding.
            Using StringWriterObject As New System.IO.StringWriter
                XmlSerializerObject.Serialize(StringWriterObject, Me)
                Return StringWriterObject.ToString
            End Using
        End Function
#End Region

    End Class
End Namespace
