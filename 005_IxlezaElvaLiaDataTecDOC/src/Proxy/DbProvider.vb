Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Proxy
    ''' <summary>
    ''' Article search request. Only the type sits in the service namespace, and its members are
    ''' unqualified. A new member declared without Form Unqualified would be written in the type's
    ''' namespace instead. Members inherited from articlesRequestSrc are written before the ones
    ''' declared here.
    ''' </summary>
    <System.Serializable(),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesRequest
        Inherits articlesRequestSrc

        ''' <summary>
        ''' Each backing field below is read and written only through its matching property. That
        ''' property stores and returns the value unchanged, with no validation or conversion.
        ''' Value-type fields start at 0 or False, and array, string and object fields start as
        ''' Nothing until a caller or XmlSerializer assigns them.
        ''' </summary>
        Private articleCountryField As String
        ''' <summary>
        ''' When a received message has no provider element, this field keeps its default 0. After
        ''' reading, a missing provider element and an explicit 0 therefore look the same.
        ''' </summary>
        Private providerField As Integer
        ''' <summary>
        ''' Starts as Nothing, so a request built without setting searchQuery carries no searchQuery
        ''' element at all.
        ''' </summary>
        Private searchQueryField As String
        ''' <summary>
        ''' Holds its value even while searchTypeFieldSpecified is False. In that state the number
        ''' is kept in memory but not written, so a value assigned here can silently fail to reach
        ''' the service.
        ''' </summary>
        Private searchTypeField As Integer
        ''' <summary>
        ''' The private backing fields are never serialized themselves. Only the public properties
        ''' are, and this flag reaches XmlSerializer through searchTypeSpecified.
        ''' </summary>
        Private searchTypeFieldSpecified As Boolean
        ''' <summary>
        ''' Stored and sent exactly as assigned. This class does not restrict it to any fixed set of
        ''' words or check it against searchType.
        ''' </summary>
        Private searchMatchTypeField As String
        ''' <summary>
        ''' The property keeps the caller's array reference and does not copy it. Changing an
        ''' element of that array after assigning it changes what is later serialized. The same
        ''' holds for the other array fields that follow.
        ''' </summary>
        Private legacyArticleIdsField() As Long
        Private dataSupplierIdsField() As Integer
        Private genericArticleIdsField() As Integer
        Private assemblyGroupNodeIdsField() As Long
        ''' <summary>
        ''' Each CriteriaFilter item is written as a nested criteriaFilters element. Its content
        ''' comes from the CriteriaFilter type's own serialization settings, which this class does
        ''' not influence.
        ''' </summary>
        Private criteriaFiltersField() As CriteriaFilter
        ''' <summary>
        ''' Paired with the flag in the next field. 0 is only the default, and once the flag is True
        ''' it is sent like any other value.
        ''' </summary>
        Private linkageTargetIdField As Long
        Private linkageTargetIdFieldSpecified As Boolean
        ''' <summary>
        ''' Unlike linkageTargetIdField, this string and linkageTargetCountryField have no flag.
        ''' Leaving them Nothing is the only way to keep them off the wire.
        ''' </summary>
        Private linkageTargetTypeField As String
        Private linkageTargetCountryField As String
        ''' <summary>
        ''' The four date-range fields are plain strings, so whatever text is stored becomes the
        ''' element content unchanged. No date parsing happens in either direction.
        ''' </summary>
        Private newArticlesDateFromField As String
        Private newArticlesDateToField As String
        Private newLinkagesDateFromField As String
        Private newLinkagesDateToField As String
        ''' <summary>
        ''' Paired with the following flag. For example, newLinkagesMfrId = 5 with the flag left
        ''' False sends nothing. Reading a message whose element holds 5 leaves this field at 5 and
        ''' the flag True.
        ''' </summary>
        Private newLinkagesMfrIdField As Integer
        Private newLinkagesMfrIdFieldSpecified As Boolean
        ''' <summary>
        ''' An unflagged string, omitted from the message while it is Nothing.
        ''' </summary>
        Private langField As String
        ''' <summary>
        ''' Four paging fields, each paired with its own flag, so result paging and linkage paging
        ''' can be sent independently of each other.
        ''' </summary>
        Private perPageField As Integer
        Private perPageFieldSpecified As Boolean
        Private pageField As Integer
        Private pageFieldSpecified As Boolean
        Private linkagesPerPageField As Integer
        Private linkagesPerPageFieldSpecified As Boolean
        Private linkagesPageField As Integer
        Private linkagesPageFieldSpecified As Boolean
        ''' <summary>
        ''' Qualified from Global for the same reason as the sort property: a bare Sort would
        ''' resolve to the property.
        ''' </summary>
        Private sortField() As Global.Ixleza.ElvaLia.Data.TecDOC.Proxy.Sort
        ''' <summary>
        ''' Each include field from here to the end is paired with the flag that directly follows
        ''' it. The flag, not the Boolean value, decides whether the element appears in the message.
        ''' </summary>
        Private includeAllField As Boolean
        Private includeAllFieldSpecified As Boolean
        Private includeMiscField As Boolean
        Private includeMiscFieldSpecified As Boolean
        Private includeGenericArticlesField As Boolean
        Private includeGenericArticlesFieldSpecified As Boolean
        Private includeArticleTextField As Boolean
        Private includeArticleTextFieldSpecified As Boolean
        Private includeGTINsField As Boolean
        Private includeGTINsFieldSpecified As Boolean
        Private includeTradeNumbersField As Boolean
        Private includeTradeNumbersFieldSpecified As Boolean
        Private includeOEMNumbersField As Boolean
        Private includeOEMNumbersFieldSpecified As Boolean
        Private includeReplacesArticlesField As Boolean
        Private includeReplacesArticlesFieldSpecified As Boolean
        Private includeReplacedByArticlesField As Boolean
        Private includeReplacedByArticlesFieldSpecified As Boolean
        Private includeArticleCriteriaField As Boolean
        Private includeArticleCriteriaFieldSpecified As Boolean
        Private includeLinkagesField As Boolean
        Private includeLinkagesFieldSpecified As Boolean
        Private includePDFsField As Boolean
        Private includePDFsFieldSpecified As Boolean
        Private includeImagesField As Boolean
        Private includeImagesFieldSpecified As Boolean
        Private includeDataSupplierFacetsField As Boolean
        Private includeDataSupplierFacetsFieldSpecified As Boolean
        Private includeGenericArticleFacetsField As Boolean
        Private includeGenericArticleFacetsFieldSpecified As Boolean
        ''' <summary>
        ''' The only non-Boolean member among the include options. It is an object reference and
        ''' needs no flag.
        ''' </summary>
        Private assemblyGroupFacetOptionsField As AssemblyGroupFacetOptions
        Private includeCriteriaFacetsField As Boolean
        Private includeCriteriaFacetsFieldSpecified As Boolean
        Private includeComparableNumbersField As Boolean
        Private includeComparableNumbersFieldSpecified As Boolean
        Private includeLinksField As Boolean
        Private includeLinksFieldSpecified As Boolean
        Private includePricesField As Boolean
        Private includePricesFieldSpecified As Boolean
        ''' <summary>
        ''' A plain string placed between the includePrices and includeArticleLogisticsCriteria
        ''' pairs, matching its position in the wire order.
        ''' </summary>
        Private priceDateField As String
        Private includeArticleLogisticsCriteriaField As Boolean
        Private includeArticleLogisticsCriteriaFieldSpecified As Boolean

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to build instances when reading.
        ''' It must stay if other constructors are added.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Every serialized member here carries an Order, and the Order values fix the element
        ''' sequence on the wire. XmlSerializer rejects the whole type when the serializer is built
        ''' if a new element member is added without an Order. Unqualified form puts the child
        ''' elements in no namespace. String members are omitted while Nothing, but an empty string
        ''' is still written as an empty element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property articleCountry() As String
            Get
                ' Returns the stored string as is, including Nothing when no value was ever
                ' assigned or read.
                Return articleCountryField
            End Get
            Set(value As String)
                ' Accepts any string, Nothing included. Nothing is trimmed or length-checked
                ' before it is stored.
                articleCountryField = value
            End Set
        End Property

        ''' <summary>
        ''' provider has no Specified companion, so it is always written. An instance that never
        ''' sets it sends 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property provider() As Integer
            Get
                ' Returns 0 until a value is assigned or read from a message.
                Return providerField
            End Get
            Set(value As Integer)
                providerField = value
            End Set
        End Property

        ''' <summary>
        ''' No element name is passed, so the element takes the property's name. Renaming
        ''' searchQuery would also rename the element on the wire. The same applies to every member
        ''' here whose XmlElement has no explicit name.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)>
        Public Property searchQuery() As String
            Get
                Return searchQueryField
            End Get
            Set(value As String)
                searchQueryField = value
            End Set
        End Property

        ''' <summary>
        ''' searchType is an Integer sent only while searchTypeSpecified is True. For example,
        ''' searchType = 2 with searchTypeSpecified still False writes no element between
        ''' searchQuery and searchMatchType.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)>
        Public Property searchType() As Integer
            Get
                Return searchTypeField
            End Get
            Set(value As Integer)
                searchTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer pairs this flag with searchType through the "Specified" suffix. searchType
        ''' is written only while this flag is True, and when a message is read the flag is set True
        ''' only if the element was present. The flag starts False, so setting searchType alone
        ''' sends nothing. Every other Specified property in this class works the same way for its
        ''' value.
        ''' </summary>
        <XmlIgnore()>
        Public Property searchTypeSpecified() As Boolean
            Get
                Return searchTypeFieldSpecified
            End Get
            Set(value As Boolean)
                searchTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4 places searchMatchType after searchType and before the first legacyArticleIds
        ''' element, whether or not searchType is actually written.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=4)>
        Public Property searchMatchType() As String
            Get
                Return searchMatchTypeField
            End Get
            Set(value As String)
                searchMatchTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' An array with XmlElement is written as repeated sibling elements named legacyArticleIds,
        ''' one per value, without an enclosing list element. Nothing or a zero-length array sends
        ''' no element. The other id arrays and criteriaFilters below serialize the same way.
        ''' </summary>
        <XmlElement("legacyArticleIds", Form:=XmlSchemaForm.Unqualified, Order:=5)>
        Public Property legacyArticleIds() As Long()
            Get
                Return legacyArticleIdsField
            End Get
            Set(value As Long())
                legacyArticleIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' The element name is given explicitly here, so it stays dataSupplierIds even if the
        ''' property is renamed. With {10, 20}, two dataSupplierIds elements follow every
        ''' legacyArticleIds element, because Order 6 comes after Order 5.
        ''' </summary>
        <XmlElement("dataSupplierIds", Form:=XmlSchemaForm.Unqualified, Order:=6)>
        Public Property dataSupplierIds() As Integer()
            Get
                Return dataSupplierIdsField
            End Get
            Set(value As Integer())
                dataSupplierIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' Values are written in array order, so the sequence of genericArticleIds elements repeats
        ''' the order of the array the caller assigned.
        ''' </summary>
        <XmlElement("genericArticleIds", Form:=XmlSchemaForm.Unqualified, Order:=7)>
        Public Property genericArticleIds() As Integer()
            Get
                Return genericArticleIdsField
            End Get
            Set(value As Integer())
                genericArticleIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' Typed Long like legacyArticleIds, so values beyond the Integer range fit here but would
        ''' not fit in dataSupplierIds or genericArticleIds.
        ''' </summary>
        <XmlElement("assemblyGroupNodeIds", Form:=XmlSchemaForm.Unqualified, Order:=8)>
        Public Property assemblyGroupNodeIds() As Long()
            Get
                Return assemblyGroupNodeIdsField
            End Get
            Set(value As Long())
                assemblyGroupNodeIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 9 ends the run of repeated elements. Each filter in the array becomes one
        ''' criteriaFilters element, in array order.
        ''' </summary>
        <XmlElement("criteriaFilters", Form:=XmlSchemaForm.Unqualified, Order:=9)>
        Public Property criteriaFilters() As CriteriaFilter()
            Get
                Return criteriaFiltersField
            End Get
            Set(value As CriteriaFilter())
                criteriaFiltersField = value
            End Set
        End Property

        ''' <summary>
        ''' linkageTargetId has a Specified flag, while linkageTargetType and linkageTargetCountry
        ''' are strings written whenever they are not Nothing. Nothing in this class requires the
        ''' three to be set together.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=10)>
        Public Property linkageTargetId() As Long
            Get
                Return linkageTargetIdField
            End Get
            Set(value As Long)
                linkageTargetIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of the message itself. It affects output only through its
        ''' pairing with linkageTargetId.
        ''' </summary>
        <XmlIgnore()>
        Public Property linkageTargetIdSpecified() As Boolean
            Get
                Return linkageTargetIdFieldSpecified
            End Get
            Set(value As Boolean)
                linkageTargetIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written whenever it is not Nothing, even if linkageTargetId is not sent because its flag
        ''' is False.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=11)>
        Public Property linkageTargetType() As String
            Get
                Return linkageTargetTypeField
            End Get
            Set(value As String)
                linkageTargetTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Follows linkageTargetType at Order 12 and, like it, has no flag.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=12)>
        Public Property linkageTargetCountry() As String
            Get
                Return linkageTargetCountryField
            End Get
            Set(value As String)
                linkageTargetCountryField = value
            End Set
        End Property

        ''' <summary>
        ''' newArticlesDateFrom and newArticlesDateTo, at Orders 13 and 14, are independent strings.
        ''' Setting only one of them sends only that one.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=13)>
        Public Property newArticlesDateFrom() As String
            Get
                Return newArticlesDateFromField
            End Get
            Set(value As String)
                newArticlesDateFromField = value
            End Set
        End Property

        ''' <summary>
        ''' Written right after newArticlesDateFrom when both are set. Neither value depends on the
        ''' other in this class.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=14)>
        Public Property newArticlesDateTo() As String
            Get
                Return newArticlesDateToField
            End Get
            Set(value As String)
                newArticlesDateToField = value
            End Set
        End Property

        ''' <summary>
        ''' The newLinkages range uses Orders 15 and 16, right after the newArticles range and
        ''' before newLinkagesMfrId.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=15)>
        Public Property newLinkagesDateFrom() As String
            Get
                Return newLinkagesDateFromField
            End Get
            Set(value As String)
                newLinkagesDateFromField = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of newLinkagesDateFrom. Leaving it Nothing omits it even when the from value
        ''' is sent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=16)>
        Public Property newLinkagesDateTo() As String
            Get
                Return newLinkagesDateToField
            End Get
            Set(value As String)
                newLinkagesDateToField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 17. This value is written only while newLinkagesMfrIdSpecified is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=17)>
        Public Property newLinkagesMfrId() As Integer
            Get
                Return newLinkagesMfrIdField
            End Get
            Set(value As Integer)
                newLinkagesMfrIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True before sending if the value in newLinkagesMfrId is meant to reach the
        ''' service.
        ''' </summary>
        <XmlIgnore()>
        Public Property newLinkagesMfrIdSpecified() As Boolean
            Get
                Return newLinkagesMfrIdFieldSpecified
            End Get
            Set(value As Boolean)
                newLinkagesMfrIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' lang has no flag and is written at Order 18 whenever it holds a string.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=18)>
        Public Property lang() As String
            Get
                Return langField
            End Get
            Set(value As String)
                langField = value
            End Set
        End Property

        ''' <summary>
        ''' perPage and page are separate from linkagesPerPage and linkagesPage, and each has its
        ''' own Specified flag. No range check happens here, so 0 or negative values go out as set
        ''' once their flag is True. Setting only the flag sends the default 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=19)>
        Public Property perPage() As Integer
            Get
                Return perPageField
            End Get
            Set(value As Integer)
                perPageField = value
            End Set
        End Property

        ''' <summary>
        ''' For example, perPage = 50 with perPageSpecified True, and page left unflagged, writes a
        ''' perPage element holding 50 and no page element.
        ''' </summary>
        <XmlIgnore()>
        Public Property perPageSpecified() As Boolean
            Get
                Return perPageFieldSpecified
            End Get
            Set(value As Boolean)
                perPageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' page sits at Order 20, directly after perPage. The two flags are checked separately, so
        ''' page can be sent without perPage.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=20)>
        Public Property page() As Integer
            Get
                Return pageField
            End Get
            Set(value As Integer)
                pageField = value
            End Set
        End Property

        ''' <summary>
        ''' Left False, this omits page even when pageField holds a nonzero number.
        ''' </summary>
        <XmlIgnore()>
        Public Property pageSpecified() As Boolean
            Get
                Return pageFieldSpecified
            End Get
            Set(value As Boolean)
                pageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' linkagesPerPage at Order 21 and linkagesPage at Order 22 follow the same flag rule as
        ''' the result paging, but they use their own fields.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=21)>
        Public Property linkagesPerPage() As Integer
            Get
                Return linkagesPerPageField
            End Get
            Set(value As Integer)
                linkagesPerPageField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this True without assigning linkagesPerPage sends 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property linkagesPerPageSpecified() As Boolean
            Get
                Return linkagesPerPageFieldSpecified
            End Get
            Set(value As Boolean)
                linkagesPerPageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written last in the paging group, just before any sort elements.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=22)>
        Public Property linkagesPage() As Integer
            Get
                Return linkagesPageField
            End Get
            Set(value As Integer)
                linkagesPageField = value
            End Set
        End Property

        ''' <summary>
        ''' Controls only linkagesPage. It does not affect page or pageSpecified.
        ''' </summary>
        <XmlIgnore()>
        Public Property linkagesPageSpecified() As Boolean
            Get
                Return linkagesPageFieldSpecified
            End Get
            Set(value As Boolean)
                linkagesPageFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The type is spelled out from Global because Visual Basic names are case-insensitive, so
        ''' inside this class a bare Sort would bind to this property instead of the type. Each
        ''' array item is written as its own sort element with no wrapper element. Nothing or a
        ''' zero-length array writes no sort element at all.
        ''' </summary>
        <XmlElement("sort", Form:=XmlSchemaForm.Unqualified, Order:=23)>
        Public Property sort() As Global.Ixleza.ElvaLia.Data.TecDOC.Proxy.Sort()
            Get
                Return sortField
            End Get
            Set(value As Global.Ixleza.ElvaLia.Data.TecDOC.Proxy.Sort())
                sortField = value
            End Set
        End Property

        ''' <summary>
        ''' includeAll opens the run of Boolean options starting at Order 24. Assigning True while
        ''' includeAllSpecified stays False sends nothing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=24)>
        Public Property includeAll() As Boolean
            Get
                Return includeAllField
            End Get
            Set(value As Boolean)
                includeAllField = value
            End Set
        End Property

        ''' <summary>
        ''' With includeAllSpecified True, a False value is sent as an explicit false element. That
        ''' differs from leaving the element out.
        ''' </summary>
        <XmlIgnore()>
        Public Property includeAllSpecified() As Boolean
            Get
                Return includeAllFieldSpecified
            End Get
            Set(value As Boolean)
                includeAllFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Every include option from here to the end follows the includeAll pattern. Both value and
        ''' flag must be set for true to be sent. For example, includeMiscSpecified = True with
        ''' includeMisc left False writes includeMisc as false.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=25)>
        Public Property includeMisc() As Boolean
            Get
                Return includeMiscField
            End Get
            Set(value As Boolean)
                includeMiscField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeMiscSpecified() As Boolean
            Get
                Return includeMiscFieldSpecified
            End Get
            Set(value As Boolean)
                includeMiscFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 26. Sent only together with includeGenericArticlesSpecified.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=26)>
        Public Property includeGenericArticles() As Boolean
            Get
                Return includeGenericArticlesField
            End Get
            Set(value As Boolean)
                includeGenericArticlesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeGenericArticlesSpecified() As Boolean
            Get
                Return includeGenericArticlesFieldSpecified
            End Get
            Set(value As Boolean)
                includeGenericArticlesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 27. Assigning the value alone leaves the element out.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=27)>
        Public Property includeArticleText() As Boolean
            Get
                Return includeArticleTextField
            End Get
            Set(value As Boolean)
                includeArticleTextField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeArticleTextSpecified() As Boolean
            Get
                Return includeArticleTextFieldSpecified
            End Get
            Set(value As Boolean)
                includeArticleTextFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 28. Written as true or false only when its flag is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=28)>
        Public Property includeGTINs() As Boolean
            Get
                Return includeGTINsField
            End Get
            Set(value As Boolean)
                includeGTINsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeGTINsSpecified() As Boolean
            Get
                Return includeGTINsFieldSpecified
            End Get
            Set(value As Boolean)
                includeGTINsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 29. Like the other include options, it has no default beyond False.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=29)>
        Public Property includeTradeNumbers() As Boolean
            Get
                Return includeTradeNumbersField
            End Get
            Set(value As Boolean)
                includeTradeNumbersField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeTradeNumbersSpecified() As Boolean
            Get
                Return includeTradeNumbersFieldSpecified
            End Get
            Set(value As Boolean)
                includeTradeNumbersFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 30. It follows includeTradeNumbers and precedes the two replacement options.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=30)>
        Public Property includeOEMNumbers() As Boolean
            Get
                Return includeOEMNumbersField
            End Get
            Set(value As Boolean)
                includeOEMNumbersField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeOEMNumbersSpecified() As Boolean
            Get
                Return includeOEMNumbersFieldSpecified
            End Get
            Set(value As Boolean)
                includeOEMNumbersFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' includeReplacesArticles and includeReplacedByArticles, at Orders 31 and 32, are separate
        ''' pairs. Requesting one does not send the other.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=31)>
        Public Property includeReplacesArticles() As Boolean
            Get
                Return includeReplacesArticlesField
            End Get
            Set(value As Boolean)
                includeReplacesArticlesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeReplacesArticlesSpecified() As Boolean
            Get
                Return includeReplacesArticlesFieldSpecified
            End Get
            Set(value As Boolean)
                includeReplacesArticlesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Sent only with its own flag. The includeReplacesArticles flag has no effect on it.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=32)>
        Public Property includeReplacedByArticles() As Boolean
            Get
                Return includeReplacedByArticlesField
            End Get
            Set(value As Boolean)
                includeReplacedByArticlesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeReplacedByArticlesSpecified() As Boolean
            Get
                Return includeReplacedByArticlesFieldSpecified
            End Get
            Set(value As Boolean)
                includeReplacedByArticlesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 33. It is independent of includeArticleLogisticsCriteria at Order 45.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=33)>
        Public Property includeArticleCriteria() As Boolean
            Get
                Return includeArticleCriteriaField
            End Get
            Set(value As Boolean)
                includeArticleCriteriaField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeArticleCriteriaSpecified() As Boolean
            Get
                Return includeArticleCriteriaFieldSpecified
            End Get
            Set(value As Boolean)
                includeArticleCriteriaFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 34. Linkage paging is sent through linkagesPerPage and linkagesPage whether or not
        ''' this option is set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=34)>
        Public Property includeLinkages() As Boolean
            Get
                Return includeLinkagesField
            End Get
            Set(value As Boolean)
                includeLinkagesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeLinkagesSpecified() As Boolean
            Get
                Return includeLinkagesFieldSpecified
            End Get
            Set(value As Boolean)
                includeLinkagesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 35. It is written before includeImages.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=35)>
        Public Property includePDFs() As Boolean
            Get
                Return includePDFsField
            End Get
            Set(value As Boolean)
                includePDFsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includePDFsSpecified() As Boolean
            Get
                Return includePDFsFieldSpecified
            End Get
            Set(value As Boolean)
                includePDFsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' For example, includeImages = True with includeImagesSpecified left False writes no
        ''' includeImages element. Setting both writes it with the value true.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=36)>
        Public Property includeImages() As Boolean
            Get
                Return includeImagesField
            End Get
            Set(value As Boolean)
                includeImagesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeImagesSpecified() As Boolean
            Get
                Return includeImagesFieldSpecified
            End Get
            Set(value As Boolean)
                includeImagesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 37 begins the facet options. Each facet flag is sent separately.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=37)>
        Public Property includeDataSupplierFacets() As Boolean
            Get
                Return includeDataSupplierFacetsField
            End Get
            Set(value As Boolean)
                includeDataSupplierFacetsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeDataSupplierFacetsSpecified() As Boolean
            Get
                Return includeDataSupplierFacetsFieldSpecified
            End Get
            Set(value As Boolean)
                includeDataSupplierFacetsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 38. It is followed on the wire by the assemblyGroupFacetOptions object when that
        ''' object is set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=38)>
        Public Property includeGenericArticleFacets() As Boolean
            Get
                Return includeGenericArticleFacetsField
            End Get
            Set(value As Boolean)
                includeGenericArticleFacetsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeGenericArticleFacetsSpecified() As Boolean
            Get
                Return includeGenericArticleFacetsFieldSpecified
            End Get
            Set(value As Boolean)
                includeGenericArticleFacetsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' There is no Specified pair here: this object-typed member is omitted while Nothing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=39)>
        Public Property assemblyGroupFacetOptions() As AssemblyGroupFacetOptions
            Get
                Return assemblyGroupFacetOptionsField
            End Get
            Set(value As AssemblyGroupFacetOptions)
                assemblyGroupFacetOptionsField = value
            End Set
        End Property

        ''' <summary>
        ''' includeCriteriaFacets at Order 40 follows assemblyGroupFacetOptions. That places the
        ''' options object between the generic article facet and criteria facet flags on the wire.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=40)>
        Public Property includeCriteriaFacets() As Boolean
            Get
                Return includeCriteriaFacetsField
            End Get
            Set(value As Boolean)
                includeCriteriaFacetsField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeCriteriaFacetsSpecified() As Boolean
            Get
                Return includeCriteriaFacetsFieldSpecified
            End Get
            Set(value As Boolean)
                includeCriteriaFacetsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 41. Sent only while includeComparableNumbersSpecified is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=41)>
        Public Property includeComparableNumbers() As Boolean
            Get
                Return includeComparableNumbersField
            End Get
            Set(value As Boolean)
                includeComparableNumbersField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeComparableNumbersSpecified() As Boolean
            Get
                Return includeComparableNumbersFieldSpecified
            End Get
            Set(value As Boolean)
                includeComparableNumbersFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 42. It is written just before the price-related members.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=42)>
        Public Property includeLinks() As Boolean
            Get
                Return includeLinksField
            End Get
            Set(value As Boolean)
                includeLinksField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includeLinksSpecified() As Boolean
            Get
                Return includeLinksFieldSpecified
            End Get
            Set(value As Boolean)
                includeLinksFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' includePrices at Order 43 is independent of priceDate at Order 44. Nothing here sends
        ''' one because the other is set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=43)>
        Public Property includePrices() As Boolean
            Get
                Return includePricesField
            End Get
            Set(value As Boolean)
                includePricesField = value
            End Set
        End Property

        <XmlIgnore()>
        Public Property includePricesSpecified() As Boolean
            Get
                Return includePricesFieldSpecified
            End Get
            Set(value As Boolean)
                includePricesFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' priceDate and the newArticles and newLinkages range strings are sent verbatim. This
        ''' class checks neither their format nor that a from value precedes its to value.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=44)>
        Public Property priceDate() As String
            Get
                Return priceDateField
            End Get
            Set(value As String)
                priceDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 45 is the last element of this type, so it is written after priceDate when both
        ''' are present.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=45)>
        Public Property includeArticleLogisticsCriteria() As Boolean
            Get
                Return includeArticleLogisticsCriteriaField
            End Get
            Set(value As Boolean)
                includeArticleLogisticsCriteriaField = value
            End Set
        End Property

        ''' <summary>
        ''' The final flag, following the same rule as every other Specified property in the class.
        ''' </summary>
        <XmlIgnore()>
        Public Property includeArticleLogisticsCriteriaSpecified() As Boolean
            Get
                Return includeArticleLogisticsCriteriaFieldSpecified
            End Get
            Set(value As Boolean)
                includeArticleLogisticsCriteriaFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlInclude registers linkageTargetsRequest, so XmlSerializer accepts it where this base type
    ''' or requestData is declared and writes its xsi:type. Without it, serializing that subclass
    ''' through a base-typed reference fails with InvalidOperationException.
    ''' </summary>
    <System.Serializable(),
     XmlInclude(GetType(linkageTargetsRequest)),
     System.CodeDom.Compiler.GeneratedCode("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThrough(),
     System.ComponentModel.DesignerCategory("code"),
     XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkageTargetsRequestSrc
        Inherits requestData

        ''' <summary>
        ''' The class is MustInherit with a Protected constructor, so only subclasses are ever
        ''' instantiated. When reading, XmlSerializer can create only the concrete type named by
        ''' xsi:type.
        ''' </summary>
        Protected Sub New()
        End Sub
    End Class

End Namespace
