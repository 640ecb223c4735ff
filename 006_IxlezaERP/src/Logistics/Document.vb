' Describes a logistics document, its line items and per-item confirmations as plain data objects
' for the data contract serializer, with no logic beyond constructors that copy arguments into
' properties. A Document holds a list of DocumentItem objects through Items, and each DocumentItem
' may point to one DocumentItemConfirmation that pairs an item ID with a Confirmation and a
' quantity. Nothing here checks that DocumentItem.DocumentID matches the owning Document.ID or
' that DocItemID matches the item's ID.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.Culture
Imports System.Runtime.Serialization
Imports Ixleza.ERP.General.Confirmation

Namespace Logistics

    <DataContract>
    Public Class Document
        ''' <summary>
        ''' With EmitDefaultValue set to False, a member at its type's default (0 for numbers,
        ''' Nothing for strings and lists) is left out of the output, so an ID of 0 is not written
        ''' and the reader gets 0 back anyway.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property RouteTargetID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Property RouteItemID As Integer

        <DataMember(EmitDefaultValue:=False)>
        Property ID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Property DocID As Integer
        ''' <summary>
        ''' The three enum members, this one, DocumentOfDelivery and PaymentMethod, lack
        ''' EmitDefaultValue:=False, so they are written even at their zero value.
        ''' </summary>
        <DataMember>
        Property LogisticMovementType As LogisticMovementType 'By Enum, not by id
        ''' <summary>
        ''' The Text properties are set apart from their enums and nothing here derives one from the
        ''' other, so they can disagree if the caller passes mismatched values.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property LogisticMovementTypeText As String

        <DataMember>
        Property DocumentOfDelivery As DocumentOfDelivery
        <DataMember(EmitDefaultValue:=False)>
        Property DocumentOfDeliveryText As String

        <DataMember>
        Property PaymentMethod As Payments.PaymentMethods
        <DataMember(EmitDefaultValue:=False)>
        Property PaymentMethodText As String
        <DataMember(EmitDefaultValue:=False)>
        Property DocNumber As String
        <DataMember(EmitDefaultValue:=False)>
        Property Price As Double
        <DataMember(EmitDefaultValue:=False)>
        Property Cost As Double
        <DataMember(EmitDefaultValue:=False)>
        Property CurrencyID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Property CurrencyCode As String

        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationID As Integer
        ''' <summary>
        ''' Type and status are plain integers, so any value is accepted and nothing maps them to
        ''' named categories.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationType As Integer 'Reklamace / Objednavka / NovaZalezitost / Jine
        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationStatus As Integer 'Prijato / Odeslano / Potvrzeno a vyresene / Nove
        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationNote As String
        ''' <summary>
        ''' A date left at its default, the earliest representable date, is omitted from output.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationDate As Date
        <DataMember(EmitDefaultValue:=False)>
        Property ConfirmationSolution As String

        <DataMember(EmitDefaultValue:=False)>
        Property Note As String

        ''' <summary>
        ''' A Nothing list is omitted, while an empty list is not a default value and is written, so
        ''' readers may see either form for a document with no items.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property Items As List(Of DocumentItem)

        ''' <summary>
        ''' Items keeps a reference to the caller's list, so later additions or removals on that
        ''' list also change this document's items.
        ''' </summary>
        Public Sub New(_RouteTargetID As Integer, _RouteItemID As Integer, _ID As Integer, _DocID As Integer, _LogisticMovementType As LogisticMovementType, _LogisticMovementTypeText As String, _DocumentOfDelivery As DocumentOfDelivery, _DocumentOfDeliverytext As String, _PaymentMethod As Payments.PaymentMethods, _PaymentMethodText As String, _DocNumber As String, _Price As Double, _Cost As Double, _CurrencyID As Integer, _CurrencyCode As String, _ConfirmationID As Integer, _ConfirmationType As Integer, _ConfirmationStatus As Integer, _ConfirmationNote As String, _ConfirmationDate As Date, _ConfirmationSolution As String, _Note As String, _Items As List(Of DocumentItem))
            RouteTargetID = _RouteTargetID
            RouteItemID = _RouteItemID
            ID = _ID
            DocID = _DocID
            LogisticMovementType = _LogisticMovementType
            LogisticMovementTypeText = _LogisticMovementTypeText
            DocumentOfDelivery = _DocumentOfDelivery
            DocumentOfDeliveryText = _DocumentOfDeliverytext
            PaymentMethod = _PaymentMethod
            PaymentMethodText = _PaymentMethodText
            DocNumber = _DocNumber
            Price = _Price
            Cost = _Cost
            CurrencyID = _CurrencyID
            CurrencyCode = _CurrencyCode
            ConfirmationID = _ConfirmationID
            ConfirmationType = _ConfirmationType
            ConfirmationStatus = _ConfirmationStatus
            ConfirmationNote = _ConfirmationNote
            ConfirmationDate = _ConfirmationDate
            ConfirmationSolution = _ConfirmationSolution
            Note = _Note
            Items = _Items
        End Sub

        ''' <summary>
        ''' Same as the constructor above without items, so Items stays Nothing until set and is
        ''' left out when serialized.
        ''' </summary>
        Public Sub New(_RouteTargetID As Integer, _RouteItemID As Integer, _ID As Integer, _DocID As Integer, _LogisticMovementType As LogisticMovementType, _LogisticMovementTypeText As String, _DocumentOfDelivery As DocumentOfDelivery, _DocumentOfDeliverytext As String, _PaymentMethod As Payments.PaymentMethods, _PaymentMethodText As String, _DocNumber As String, _Price As Double, _Cost As Double, _CurrencyID As Integer, _CurrencyCode As String, _ConfirmationID As Integer, _ConfirmationType As Integer, _ConfirmationStatus As Integer, _ConfirmationNote As String, _ConfirmationDate As Date, _ConfirmationSolution As String, _Note As String)
            RouteTargetID = _RouteTargetID
            RouteItemID = _RouteItemID
            ID = _ID
            DocID = _DocID
            LogisticMovementType = _LogisticMovementType
            LogisticMovementTypeText = _LogisticMovementTypeText
            DocumentOfDelivery = _DocumentOfDelivery
            DocumentOfDeliveryText = _DocumentOfDeliverytext
            PaymentMethod = _PaymentMethod
            PaymentMethodText = _PaymentMethodText
            DocNumber = _DocNumber
            Price = _Price
            Cost = _Cost
            CurrencyID = _CurrencyID
            CurrencyCode = _CurrencyCode
            ConfirmationID = _ConfirmationID
            ConfirmationType = _ConfirmationType
            Me.ConfirmationStatus = _ConfirmationStatus
            ConfirmationNote = _ConfirmationNote
            ConfirmationDate = _ConfirmationDate
            ConfirmationSolution = _ConfirmationSolution
            Note = _Note
        End Sub

        ''' <summary>
        ''' The data contract serializer does not run constructors when deserializing, so any
        ''' defaults added here would not apply to received objects.
        ''' </summary>
        Public Sub New()

        End Sub 'Empty constructor

    End Class

    ''' <summary>
    ''' One line of a Document, linked to it by DocumentID; Quantity and MinimumOrderQty are stored
    ''' as given, with no check between them.
    ''' </summary>
    <DataContract>
    Public Class DocumentItem

        'Copy of VATDoc item 

        <DataMember(EmitDefaultValue:=False)>
        Property DocumentID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Property ID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Property VATDocID As Integer 'FK ID
        <DataMember(EmitDefaultValue:=False)>
        Property Quantity As Double
        <DataMember(EmitDefaultValue:=False)>
        Property Code As String
        <DataMember(EmitDefaultValue:=False)>
        Property BrandName As String
        <DataMember(EmitDefaultValue:=False)>
        Property Name As String

        ''' <summary>
        ''' GroupType reuses the DocumentOfDelivery enum and is always emitted, even at its zero
        ''' value.
        ''' </summary>
        <DataMember>
        Property GroupType As DocumentOfDelivery
        <DataMember(EmitDefaultValue:=False)>
        Property GroupNumber As String

        <DataMember(EmitDefaultValue:=False)>
        Property Cost As Double
        <DataMember(EmitDefaultValue:=False)>
        Property MinimumOrderQty As Double

        ''' <summary>
        ''' DocumentItemConfirmation has no DataContract attribute, so the serializer handles it as
        ''' a plain type through its public read-write properties.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Property Confirmation As DocumentItemConfirmation

        ''' <summary>
        ''' The Confirmation object is stored by reference, not copied.
        ''' </summary>
        Public Sub New(_DocumentID As Integer, _ID As Integer, _VATDocID As Integer, _Quantity As Double, _Code As String, _BrandName As String, _Name As String, _GroupType As DocumentOfDelivery, _GroupNumber As String, _Cost As Double, _MinimumOrderQty As Double, _Confirmation As DocumentItemConfirmation)

            DocumentID = _DocumentID
            ID = _ID
            VATDocID = _VATDocID
            Quantity = _Quantity
            Code = _Code
            BrandName = _BrandName
            Name = _Name
            GroupType = _GroupType
            GroupNumber = _GroupNumber
            Cost = _Cost
            MinimumOrderQty = _MinimumOrderQty
            Confirmation = _Confirmation

        End Sub
        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Its public parameterless constructor is what lets the serializer handle this type without a
    ''' data contract.
    ''' </summary>
    Public Class DocumentItemConfirmation
        Property DocItemID As Integer
        Property Confirmation As Confirmation
        Property Quantity As Double 'This quantity represent value of quantity in confirmation of the document be a chance it is not this quantity 

        Public Sub New(_DocItemID As Integer, _Confirmation As Confirmation, _Quantity As Double)
            DocItemID = _DocItemID
            Confirmation = _Confirmation
            Quantity = _Quantity
        End Sub

        Public Sub New()

        End Sub

    End Class

End Namespace
