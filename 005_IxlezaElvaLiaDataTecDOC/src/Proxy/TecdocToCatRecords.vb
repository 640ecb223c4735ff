Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Proxy

    ''' <summary>
    ''' Every type here is a plain data holder that XmlSerializer fills from, or writes to, the
    ''' service's SOAP messages. The XmlType namespace names the schema type, which is what appears
    ''' in xsi:type. Each member marked Form Unqualified is a child element with no namespace, named
    ''' exactly as the property and matched case-sensitively. A property renamed in code therefore
    ''' stops matching its element, and its value silently stays at the default instead of raising
    ''' an error.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class languagesRecord
        ''' <summary>
        ''' A missing languageCode element leaves Nothing, not an empty string.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property languageCode As String
    End Class

    ''' <summary>
    ''' Unlike vehicleDetails and linkedVehiclesRecord, this record carries Specified flags for its
    ''' years, so an absent year can be told apart from a year of 0.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class modelSeriesRecord
        ''' <summary>
        ''' A Long id that is absent from the message reads as 0, which cannot be told apart from a
        ''' real 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modelId As Long
        ''' <summary>
        ''' This is spelled modelname in lower case, while vehicleDetails uses modelName; each must
        ''' stay exactly as the element is spelled on the wire.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modelname As String
        ''' <summary>
        ''' XmlSerializer pairs this with yearOfConstrFromSpecified by name: reading sets the flag
        ''' True when the element is present, and writing emits the element only when the flag is
        ''' True. For example, a record with no yearOfConstrFrom element yields yearOfConstrFrom = 0
        ''' and yearOfConstrFromSpecified = False, so check the flag before using the year.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstrFrom As Integer
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire; without it the flag would be written as
        ''' its own element.
        ''' </summary>
        <XmlIgnore()>
        Public Property yearOfConstrFromSpecified As Boolean
        ''' <summary>
        ''' This follows the same pattern as yearOfConstrFrom: a message without this element leaves
        ''' yearOfConstrToSpecified False and yearOfConstrTo 0. When sending, set the flag along
        ''' with the value, or the element is dropped.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstrTo As Integer
        <XmlIgnore()>
        Public Property yearOfConstrToSpecified As Boolean
    End Class

    ''' <summary>
    ''' This holds only carId; vehiclesByKeyNumberPlatesRecord has the same shape but is a separate
    ''' type, so code cannot pass one where the other is declared.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByCriteriaRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carId As Long
    End Class

    ''' <summary>
    ''' Only carId is mapped; any other child elements of such an entry are skipped when reading.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehiclesByKeyNumberPlatesRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carId As Long
    End Class

    ''' <summary>
    ''' Serializable marks these types for runtime serialization; XmlSerializer does not need it and
    ''' works from the public read/write properties alone.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleByIds4Record
        ''' <summary>
        ''' XmlArray with XmlArrayItem("array") means a wrapper element named after the property,
        ''' holding one &lt;array&gt; element per item; for example,
        ''' &lt;axles&gt;&lt;array/&gt;&lt;array/&gt;&lt;/axles&gt; gives an array of length 2. If
        ''' the wrapper is absent, the property is left Nothing, so check for Nothing before taking
        ''' Length. Every array property in this file has this same shape.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property axles As vehicleAxlesRecord()
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property cabs As vehicleCabsRecord()
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property kbaNumbers As vehicleKbaNumbersRecord()
        ''' <summary>
        ''' There is one vehicleMotorCodesRecord per &lt;array&gt; child, each carrying its text in
        ''' a motorCode element inside that &lt;array&gt;.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property motorCodes As vehicleMotorCodesRecord()
        ''' <summary>
        ''' This is a single nested element, not a wrapped list; it is read as vehicleDetails,
        ''' including whatever members it inherits from vehicleDetailsSrc.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property vehicleDetails As vehicleDetails
        ''' <summary>
        ''' This is kept as a String, so the document id passes through as text without numeric
        ''' parsing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property vehicleDocId As String
        ''' <summary>
        ''' Items are vehicleWheelBasesRecord, which has no members, so after reading only the
        ''' number of &lt;array&gt; entries carries information.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property wheelBases As vehicleWheelBasesRecord()
    End Class

    ''' <summary>
    ''' With no members, XmlSerializer skips every child element of an axle entry, surfacing them
    ''' only through its UnknownElement event, so each instance read is empty.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleAxlesRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleCabsRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property cabName As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleKbaNumbersRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property kbaNo As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleMotorCodesRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property motorCode As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleWheelBasesRecord
    End Class

    ''' <summary>
    ''' XmlSerializer also maps the members this class inherits from vehicleDetailsSrc, writing them
    ''' ahead of the ones declared here.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleDetails
        Inherits vehicleDetailsSrc
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brakeSystem As String
        ''' <summary>
        ''' carId, manuId and modId are Long elements, and each reads as 0 if its element is
        ''' missing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property constructionType As String
        ''' <summary>
        ''' Integer and Long elements are parsed with XML rules. A missing element leaves 0, but an
        ''' element that is present with empty or non-numeric text makes the whole Deserialize call
        ''' throw InvalidOperationException.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property cylinder As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property cylinderCapacityCcm As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property cylinderCapacityLiter As Integer
        ''' <summary>
        ''' fuelType and fuelTypeProcess are separate string elements, kept as text exactly as
        ''' received.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property fuelType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property fuelTypeProcess As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property impulsionType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modelName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property powerHpFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property powerKwFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property typeName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property typeNumber As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property valves As Integer
        ''' <summary>
        ''' There are no Specified companions here, so yearOfConstrFrom and yearOfConstrTo are
        ''' always written when serializing, and an absent year reads as 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstrFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstrTo As Integer
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDirectSearchAllNumbersWithStateRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleNo As String
        ''' <summary>
        ''' articleStateId is an Integer here, whereas articleDirectSearchById4Record exposes the
        ''' state as a Long named articleState, so the two records are not interchangeable field for
        ''' field.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleStateId As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brandName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brandNo As Long
        ''' <summary>
        ''' genericArticleId and brandNo are Long; numberType is an Integer with no meaning assigned
        ''' in this class.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property genericArticleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property numberType As Integer
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteriaDialogAttributsRecord
        ''' <summary>
        ''' This is a wrapped list of attribute values, one criteriaDialogAttributeValuesRecord per
        ''' &lt;array&gt; child.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property attributeValues As criteriaDialogAttributeValuesRecord()
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteriaDialogAttributeValuesRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attributeId As Long
        ''' <summary>
        ''' keyValue and keyValueText are separate elements; both are kept as raw strings with no
        ''' conversion.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keyValue As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keyValueText As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property type As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartListRecord
        ''' <summary>
        ''' The declared item types are csgDocumentDataByArticleId2Record and articlePartList3Record
        ''' themselves, not their Src bases, so items here are read as those types directly.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property csgDocumentData As csgDocumentDataByArticleId2Record()
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property partlistInfo As articlePartList3Record()
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetManufacturerRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuId As Long
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTarget3Record
        ''' <summary>
        ''' Each linkage pairs articleLinkId with linkingTargetId, the same two members that
        ''' linkedArticlePair declares.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property articleLinkages As articleLinkagesRecord()
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkagesRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleLinkId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetsByIds3Record
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property linkedVehicles As linkedVehiclesRecord()
    End Class

    ''' <summary>
    ''' Years here are yearOfConstructionFrom and yearOfConstructionTo, spelled out in full unlike
    ''' yearOfConstrFrom and yearOfConstrTo elsewhere, and they have no Specified flags.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedVehiclesRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carDesc As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carId As Long
        ''' <summary>
        ''' manuDesc, modelDesc and carDesc are text held beside their numeric ids; nothing in this
        ''' class keeps the text and the ids consistent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuDesc As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modelDesc As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modelId As Long
        ''' <summary>
        ''' powerHpFrom and powerKwFrom are separate Integer elements; neither is computed from the
        ''' other in this class.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property powerHpFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property powerKwFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstructionFrom As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property yearOfConstructionTo As Integer
    End Class

    ''' <summary>
    ''' Both ids are Long elements, so a pair missing either element reads that id as 0.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleIdPair
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleLinkId As Long
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedArticlePair
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleLinkId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDirectSearchById4Record
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleAddName As String
        ''' <summary>
        ''' This carries the same article identity fields as the search-with-state record, plus the
        ''' flags and the packing quantity below.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleNo As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleState As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleStateName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brandName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brandNo As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property genericArticleId As Long
        ''' <summary>
        ''' Boolean elements accept the XML forms true, false, 1 and 0, and any other text makes
        ''' reading throw. A missing element reads as False, the same as an explicit false.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property hasCsGraphics As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property hasPartList As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property hasSecurityInfo As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property hasUsage As Boolean
        ''' <summary>
        ''' This is the only member of this record with a Specified flag: an absent quantity reads
        ''' as 0 with quantityPerPackingUnitSpecified False, and when sending, the element is
        ''' written only if that flag is set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property quantityPerPackingUnit As Integer
        <XmlIgnore()>
        Public Property quantityPerPackingUnitSpecified As Boolean
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class assignedArticleInfosRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoText As String
        ''' <summary>
        ''' This is named infoType here but infoTypeId in immediateInfosRecord, so the two records
        ''' look alike yet bind to different element names.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoType As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoTypeName As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class immediateInfosRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoText As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoTypeId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property infoTypeName As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class immediateAttributs2Record
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrId As Long
        ''' <summary>
        ''' attrIsInterval is a separate Boolean, while attrValue stays a String in both cases; no
        ''' splitting or numeric parsing of the value is done in this record.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrIsInterval As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrUnit As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attrValue As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class thumbnailByArticleIdRecord
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property thumbDocId As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property thumbFileName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property thumbTypeId As Integer
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDocuments2Record
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property docFileName As String
        ''' <summary>
        ''' docId is a String, unlike the numeric ids used elsewhere, so it is compared and passed
        ''' around as text.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property docId As String
        ''' <summary>
        ''' docTypeId is parsed as an Integer with docTypeName kept beside it as text, and docUrl is
        ''' kept exactly as given, neither checked nor resolved.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property docTypeId As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property docTypeName As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property docUrl As String
    End Class

    ''' <summary>
    ''' Like the other memberless types below, an element of this type deserializes to an empty
    ''' instance and loses any content it had; serializing one writes an element with no children.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePricesRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class eanNumbersRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class mainArticlesRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDocumentsRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class usageNumbersRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleAccessoryList3Record
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class AssemblyGroupFacetOptions
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class CriteriaFilter
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class ArticleRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class ArticleRefRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class CriteriaRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class CriteriaFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class DataSupplierFacetCount
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class GenericArticleFacetCount
    End Class

    ''' <summary>
    ''' This and the other LinkageTarget classes have no members, so a LinkageTarget value read from
    ''' a message is an empty object.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetTypeAndId
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetAxle
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetCab
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetEngine
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetSecondaryType
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetWheelBase
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class VehicleImageRecord
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetMfrFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetVehicleModelSeriesFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetHMDModelFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetYearFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetDescriptionFacetCounts
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class LinkageTargetTypeFacetCounts
    End Class

    ''' <summary>
    ''' This MustInherit base uses XmlInclude to register articleAccessoryImmediateAttributsRecord,
    ''' so a member or array declared as this base can hold that subtype. The serializer writes
    ''' xsi:type for the subtype and reads xsi:type to choose it. An element declared as the base
    ''' but lacking xsi:type cannot be created, because the class is abstract, and Deserialize
    ''' throws. Every Src class below follows this same pattern with its own subtype.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articleAccessoryImmediateAttributsRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleAccessoryImmediateAttributsRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articleAccessoryList4Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleAccessoryList4RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articleDocumentsByDocIdRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleDocumentsByDocIdRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articleOENumbersRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleOENumbersRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articlePartList2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePartList2RecordSrc
    End Class

    ''' <summary>
    ''' articlePartList3Record, the subtype listed here, is the item type of
    ''' articlePartListRecord.partlistInfo.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlePartList3Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePartList3RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articlePartListAttributsRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePartListAttributsRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articlePricesNormalAustauschRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePricesNormalAustauschRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articlesByIds4Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesByIds4RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(articlesByIds6Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesByIds6RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(assignedArticleById4Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class assignedArticleById4RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(childNodesAllLinkingTarget2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesAllLinkingTarget2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(childNodesPattern2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesPattern2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(childNodesPatternRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesPatternRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(coordinatesByArticleDocumentRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class coordinatesByArticleDocumentRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(criteria2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class criteria2RecordSrc
    End Class

    ''' <summary>
    ''' csgDocumentDataByArticleId2Record, included here, is also the item type of
    ''' articlePartListRecord.csgDocumentData, which declares it directly and so does not go through
    ''' this base.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(csgDocumentDataByArticleId2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class csgDocumentDataByArticleId2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesByManufacturer6Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesByManufacturer6RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesByManufacturer7Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesByManufacturer7RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(linkedArticlesRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkedArticlesRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(linkedBrandsRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkedBrandsRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(manufacturers2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class manufacturers2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(manufacturersRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class manufacturersRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(replacedByNumbersRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class replacedByNumbersRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(replacedNumbersRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class replacedNumbersRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(shortCuts2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class shortCuts2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(usageNumbers2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class usageNumbers2RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByKTypeNumberRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByKTypeNumberRecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByKeyNumberPlates3Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByKeyNumberPlates3RecordSrc
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByMarkRecord)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByMarkRecordSrc
    End Class

    ''' <summary>
    ''' Each XmlInclude names exactly one subtype; a second subtype of one of these bases would need
    ''' its own XmlInclude before the serializer would accept it through the base.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(vendorIds2Record)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vendorIds2RecordSrc
    End Class

End Namespace
