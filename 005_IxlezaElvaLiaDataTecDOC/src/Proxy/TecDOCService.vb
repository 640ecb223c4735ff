' Declares XML-serializable record classes that carry a remote SOAP catalog service's article
' lookup results, along with the abstract bases those results can be typed against. XmlSerializer
' maps each public property to a child element, and the Order values fix the sequence in which
' those elements are written and expected. articlesByIds4Record bundles one result as typed arrays
' plus two single nested records. articleIdsWithStateRecord pairs each Long or Integer field with
' a Specified flag that decides whether its element is written, or records whether it was present.
' The two empty MustInherit bases exist only to name, through XmlInclude, the concrete type the
' serializer may meet where the base type is declared.
Imports Ixleza.ElvaLia.Data.TecDOC.Proxy

Imports System.ServiceModel
Imports System.Xml
Namespace Proxy

    ''' <summary>
    ''' XmlType puts this type in the service's namespace, but every member uses Form Unqualified,
    ''' so the child elements are written and matched without a namespace. DebuggerStepThrough makes
    ''' the debugger step over these accessors, and Serializable also allows runtime serialization
    ''' of an instance.
    ''' </summary>
    <Serializable(),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     System.Xml.Serialization.XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesByIds4Record
        Inherits articlesByIds4RecordSrc

        ''' <summary>
        ''' No backing field here has an initializer, so every array starts as Nothing. When the
        ''' service's response lacks an element, XmlSerializer never calls the setter and the array
        ''' stays Nothing rather than empty, so callers must test for Nothing before iterating.
        ''' </summary>
        Private articleAttributesField() As assignedArticleAttributs2Record
        Private articleDocumentsField() As articleDocumentsRecord
        Private articleInfoField() As assignedArticleInfosRecord
        Private articlePricesField() As articlePricesRecord
        Private articleThumbnailsField() As thumbnailByArticleIdRecord
        ''' <summary>
        ''' These two fields hold single records rather than arrays. Each maps to one nested element
        ''' whose children come from that record's own members.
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
        Private usageNumbersField() As usageNumbersRecord

        ''' <summary>
        ''' XmlArray makes the property a wrapper element named after the property, and XmlArrayItem
        ''' names each repeated child "array". For example, two attribute records serialize as an
        ''' articleAttributes element holding two array elements. A Nothing value writes no wrapper
        ''' at all, while an empty array writes an empty wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleAttributes() As assignedArticleAttributs2Record()
            Get
                Return Me.articleAttributesField
            End Get
            Set(value As assignedArticleAttributs2Record())
                Me.articleAttributesField = value
            End Set
        End Property

        ''' <summary>
        ''' Once any member carries Order, XmlSerializer requires Order on every serialized member
        ''' and throws when building the serializer if one is missing. A property added here
        ''' therefore needs its own Order value that places it correctly in the sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleDocuments() As articleDocumentsRecord()
            Get
                Return Me.articleDocumentsField
            End Get
            Set(value As articleDocumentsRecord())
                Me.articleDocumentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleInfo() As assignedArticleInfosRecord()
            Get
                Return Me.articleInfoField
            End Get
            Set(value As assignedArticleInfosRecord())
                Me.articleInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articlePrices() As articlePricesRecord()
            Get
                Return Me.articlePricesField
            End Get
            Set(value As articlePricesRecord())
                Me.articlePricesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleThumbnails() As thumbnailByArticleIdRecord()
            Get
                Return Me.articleThumbnailsField
            End Get
            Set(value As thumbnailByArticleIdRecord())
                Me.articleThumbnailsField = value
            End Set
        End Property

        ''' <summary>
        ''' This uses plain XmlElement rather than XmlArray, so there is no wrapper with "array"
        ''' items; the record's members sit directly inside a single assignedArticle element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>
        Public Property assignedArticle() As assignedArticleById3Record
            Get
                Return Me.assignedArticleField
            End Get
            Set(value As assignedArticleById3Record)
                Me.assignedArticleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property directArticle() As articleDirectSearchById3Record
            Get
                Return Me.directArticleField
            End Get
            Set(value As articleDirectSearchById3Record)
                Me.directArticleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property eanNumber() As eanNumbersRecord()
            Get
                Return Me.eanNumberField
            End Get
            Set(value As eanNumbersRecord())
                Me.eanNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property immediateAttributs() As immediateAttributs2Record()
            Get
                Return Me.immediateAttributsField
            End Get
            Set(value As immediateAttributs2Record())
                Me.immediateAttributsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property immediateInfo() As immediateInfosRecord()
            Get
                Return Me.immediateInfoField
            End Get
            Set(value As immediateInfosRecord())
                Me.immediateInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mainArticle() As mainArticlesRecord()
            Get
                Return Me.mainArticleField
            End Get
            Set(value As mainArticlesRecord())
                Me.mainArticleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property normalAustauschPrice() As articlePricesNormalAustauschRecord()
            Get
                Return Me.normalAustauschPriceField
            End Get
            Set(value As articlePricesNormalAustauschRecord())
                Me.normalAustauschPriceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property oenNumbers() As articleOENumbersRecord()
            Get
                Return Me.oenNumbersField
            End Get
            Set(value As articleOENumbersRecord())
                Me.oenNumbersField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property replacedByNumber() As replacedByNumbersRecord()
            Get
                Return Me.replacedByNumberField
            End Get
            Set(value As replacedByNumbersRecord())
                Me.replacedByNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property replacedNumber() As replacedNumbersRecord()
            Get
                Return Me.replacedNumberField
            End Get
            Set(value As replacedNumbersRecord())
                Me.replacedNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' usageNumbers has the highest Order in the class, so among the members declared here it
        ''' is the last element written and the last one the reader expects.
        ''' </summary>
        <System.Xml.Serialization.XmlArray(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15),
         System.Xml.Serialization.XmlArrayItem("array", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property usageNumbers() As usageNumbersRecord()
            Get
                Return Me.usageNumbersField
            End Get
            Set(value As usageNumbersRecord())
                Me.usageNumbersField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' This empty abstract base exists only for its XmlInclude. Where a member is declared as this
    ''' type, XmlSerializer can emit and accept an articleIdsWithStateRecord in its place, marking
    ''' the element with an xsi:type attribute. Any further subtype would need its own XmlInclude
    ''' here.
    ''' </summary>
    <Serializable(),
     System.Xml.Serialization.XmlInclude(GetType(articleIdsWithStateRecord)),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     System.Xml.Serialization.XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleIdsWithStateRecordSrc

    End Class

    ''' <summary>
    ''' This is a flat record of scalar values with no nested records or arrays. Its numeric members
    ''' follow the Specified pattern used by the flags below, and its strings rely on Nothing to
    ''' mean absent.
    ''' </summary>
    <Serializable(),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     System.Xml.Serialization.XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleIdsWithStateRecord
        Inherits articleIdsWithStateRecordSrc

        ''' <summary>
        ''' Long and Integer fields cannot hold Nothing, so each one has a companion Boolean that
        ''' records whether the value is real. Without it, a default of 0 could not be told apart
        ''' from an element the service sent as 0.
        ''' </summary>
        Private articleIdField As Long
        Private articleIdFieldSpecified As Boolean
        Private articleLinkIdField As Long
        Private articleLinkIdFieldSpecified As Boolean
        ''' <summary>
        ''' The String fields have no Specified flag because a Nothing string already means absent:
        ''' XmlSerializer skips the element when the string is Nothing. articleNo therefore needs no
        ''' extra flag.
        ''' </summary>
        Private articleNoField As String
        Private articleStateIdField As Integer
        Private articleStateIdFieldSpecified As Boolean
        Private brandNameField As String
        Private brandNoField As Long
        Private brandNoFieldSpecified As Boolean
        Private genericArticleIdField As Long
        Private genericArticleIdFieldSpecified As Boolean
        Private genericArticleNameField As String
        Private sortNoField As Integer
        Private sortNoFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>
        Public Property articleId() As Long
            Get
                Return Me.articleIdField
            End Get
            Set(value As Long)
                Me.articleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer recognizes a Boolean property named after a member plus "Specified". When
        ''' writing, articleId is emitted only if this flag is True; when reading, the flag is set
        ''' to True if the element appears. XmlIgnore keeps the flag itself out of the XML. For
        ''' example, setting articleId to 42 but leaving this False sends no articleId element at
        ''' all.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public Property articleIdSpecified() As Boolean
            Get
                Return Me.articleIdFieldSpecified
            End Get
            Set(value As Boolean)
                Me.articleIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>
        Public Property articleLinkId() As Long
            Get
                Return Me.articleLinkIdField
            End Get
            Set(value As Long)
                Me.articleLinkIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()>
        Public Property articleLinkIdSpecified() As Boolean
            Get
                Return Me.articleLinkIdFieldSpecified
            End Get
            Set(value As Boolean)
                Me.articleLinkIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>
        Public Property articleNo() As String
            Get
                Return Me.articleNoField
            End Get
            Set(value As String)
                Me.articleNoField = value
            End Set
        End Property

        ''' <summary>
        ''' articleStateId is an Integer rather than a Long, but it uses the same flag pairing as
        ''' the Long identifiers.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>
        Public Property articleStateId() As Integer
            Get
                Return Me.articleStateIdField
            End Get
            Set(value As Integer)
                Me.articleStateIdField = value
            End Set
        End Property

        ''' <summary>
        ''' After a read, articleStateId 0 with this flag False means the element was missing, while
        ''' 0 with the flag True means the service actually sent 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public Property articleStateIdSpecified() As Boolean
            Get
                Return Me.articleStateIdFieldSpecified
            End Get
            Set(value As Boolean)
                Me.articleStateIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' brandName and brandNo are independent elements. The name is written whenever it is not
        ''' Nothing, while the number also needs brandNoSpecified set to True.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>
        Public Property brandName() As String
            Get
                Return Me.brandNameField
            End Get
            Set(value As String)
                Me.brandNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>
        Public Property brandNo() As Long
            Get
                Return Me.brandNoField
            End Get
            Set(value As Long)
                Me.brandNoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()>
        Public Property brandNoSpecified() As Boolean
            Get
                Return Me.brandNoFieldSpecified
            End Get
            Set(value As Boolean)
                Me.brandNoFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' genericArticleId and its flag follow the same rule. genericArticleName is a separate
        ''' String element that is written whenever it is not Nothing, whatever
        ''' genericArticleIdSpecified says.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property genericArticleId() As Long
            Get
                Return Me.genericArticleIdField
            End Get
            Set(value As Long)
                Me.genericArticleIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()>
        Public Property genericArticleIdSpecified() As Boolean
            Get
                Return Me.genericArticleIdFieldSpecified
            End Get
            Set(value As Boolean)
                Me.genericArticleIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>
        Public Property genericArticleName() As String
            Get
                Return Me.genericArticleNameField
            End Get
            Set(value As String)
                Me.genericArticleNameField = value
            End Set
        End Property

        ''' <summary>
        ''' sortNo has Order 8, the last element in this record's sequence. Like the other numeric
        ''' members, it is dropped on write unless sortNoSpecified is True, so code that builds a
        ''' request must set both.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>
        Public Property sortNo() As Integer
            Get
                Return Me.sortNoField
            End Get
            Set(value As Integer)
                Me.sortNoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()>
        Public Property sortNoSpecified() As Boolean
            Get
                Return Me.sortNoFieldSpecified
            End Get
            Set(value As Boolean)
                Me.sortNoFieldSpecified = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' This base follows the same XmlInclude-only abstract pattern. It names vehicleDetails as the
    ''' concrete type the serializer may substitute for members declared as this base, and it emits
    ''' xsi:type when it does.
    ''' </summary>
    <Serializable(),
     System.Xml.Serialization.XmlInclude(GetType(vehicleDetails)),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     System.Xml.Serialization.XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleDetailsSrc

    End Class

End Namespace
