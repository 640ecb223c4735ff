' Plain data classes that XmlSerializer maps to and from the catalog service's XML messages; they
' hold values and run no logic of their own. When an article-detail response is read, the
' serializer builds an articlesByIds7Record and fills its fourteen arrays and two nested records.
' One nested record is an assignedArticleById4Record, and the articleAttributes array holds
' assignedArticleAttributs2Record items. Each value-type member is paired with an XmlIgnore'd
' Specified flag that decides whether its element is written and records whether it was read.
' Element order on the wire is fixed by the Order values, so members cannot be reordered freely.
Namespace Proxy

	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
	Public Class assignedArticleById4Record
		Inherits assignedArticleById4RecordSrc
		
		''' <summary>
		''' String members have no Specified companion. A Nothing value leaves the element out when
		''' writing, and the field stays Nothing when the element is missing from a response.
		''' </summary>
		Private articleAddNameField As String
		
		''' <summary>
		''' A Long cannot be Nothing, so an absent element would read as 0. Whether the value really
		''' arrived is tracked by the flag below.
		''' </summary>
		Private articleIdField As Long
		
		''' <summary>
		''' Defaults to False. XmlSerializer sets it to True when the articleId element is present
		''' on read, and it writes articleId only while it is True. For example, setting articleId =
		''' 42 with this flag still False sends no articleId element at all.
		''' </summary>
		Private articleIdFieldSpecified As Boolean
		
		''' <summary>
		''' Same pattern as articleId: the Long value holds 0 until the element is read, and its
		''' companion flag tells a real 0 apart from an absent element.
		''' </summary>
		Private articleLinkIdField As Long
		
		''' <summary>
		''' Set by the serializer on read and checked by it on write, exactly like
		''' articleIdSpecified.
		''' </summary>
		Private articleLinkIdFieldSpecified As Boolean
		
		Private articleNameField As String
		
		Private articleNoField As String
		
		''' <summary>
		''' A numeric state code paired with a flag; articleStateName is a separate string element
		''' with no flag, so either can arrive without the other.
		''' </summary>
		Private articleStateField As Long
		
		Private articleStateFieldSpecified As Boolean
		
		Private articleStateNameField As String
		
		Private brandNameField As String
		
		''' <summary>
		''' A numeric brand key; brandName is carried independently as a string element.
		''' </summary>
		Private brandNoField As Long
		
		Private brandNoFieldSpecified As Boolean
		
		''' <summary>
		''' Boolean members also carry a Specified flag, because a plain Boolean alone cannot tell
		''' an element sent as false from one that was never sent. Both read as False unless the
		''' flag is checked.
		''' </summary>
		Private flagAccessoriesField As Boolean
		
		Private flagAccessoriesFieldSpecified As Boolean
		
		Private flagCertificationCompulsoryField As Boolean
		
		Private flagCertificationCompulsoryFieldSpecified As Boolean
		
		Private flagServiceExchangePartField As Boolean
		
		Private flagServiceExchangePartFieldSpecified As Boolean
		
		Private flagSuitedforSelfServiceField As Boolean
		
		Private flagSuitedforSelfServiceFieldSpecified As Boolean
		
		''' <summary>
		''' Long identifier with the same Specified pairing as the other numeric members.
		''' </summary>
		Private genericArticleIdField As Long
		
		Private genericArticleIdFieldSpecified As Boolean
		
		''' <summary>
		''' Each has* value arrives as an xs:boolean element. The serializer accepts true/false or
		''' 1/0 text for it and writes true or false.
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
		''' Declared as Integer, unlike the Long identifiers, so a response value outside the Int32
		''' range cannot be read into it.
		''' </summary>
		Private packingUnitField As Integer
		
		Private packingUnitFieldSpecified As Boolean
		
		''' <summary>
		''' Also Integer, with its own Specified flag independent of packingUnit. One of the two can
		''' be present while the other is absent.
		''' </summary>
		Private quantityPerPackingUnitField As Integer
		
		Private quantityPerPackingUnitFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
		Public Property articleAddName() As String
			Get
				' Order 0 makes this the first child element. Once any member of a class uses
				' Order, XmlSerializer requires Order on every serialized element member of that
				' class, so any new property needs one too.
				Return Me.articleAddNameField
			End Get
			Set
				Me.articleAddNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
		Public Property articleId() As Long
			Get
				' Order 1: written only when articleIdSpecified is True, and filled from the
				' articleId element when it appears on read.
				Return Me.articleIdField
			End Get
			Set
				Me.articleIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property articleIdSpecified() As Boolean
			Get
				' XmlIgnore keeps this flag from becoming an element itself. The serializer pairs
				' it with articleId purely by the name articleId plus Specified, so renaming
				' either side breaks the pairing silently.
				Return Me.articleIdFieldSpecified
			End Get
			Set
				Me.articleIdFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
		Public Property articleLinkId() As Long
			Get
				' Order 2 element; writing it depends on articleLinkIdSpecified.
				Return Me.articleLinkIdField
			End Get
			Set
				Me.articleLinkIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property articleLinkIdSpecified() As Boolean
			Get
				' Companion flag for articleLinkId, matched by name like the other Specified
				' members.
				Return Me.articleLinkIdFieldSpecified
			End Get
			Set
				Me.articleLinkIdFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
		Public Property articleName() As String
			Get
				' Order 3 and unqualified, so the element name carries no namespace prefix and is
				' matched by its local name within the parent element.
				Return Me.articleNameField
			End Get
			Set
				Me.articleNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
		Public Property articleNo() As String
			Get
				' Order 4; a plain string element, so its text passes through unchanged in both
				' directions.
				Return Me.articleNoField
			End Get
			Set
				Me.articleNoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
		Public Property articleState() As Long
			Get
				' Order 5; the numeric state code, sent only when articleStateSpecified is True.
				Return Me.articleStateField
			End Get
			Set
				Me.articleStateField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property articleStateSpecified() As Boolean
			Get
				' Companion flag for articleState.
				Return Me.articleStateFieldSpecified
			End Get
			Set
				Me.articleStateFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
		Public Property articleStateName() As String
			Get
				' Order 6; read and written without regard to whether articleState is present.
				Return Me.articleStateNameField
			End Get
			Set
				Me.articleStateNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
		Public Property brandName() As String
			Get
				' Order 7; no flag, so only Nothing suppresses this element.
				Return Me.brandNameField
			End Get
			Set
				Me.brandNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
		Public Property brandNo() As Long
			Get
				' Order 8; brandNo is emitted only while brandNoSpecified is True.
				Return Me.brandNoField
			End Get
			Set
				Me.brandNoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property brandNoSpecified() As Boolean
			Get
				' Companion flag for brandNo, paired by name.
				Return Me.brandNoFieldSpecified
			End Get
			Set
				Me.brandNoFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
		Public Property flagAccessories() As Boolean
			Get
				' Order 9 starts the run of Boolean elements, which runs in schema order through
				' Order 26.
				Return Me.flagAccessoriesField
			End Get
			Set
				Me.flagAccessoriesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property flagAccessoriesSpecified() As Boolean
			Get
				' Must be True for flagAccessories to be written. The serializer sets it when the
				' element is read.
				Return Me.flagAccessoriesFieldSpecified
			End Get
			Set
				Me.flagAccessoriesFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
		Public Property flagCertificationCompulsory() As Boolean
			Get
				' Order 10 element; read it together with flagCertificationCompulsorySpecified.
				Return Me.flagCertificationCompulsoryField
			End Get
			Set
				Me.flagCertificationCompulsoryField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property flagCertificationCompulsorySpecified() As Boolean
			Get
				Return Me.flagCertificationCompulsoryFieldSpecified
			End Get
			Set
				Me.flagCertificationCompulsoryFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)>  _
		Public Property flagServiceExchangePart() As Boolean
			Get
				' Order 11; a False value here is only meaningful when its Specified flag is True.
				Return Me.flagServiceExchangePartField
			End Get
			Set
				Me.flagServiceExchangePartField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property flagServiceExchangePartSpecified() As Boolean
			Get
				Return Me.flagServiceExchangePartFieldSpecified
			End Get
			Set
				Me.flagServiceExchangePartFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)>  _
		Public Property flagSuitedforSelfService() As Boolean
			Get
				' Order 12; the element name is taken from the property name, including its mixed
				' casing.
				Return Me.flagSuitedforSelfServiceField
			End Get
			Set
				Me.flagSuitedforSelfServiceField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property flagSuitedforSelfServiceSpecified() As Boolean
			Get
				Return Me.flagSuitedforSelfServiceFieldSpecified
			End Get
			Set
				Me.flagSuitedforSelfServiceFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13)>  _
		Public Property genericArticleId() As Long
			Get
				' Order 13; a Long identifier placed between the flag and has* groups because the
				' Order values require it.
				Return Me.genericArticleIdField
			End Get
			Set
				Me.genericArticleIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property genericArticleIdSpecified() As Boolean
			Get
				' Companion flag for genericArticleId.
				Return Me.genericArticleIdFieldSpecified
			End Get
			Set
				Me.genericArticleIdFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14)>  _
		Public Property hasAppendage() As Boolean
			Get
				' Order 14 begins the has* block, which runs through Order 26.
				Return Me.hasAppendageField
			End Get
			Set
				Me.hasAppendageField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasAppendageSpecified() As Boolean
			Get
				Return Me.hasAppendageFieldSpecified
			End Get
			Set
				Me.hasAppendageFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15)>  _
		Public Property hasAxleLink() As Boolean
			Get
				' Order 15; the element is written only while hasAxleLinkSpecified is True.
				Return Me.hasAxleLinkField
			End Get
			Set
				Me.hasAxleLinkField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasAxleLinkSpecified() As Boolean
			Get
				Return Me.hasAxleLinkFieldSpecified
			End Get
			Set
				Me.hasAxleLinkFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=16)>  _
		Public Property hasCsGraphics() As Boolean
			Get
				Return Me.hasCsGraphicsField
			End Get
			Set
				Me.hasCsGraphicsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasCsGraphicsSpecified() As Boolean
			Get
				Return Me.hasCsGraphicsFieldSpecified
			End Get
			Set
				Me.hasCsGraphicsFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=17)>  _
		Public Property hasDocuments() As Boolean
			Get
				' Order 17. Like every has* member, it holds a single Boolean and contains none of
				' the data it refers to.
				Return Me.hasDocumentsField
			End Get
			Set
				Me.hasDocumentsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasDocumentsSpecified() As Boolean
			Get
				Return Me.hasDocumentsFieldSpecified
			End Get
			Set
				Me.hasDocumentsFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=18)>  _
		Public Property hasLessDiscount() As Boolean
			Get
				Return Me.hasLessDiscountField
			End Get
			Set
				Me.hasLessDiscountField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasLessDiscountSpecified() As Boolean
			Get
				Return Me.hasLessDiscountFieldSpecified
			End Get
			Set
				Me.hasLessDiscountFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=19)>  _
		Public Property hasMarkLink() As Boolean
			Get
				' Order 19 element with the usual Specified pairing.
				Return Me.hasMarkLinkField
			End Get
			Set
				Me.hasMarkLinkField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasMarkLinkSpecified() As Boolean
			Get
				Return Me.hasMarkLinkFieldSpecified
			End Get
			Set
				Me.hasMarkLinkFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=20)>  _
		Public Property hasMotorLink() As Boolean
			Get
				Return Me.hasMotorLinkField
			End Get
			Set
				Me.hasMotorLinkField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasMotorLinkSpecified() As Boolean
			Get
				Return Me.hasMotorLinkFieldSpecified
			End Get
			Set
				Me.hasMotorLinkFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=21)>  _
		Public Property hasOEN() As Boolean
			Get
				' Order 21; the element name in XML is exactly hasOEN, case included.
				Return Me.hasOENField
			End Get
			Set
				Me.hasOENField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasOENSpecified() As Boolean
			Get
				Return Me.hasOENFieldSpecified
			End Get
			Set
				Me.hasOENFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=22)>  _
		Public Property hasPartList() As Boolean
			Get
				Return Me.hasPartListField
			End Get
			Set
				Me.hasPartListField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasPartListSpecified() As Boolean
			Get
				Return Me.hasPartListFieldSpecified
			End Get
			Set
				Me.hasPartListFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=23)>  _
		Public Property hasPrices() As Boolean
			Get
				' Order 23; unread or absent, it returns False, so check hasPricesSpecified.
				Return Me.hasPricesField
			End Get
			Set
				Me.hasPricesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasPricesSpecified() As Boolean
			Get
				Return Me.hasPricesFieldSpecified
			End Get
			Set
				Me.hasPricesFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=24)>  _
		Public Property hasSecurityInfo() As Boolean
			Get
				Return Me.hasSecurityInfoField
			End Get
			Set
				Me.hasSecurityInfoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasSecurityInfoSpecified() As Boolean
			Get
				Return Me.hasSecurityInfoFieldSpecified
			End Get
			Set
				Me.hasSecurityInfoFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=25)>  _
		Public Property hasUsage() As Boolean
			Get
				' Order 25 element.
				Return Me.hasUsageField
			End Get
			Set
				Me.hasUsageField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasUsageSpecified() As Boolean
			Get
				Return Me.hasUsageFieldSpecified
			End Get
			Set
				Me.hasUsageFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=26)>  _
		Public Property hasVehicleLink() As Boolean
			Get
				' Order 26, the last Boolean element in the sequence.
				Return Me.hasVehicleLinkField
			End Get
			Set
				Me.hasVehicleLinkField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property hasVehicleLinkSpecified() As Boolean
			Get
				Return Me.hasVehicleLinkFieldSpecified
			End Get
			Set
				Me.hasVehicleLinkFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=27)>  _
		Public Property packingUnit() As Integer
			Get
				' Order 27; an Integer element sent only when packingUnitSpecified is True.
				Return Me.packingUnitField
			End Get
			Set
				Me.packingUnitField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property packingUnitSpecified() As Boolean
			Get
				Return Me.packingUnitFieldSpecified
			End Get
			Set
				Me.packingUnitFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=28)>  _
		Public Property quantityPerPackingUnit() As Integer
			Get
				' Order 28, the final element of this record; a new element would need Order 29 or
				' higher to come after it.
				Return Me.quantityPerPackingUnitField
			End Get
			Set
				Me.quantityPerPackingUnitField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property quantityPerPackingUnitSpecified() As Boolean
			Get
				Return Me.quantityPerPackingUnitFieldSpecified
			End Get
			Set
				' Companion flag for quantityPerPackingUnit and the last member of the class.
				Me.quantityPerPackingUnitFieldSpecified = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net"),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds7Record))>  _
	Public MustInherit Class articlesByIds7RecordSrc
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
	Public Class articlesByIds7Record
		Inherits articlesByIds7RecordSrc
		
		''' <summary>
		''' Array members have no Specified flag. A Nothing array omits its wrapper element, while a
		''' zero-length array writes an empty wrapper. On read, a missing wrapper leaves the field
		''' Nothing, so callers must check for Nothing before iterating.
		''' </summary>
		Private articleAttributesField() As assignedArticleAttributs2Record
		
		''' <summary>
		''' Holds articleDocuments2Record items; the same Nothing versus empty rules apply as for
		''' the other arrays.
		''' </summary>
		Private articleDocumentsField() As articleDocuments2Record
		
		Private articleInfoField() As assignedArticleInfosRecord
		
		Private articlePricesField() As articlePricesRecord
		
		Private articleThumbnailsField() As thumbnailByArticleIdRecord
		
		''' <summary>
		''' One nested record rather than an array. It is read as the full element sequence of
		''' assignedArticleById4Record, or left Nothing when the element is absent.
		''' </summary>
		Private assignedArticleField As assignedArticleById4Record
		
		''' <summary>
		''' The second single nested record; it is Nothing when the response omits it.
		''' </summary>
		Private directArticleField As articleDirectSearchById4Record
		
		Private eanNumberField() As eanNumbersRecord
		
		Private immediateAttributsField() As immediateAttributs2Record
		
		Private immediateInfoField() As immediateInfosRecord
		
		Private mainArticleField() As mainArticlesRecord
		
		''' <summary>
		''' Like its neighbours, this array is replaced as a whole by the setter, not appended to.
		''' </summary>
		Private normalAustauschPriceField() As articlePricesNormalAustauschRecord
		
		Private oenNumbersField() As articleOENumbersRecord
		
		Private replacedByNumberField() As replacedByNumbersRecord
		
		Private replacedNumberField() As replacedNumbersRecord
		
		''' <summary>
		''' The last of the sixteen members; its element and item names come from the attributes on
		''' its property.
		''' </summary>
		Private usageNumbers2Field() As usageNumbers2Record
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property articleAttributes() As assignedArticleAttributs2Record()
			Get
				' XmlArray makes articleAttributes the wrapper element, and XmlArrayItem names
				' each item "array". For example, two records serialize as an articleAttributes
				' element containing two array elements, each holding one
				' assignedArticleAttributs2Record sequence.
				Return Me.articleAttributesField
			End Get
			Set
				Me.articleAttributesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property articleDocuments() As articleDocuments2Record()
			Get
				' Order 1; same wrapper-plus-"array"-items layout as articleAttributes.
				Return Me.articleDocumentsField
			End Get
			Set
				Me.articleDocumentsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property articleInfo() As assignedArticleInfosRecord()
			Get
				' Order 2; the item element name is again "array", not the record type name.
				Return Me.articleInfoField
			End Get
			Set
				Me.articleInfoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property articlePrices() As articlePricesRecord()
			Get
				' Order 3; an empty wrapper on read yields a zero-length array, not Nothing.
				Return Me.articlePricesField
			End Get
			Set
				Me.articlePricesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property articleThumbnails() As thumbnailByArticleIdRecord()
			Get
				' Order 4, the last array before the two single nested records.
				Return Me.articleThumbnailsField
			End Get
			Set
				Me.articleThumbnailsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
		Public Property assignedArticle() As assignedArticleById4Record
			Get
				' Order 5 with XmlElement rather than XmlArray, so the record's fields appear
				' directly inside one assignedArticle element with no "array" item layer.
				Return Me.assignedArticleField
			End Get
			Set
				Me.assignedArticleField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
		Public Property directArticle() As articleDirectSearchById4Record
			Get
				' Order 6; also a single nested element, read as Nothing when absent.
				Return Me.directArticleField
			End Get
			Set
				Me.directArticleField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property eanNumber() As eanNumbersRecord()
			Get
				' Order 7 resumes the array members, each using the "array" item name.
				Return Me.eanNumberField
			End Get
			Set
				Me.eanNumberField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property immediateAttributs() As immediateAttributs2Record()
			Get
				' Order 8; wrapper element immediateAttributs with "array" items.
				Return Me.immediateAttributsField
			End Get
			Set
				Me.immediateAttributsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property immediateInfo() As immediateInfosRecord()
			Get
				' Order 9 array.
				Return Me.immediateInfoField
			End Get
			Set
				Me.immediateInfoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property mainArticle() As mainArticlesRecord()
			Get
				' Order 10 array of mainArticlesRecord items.
				Return Me.mainArticleField
			End Get
			Set
				Me.mainArticleField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property normalAustauschPrice() As articlePricesNormalAustauschRecord()
			Get
				' Order 11; the element name normalAustauschPrice must match the XML exactly.
				Return Me.normalAustauschPriceField
			End Get
			Set
				Me.normalAustauschPriceField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property oenNumbers() As articleOENumbersRecord()
			Get
				' Order 12 array.
				Return Me.oenNumbersField
			End Get
			Set
				Me.oenNumbersField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property replacedByNumber() As replacedByNumbersRecord()
			Get
				' Order 13; replacedByNumber and replacedNumber are separate elements with
				' distinct item types.
				Return Me.replacedByNumberField
			End Get
			Set
				Me.replacedByNumberField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property replacedNumber() As replacedNumbersRecord()
			Get
				' Order 14 array.
				Return Me.replacedNumberField
			End Get
			Set
				Me.replacedNumberField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property usageNumbers2() As usageNumbers2Record()
			Get
				' Order 15, the final element of the sequence; a member added after it would take
				' Order 16.
				Return Me.usageNumbers2Field
			End Get
			Set
				Me.usageNumbers2Field = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
	Public Class assignedArticleAttributs2Record
		Inherits assignedArticleAttributs2RecordSrc
		
		''' <summary>
		''' Each numeric attribute field below is paired with its own Specified flag, following the
		''' same rules as in the article record.
		''' </summary>
		Private attrBlockNoField As Long
		
		''' <summary>
		''' Written only when True and set to True by the serializer when attrBlockNo is read.
		''' </summary>
		Private attrBlockNoFieldSpecified As Boolean
		
		Private attrIdField As Long
		
		Private attrIdFieldSpecified As Boolean
		
		''' <summary>
		''' The three attrIs* Booleans each carry a Specified flag, so an absent element can be told
		''' apart from a false one.
		''' </summary>
		Private attrIsConditionalField As Boolean
		
		Private attrIsConditionalFieldSpecified As Boolean
		
		Private attrIsIntervalField As Boolean
		
		Private attrIsIntervalFieldSpecified As Boolean
		
		Private attrIsLinkedField As Boolean
		
		Private attrIsLinkedFieldSpecified As Boolean
		
		''' <summary>
		''' attrName and attrShortName are plain strings with no flag; Nothing omits them.
		''' </summary>
		Private attrNameField As String
		
		Private attrShortNameField As String
		
		''' <summary>
		''' Long with a Specified flag; 0 is indistinguishable from absent unless
		''' attrSuccessorIdSpecified is checked.
		''' </summary>
		Private attrSuccessorIdField As Long
		
		Private attrSuccessorIdFieldSpecified As Boolean
		
		''' <summary>
		''' attrType, attrUnit and attrValue are strings, so their text is carried without any
		''' numeric or Boolean conversion.
		''' </summary>
		Private attrTypeField As String
		
		Private attrUnitField As String
		
		Private attrValueField As String
		
		''' <summary>
		''' The numeric value key, paired with the flag below; it is independent of the string
		''' attrValue.
		''' </summary>
		Private attrValueIdField As Long
		
		Private attrValueIdFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
		Public Property attrBlockNo() As Long
			Get
				' Order 0, the first element of an attribute record; as in the other classes,
				' every element member needs an Order value.
				Return Me.attrBlockNoField
			End Get
			Set
				Me.attrBlockNoField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrBlockNoSpecified() As Boolean
			Get
				' Companion flag for attrBlockNo, matched by name.
				Return Me.attrBlockNoFieldSpecified
			End Get
			Set
				Me.attrBlockNoFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
		Public Property attrId() As Long
			Get
				' Order 1; sent only when attrIdSpecified is True.
				Return Me.attrIdField
			End Get
			Set
				Me.attrIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrIdSpecified() As Boolean
			Get
				Return Me.attrIdFieldSpecified
			End Get
			Set
				Me.attrIdFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
		Public Property attrIsConditional() As Boolean
			Get
				' Order 2; False is only meaningful when attrIsConditionalSpecified is True.
				Return Me.attrIsConditionalField
			End Get
			Set
				Me.attrIsConditionalField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrIsConditionalSpecified() As Boolean
			Get
				Return Me.attrIsConditionalFieldSpecified
			End Get
			Set
				Me.attrIsConditionalFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
		Public Property attrIsInterval() As Boolean
			Get
				' Order 3 Boolean element.
				Return Me.attrIsIntervalField
			End Get
			Set
				Me.attrIsIntervalField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrIsIntervalSpecified() As Boolean
			Get
				Return Me.attrIsIntervalFieldSpecified
			End Get
			Set
				Me.attrIsIntervalFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
		Public Property attrIsLinked() As Boolean
			Get
				' Order 4 Boolean element with its Specified pairing.
				Return Me.attrIsLinkedField
			End Get
			Set
				Me.attrIsLinkedField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrIsLinkedSpecified() As Boolean
			Get
				Return Me.attrIsLinkedFieldSpecified
			End Get
			Set
				Me.attrIsLinkedFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
		Public Property attrName() As String
			Get
				' Order 5; the first string element in this record.
				Return Me.attrNameField
			End Get
			Set
				Me.attrNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
		Public Property attrShortName() As String
			Get
				' Order 6 string element.
				Return Me.attrShortNameField
			End Get
			Set
				Me.attrShortNameField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
		Public Property attrSuccessorId() As Long
			Get
				' Order 7; the Long is emitted only when attrSuccessorIdSpecified is True.
				Return Me.attrSuccessorIdField
			End Get
			Set
				Me.attrSuccessorIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrSuccessorIdSpecified() As Boolean
			Get
				Return Me.attrSuccessorIdFieldSpecified
			End Get
			Set
				Me.attrSuccessorIdFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
		Public Property attrType() As String
			Get
				' Order 8; the type arrives as free text and nothing here checks it.
				Return Me.attrTypeField
			End Get
			Set
				Me.attrTypeField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
		Public Property attrUnit() As String
			Get
				Return Me.attrUnitField
			End Get
			Set
				Me.attrUnitField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
		Public Property attrValue() As String
			Get
				' Order 10; the value stays a string even when it looks numeric, so any parsing is
				' left to the caller.
				Return Me.attrValueField
			End Get
			Set
				Me.attrValueField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)>  _
		Public Property attrValueId() As Long
			Get
				' Order 11, the last element of the record, written only when attrValueIdSpecified
				' is True.
				Return Me.attrValueIdField
			End Get
			Set
				Me.attrValueIdField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property attrValueIdSpecified() As Boolean
			Get
				Return Me.attrValueIdFieldSpecified
			End Get
			Set
				' Companion flag for attrValueId and the final member of the attribute record.
				Me.attrValueIdFieldSpecified = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net"),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(assignedArticleAttributs2Record))>  _
	Public MustInherit Class assignedArticleAttributs2RecordSrc
	End Class

End Namespace
