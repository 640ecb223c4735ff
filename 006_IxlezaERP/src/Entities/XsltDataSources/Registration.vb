Imports System.Xml.Serialization
Imports System.IO

Namespace Entities.XsltDataSources
    ''' <summary>
    ''' Data passed as XML to a registration template.
    ''' </summary>
    Public Class Registration
        ''' <summary>
        ''' XmlSerializer writes each public read/write property as a child element named after the
        ''' property, in declaration order, so renaming or reordering these changes the XML a
        ''' template receives.
        ''' </summary>
        Public Property UserName As String
        Public Property IsCompany As Boolean
        Public Property Name As String
        Public Property Street As String
        Public Property City As String
        Public Property ZipCode As String
        Public Property State As String
        Public Property CompanyIdentificationNumber As String
        Public Property CompanyVATNumber As String
        Public Property CompanyVATNumber2 As String
        ''' <summary>
        ''' Nothing here ties the Delivery properties to this flag, so they are serialized whatever
        ''' its value.
        ''' </summary>
        Public Property IsShippingAddressDifferent As Boolean
        Public Property DeliveryName As String
        Public Property DeliveryStreet As String
        Public Property DeliveryCity As String
        Public Property DeliveryZipCode As String
        Public Property DeliveryState As String
        Public Property Email As String
        Public Property Phone As String
        Public Property Note As String
        Public Property TransportName As String
        ''' <summary>
        ''' This is written as a nested element, so its type must itself be XML-serializable. When
        ''' it is Nothing the element is left out, as with Nothing strings.
        ''' </summary>
        Public Property BankAccountInformation As BankAccountInformation

        ''' <summary>
        ''' Booleans are written as "true" or "false", and the declaration states utf-16 because the
        ''' writer is a StringWriter.
        ''' </summary>
        Public Function Serialize() As String
            ' Because the serializer is built from Me.GetType(), an instance of a derived class is
            ' serialized as that class, with its own root element name.
            Dim xmlSerializer = New Xml.Serialization.XmlSerializer(Me.GetType())

            Using result = New StringWriter()
                xmlSerializer.Serialize(result, Me)
                Return result.ToString()
            End Using
        End Function
    End Class

End Namespace
