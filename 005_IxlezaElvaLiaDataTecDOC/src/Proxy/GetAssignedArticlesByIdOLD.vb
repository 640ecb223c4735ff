' Defines the XML shapes of two article records in the service's XML namespace, each an empty
' abstract base paired with one concrete subclass that holds the data. XmlSerializer reads and
' writes the records through their public properties. Each element's position comes from its Order
' value, and elements are written without a namespace. Every Long, Integer and Boolean value has a
' companion Specified flag that decides whether its element appears at all. String values have no
' flag; a Nothing string is simply left out. The two records share most members, but their Order
' numbers differ because each has members the other lacks.
Namespace Proxy

    ''' <summary>
    ''' XmlInclude names the concrete subclass so XmlSerializer knows that type when a member is
    ''' declared as this base. It can then emit or accept an xsi:type attribute for the subclass
    ''' instead of failing on an unknown derived type. The class has no members and is MustInherit,
    ''' so it is never instantiated and adds nothing to the element content. Serializable and
    ''' DebuggerStepThrough apply only to runtime serialization and debugging; they do not affect
    ''' the XML shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(assignedArticleById3Record))> _
    Public MustInherit Class assignedArticleById3RecordSrc
    End Class

    ''' <summary>
    ''' Holds one assigned-article row with 26 serialized elements, ordered 0 through 25. Its type
    ''' name and namespace come from XmlType, and its base is matched through the base class's
    ''' XmlInclude. The class needs no XmlInclude of its own because nothing derives from it here.
    ''' All state lives in private backing fields. Runtime serialization under Serializable copies
    ''' those fields directly, including the Specified flags, while XmlSerializer goes through the
    ''' public properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
    Public Class assignedArticleById3Record
        Inherits assignedArticleById3RecordSrc

        ''' <summary>
        ''' A String with no Specified partner. If it is Nothing, XmlSerializer writes no
        ''' articleAddName element. If the element is missing on read, the value stays Nothing, so
        ''' callers must handle a null name.
        ''' </summary>
        Private articleAddNameField As String

        ''' <summary>
        ''' Defaults to 0. Because a Long cannot be Nothing, 0 alone cannot tell "sent as 0" from
        ''' "not sent"; only articleIdFieldSpecified separates the two.
        ''' </summary>
        Private articleIdField As Long

        ''' <summary>
        ''' Backs articleIdSpecified. It starts False, so a newly built record writes no articleId
        ''' element until this flag is set to True, even after articleId is given a value.
        ''' </summary>
        Private articleIdFieldSpecified As Boolean

        ''' <summary>
        ''' Exists only in this record; the direct-search record below has no link id. Like every
        ''' Long here it defaults to 0, and articleLinkIdFieldSpecified governs whether it is
        ''' written.
        ''' </summary>
        Private articleLinkIdField As Long

        Private articleLinkIdFieldSpecified As Boolean

        Private articleNameField As String

        Private articleNoField As String

        ''' <summary>
        ''' A numeric state paired with the articleStateNameField string below. Only the number has
        ''' a Specified flag, so one can be present while the other is missing.
        ''' </summary>
        Private articleStateField As Long

        Private articleStateFieldSpecified As Boolean

        Private articleStateNameField As String

        ''' <summary>
        ''' The flag and has Boolean values all follow the same pattern: a value field defaulting to
        ''' False plus a Specified field, also False. A False value with its Specified flag True is
        ''' written as an element with value false. With its Specified flag False, no element is
        ''' written at all.
        ''' </summary>
        Private flagAccessoriesField As Boolean

        Private flagAccessoriesFieldSpecified As Boolean

        Private flagCertificationCompulsoryField As Boolean

        Private flagCertificationCompulsoryFieldSpecified As Boolean

        Private flagRemanufacturedPartField As Boolean

        Private flagRemanufacturedPartFieldSpecified As Boolean

        Private flagSuitedforSelfServiceField As Boolean

        Private flagSuitedforSelfServiceFieldSpecified As Boolean

        ''' <summary>
        ''' Starts the run of has Boolean values, Order 11 to 23 in this record. Each is paired with
        ''' a Specified field in the same way as the flag values above.
        ''' </summary>
        Private hasAppendageField As Boolean

        Private hasAppendageFieldSpecified As Boolean

        Private hasAxleLinkField As Boolean

        Private hasAxleLinkFieldSpecified As Boolean

        Private hasCsGraphicsField As Boolean

        Private hasCsGraphicsFieldSpecified As Boolean

        Private hasDocumentsField As Boolean

        Private hasDocumentsFieldSpecified As Boolean

        Private hasLessDiscountField As Boolean

        Private hasLessDiscountFieldSpecified As Boolean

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

        Private hasUsageField As Boolean

        Private hasUsageFieldSpecified As Boolean

        Private hasVehicleLinkField As Boolean

        Private hasVehicleLinkFieldSpecified As Boolean

        ''' <summary>
        ''' Integer (Int32), unlike the Long ids, so it is limited to the Int32 range on read. It
        ''' defaults to 0 and is written only when packingUnitFieldSpecified is True.
        ''' </summary>
        Private packingUnitField As Integer

        Private packingUnitFieldSpecified As Boolean

        ''' <summary>
        ''' The last value field and the highest Order (25) in this record. Like packingUnitField it
        ''' is an Integer with its own Specified flag.
        ''' </summary>
        Private quantityPerPackingUnitField As Integer

        Private quantityPerPackingUnitFieldSpecified As Boolean

        ''' <summary>
        ''' XmlElement with Order fixes where the element sits in the written sequence, counting
        ''' from 0 here. Form Unqualified writes the child element without a namespace, even though
        ''' the type itself is in the service namespace. XmlSerializer requires Order on every
        ''' serialized member once any member uses it. A new property must therefore get its own
        ''' Order value, or the serializer throws when it builds the type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property articleAddName() As String
            Get
                ' Returns the stored reference unchanged; no defaulting is done, so Nothing comes
                ' back when the element was absent.
                Return Me.articleAddNameField
            End Get
            Set
                ' Set with no parameter list uses VB's implicit value parameter, the same as the
                ' explicit ByVal form in the second record. There is no validation or trimming.
                Me.articleAddNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 1 puts the id immediately after articleAddName in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property articleId() As Long
            Get
                Return Me.articleIdField
            End Get
            Set
                ' Assigning an id does not touch articleIdSpecified. Code that builds a record for
                ' writing must set both, or the element is silently omitted. For example, setting
                ' articleId to 42 while articleIdSpecified stays False produces no articleId
                ' element.
                Me.articleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag from becoming its own element. Its name, articleId plus
        ''' Specified, is the convention XmlSerializer checks: on write it emits articleId only when
        ''' this is True. On read it sets this to True when an articleId element is found. Renaming
        ''' either property breaks that pairing without any error.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property articleIdSpecified() As Boolean
            Get
                Return Me.articleIdFieldSpecified
            End Get
            Set
                ' Set to True by XmlSerializer on reading an articleId element. A caller testing
                ' for presence should read this flag rather than compare articleId with 0.
                Me.articleIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 2 sits between articleId and articleName. The direct-search record has no element
        ''' at this position, which shifts all its later Order numbers.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property articleLinkId() As Long
            Get
                Return Me.articleLinkIdField
            End Get
            Set
                Me.articleLinkIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property articleLinkIdSpecified() As Boolean
            Get
                ' Reports whether articleLinkId was present on read or will be written on write;
                ' it is False by default.
                Return Me.articleLinkIdFieldSpecified
            End Get
            Set
                Me.articleLinkIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' A plain String element at Order 3. When the value is Nothing the element is omitted, and
        ''' on read an absent element leaves it Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property articleName() As String
            Get
                Return Me.articleNameField
            End Get
            Set
                Me.articleNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4. Stored as a String rather than a number, so any leading zeros or letters in the
        ''' value are kept as received.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)> _
        Public Property articleNo() As String
            Get
                Return Me.articleNoField
            End Get
            Set
                Me.articleNoField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 5. The numeric state is written only when articleStateSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)> _
        Public Property articleState() As Long
            Get
                Return Me.articleStateField
            End Get
            Set
                Me.articleStateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property articleStateSpecified() As Boolean
            Get
                Return Me.articleStateFieldSpecified
            End Get
            Set
                Me.articleStateFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 6, placed right after the numeric articleState. It has no Specified flag because
        ''' it is a String.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)> _
        Public Property articleStateName() As String
            Get
                Return Me.articleStateNameField
            End Get
            Set
                Me.articleStateNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 7 here. In the direct-search record the same element is at Order 8, because
        ''' brandName and brandNo come before it there. Order numbers cannot be copied between the
        ''' two classes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)> _
        Public Property flagAccessories() As Boolean
            Get
                Return Me.flagAccessoriesField
            End Get
            Set
                Me.flagAccessoriesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagAccessoriesSpecified() As Boolean
            Get
                Return Me.flagAccessoriesFieldSpecified
            End Get
            Set
                Me.flagAccessoriesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 8. As with all Boolean values here, the Specified flag below is needed to write an
        ''' explicit false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)> _
        Public Property flagCertificationCompulsory() As Boolean
            Get
                Return Me.flagCertificationCompulsoryField
            End Get
            Set
                Me.flagCertificationCompulsoryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagCertificationCompulsorySpecified() As Boolean
            Get
                Return Me.flagCertificationCompulsoryFieldSpecified
            End Get
            Set
                Me.flagCertificationCompulsoryFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)> _
        Public Property flagRemanufacturedPart() As Boolean
            Get
                Return Me.flagRemanufacturedPartField
            End Get
            Set
                Me.flagRemanufacturedPartField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagRemanufacturedPartSpecified() As Boolean
            Get
                Return Me.flagRemanufacturedPartFieldSpecified
            End Get
            Set
                Me.flagRemanufacturedPartFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 10, the last flag value. The has values start at Order 11.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)> _
        Public Property flagSuitedforSelfService() As Boolean
            Get
                Return Me.flagSuitedforSelfServiceField
            End Get
            Set
                Me.flagSuitedforSelfServiceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagSuitedforSelfServiceSpecified() As Boolean
            Get
                Return Me.flagSuitedforSelfServiceFieldSpecified
            End Get
            Set
                Me.flagSuitedforSelfServiceFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 11, the first of the has values in this record.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)> _
        Public Property hasAppendage() As Boolean
            Get
                Return Me.hasAppendageField
            End Get
            Set
                Me.hasAppendageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasAppendageSpecified() As Boolean
            Get
                Return Me.hasAppendageFieldSpecified
            End Get
            Set
                Me.hasAppendageFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)> _
        Public Property hasAxleLink() As Boolean
            Get
                Return Me.hasAxleLinkField
            End Get
            Set
                Me.hasAxleLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasAxleLinkSpecified() As Boolean
            Get
                Return Me.hasAxleLinkFieldSpecified
            End Get
            Set
                Me.hasAxleLinkFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13)> _
        Public Property hasCsGraphics() As Boolean
            Get
                Return Me.hasCsGraphicsField
            End Get
            Set
                Me.hasCsGraphicsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasCsGraphicsSpecified() As Boolean
            Get
                Return Me.hasCsGraphicsFieldSpecified
            End Get
            Set
                Me.hasCsGraphicsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 14; written only when hasDocumentsSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14)> _
        Public Property hasDocuments() As Boolean
            Get
                Return Me.hasDocumentsField
            End Get
            Set
                Me.hasDocumentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasDocumentsSpecified() As Boolean
            Get
                Return Me.hasDocumentsFieldSpecified
            End Get
            Set
                Me.hasDocumentsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15)> _
        Public Property hasLessDiscount() As Boolean
            Get
                Return Me.hasLessDiscountField
            End Get
            Set
                Me.hasLessDiscountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasLessDiscountSpecified() As Boolean
            Get
                Return Me.hasLessDiscountFieldSpecified
            End Get
            Set
                Me.hasLessDiscountFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=16)> _
        Public Property hasMarkLink() As Boolean
            Get
                Return Me.hasMarkLinkField
            End Get
            Set
                Me.hasMarkLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasMarkLinkSpecified() As Boolean
            Get
                Return Me.hasMarkLinkFieldSpecified
            End Get
            Set
                Me.hasMarkLinkFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=17)> _
        Public Property hasMotorLink() As Boolean
            Get
                Return Me.hasMotorLinkField
            End Get
            Set
                Me.hasMotorLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasMotorLinkSpecified() As Boolean
            Get
                Return Me.hasMotorLinkFieldSpecified
            End Get
            Set
                Me.hasMotorLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 18. On read, an absent hasOEN element leaves this False with hasOENSpecified
        ''' False. A present element with value false gives False with the flag True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=18)> _
        Public Property hasOEN() As Boolean
            Get
                Return Me.hasOENField
            End Get
            Set
                Me.hasOENField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasOENSpecified() As Boolean
            Get
                Return Me.hasOENFieldSpecified
            End Get
            Set
                Me.hasOENFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=19)> _
        Public Property hasPartList() As Boolean
            Get
                Return Me.hasPartListField
            End Get
            Set
                Me.hasPartListField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasPartListSpecified() As Boolean
            Get
                Return Me.hasPartListFieldSpecified
            End Get
            Set
                Me.hasPartListFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 20. The Boolean only reports the element's value; no other data is held in this
        ''' class for it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=20)> _
        Public Property hasPrices() As Boolean
            Get
                Return Me.hasPricesField
            End Get
            Set
                Me.hasPricesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasPricesSpecified() As Boolean
            Get
                Return Me.hasPricesFieldSpecified
            End Get
            Set
                Me.hasPricesFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=21)> _
        Public Property hasSecurityInfo() As Boolean
            Get
                Return Me.hasSecurityInfoField
            End Get
            Set
                Me.hasSecurityInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasSecurityInfoSpecified() As Boolean
            Get
                Return Me.hasSecurityInfoFieldSpecified
            End Get
            Set
                Me.hasSecurityInfoFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=22)> _
        Public Property hasUsage() As Boolean
            Get
                Return Me.hasUsageField
            End Get
            Set
                Me.hasUsageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasUsageSpecified() As Boolean
            Get
                Return Me.hasUsageFieldSpecified
            End Get
            Set
                Me.hasUsageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 23, the last Boolean element before the two Integer packing values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=23)> _
        Public Property hasVehicleLink() As Boolean
            Get
                Return Me.hasVehicleLinkField
            End Get
            Set
                Me.hasVehicleLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasVehicleLinkSpecified() As Boolean
            Get
                Return Me.hasVehicleLinkFieldSpecified
            End Get
            Set
                Me.hasVehicleLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 24. Values outside the Int32 range in the XML cause XmlSerializer to fail on read
        ''' rather than truncate.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=24)> _
        Public Property packingUnit() As Integer
            Get
                Return Me.packingUnitField
            End Get
            Set
                Me.packingUnitField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property packingUnitSpecified() As Boolean
            Get
                Return Me.packingUnitFieldSpecified
            End Get
            Set
                Me.packingUnitFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 25, the final element; anything appended to this class would need Order 26 or
        ''' higher.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=25)> _
        Public Property quantityPerPackingUnit() As Integer
            Get
                Return Me.quantityPerPackingUnitField
            End Get
            Set
                Me.quantityPerPackingUnitField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property quantityPerPackingUnitSpecified() As Boolean
            Get
                Return Me.quantityPerPackingUnitFieldSpecified
            End Get
            Set
                ' Like every Specified setter here, this only stores the flag; it does not check
                ' that the paired value has been set.
                Me.quantityPerPackingUnitFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This abstract base serves the direct-search record the same way the first base serves the
    ''' assigned-article record. XmlInclude ties it to articleDirectSearchById3Record so the
    ''' serializer can resolve that subtype. It carries no members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleDirectSearchById3Record))> _
    Public MustInherit Class articleDirectSearchById3RecordSrc
    End Class

    ''' <summary>
    ''' Holds one direct-search article row with 28 serialized elements, ordered 0 through 27. It
    ''' has no articleLinkId. It adds brandName, brandNo and genericArticleId, which is why its
    ''' Order numbers differ from the first record's after position 1. Its setters declare ByVal
    ''' value explicitly, but they behave the same as the implicit form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
    Public Class articleDirectSearchById3Record
        Inherits articleDirectSearchById3RecordSrc

        ''' <summary>
        ''' A String with no Specified flag, written at Order 0 when it is not Nothing.
        ''' </summary>
        Private articleAddNameField As String

        Private articleIdField As Long

        Private articleIdFieldSpecified As Boolean

        Private articleNameField As String

        Private articleNoField As String

        Private articleStateField As Long

        Private articleStateFieldSpecified As Boolean

        Private articleStateNameField As String

        ''' <summary>
        ''' A String element present only in this record. It is omitted when Nothing.
        ''' </summary>
        Private brandNameField As String

        ''' <summary>
        ''' A Long defaulting to 0. Whether it is written depends on brandNoFieldSpecified, not on
        ''' its value.
        ''' </summary>
        Private brandNoField As Long

        Private brandNoFieldSpecified As Boolean

        Private flagAccessoriesField As Boolean

        Private flagAccessoriesFieldSpecified As Boolean

        Private flagCertificationCompulsoryField As Boolean

        Private flagCertificationCompulsoryFieldSpecified As Boolean

        Private flagRemanufacturedPartField As Boolean

        Private flagRemanufacturedPartFieldSpecified As Boolean

        Private flagSuitedforSelfServiceField As Boolean

        Private flagSuitedforSelfServiceFieldSpecified As Boolean

        ''' <summary>
        ''' Present only in this record. It defaults to 0, and genericArticleIdFieldSpecified
        ''' records whether it was received or should be sent.
        ''' </summary>
        Private genericArticleIdField As Long

        Private genericArticleIdFieldSpecified As Boolean

        Private hasAppendageField As Boolean

        Private hasAppendageFieldSpecified As Boolean

        Private hasAxleLinkField As Boolean

        Private hasAxleLinkFieldSpecified As Boolean

        Private hasCsGraphicsField As Boolean

        Private hasCsGraphicsFieldSpecified As Boolean

        Private hasDocumentsField As Boolean

        Private hasDocumentsFieldSpecified As Boolean

        Private hasLessDiscountField As Boolean

        Private hasLessDiscountFieldSpecified As Boolean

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

        Private hasUsageField As Boolean

        Private hasUsageFieldSpecified As Boolean

        Private hasVehicleLinkField As Boolean

        Private hasVehicleLinkFieldSpecified As Boolean

        Private packingUnitField As Integer

        Private packingUnitFieldSpecified As Boolean

        Private quantityPerPackingUnitField As Integer

        Private quantityPerPackingUnitFieldSpecified As Boolean

        ''' <summary>
        ''' Order 0 in both records, so articleAddName leads in each.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property articleAddName() As String
            Get
                Return Me.articleAddNameField
            End Get
            Set(ByVal value As String)
                ' Stores the reference as given; an empty string is written as an empty element,
                ' whereas Nothing is omitted.
                Me.articleAddNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property articleId() As Long
            Get
                Return Me.articleIdField
            End Get
            Set(ByVal value As Long)
                Me.articleIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property articleIdSpecified() As Boolean
            Get
                Return Me.articleIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.articleIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 2 here but Order 3 in the assigned-article record, because this record has no
        ''' articleLinkId.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property articleName() As String
            Get
                Return Me.articleNameField
            End Get
            Set(ByVal value As String)
                Me.articleNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property articleNo() As String
            Get
                Return Me.articleNoField
            End Get
            Set(ByVal value As String)
                Me.articleNoField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4; its Specified companion follows, and articleStateName comes next at Order 5.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)> _
        Public Property articleState() As Long
            Get
                Return Me.articleStateField
            End Get
            Set(ByVal value As Long)
                Me.articleStateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property articleStateSpecified() As Boolean
            Get
                Return Me.articleStateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.articleStateFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)> _
        Public Property articleStateName() As String
            Get
                Return Me.articleStateNameField
            End Get
            Set(ByVal value As String)
                Me.articleStateNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 6 inserts the brand name between articleStateName and the flag values. It pushes
        ''' each later element one position further than in the first record.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)> _
        Public Property brandName() As String
            Get
                Return Me.brandNameField
            End Get
            Set(ByVal value As String)
                Me.brandNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 7. The numeric brand is written only if brandNoSpecified is True; a value of 0
        ''' with the flag False leaves the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)> _
        Public Property brandNo() As Long
            Get
                Return Me.brandNoField
            End Get
            Set(ByVal value As Long)
                Me.brandNoField = value
            End Set
        End Property

        ''' <summary>
        ''' Set by XmlSerializer when a brandNo element is read; it must be set by hand before
        ''' writing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property brandNoSpecified() As Boolean
            Get
                Return Me.brandNoFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.brandNoFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 8 here against Order 7 in the other record. The brand elements occupy two slots,
        ''' and the missing link id frees one, for a net shift of one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)> _
        Public Property flagAccessories() As Boolean
            Get
                Return Me.flagAccessoriesField
            End Get
            Set(ByVal value As Boolean)
                Me.flagAccessoriesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagAccessoriesSpecified() As Boolean
            Get
                Return Me.flagAccessoriesFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.flagAccessoriesFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)> _
        Public Property flagCertificationCompulsory() As Boolean
            Get
                Return Me.flagCertificationCompulsoryField
            End Get
            Set(ByVal value As Boolean)
                Me.flagCertificationCompulsoryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagCertificationCompulsorySpecified() As Boolean
            Get
                Return Me.flagCertificationCompulsoryFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.flagCertificationCompulsoryFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)> _
        Public Property flagRemanufacturedPart() As Boolean
            Get
                Return Me.flagRemanufacturedPartField
            End Get
            Set(ByVal value As Boolean)
                Me.flagRemanufacturedPartField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagRemanufacturedPartSpecified() As Boolean
            Get
                Return Me.flagRemanufacturedPartFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.flagRemanufacturedPartFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)> _
        Public Property flagSuitedforSelfService() As Boolean
            Get
                Return Me.flagSuitedforSelfServiceField
            End Get
            Set(ByVal value As Boolean)
                Me.flagSuitedforSelfServiceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property flagSuitedforSelfServiceSpecified() As Boolean
            Get
                Return Me.flagSuitedforSelfServiceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.flagSuitedforSelfServiceFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 12 places genericArticleId after the flag values and before the has values. This
        ''' pushes hasAppendage to 13, two positions later than in the first record.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)> _
        Public Property genericArticleId() As Long
            Get
                Return Me.genericArticleIdField
            End Get
            Set(ByVal value As Long)
                Me.genericArticleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Paired by name with genericArticleId under the XmlSerializer Specified convention;
        ''' renaming breaks the pairing without error.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property genericArticleIdSpecified() As Boolean
            Get
                Return Me.genericArticleIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.genericArticleIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 13 here, against Order 11 in the assigned-article record.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13)> _
        Public Property hasAppendage() As Boolean
            Get
                Return Me.hasAppendageField
            End Get
            Set(ByVal value As Boolean)
                Me.hasAppendageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasAppendageSpecified() As Boolean
            Get
                Return Me.hasAppendageFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasAppendageFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14)> _
        Public Property hasAxleLink() As Boolean
            Get
                Return Me.hasAxleLinkField
            End Get
            Set(ByVal value As Boolean)
                Me.hasAxleLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasAxleLinkSpecified() As Boolean
            Get
                Return Me.hasAxleLinkFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasAxleLinkFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15)> _
        Public Property hasCsGraphics() As Boolean
            Get
                Return Me.hasCsGraphicsField
            End Get
            Set(ByVal value As Boolean)
                Me.hasCsGraphicsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasCsGraphicsSpecified() As Boolean
            Get
                Return Me.hasCsGraphicsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasCsGraphicsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=16)> _
        Public Property hasDocuments() As Boolean
            Get
                Return Me.hasDocumentsField
            End Get
            Set(ByVal value As Boolean)
                Me.hasDocumentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasDocumentsSpecified() As Boolean
            Get
                Return Me.hasDocumentsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasDocumentsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=17)> _
        Public Property hasLessDiscount() As Boolean
            Get
                Return Me.hasLessDiscountField
            End Get
            Set(ByVal value As Boolean)
                Me.hasLessDiscountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasLessDiscountSpecified() As Boolean
            Get
                Return Me.hasLessDiscountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasLessDiscountFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=18)> _
        Public Property hasMarkLink() As Boolean
            Get
                Return Me.hasMarkLinkField
            End Get
            Set(ByVal value As Boolean)
                Me.hasMarkLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasMarkLinkSpecified() As Boolean
            Get
                Return Me.hasMarkLinkFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasMarkLinkFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=19)> _
        Public Property hasMotorLink() As Boolean
            Get
                Return Me.hasMotorLinkField
            End Get
            Set(ByVal value As Boolean)
                Me.hasMotorLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasMotorLinkSpecified() As Boolean
            Get
                Return Me.hasMotorLinkFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasMotorLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 20 here; the same element is Order 18 in the other record.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=20)> _
        Public Property hasOEN() As Boolean
            Get
                Return Me.hasOENField
            End Get
            Set(ByVal value As Boolean)
                Me.hasOENField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasOENSpecified() As Boolean
            Get
                Return Me.hasOENFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasOENFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=21)> _
        Public Property hasPartList() As Boolean
            Get
                Return Me.hasPartListField
            End Get
            Set(ByVal value As Boolean)
                Me.hasPartListField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasPartListSpecified() As Boolean
            Get
                Return Me.hasPartListFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasPartListFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=22)> _
        Public Property hasPrices() As Boolean
            Get
                Return Me.hasPricesField
            End Get
            Set(ByVal value As Boolean)
                Me.hasPricesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasPricesSpecified() As Boolean
            Get
                Return Me.hasPricesFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasPricesFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=23)> _
        Public Property hasSecurityInfo() As Boolean
            Get
                Return Me.hasSecurityInfoField
            End Get
            Set(ByVal value As Boolean)
                Me.hasSecurityInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasSecurityInfoSpecified() As Boolean
            Get
                Return Me.hasSecurityInfoFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasSecurityInfoFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=24)> _
        Public Property hasUsage() As Boolean
            Get
                Return Me.hasUsageField
            End Get
            Set(ByVal value As Boolean)
                Me.hasUsageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasUsageSpecified() As Boolean
            Get
                Return Me.hasUsageFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasUsageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 25, the last Boolean value before the packing counts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=25)> _
        Public Property hasVehicleLink() As Boolean
            Get
                Return Me.hasVehicleLinkField
            End Get
            Set(ByVal value As Boolean)
                Me.hasVehicleLinkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property hasVehicleLinkSpecified() As Boolean
            Get
                Return Me.hasVehicleLinkFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasVehicleLinkFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 26. An Integer defaulting to 0, written only when packingUnitSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=26)> _
        Public Property packingUnit() As Integer
            Get
                Return Me.packingUnitField
            End Get
            Set(ByVal value As Integer)
                Me.packingUnitField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property packingUnitSpecified() As Boolean
            Get
                Return Me.packingUnitFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.packingUnitFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 27, the final element of this record. A new member would need a unique Order above
        ''' 27.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=27)> _
        Public Property quantityPerPackingUnit() As Integer
            Get
                Return Me.quantityPerPackingUnitField
            End Get
            Set(ByVal value As Integer)
                Me.quantityPerPackingUnitField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property quantityPerPackingUnitSpecified() As Boolean
            Get
                Return Me.quantityPerPackingUnitFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Only stores the flag; the element is written exactly when this is True, whatever
                ' quantityPerPackingUnit holds.
                Me.quantityPerPackingUnitFieldSpecified = value
            End Set
        End Property
    End Class

End Namespace
