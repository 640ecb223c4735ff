' Declares the vocabulary of document notifications: notified document kind, channel, event,
' result and document source. It also declares IUI, a one-method hook that shows a document given
' its ID and kind. Each NotificationEvents member carries a Status attribute naming its
' NotifiedDocument. Order events are numbered 0 to 50 and invoice events 1000 to 1020. Description
' attributes hold Czech display labels.
Imports System.ComponentModel

Namespace Notifier

    Public Enum NotifiedDocument

        _NA = -1

        <Description("Objednávka odběratele")> CustomerOrder = 1
        <Description("VystavVydaný doklad")> IssuedInvoice = 2

    End Enum

    Public Enum NotificationChannels

        <Description("(není)")> _notset = -1

        <Description("Email")> Email = 1
        <Description("Textová zpráva (SMS)")> SMS = 2
        <Description("Viber")> Viber = 3
        <Description("WhatsApp")> WhatsApp = 4

        ''' <summary>
        ''' Internal stands apart at 100, away from the external channels 1 to 4.
        ''' </summary>
        <Description("Interní (Ixleza)")> Internal = 100

    End Enum

    Public Enum NotificationEvents

        [_na] = -1

        ''' <summary>
        ''' Order_Received is 0, so a variable left at its default reads as Order_Received rather
        ''' than _na. Later steps start at multiples of ten, leaving room between them.
        ''' </summary>
        <Description("Objednávka přijata")>
        <Status(NotifiedDocument.CustomerOrder)> Order_Received = 0

        <Description("Objednávka čeká na úhradu")>
        <Status(NotifiedDocument.CustomerOrder)> Order_PaymentPending = 10
        <Description("Objednávka uhrazena")>
        <Status(NotifiedDocument.CustomerOrder)> Order_PaymentReceived = 11

        <Description("Objednávka se vyskladňuje")>
        <Status(NotifiedDocument.CustomerOrder)> Order_Released_Warehouse = 20
        <Description("Objednávka je vyskladněna")>
        <Status(NotifiedDocument.CustomerOrder)> Order_DeliveryNoteCreated = 21

        <Description("Vystaven doklad k objednávce")>
        <Status(NotifiedDocument.CustomerOrder)> Order_InvoiceCreated = 30

        <Description("Objednávka připravena k předání dopravci")>
        <Status(NotifiedDocument.CustomerOrder)> Order_Released_ReadyForTransport = 40
        <Description("Objednávka předána dopravci")>
        <Status(NotifiedDocument.CustomerOrder)> Order_Released_MovedToTransport = 41

        <Description("Objednávka připravena k vyzvednutí")>
        <Status(NotifiedDocument.CustomerOrder)> Order_Released_PreparedForPersonalPicUp = 50

        <Description("Doklad vystaven")>
        <Status(NotifiedDocument.IssuedInvoice)> Document_Issued = 1000

        <Description("Přijata úhrada dokladu")>
        <Status(NotifiedDocument.IssuedInvoice)> Document_PaymentReceived = 1010
        <Description("Doklad uhrazen")>
        <Status(NotifiedDocument.IssuedInvoice)> Document_PaymentFinished = 1020

    End Enum

    Public Enum NotificationResults

        <Description("(není informace)")> [_na] = -1

        ''' <summary>
        ''' NotNotified is 0, so an unset result defaults to it, not to _na.
        ''' </summary>
        <Description("Ne-notifikováno")> NotNotified = 0
        <Description("Notifikováno")> Notified = 1
        <Description("Vynecháno")> Skipped = 2

    End Enum

    Public Enum NotificationDocumentSource

        _NA = -1

        <Description("Eshop")> Eshop = 1
        <Description("EDI")> EDI = 2
        <Description("API")> API = 3
        <Description("Systémový uživatel")> SystemUser = 4
        <Description("Ostatní")> Other = 5

    End Enum

    Public Interface IUI

        Sub ShowDocumentInfo(IDDocument As Integer, DocumentType As NotifiedDocument)

    End Interface


End Namespace
