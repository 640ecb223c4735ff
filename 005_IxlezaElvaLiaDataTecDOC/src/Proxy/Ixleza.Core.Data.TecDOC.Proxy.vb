' Holds the data shapes that XmlSerializer maps to and from the service's SOAP XML: accessory
' attributes, accessory lists, generic articles by manufacturer, assembly-group child nodes,
' shortcuts and vendor ids. Each class is a plain bag of private fields behind public properties,
' with no logic of its own, and the serializer reads and writes the members in the sequence fixed
' by their Order values. Value-type members are paired with an XmlIgnore'd Specified flag that
' decides whether the element is written and records whether it was received. String, array and
' object members have no flag and are left out when Nothing. articleAccessoryList4Record nests the
' first record type as an array next to a details object, so the classes form a small tree when a
' response is read.
Option Strict On
Option Explicit On


Namespace Proxy
''' <summary>
''' One attribute entry of an accessory, used as the item type of
''' articleAccessoryList4Record.accessoryAttributs. XmlType puts the type itself in the service's
''' namespace, while the Unqualified Form on every member writes the child elements without that
''' namespace. Changing either setting makes the XML stop matching what the service sends and
''' expects. SerializableAttribute lets runtime formatters copy the private fields, including the
''' Specified flags, so a copied object keeps its write-or-omit state.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class articleAccessoryImmediateAttributsRecord
    Inherits articleAccessoryImmediateAttributsRecordSrc
    
    ''' <summary>
    ''' As a Long this starts at 0, so the value alone cannot tell a missing element from a received
    ''' zero; attrBlockNoFieldSpecified is what separates the two cases.
    ''' </summary>
    Private attrBlockNoField As Long
    
    ''' <summary>
    ''' XmlSerializer sets this to True when an attrBlockNo element is read and checks it when
    ''' writing. While it is False the element is left out, whatever attrBlockNoField holds.
    ''' </summary>
    Private attrBlockNoFieldSpecified As Boolean
    
    Private attrIdField As Long
    
    Private attrIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' False is both the default and a real answer here, so only attrIsConditionalFieldSpecified
    ''' shows whether the service actually sent the element.
    ''' </summary>
    Private attrIsConditionalField As Boolean
    
    Private attrIsConditionalFieldSpecified As Boolean
    
    Private attrIsIntervalField As Boolean
    
    Private attrIsIntervalFieldSpecified As Boolean
    
    ''' <summary>
    ''' Strings carry no Specified flag: a Nothing value makes XmlSerializer omit the element, while
    ''' an empty string still writes an empty attrName element.
    ''' </summary>
    Private attrNameField As String
    
    Private attrShortNameField As String
    
    Private attrSuccessorIdField As Long
    
    Private attrSuccessorIdFieldSpecified As Boolean
    
    Private attrTypeField As String
    
    Private attrUnitField As String
    
    ''' <summary>
    ''' The value is kept as raw text. The class does no parsing or unit conversion, so the text is
    ''' stored exactly as it was deserialized.
    ''' </summary>
    Private attrValueField As String
    
    Private isAccessoryAttrField As Boolean
    
    Private isAccessoryAttrFieldSpecified As Boolean
    
    ''' <summary>
    ''' Order fixes the element sequence for the whole class. Once any member has an Order,
    ''' XmlSerializer requires every serialized member to have one, so a new property must take the
    ''' next free number, 11, after isAccessoryAttr.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property attrBlockNo() As Long
        Get
            Return Me.attrBlockNoField
        End Get
        Set
            Me.attrBlockNoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer finds it by the name
    ''' attrBlockNo plus Specified, so renaming either side silently breaks the pairing. For
    ''' example, setting attrBlockNo = 12 without attrBlockNoSpecified = True produces no
    ''' attrBlockNo element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property attrBlockNoSpecified() As Boolean
        Get
            Return Me.attrBlockNoFieldSpecified
        End Get
        Set
            Me.attrBlockNoFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Second element in the sequence. Like every Long member here, it is written only when its
    ''' Specified partner is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property attrId() As Long
        Get
            Return Me.attrIdField
        End Get
        Set
            Me.attrIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' After reading a response, False here means the attrId element was absent and attrId is still
    ''' 0, not an id of 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property attrIdSpecified() As Boolean
        Get
            Return Me.attrIdFieldSpecified
        End Get
        Set
            Me.attrIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reading an element with the text true or false sets both this value and
    ''' attrIsConditionalSpecified. Leaving the flag False on write means the element is dropped,
    ''' even for True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property attrIsConditional() As Boolean
        Get
            Return Me.attrIsConditionalField
        End Get
        Set
            Me.attrIsConditionalField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Must be set to True by any code that builds a record for sending, or attrIsConditional never
    ''' reaches the wire.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property attrIsConditionalSpecified() As Boolean
        Get
            Return Me.attrIsConditionalFieldSpecified
        End Get
        Set
            Me.attrIsConditionalFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same Boolean-plus-flag handling as attrIsConditional, at position 3 in the sequence.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property attrIsInterval() As Boolean
        Get
            Return Me.attrIsIntervalField
        End Get
        Set
            Me.attrIsIntervalField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property attrIsIntervalSpecified() As Boolean
        Get
            Return Me.attrIsIntervalFieldSpecified
        End Get
        Set
            Me.attrIsIntervalFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Positions 4 and 5 are the two names. A Nothing value skips the element without shifting the
    ''' positions that follow, because Order only sets relative sequence.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property attrName() As String
        Get
            Return Me.attrNameField
        End Get
        Set
            Me.attrNameField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property attrShortName() As String
        Get
            Return Me.attrShortNameField
        End Get
        Set
            Me.attrShortNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 6. With attrSuccessorIdSpecified False, a received record without this element
    ''' reads back as 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
    Public Property attrSuccessorId() As Long
        Get
            Return Me.attrSuccessorIdField
        End Get
        Set
            Me.attrSuccessorIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property attrSuccessorIdSpecified() As Boolean
        Get
            Return Me.attrSuccessorIdFieldSpecified
        End Get
        Set
            Me.attrSuccessorIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' attrType, attrUnit and attrValue are plain strings at positions 7 to 9. None of them is
    ''' validated against the others by this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
    Public Property attrType() As String
        Get
            Return Me.attrTypeField
        End Get
        Set
            Me.attrTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
    Public Property attrUnit() As String
        Get
            Return Me.attrUnitField
        End Get
        Set
            Me.attrUnitField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
    Public Property attrValue() As String
        Get
            Return Me.attrValueField
        End Get
        Set
            Me.attrValueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Last element, position 10. It is the only flag-paired Boolean that does not start with attr.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
    Public Property isAccessoryAttr() As Boolean
        Get
            Return Me.isAccessoryAttrField
        End Get
        Set
            Me.isAccessoryAttrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Pairs with isAccessoryAttr by name, like every other Specified property in this file.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property isAccessoryAttrSpecified() As Boolean
        Get
            Return Me.isAccessoryAttrFieldSpecified
        End Get
        Set
            Me.isAccessoryAttrFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Joins an accessory's attribute list with its details record. DebuggerStepThrough is written here
''' without the Attribute suffix, which Visual Basic resolves to the same attribute type used on the
''' other classes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class articleAccessoryList4Record
    Inherits articleAccessoryList4RecordSrc
    
    ''' <summary>
    ''' Nothing and an empty array behave differently on write: Nothing omits the wrapper element,
    ''' while an empty array writes an empty accessoryAttributs wrapper.
    ''' </summary>
    Private accessoryAttributsField() As articleAccessoryImmediateAttributsRecord
    
    ''' <summary>
    ''' Single nested object shaped by articleAccessoryList3Record. Like the other reference
    ''' members, it is left out when Nothing.
    ''' </summary>
    Private accessoryDetailsField As articleAccessoryList3Record
    
    ''' <summary>
    ''' XmlArray makes this a wrapper element, and XmlArrayItem names each entry array. For example,
    ''' three attributes become one accessoryAttributs element holding three array children, each
    ''' with the elements of articleAccessoryImmediateAttributsRecord.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property accessoryAttributs() As articleAccessoryImmediateAttributsRecord()
        Get
            Return Me.accessoryAttributsField
        End Get
        Set
            Me.accessoryAttributsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1, after the attribute list. Its child elements follow the Order rules of
    ''' articleAccessoryList3Record, not this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property accessoryDetails() As articleAccessoryList3Record
        Get
            Return Me.accessoryDetailsField
        End Get
        Set
            Me.accessoryDetailsField = value
        End Set
    End Property
End Class

''' <summary>
''' Extends the member set of genericArticlesByManufacturer6Record with category and sortNo. Because
''' category sits at position 3, before genericArticleId, the two classes' element sequences differ
''' from position 3 on and are not interchangeable on the wire.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class genericArticlesByManufacturer7Record
    Inherits genericArticlesByManufacturer7RecordSrc
    
    Private articleNormNameField As String
    
    Private brandNameField As String
    
    ''' <summary>
    ''' Brand number; brandNoFieldSpecified separates an absent brand from a 0 value.
    ''' </summary>
    Private brandNoField As Long
    
    Private brandNoFieldSpecified As Boolean
    
    ''' <summary>
    ''' No Specified partner, because strings are omitted simply by leaving them Nothing.
    ''' </summary>
    Private categoryField As String
    
    Private genericArticleIdField As Long
    
    Private genericArticleIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' sortNo is an Integer here but a Long in childNodesPattern2Record. An incoming value beyond
    ''' the Int32 range fails deserialization of this record instead of being truncated.
    ''' </summary>
    Private sortNoField As Integer
    
    Private sortNoFieldSpecified As Boolean
    
    ''' <summary>
    ''' Position 0. A Nothing name writes no element, and an empty string writes an empty one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property articleNormName() As String
        Get
            Return Me.articleNormNameField
        End Get
        Set
            Me.articleNormNameField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property brandName() As String
        Get
            Return Me.brandNameField
        End Get
        Set
            Me.brandNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2. On write it is skipped unless brandNoSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property brandNo() As Long
        Get
            Return Me.brandNoField
        End Get
        Set
            Me.brandNoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Set during deserialization when a brandNo element is present, and read back on serialization
    ''' to decide whether to emit it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property brandNoSpecified() As Boolean
        Get
            Return Me.brandNoFieldSpecified
        End Get
        Set
            Me.brandNoFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' The position 3 slot that 6Record lacks. Moving it changes the sequence for every later
    ''' member.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property category() As String
        Get
            Return Me.categoryField
        End Get
        Set
            Me.categoryField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 4 here, compared with position 3 in genericArticlesByManufacturer6Record.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property genericArticleId() As Long
        Get
            Return Me.genericArticleIdField
        End Get
        Set
            Me.genericArticleIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' False after a read means genericArticleId stayed at its default 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property genericArticleIdSpecified() As Boolean
        Get
            Return Me.genericArticleIdFieldSpecified
        End Get
        Set
            Me.genericArticleIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 5, the last element. A missing sortNo reads back as 0 with sortNoSpecified False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property sortNo() As Integer
        Get
            Return Me.sortNoField
        End Get
        Set
            Me.sortNoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Needs to be True for a caller-assigned sortNo to be serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property sortNoSpecified() As Boolean
        Get
            Return Me.sortNoFieldSpecified
        End Get
        Set
            Me.sortNoFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Narrower form of genericArticlesByManufacturer7Record: same names and brand data, without
''' category or sortNo.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class genericArticlesByManufacturer6Record
    Inherits genericArticlesByManufacturer6RecordSrc
    
    Private articleNormNameField As String
    
    Private brandNameField As String
    
    Private brandNoField As Long
    
    Private brandNoFieldSpecified As Boolean
    
    Private genericArticleIdField As Long
    
    Private genericArticleIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' Position 0, and the same semantics as in the 7Record variant.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property articleNormName() As String
        Get
            Return Me.articleNormNameField
        End Get
        Set
            Me.articleNormNameField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property brandName() As String
        Get
            Return Me.brandNameField
        End Get
        Set
            Me.brandNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2. It is written only when brandNoSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property brandNo() As Long
        Get
            Return Me.brandNoField
        End Get
        Set
            Me.brandNoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Paired by name with brandNo.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property brandNoSpecified() As Boolean
        Get
            Return Me.brandNoFieldSpecified
        End Get
        Set
            Me.brandNoFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 3 here because there is no category member in between.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property genericArticleId() As Long
        Get
            Return Me.genericArticleIdField
        End Get
        Set
            Me.genericArticleIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Tells an absent genericArticleId apart from a received 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property genericArticleIdSpecified() As Boolean
        Get
            Return Me.genericArticleIdFieldSpecified
        End Get
        Set
            Me.genericArticleIdFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Assembly-group node with its own id, its parent's id and a sort number. It matches
''' childNodesPatternRecord except for sortNo at position 3.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class childNodesPattern2Record
    Inherits childNodesPattern2RecordSrc
    
    ''' <summary>
    ''' Display name; it has no flag and is omitted when Nothing.
    ''' </summary>
    Private assemblyGroupNameField As String
    
    Private assemblyGroupNodeIdField As Long
    
    Private assemblyGroupNodeIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' Without parentNodeIdFieldSpecified, a 0 here is ambiguous: it can be a received 0 or a
    ''' missing element.
    ''' </summary>
    Private parentNodeIdField As Long
    
    Private parentNodeIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' A Long here, whereas genericArticlesByManufacturer7Record.sortNo is an Integer.
    ''' </summary>
    Private sortNoField As Long
    
    Private sortNoFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property assemblyGroupName() As String
        Get
            Return Me.assemblyGroupNameField
        End Get
        Set
            Me.assemblyGroupNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1, and it is written only when assemblyGroupNodeIdSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property assemblyGroupNodeId() As Long
        Get
            Return Me.assemblyGroupNodeIdField
        End Get
        Set
            Me.assemblyGroupNodeIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML. It is matched to assemblyGroupNodeId by name only.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property assemblyGroupNodeIdSpecified() As Boolean
        Get
            Return Me.assemblyGroupNodeIdFieldSpecified
        End Get
        Set
            Me.assemblyGroupNodeIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2. Its value is stored as received, with no check that a node with that id exists.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property parentNodeId() As Long
        Get
            Return Me.parentNodeIdField
        End Get
        Set
            Me.parentNodeIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reports whether the parentNodeId element appeared in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property parentNodeIdSpecified() As Boolean
        Get
            Return Me.parentNodeIdFieldSpecified
        End Get
        Set
            Me.parentNodeIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 3, the last element of this variant.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property sortNo() As Long
        Get
            Return Me.sortNoField
        End Get
        Set
            Me.sortNoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Needs to be True for sortNo to be emitted when writing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property sortNoSpecified() As Boolean
        Get
            Return Me.sortNoFieldSpecified
        End Get
        Set
            Me.sortNoFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Base node shape with only name, node id and parent id, so it has three elements at positions 0
''' to 2.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class childNodesPatternRecord
    Inherits childNodesPatternRecordSrc
    
    Private assemblyGroupNameField As String
    
    Private assemblyGroupNodeIdField As Long
    
    Private assemblyGroupNodeIdFieldSpecified As Boolean
    
    Private parentNodeIdField As Long
    
    Private parentNodeIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' Position 0; a Nothing name omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property assemblyGroupName() As String
        Get
            Return Me.assemblyGroupNameField
        End Get
        Set
            Me.assemblyGroupNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1, and it is paired with assemblyGroupNodeIdSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property assemblyGroupNodeId() As Long
        Get
            Return Me.assemblyGroupNodeIdField
        End Get
        Set
            Me.assemblyGroupNodeIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' False after a read means the node id element was absent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property assemblyGroupNodeIdSpecified() As Boolean
        Get
            Return Me.assemblyGroupNodeIdFieldSpecified
        End Get
        Set
            Me.assemblyGroupNodeIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2, the last element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property parentNodeId() As Long
        Get
            Return Me.parentNodeIdField
        End Get
        Set
            Me.parentNodeIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Separates a missing parent id from a received 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property parentNodeIdSpecified() As Boolean
        Get
            Return Me.parentNodeIdFieldSpecified
        End Get
        Set
            Me.parentNodeIdFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Node shape that adds a child indicator, at position 2 between the node id and parent id. Its
''' sequence therefore differs from both childNodesPattern classes after position 1.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class childNodesAllLinkingTarget2Record
    Inherits childNodesAllLinkingTarget2RecordSrc
    
    Private assemblyGroupNameField As String
    
    Private assemblyGroupNodeIdField As Long
    
    Private assemblyGroupNodeIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' A received False and a missing element both leave this False; only hasChildsFieldSpecified
    ''' tells them apart.
    ''' </summary>
    Private hasChildsField As Boolean
    
    Private hasChildsFieldSpecified As Boolean
    
    Private parentNodeIdField As Long
    
    Private parentNodeIdFieldSpecified As Boolean
    
    ''' <summary>
    ''' Position 0, with the same string omission rule as the other node classes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property assemblyGroupName() As String
        Get
            Return Me.assemblyGroupNameField
        End Get
        Set
            Me.assemblyGroupNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1, and it is written only when assemblyGroupNodeIdSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property assemblyGroupNodeId() As Long
        Get
            Return Me.assemblyGroupNodeIdField
        End Get
        Set
            Me.assemblyGroupNodeIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property assemblyGroupNodeIdSpecified() As Boolean
        Get
            Return Me.assemblyGroupNodeIdFieldSpecified
        End Get
        Set
            Me.assemblyGroupNodeIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2. Setting hasChilds = True without hasChildsSpecified = True sends no hasChilds
    ''' element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property hasChilds() As Boolean
        Get
            Return Me.hasChildsField
        End Get
        Set
            Me.hasChildsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Set by the serializer when a hasChilds element is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property hasChildsSpecified() As Boolean
        Get
            Return Me.hasChildsFieldSpecified
        End Get
        Set
            Me.hasChildsFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 3 here, compared with position 2 in the two childNodesPattern classes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property parentNodeId() As Long
        Get
            Return Me.parentNodeIdField
        End Get
        Set
            Me.parentNodeIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reports whether parentNodeId was present in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property parentNodeIdSpecified() As Boolean
        Get
            Return Me.parentNodeIdFieldSpecified
        End Get
        Set
            Me.parentNodeIdFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Minimal id-and-name pair. Only the id carries a Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class shortCuts2Record
    Inherits shortCuts2RecordSrc
    
    Private shortCutIdField As Long
    
    Private shortCutIdFieldSpecified As Boolean
    
    Private shortCutNameField As String
    
    ''' <summary>
    ''' Position 0. A missing id reads back as 0 with shortCutIdSpecified False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property shortCutId() As Long
        Get
            Return Me.shortCutIdField
        End Get
        Set
            Me.shortCutIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Must be True for shortCutId to be written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property shortCutIdSpecified() As Boolean
        Get
            Return Me.shortCutIdFieldSpecified
        End Get
        Set
            Me.shortCutIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1; a Nothing name omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property shortCutName() As String
        Get
            Return Me.shortCutNameField
        End Get
        Set
            Me.shortCutNameField = value
        End Set
    End Property
End Class

''' <summary>
''' Vendor entry combining two counts, a manufacturer id and name, a mark id and the vendor name.
''' The counts are Integers while the ids are Longs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
Public Class vendorIds2Record
    Inherits vendorIds2RecordSrc
    
    ''' <summary>
    ''' Count stored as Integer. A value above the Int32 maximum in the XML fails deserialization.
    ''' </summary>
    Private linkedArticlesField As Integer
    
    Private linkedArticlesFieldSpecified As Boolean
    
    Private linkedCarsField As Integer
    
    Private linkedCarsFieldSpecified As Boolean
    
    Private manuIdField As Long
    
    Private manuIdFieldSpecified As Boolean
    
    Private manuNameField As String
    
    Private markIdField As Long
    
    Private markIdFieldSpecified As Boolean
    
    Private vendorNameField As String
    
    ''' <summary>
    ''' Position 0. It is written only when linkedArticlesSpecified is True, so a count of 0 can
    ''' still be sent when the flag is set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property linkedArticles() As Integer
        Get
            Return Me.linkedArticlesField
        End Get
        Set
            Me.linkedArticlesField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Separates a missing count from a reported 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property linkedArticlesSpecified() As Boolean
        Get
            Return Me.linkedArticlesFieldSpecified
        End Get
        Set
            Me.linkedArticlesFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 1, and it is handled the same way as linkedArticles.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property linkedCars() As Integer
        Get
            Return Me.linkedCarsField
        End Get
        Set
            Me.linkedCarsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reports whether linkedCars was present in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property linkedCarsSpecified() As Boolean
        Get
            Return Me.linkedCarsFieldSpecified
        End Get
        Set
            Me.linkedCarsFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 2, and it is paired with manuIdSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property manuId() As Long
        Get
            Return Me.manuIdField
        End Get
        Set
            Me.manuIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' False after a read means manuId was absent and holds 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property manuIdSpecified() As Boolean
        Get
            Return Me.manuIdFieldSpecified
        End Get
        Set
            Me.manuIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 3. It sits between the two ids and is omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property manuName() As String
        Get
            Return Me.manuNameField
        End Get
        Set
            Me.manuNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 4, and it is written only when markIdSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property markId() As Long
        Get
            Return Me.markIdField
        End Get
        Set
            Me.markIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Paired with markId by name.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property markIdSpecified() As Boolean
        Get
            Return Me.markIdFieldSpecified
        End Get
        Set
            Me.markIdFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Position 5, the last element. An empty string writes an empty vendorName element, while
    ''' Nothing writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property vendorName() As String
        Get
            Return Me.vendorNameField
        End Get
        Set
            Me.vendorNameField = value
        End Set
    End Property
End Class
End Namespace
