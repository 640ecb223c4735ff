' Holds one downloadable file as a name, a content type and a byte array, all set together through
' the single constructor. It also declares the numbered kinds of download.
Namespace Entities
Public Class Download

#Region "Properties"

    ''' <summary>File name of file.</summary>
    Public Property FileName As String

    ''' <summary>Content type of file.</summary>
    Public Property ContentType As String

    ''' <summary>Content of file.</summary>
    Public Property Content As Byte()

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Assigns the arguments as given, with no checks, so null values pass straight through. There
    ''' is no parameterless constructor, so every instance is built with all three values.
    ''' </summary>
    Public Sub New(fileName As String, contentType As String, content As Byte())
        Me.FileName = fileName
        Me.ContentType = contentType
        Me.Content = content
    End Sub

#End Region

#Region "Inner types"

    ''' <summary>
    ''' Explicit values run from 1 to 19 with no gaps and no zero member, so a variable left at its
    ''' default value 0 matches no named kind.
    ''' </summary>
    Public Enum DownloadTypes As Integer
        ProductDownloads = 1
        GeneralDownloads = 2
        InvoiceCSV = 3
        InvoiceXML = 4
        DeliveryNoteCSV = 5
        DeliveryNoteXML = 6
        OrderXML = 7
        InvoicePDF = 8
        DeliveryNotePDF = 9
        ReclamationPDF = 10
        OrderSubordinatedCustomerXML = 11
        OrderCSV = 12
        OrderSubordinatedCustomerCSV = 13
        ProductReturnPDF = 14
        InvoiceCSVApsi = 15
        BasketCSVCodeAmount = 16
        BasketCSVCodeManuAmount = 17
        OrderPDF = 18
        OrderSubordinatedCustomerPDF = 19
    End Enum

#End Region

End Class
End Namespace
