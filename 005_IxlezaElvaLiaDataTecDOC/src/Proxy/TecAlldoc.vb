' Defines classes that the XmlSerializer maps to and from the XML of a web-service reply, in the
' namespace named in each XmlType attribute. articlesByIds6Record is the container: its array
' properties hold the four smaller record types declared here, next to record types declared
' elsewhere. Every class only stores values. On read, the serializer fills the private fields
' through the public properties, and on write it reads them back. Optional value-type elements
' carry a companion Specified flag, so a value and its presence are two separate pieces of state
' that callers must keep consistent.
Option Strict On
Option Explicit On


Namespace Proxy
    
    ''' <summary>
    ''' One price entry whose instances fill articlesByIds6Record.normalAustauschPrice. Members
    ''' inherited from articlePricesNormalAustauschRecordSrc are not declared here. The class has no
    ''' validation or logic, so any value the reply holds, including zero or negative numbers,
    ''' passes through unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class articlePricesNormalAustauschRecord
        Inherits articlePricesNormalAustauschRecordSrc
        
        ''' <summary>
        ''' String backing fields need no Specified flag: Nothing means the element is left out on
        ''' write, and it stays Nothing when the element is missing on read.
        ''' </summary>
        Private currencyField As String
        
        Private hasLessDiscountField As Boolean
        
        ''' <summary>
        ''' Presence flag for hasLessDiscount. Without it, a missing element and an explicit False
        ''' would both read as False.
        ''' </summary>
        Private hasLessDiscountFieldSpecified As Boolean
        
        ''' <summary>
        ''' Raw integer exactly as sent. Nothing here scales or converts it, so any unit or decimal
        ''' meaning must be applied by the code that reads the property.
        ''' </summary>
        Private priceField As Integer
        
        Private priceFieldSpecified As Boolean
        
        ''' <summary>
        ''' 64-bit id; like the other Long and Integer fields it defaults to 0 when the element is
        ''' absent, which is why a Specified flag sits next to it.
        ''' </summary>
        Private priceTypeIdField As Long
        
        Private priceTypeIdFieldSpecified As Boolean
        
        Private priceTypeNameField As String
        
        Private priceUnitIdField As Long
        
        Private priceUnitIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Name strings travel next to their ids; this class does not check that a name matches its
        ''' id.
        ''' </summary>
        Private priceUnitNameField As String
        
        ''' <summary>
        ''' A String here, unlike the Long priceUnitId, so any numeric comparison with other ids
        ''' would need an explicit conversion under Option Strict.
        ''' </summary>
        Private quantityUnitIdField As String
        
        Private quantityUnitNameField As String
        
        ''' <summary>
        ''' Kept as the integer the service sends, not as a Date. Nothing here parses it or checks
        ''' that validDateFrom is not after validDateTo.
        ''' </summary>
        Private validDateFromField As Integer
        
        Private validDateFromFieldSpecified As Boolean
        
        Private validDateToField As Integer
        
        Private validDateToFieldSpecified As Boolean
        
        ''' <summary>
        ''' Unqualified writes the element without a namespace prefix, using the property name as
        ''' its local name. Order fixes its position in the element sequence. Any new property in
        ''' this class also needs an Order value, because the XmlSerializer rejects a type that
        ''' mixes ordered and unordered elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The XmlSerializer writes this element only while hasLessDiscountSpecified is True.
        ''' Setting it to True alone is not enough to send it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property hasLessDiscount() As Boolean
            Get
                Return Me.hasLessDiscountField
            End Get
            Set
                Me.hasLessDiscountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still consults it by
        ''' naming convention: it skips hasLessDiscount when the flag is False, and sets the flag to
        ''' True when the element appears in incoming XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property hasLessDiscountSpecified() As Boolean
            Get
                Return Me.hasLessDiscountFieldSpecified
            End Get
            Set
                Me.hasLessDiscountFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Example: after price = 1250 with priceSpecified still False, the written XML has no
        ''' price element at all. Reading a reply that contains a price of 1250 gives price = 1250
        ''' and priceSpecified = True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property price() As Integer
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Check this before trusting price; when it is False, price holds the default 0 or
        ''' whatever was last assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property priceSpecified() As Boolean
            Get
                Return Me.priceFieldSpecified
            End Get
            Set
                Me.priceFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when priceTypeIdSpecified is True; a reply without the element leaves 0 here
        ''' and the flag False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property priceTypeId() As Long
            Get
                Return Me.priceTypeIdField
            End Get
            Set
                Me.priceTypeIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property priceTypeIdSpecified() As Boolean
            Get
                Return Me.priceTypeIdFieldSpecified
            End Get
            Set
                Me.priceTypeIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Specified partner: an absent element simply leaves Nothing, so callers should test
        ''' for Nothing before using the text.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property priceTypeName() As String
            Get
                Return Me.priceTypeNameField
            End Get
            Set
                Me.priceTypeNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Paired with priceUnitIdSpecified in the same way as priceTypeId; the two flags are
        ''' independent, so one id can be present while the other is not.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property priceUnitId() As Long
            Get
                Return Me.priceUnitIdField
            End Get
            Set
                Me.priceUnitIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property priceUnitIdSpecified() As Boolean
            Get
                Return Me.priceUnitIdFieldSpecified
            End Get
            Set
                Me.priceUnitIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Order 6 places this element after priceUnitId and before quantityUnitId. Renumbering
        ''' changes the expected sequence and can break reading of replies in the current layout.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property priceUnitName() As String
            Get
                Return Me.priceUnitNameField
            End Get
            Set
                Me.priceUnitNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain String with no Specified flag, so Nothing and an omitted element are the same
        ''' state.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property quantityUnitId() As String
            Get
                Return Me.quantityUnitIdField
            End Get
            Set
                Me.quantityUnitIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property quantityUnitName() As String
            Get
                Return Me.quantityUnitNameField
            End Get
            Set
                Me.quantityUnitNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when validDateFromSpecified is True. An omitted start date reads back as 0
        ''' with the flag False, not as a real value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property validDateFrom() As Integer
            Get
                Return Me.validDateFromField
            End Get
            Set
                Me.validDateFromField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Presence flag for validDateFrom; the serializer sets it to True on read whenever the
        ''' element exists, even if its value is 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property validDateFromSpecified() As Boolean
            Get
                Return Me.validDateFromFieldSpecified
            End Get
            Set
                Me.validDateFromFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same presence rule as validDateFrom, with validDateToSpecified as its flag. An
        ''' open-ended range shows up as this flag being False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
        Public Property validDateTo() As Integer
            Get
                Return Me.validDateToField
            End Get
            Set
                Me.validDateToField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Presence flag for validDateTo; keep it in step whenever validDateTo is assigned in code.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property validDateToSpecified() As Boolean
            Get
                Return Me.validDateToFieldSpecified
            End Get
            Set
                Me.validDateToFieldSpecified = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One entry of articlesByIds6Record.oenNumbers, pairing a brand name with a number string.
    ''' blockNumber and sortNumber are carried as received; this class does not sort or group
    ''' anything, and arrays keep the element order of the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class articleOENumbersRecord
        Inherits articleOENumbersRecordSrc
        
        ''' <summary>
        ''' Optional integer. A value of 0 is only meaningful when blockNumberSpecified is True.
        ''' </summary>
        Private blockNumberField As Integer
        
        Private blockNumberFieldSpecified As Boolean
        
        Private brandNameField As String
        
        ''' <summary>
        ''' Text kept exactly as received, with no trimming or normalisation, so comparisons against
        ''' user input may need cleanup by the caller.
        ''' </summary>
        Private oeNumberField As String
        
        Private sortNumberField As Integer
        
        Private sortNumberFieldSpecified As Boolean
        
        ''' <summary>
        ''' First element in this record's sequence; blockNumberSpecified decides whether it is
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property blockNumber() As Integer
            Get
                Return Me.blockNumberField
            End Get
            Set
                Me.blockNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property blockNumberSpecified() As Boolean
            Get
                Return Me.blockNumberFieldSpecified
            End Get
            Set
                Me.blockNumberFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unqualified string element, left out on write when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property brandName() As String
            Get
                Return Me.brandNameField
            End Get
            Set
                Me.brandNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property oeNumber() As String
            Get
                Return Me.oeNumberField
            End Get
            Set
                Me.oeNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Carried unchanged; callers that want the server's ordering must sort by this themselves
        ''' and check sortNumberSpecified first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property sortNumber() As Integer
            Get
                Return Me.sortNumberField
            End Get
            Set
                Me.sortNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Presence flag for sortNumber, set by the serializer when the element appears on read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property sortNumberSpecified() As Boolean
            Get
                Return Me.sortNumberFieldSpecified
            End Get
            Set
                Me.sortNumberFieldSpecified = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One entry of articlesByIds6Record.replacedByNumber. Its members match replacedNumbersRecord
    ''' exactly, but the two are distinct XML types with different base classes, so an instance of
    ''' one cannot stand in for the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class replacedByNumbersRecord
        Inherits replacedByNumbersRecordSrc
        
        ''' <summary>
        ''' 64-bit id with a presence flag; 0 with the flag False means the reply carried no id.
        ''' </summary>
        Private replaceArticleIdField As Long
        
        Private replaceArticleIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Number text sent alongside the id; it can be present while replaceArticleIdSpecified is
        ''' False.
        ''' </summary>
        Private replaceNumberField As String
        
        ''' <summary>
        ''' Element 0 of this record, written only when replaceArticleIdSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property replaceArticleId() As Long
            Get
                Return Me.replaceArticleIdField
            End Get
            Set
                Me.replaceArticleIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property replaceArticleIdSpecified() As Boolean
            Get
                Return Me.replaceArticleIdFieldSpecified
            End Get
            Set
                Me.replaceArticleIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Element 1; omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property replaceNumber() As String
            Get
                Return Me.replaceNumberField
            End Get
            Set
                Me.replaceNumberField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One entry of articlesByIds6Record.replacedNumber, with the same shape as
    ''' replacedByNumbersRecord. Code that copies one into the other must map each property by hand.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class replacedNumbersRecord
        Inherits replacedNumbersRecordSrc
        
        ''' <summary>
        ''' Same rule as the matching field in replacedByNumbersRecord: read it only when its
        ''' Specified flag is True.
        ''' </summary>
        Private replaceArticleIdField As Long
        
        Private replaceArticleIdFieldSpecified As Boolean
        
        Private replaceNumberField As String
        
        ''' <summary>
        ''' Sent only when replaceArticleIdSpecified is True; element order here is id first, then
        ''' number.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property replaceArticleId() As Long
            Get
                Return Me.replaceArticleIdField
            End Get
            Set
                Me.replaceArticleIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property replaceArticleIdSpecified() As Boolean
            Get
                Return Me.replaceArticleIdFieldSpecified
            End Get
            Set
                Me.replaceArticleIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unqualified string element; Nothing leaves it out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property replaceNumber() As String
            Get
                Return Me.replaceNumberField
            End Get
            Set
                Me.replaceNumberField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One entry of articlesByIds6Record.usageNumbers2, holding a number string and an optional
    ''' Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class usageNumbers2Record
        Inherits usageNumbers2RecordSrc
        
        ''' <summary>
        ''' Because a Boolean defaults to False, only displayImmediateSpecified tells an explicit
        ''' False apart from an element the reply never sent.
        ''' </summary>
        Private displayImmediateField As Boolean
        
        Private displayImmediateFieldSpecified As Boolean
        
        Private usageNumberField As String
        
        ''' <summary>
        ''' Written only while displayImmediateSpecified is True. On read, the flag becomes True
        ''' whenever the element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property displayImmediate() As Boolean
            Get
                Return Me.displayImmediateField
            End Get
            Set
                Me.displayImmediateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property displayImmediateSpecified() As Boolean
            Get
                Return Me.displayImmediateFieldSpecified
            End Get
            Set
                Me.displayImmediateFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Element 1, after displayImmediate; omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property usageNumber() As String
            Get
                Return Me.usageNumberField
            End Get
            Set
                Me.usageNumberField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Aggregates everything the reply holds for one article: two single sub-records plus arrays of
    ''' detail records. Each array property maps to a wrapper element whose children are all named
    ''' "array", whatever their record type. A missing wrapper leaves the property Nothing, while an
    ''' empty wrapper yields an empty array, so callers must test for Nothing before looping.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class articlesByIds6Record
        Inherits articlesByIds6RecordSrc
        
        ''' <summary>
        ''' Arrays are stored by reference, so the caller and this record share one array object,
        ''' and changes through either side are seen by both.
        ''' </summary>
        Private articleAttributesField() As assignedArticleAttributs2Record
        
        Private articleDocumentsField() As articleDocuments2Record
        
        Private articleInfoField() As assignedArticleInfosRecord
        
        Private articlePricesField() As articlePricesRecord
        
        Private articleThumbnailsField() As thumbnailByArticleIdRecord
        
        ''' <summary>
        ''' Single sub-record rather than an array; Nothing when the reply has no such element.
        ''' </summary>
        Private assignedArticleField As assignedArticleById3Record
        
        Private directArticleField As articleDirectSearchById3Record
        
        Private eanNumberField() As eanNumbersRecord
        
        Private immediateAttributsField() As immediateAttributs2Record
        
        Private immediateInfoField() As immediateInfosRecord
        
        Private mainArticleField() As mainArticlesRecord
        
        Private normalAustauschPriceField() As articlePricesNormalAustauschRecord
        
        Private oenNumbersField() As articleOENumbersRecord
        
        Private replacedByNumberField() As replacedByNumbersRecord
        
        Private replacedNumberField() As replacedNumbersRecord
        
        Private usageNumbers2Field() As usageNumbers2Record
        
        ''' <summary>
        ''' XmlArrayItem names every child "array", so the element type comes from the property
        ''' type, not from the child element name. Renaming the item breaks reading of existing
        ''' replies.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property articleAttributes() As assignedArticleAttributs2Record()
            Get
                Return Me.articleAttributesField
            End Get
            Set
                Me.articleAttributesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Wrapper element 1 in the sequence; Nothing leaves the wrapper out on write.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property articleDocuments() As articleDocuments2Record()
            Get
                Return Me.articleDocumentsField
            End Get
            Set
                Me.articleDocumentsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property articleInfo() As assignedArticleInfosRecord()
            Get
                Return Me.articleInfoField
            End Get
            Set
                Me.articleInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds price records of articlePricesRecord type, separate from normalAustauschPrice,
        ''' which uses the record class declared at the top of this file.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property articlePrices() As articlePricesRecord()
            Get
                Return Me.articlePricesField
            End Get
            Set
                Me.articlePricesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property articleThumbnails() As thumbnailByArticleIdRecord()
            Get
                Return Me.articleThumbnailsField
            End Get
            Set
                Me.articleThumbnailsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain XmlElement, not XmlArray: this maps to a single child element with no wrapper and
        ''' no "array" items. Nothing leaves the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property assignedArticle() As assignedArticleById3Record
            Get
                Return Me.assignedArticleField
            End Get
            Set
                Me.assignedArticleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same single-element rule as assignedArticle; the two are independent and either can be
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property directArticle() As articleDirectSearchById3Record
            Get
                Return Me.directArticleField
            End Get
            Set
                Me.directArticleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Wrapper element 7. Every ordered member of this class, arrays and single elements alike,
        ''' shares one numbering sequence from 0 to 15.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property eanNumber() As eanNumbersRecord()
            Get
                Return Me.eanNumberField
            End Get
            Set
                Me.eanNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property immediateAttributs() As immediateAttributs2Record()
            Get
                Return Me.immediateAttributsField
            End Get
            Set
                Me.immediateAttributsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property immediateInfo() As immediateInfosRecord()
            Get
                Return Me.immediateInfoField
            End Get
            Set
                Me.immediateInfoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mainArticle() As mainArticlesRecord()
            Get
                Return Me.mainArticleField
            End Get
            Set
                Me.mainArticleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Array of the price records declared at the top of this file. Each record keeps its own
        ''' Specified flags, so entries in the same array can carry different subsets of fields.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property normalAustauschPrice() As articlePricesNormalAustauschRecord()
            Get
                Return Me.normalAustauschPriceField
            End Get
            Set
                Me.normalAustauschPriceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Items use articleOENumbersRecord; the array order is the XML order, not the one given by
        ''' sortNumber.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property oenNumbers() As articleOENumbersRecord()
            Get
                Return Me.oenNumbersField
            End Get
            Set
                Me.oenNumbersField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Kept separate from replacedNumber even though both record types have the same shape; the
        ''' serializer routes items by which wrapper they appear in.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property replacedByNumber() As replacedByNumbersRecord()
            Get
                Return Me.replacedByNumberField
            End Get
            Set
                Me.replacedByNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property replacedNumber() As replacedNumbersRecord()
            Get
                Return Me.replacedNumberField
            End Get
            Set
                Me.replacedNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last element in the sequence (Order 15). A member added after it needs Order 16 or
        ''' higher to keep the existing order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15),  _
         System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property usageNumbers2() As usageNumbers2Record()
            Get
                Return Me.usageNumbers2Field
            End Get
            Set
                Me.usageNumbers2Field = value
            End Set
        End Property
        
    End Class
    
End Namespace
