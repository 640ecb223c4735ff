' Defines records that carry catalog data to and from a web service as XML, one class per record
' shape, all in the XML namespace set on each type. Each class keeps private backing fields behind
' public properties. XmlSerializer reads and writes those properties as unqualified child
' elements, in the sequence fixed by their Order values. Every Long, Integer and Boolean member
' has a matching XxxSpecified flag, which XmlSerializer checks before writing the element and sets
' when it reads one; string, array and nested-record members show absence by being Nothing. Two
' classes nest the others: articlePartList3Record holds an array of attribute records plus one
' articlePartList2Record, and csgDocumentDataByArticleId2Record holds one document record plus an
' array of coordinate records.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Proxy

    ''' <summary>Data transfer record object version of newArticleManufacturersRecord.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleManufacturersRecord
        Inherits newArticleManufacturersRecordSrc

        ''' <summary>
        ''' manuIdField holds 0 both when the element carried 0 and when it was absent, so a 0 here
        ''' only means zero when manuIdFieldSpecified is True.
        ''' </summary>
        Private manuIdField As Long
        Private manuIdFieldSpecified As Boolean
        ''' <summary>
        ''' There is no Specified flag for the name because a string can already be Nothing, and
        ''' XmlSerializer leaves a Nothing string out of the XML.
        ''' </summary>
        Private manuNameField As String

        ''' <summary>
        ''' Only runs the base parameterless constructor, so every field starts at its type default
        ''' (0, False or Nothing) and every Specified flag starts False; XmlSerializer needs a
        ''' public parameterless constructor to create instances while reading.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Unqualified form writes the element without the namespace given in XmlType, and Order 0
        ''' puts it first; once any serialized member of a class sets Order, XmlSerializer requires
        ''' Order on all of them, so a new property here needs its own value.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property manuId As Long
            Get
                Return manuIdField
            End Get
            Set(value As Long)
                manuIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer pairs this flag with manuId through the name pattern member name plus
        ''' Specified. Setting manuId to 42 while the flag stays False writes no manuId element. On
        ''' reading, the flag becomes True only if the element was present. XmlIgnore keeps the flag
        ''' out of the XML.
        ''' </summary>
        <XmlIgnore()>
        Public Property manuIdSpecified As Boolean
            Get
                Return manuIdFieldSpecified
            End Get
            Set(value As Boolean)
                manuIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places manuName after manuId, and a Nothing value produces no element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property manuName As String
            Get
                Return manuNameField
            End Get
            Set(value As String)
                manuNameField = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of articlePartList2Record.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartList2Record
        Inherits articlePartList2RecordSrc

        ''' <summary>
        ''' String fields in this record have no companion flag; each Long, Integer and Boolean
        ''' field below has a FieldSpecified partner that must be kept in step with it.
        ''' </summary>
        Private articleAddNameField As String
        Private articleNameField As String
        Private articleNoField As String
        ''' <summary>
        ''' articleState and articleStateName are separate elements, read and written independently,
        ''' and nothing in this class keeps them consistent with each other.
        ''' </summary>
        Private articleStateField As Long
        Private articleStateFieldSpecified As Boolean
        Private articleStateNameField As String
        Private brandNameField As String
        Private brandNoField As Long
        Private brandNoFieldSpecified As Boolean
        Private genericArticleIdField As Long
        Private genericArticleIdFieldSpecified As Boolean
        Private genericArticleNameField As String
        ''' <summary>
        ''' For the hasXxx fields, False alone is ambiguous: an absent element and an element
        ''' holding false both leave the field False, and only the matching Specified field tells
        ''' the two apart.
        ''' </summary>
        Private hasAxleLinkField As Boolean
        Private hasAxleLinkFieldSpecified As Boolean
        Private hasDocumentsField As Boolean
        Private hasDocumentsFieldSpecified As Boolean
        Private hasMarkLinkField As Boolean
        Private hasMarkLinkFieldSpecified As Boolean
        Private hasMotorLinkField As Boolean
        Private hasMotorLinkFieldSpecified As Boolean
        Private hasOENField As Boolean
        Private hasOENFieldSpecified As Boolean
        Private hasPartListField As Boolean
        Private hasPartListFieldSpecified As Boolean
        Private hasPricesField As Boolean
        Private hasPricesFieldSpecified As Boolean
        Private hasSecurityInfoField As Boolean
        Private hasSecurityInfoFieldSpecified As Boolean
        Private hasVehicleLinkField As Boolean
        Private hasVehicleLinkFieldSpecified As Boolean
        ''' <summary>
        ''' packingUnit, quantity and quantityPerPackingUnit are 32-bit Integer while the
        ''' identifiers are Long, so an incoming value outside the Int32 range makes deserialization
        ''' throw instead of truncating.
        ''' </summary>
        Private packingUnitField As Integer
        Private packingUnitFieldSpecified As Boolean
        Private partArticleIdField As Long
        Private partArticleIdFieldSpecified As Boolean
        Private partIdField As Long
        Private partIdFieldSpecified As Boolean
        Private quantityField As Integer
        Private quantityFieldSpecified As Boolean
        Private quantityPerPackingUnitField As Integer
        Private quantityPerPackingUnitFieldSpecified As Boolean

        ''' <summary>
        ''' All 23 elements start unset: numeric fields at 0, booleans False, strings Nothing and
        ''' every Specified flag False, until a setter or the deserializer fills them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Order values in this class run from 0 to 22 without gaps and fix the element sequence on
        ''' output; articleAddName is written first.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property articleAddName As String
            Get
                Return articleAddNameField
            End Get
            Set(value As String)
                articleAddNameField = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property articleName As String
            Get
                Return articleNameField
            End Get
            Set(value As String)
                articleNameField = value
            End Set
        End Property

        ''' <summary>
        ''' articleNo is held as text rather than a number, so it keeps whatever characters the
        ''' element carries.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)>
        Public Property articleNo As String
            Get
                Return articleNoField
            End Get
            Set(value As String)
                articleNoField = value
            End Set
        End Property

        ''' <summary>
        ''' articleState is only written when articleStateSpecified is True; after reading a record
        ''' with no such element, this stays 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)>
        Public Property articleState As Long
            Get
                Return articleStateField
            End Get
            Set(value As Long)
                articleStateField = value
            End Set
        End Property

        ''' <summary>
        ''' A record built by hand must set this to True after assigning articleState, otherwise the
        ''' value never reaches the XML.
        ''' </summary>
        <XmlIgnore()>
        Public Property articleStateSpecified As Boolean
            Get
                Return articleStateFieldSpecified
            End Get
            Set(value As Boolean)
                articleStateFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=4)>
        Public Property articleStateName As String
            Get
                Return articleStateNameField
            End Get
            Set(value As String)
                articleStateNameField = value
            End Set
        End Property

        ''' <summary>
        ''' brandName and brandNo sit next to each other in the sequence but are not tied together
        ''' here; either can be present without the other.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=5)>
        Public Property brandName As String
            Get
                Return brandNameField
            End Get
            Set(value As String)
                brandNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 6 places brandNo between brandName and genericArticleId; like every numeric member
        ''' it relies on brandNoSpecified.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=6)>
        Public Property brandNo As Long
            Get
                Return brandNoField
            End Get
            Set(value As Long)
                brandNoField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property brandNoSpecified As Boolean
            Get
                Return brandNoFieldSpecified
            End Get
            Set(value As Boolean)
                brandNoFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' genericArticleId and genericArticleName at Orders 7 and 8 are stored independently, the
        ''' id governed by its flag and the name by being Nothing or not.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=7)>
        Public Property genericArticleId As Long
            Get
                Return genericArticleIdField
            End Get
            Set(value As Long)
                genericArticleIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property genericArticleIdSpecified As Boolean
            Get
                Return genericArticleIdFieldSpecified
            End Get
            Set(value As Boolean)
                genericArticleIdFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=8)>
        Public Property genericArticleName As String
            Get
                Return genericArticleNameField
            End Get
            Set(value As String)
                genericArticleNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 9 starts a run of nine boolean elements ending with hasVehicleLink at Order 17;
        ''' each is written as true or false only when its own Specified flag is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=9)>
        Public Property hasAxleLink As Boolean
            Get
                Return hasAxleLinkField
            End Get
            Set(value As Boolean)
                hasAxleLinkField = value
            End Set
        End Property

        ''' <summary>
        ''' Example: hasAxleLink set to True with this flag left False writes nothing, so a receiver
        ''' reading the XML ends with hasAxleLink False and hasAxleLinkSpecified False.
        ''' </summary>
        <XmlIgnore()>
        Public Property hasAxleLinkSpecified As Boolean
            Get
                Return hasAxleLinkFieldSpecified
            End Get
            Set(value As Boolean)
                hasAxleLinkFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=10)>
        Public Property hasDocuments As Boolean
            Get
                Return hasDocumentsField
            End Get
            Set(value As Boolean)
                hasDocumentsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasDocumentsSpecified As Boolean
            Get
                Return hasDocumentsFieldSpecified
            End Get
            Set(value As Boolean)
                hasDocumentsFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=11)>
        Public Property hasMarkLink As Boolean
            Get
                Return hasMarkLinkField
            End Get
            Set(value As Boolean)
                hasMarkLinkField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasMarkLinkSpecified As Boolean
            Get
                Return hasMarkLinkFieldSpecified
            End Get
            Set(value As Boolean)
                hasMarkLinkFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=12)>
        Public Property hasMotorLink As Boolean
            Get
                Return hasMotorLinkField
            End Get
            Set(value As Boolean)
                hasMotorLinkField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasMotorLinkSpecified As Boolean
            Get
                Return hasMotorLinkFieldSpecified
            End Get
            Set(value As Boolean)
                hasMotorLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' hasOEN follows the same pairing as the other booleans; a reader must check
        ''' hasOENSpecified before treating False as a real answer.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=13)>
        Public Property hasOEN As Boolean
            Get
                Return hasOENField
            End Get
            Set(value As Boolean)
                hasOENField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasOENSpecified As Boolean
            Get
                Return hasOENFieldSpecified
            End Get
            Set(value As Boolean)
                hasOENFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=14)>
        Public Property hasPartList As Boolean
            Get
                Return hasPartListField
            End Get
            Set(value As Boolean)
                hasPartListField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasPartListSpecified As Boolean
            Get
                Return hasPartListFieldSpecified
            End Get
            Set(value As Boolean)
                hasPartListFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 15 keeps hasPrices after hasPartList and before hasSecurityInfo; changing any
        ''' Order in this run reorders the written elements.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=15)>
        Public Property hasPrices As Boolean
            Get
                Return hasPricesField
            End Get
            Set(value As Boolean)
                hasPricesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasPricesSpecified As Boolean
            Get
                Return hasPricesFieldSpecified
            End Get
            Set(value As Boolean)
                hasPricesFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=16)>
        Public Property hasSecurityInfo As Boolean
            Get
                Return hasSecurityInfoField
            End Get
            Set(value As Boolean)
                hasSecurityInfoField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasSecurityInfoSpecified As Boolean
            Get
                Return hasSecurityInfoFieldSpecified
            End Get
            Set(value As Boolean)
                hasSecurityInfoFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' hasVehicleLink at Order 17 is the last boolean element before the numeric tail of the
        ''' record.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=17)>
        Public Property hasVehicleLink As Boolean
            Get
                Return hasVehicleLinkField
            End Get
            Set(value As Boolean)
                hasVehicleLinkField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property hasVehicleLinkSpecified As Boolean
            Get
                Return hasVehicleLinkFieldSpecified
            End Get
            Set(value As Boolean)
                hasVehicleLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' packingUnit is an Integer; its flag decides whether it is written, and after a read
        ''' without the element it remains 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=18)>
        Public Property packingUnit As Integer
            Get
                Return packingUnitField
            End Get
            Set(value As Integer)
                packingUnitField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property packingUnitSpecified As Boolean
            Get
                Return packingUnitFieldSpecified
            End Get
            Set(value As Boolean)
                packingUnitFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' partArticleId and partId are two distinct Long elements at Orders 19 and 20, each with
        ''' its own flag, so one can be set while the other is absent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=19)>
        Public Property partArticleId As Long
            Get
                Return partArticleIdField
            End Get
            Set(value As Long)
                partArticleIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property partArticleIdSpecified As Boolean
            Get
                Return partArticleIdFieldSpecified
            End Get
            Set(value As Boolean)
                partArticleIdFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=20)>
        Public Property partId As Long
            Get
                Return partIdField
            End Get
            Set(value As Long)
                partIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property partIdSpecified As Boolean
            Get
                Return partIdFieldSpecified
            End Get
            Set(value As Boolean)
                partIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' quantity is stored as received; nothing here checks it against packingUnit or
        ''' quantityPerPackingUnit.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=21)>
        Public Property quantity As Integer
            Get
                Return quantityField
            End Get
            Set(value As Integer)
                quantityField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property quantitySpecified As Boolean
            Get
                Return quantityFieldSpecified
            End Get
            Set(value As Boolean)
                quantityFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 22 makes quantityPerPackingUnit the last element of the record.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=22)>
        Public Property quantityPerPackingUnit As Integer
            Get
                Return quantityPerPackingUnitField
            End Get
            Set(value As Integer)
                quantityPerPackingUnitField = value
            End Set
        End Property

        ''' <summary>
        ''' As with every flag here, XmlIgnore keeps it out of the XML; it only steers whether
        ''' quantityPerPackingUnit is written and reports whether it was read.
        ''' </summary>
        <XmlIgnore()>
        Public Property quantityPerPackingUnitSpecified As Boolean
            Get
                Return quantityPerPackingUnitFieldSpecified
            End Get
            Set(value As Boolean)
                quantityPerPackingUnitFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of articlePartListAttributsRecord.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartListAttributsRecord
        Inherits articlePartListAttributsRecordSrc

        ''' <summary>
        ''' Six value members carry Specified partners (attrBlockNo, attrId, attrIsConditional,
        ''' attrIsInterval, attrSuccessorId, isPartlistAttr), and the five string members rely on
        ''' Nothing for absence.
        ''' </summary>
        Private attrBlockNoField As Long
        Private attrBlockNoFieldSpecified As Boolean
        Private attrIdField As Long
        Private attrIdFieldSpecified As Boolean
        Private attrIsConditionalField As Boolean
        Private attrIsConditionalFieldSpecified As Boolean
        Private attrIsIntervalField As Boolean
        Private attrIsIntervalFieldSpecified As Boolean
        Private attrNameField As String
        Private attrShortNameField As String
        Private attrSuccessorIdField As Long
        Private attrSuccessorIdFieldSpecified As Boolean
        Private attrTypeField As String
        Private attrUnitField As String
        ''' <summary>
        ''' attrValue is kept as text whatever attrType or attrUnit contain; this class does no
        ''' parsing or unit conversion.
        ''' </summary>
        Private attrValueField As String
        Private isPartlistAttrField As Boolean
        Private isPartlistAttrFieldSpecified As Boolean

        ''' <summary>
        ''' Every field starts at its default and every flag False, so an attribute record built in
        ''' code writes only its non-Nothing strings until flags are set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Order values in this class run from 0 to 10; attrBlockNo is written first and
        ''' isPartlistAttr last.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property attrBlockNo As Long
            Get
                Return attrBlockNoField
            End Get
            Set(value As Long)
                attrBlockNoField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property attrBlockNoSpecified As Boolean
            Get
                Return attrBlockNoFieldSpecified
            End Get
            Set(value As Boolean)
                attrBlockNoFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property attrId As Long
            Get
                Return attrIdField
            End Get
            Set(value As Long)
                attrIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property attrIdSpecified As Boolean
            Get
                Return attrIdFieldSpecified
            End Get
            Set(value As Boolean)
                attrIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' attrIsConditional and attrIsInterval at Orders 2 and 3 are separate booleans, each
        ''' needing its own Specified flag to be written.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)>
        Public Property attrIsConditional As Boolean
            Get
                Return attrIsConditionalField
            End Get
            Set(value As Boolean)
                attrIsConditionalField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property attrIsConditionalSpecified As Boolean
            Get
                Return attrIsConditionalFieldSpecified
            End Get
            Set(value As Boolean)
                attrIsConditionalFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)>
        Public Property attrIsInterval As Boolean
            Get
                Return attrIsIntervalField
            End Get
            Set(value As Boolean)
                attrIsIntervalField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property attrIsIntervalSpecified As Boolean
            Get
                Return attrIsIntervalFieldSpecified
            End Get
            Set(value As Boolean)
                attrIsIntervalFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' attrName and attrShortName are independent strings; either may be Nothing while the
        ''' other is set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=4)>
        Public Property attrName As String
            Get
                Return attrNameField
            End Get
            Set(value As String)
                attrNameField = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=5)>
        Public Property attrShortName As String
            Get
                Return attrShortNameField
            End Get
            Set(value As String)
                attrShortNameField = value
            End Set
        End Property

        ''' <summary>
        ''' attrSuccessorId is a Long like attrId; when attrSuccessorIdSpecified is False it is left
        ''' out, and on reading it stays 0 if the element was missing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=6)>
        Public Property attrSuccessorId As Long
            Get
                Return attrSuccessorIdField
            End Get
            Set(value As Long)
                attrSuccessorIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property attrSuccessorIdSpecified As Boolean
            Get
                Return attrSuccessorIdFieldSpecified
            End Get
            Set(value As Boolean)
                attrSuccessorIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' attrType, attrUnit and attrValue at Orders 7 to 9 are plain strings written as received,
        ''' with no check that they agree.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=7)>
        Public Property attrType As String
            Get
                Return attrTypeField
            End Get
            Set(value As String)
                attrTypeField = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=8)>
        Public Property attrUnit As String
            Get
                Return attrUnitField
            End Get
            Set(value As String)
                attrUnitField = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=9)>
        Public Property attrValue As String
            Get
                Return attrValueField
            End Get
            Set(value As String)
                attrValueField = value
            End Set
        End Property

        ''' <summary>
        ''' isPartlistAttr at Order 10 closes the sequence and is written only when
        ''' isPartlistAttrSpecified is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=10)>
        Public Property isPartlistAttr As Boolean
            Get
                Return isPartlistAttrField
            End Get
            Set(value As Boolean)
                isPartlistAttrField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property isPartlistAttrSpecified As Boolean
            Get
                Return isPartlistAttrFieldSpecified
            End Get
            Set(value As Boolean)
                isPartlistAttrFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of articlePartList3Record.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartList3Record
        Inherits articlePartList3RecordSrc

        ''' <summary>
        ''' The setters store the reference they are given, so later changes to the array or the
        ''' details record show up through this record.
        ''' </summary>
        Private partlistAttributsField As articlePartListAttributsRecord()
        Private partlistDetailsField As articlePartList2Record

        ''' <summary>
        ''' Both members start as Nothing, so code reading a fresh or partially received record must
        ''' check them before indexing the array or reading the details.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' XmlArray with XmlArrayItem("array") writes a wrapper element named partlistAttributs
        ''' with one child named array per record; a two-item array gives two array children. A
        ''' Nothing array is left out, while an empty array writes an empty wrapper.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified, Order:=0),
         XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property partlistAttributs As articlePartListAttributsRecord()
            Get
                Return partlistAttributsField
            End Get
            Set(value As articlePartListAttributsRecord())
                partlistAttributsField = value
            End Set
        End Property

        ''' <summary>
        ''' The nested details record is written as one partlistDetails element whose children
        ''' follow articlePartList2Record's own Order sequence; a Nothing value writes no element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property partlistDetails As articlePartList2Record
            Get
                Return partlistDetailsField
            End Get
            Set(value As articlePartList2Record)
                partlistDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of coordinatesByArticleDocumentRecord.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class coordinatesByArticleDocumentRecord
        Inherits coordinatesByArticleDocumentRecordSrc

        ''' <summary>
        ''' All nine members are value types with Specified partners and there are no strings, so
        ''' each element reaches the XML only when its flag is set.
        ''' </summary>
        Private numberField As Integer
        Private numberFieldSpecified As Boolean
        Private partArticleIdField As Long
        Private partArticleIdFieldSpecified As Boolean
        Private partArticleLinkIdField As Long
        Private partArticleLinkIdFieldSpecified As Boolean
        Private subNumberField As Integer
        Private subNumberFieldSpecified As Boolean
        ''' <summary>
        ''' typeField backs the bracketed type property further down.
        ''' </summary>
        Private typeField As Integer
        Private typeFieldSpecified As Boolean
        Private x1ValueField As Long
        Private x1ValueFieldSpecified As Boolean
        Private x2ValueField As Long
        Private x2ValueFieldSpecified As Boolean
        Private y1ValueField As Long
        Private y1ValueFieldSpecified As Boolean
        Private y2ValueField As Long
        Private y2ValueFieldSpecified As Boolean

        ''' <summary>
        ''' A fresh coordinate record writes no child elements at all, because every flag starts
        ''' False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' number and subNumber are Integer elements at Orders 0 and 3, each governed by its own
        ''' flag; a read without them leaves 0 and False.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property number As Integer
            Get
                Return numberField
            End Get
            Set(value As Integer)
                numberField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property numberSpecified As Boolean
            Get
                Return numberFieldSpecified
            End Get
            Set(value As Boolean)
                numberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' partArticleId and partArticleLinkId are separate Long elements at Orders 1 and 2, with
        ''' no link between them checked here.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property partArticleId As Long
            Get
                Return partArticleIdField
            End Get
            Set(value As Long)
                partArticleIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property partArticleIdSpecified As Boolean
            Get
                Return partArticleIdFieldSpecified
            End Get
            Set(value As Boolean)
                partArticleIdFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)>
        Public Property partArticleLinkId As Long
            Get
                Return partArticleLinkIdField
            End Get
            Set(value As Long)
                partArticleLinkIdField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property partArticleLinkIdSpecified As Boolean
            Get
                Return partArticleLinkIdFieldSpecified
            End Get
            Set(value As Boolean)
                partArticleLinkIdFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)>
        Public Property subNumber As Integer
            Get
                Return subNumberField
            End Get
            Set(value As Integer)
                subNumberField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property subNumberSpecified As Boolean
            Get
                Return subNumberFieldSpecified
            End Get
            Set(value As Boolean)
                subNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Type is a reserved word in Visual Basic, so the property name is bracketed; the XML
        ''' element is still named type because XmlElement takes the member name.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=4)>
        Public Property [type] As Integer
            Get
                Return typeField
            End Get
            Set(value As Integer)
                typeField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property typeSpecified As Boolean
            Get
                Return typeFieldSpecified
            End Get
            Set(value As Boolean)
                typeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' x1Value, x2Value, y1Value and y2Value are Long elements at Orders 5 to 8, each with its
        ''' own flag; nothing here compares them or checks their order.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=5)>
        Public Property x1Value As Long
            Get
                Return x1ValueField
            End Get
            Set(value As Long)
                x1ValueField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property x1ValueSpecified As Boolean
            Get
                Return x1ValueFieldSpecified
            End Get
            Set(value As Boolean)
                x1ValueFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=6)>
        Public Property x2Value As Long
            Get
                Return x2ValueField
            End Get
            Set(value As Long)
                x2ValueField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property x2ValueSpecified As Boolean
            Get
                Return x2ValueFieldSpecified
            End Get
            Set(value As Boolean)
                x2ValueFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=7)>
        Public Property y1Value As Long
            Get
                Return y1ValueField
            End Get
            Set(value As Long)
                y1ValueField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property y1ValueSpecified As Boolean
            Get
                Return y1ValueFieldSpecified
            End Get
            Set(value As Boolean)
                y1ValueFieldSpecified = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=8)>
        Public Property y2Value As Long
            Get
                Return y2ValueField
            End Get
            Set(value As Long)
                y2ValueField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property y2ValueSpecified As Boolean
            Get
                Return y2ValueFieldSpecified
            End Get
            Set(value As Boolean)
                y2ValueFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of articleDocumentsByDocIdRecord.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDocumentsByDocIdRecord
        Inherits articleDocumentsByDocIdRecordSrc

        ''' <summary>
        ''' Both members are strings, so this class has no Specified flags and an absent element
        ''' just leaves Nothing.
        ''' </summary>
        Private docFileTypeField As String
        ''' <summary>
        ''' docIdField is stored as text, not a number, so it is passed on exactly as the element
        ''' carried it.
        ''' </summary>
        Private docIdField As String

        ''' <summary>
        ''' Both strings start as Nothing, so a fresh instance writes an empty element with no
        ''' children.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Order 0 writes docFileType before docId.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property docFileType As String
            Get
                Return docFileTypeField
            End Get
            Set(value As String)
                docFileTypeField = value
            End Set
        End Property

        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property docId As String
            Get
                Return docIdField
            End Get
            Set(value As String)
                docIdField = value
            End Set
        End Property
    End Class

    ''' <summary>Data transfer record object version of csgDocumentDataByArticleId2Record.</summary>
    <Serializable(), GeneratedCode("svcutil", "4.8.3928.0"), DebuggerStepThrough(), DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class csgDocumentDataByArticleId2Record
        Inherits csgDocumentDataByArticleId2RecordSrc

        ''' <summary>
        ''' Pairs one document record with an array of coordinate records; the setters store
        ''' references, and nothing here checks that the two belong together.
        ''' </summary>
        Private articleDocField As articleDocumentsByDocIdRecord
        Private coSeqField As coordinatesByArticleDocumentRecord()

        ''' <summary>
        ''' Both members start as Nothing, so readers must check articleDoc and coSeq before use.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' articleDoc is written as one nested element whose children follow
        ''' articleDocumentsByDocIdRecord's order, docFileType then docId.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property articleDoc As articleDocumentsByDocIdRecord
            Get
                Return articleDocField
            End Get
            Set(value As articleDocumentsByDocIdRecord)
                articleDocField = value
            End Set
        End Property

        ''' <summary>
        ''' coSeq uses the same layout as partlistAttributs: a coSeq wrapper with one child named
        ''' array per coordinate record, left out entirely when the array is Nothing.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified, Order:=1),
         XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property coSeq As coordinatesByArticleDocumentRecord()
            Get
                Return coSeqField
            End Get
            Set(value As coordinatesByArticleDocumentRecord())
                coSeqField = value
            End Set
        End Property
    End Class

End Namespace
