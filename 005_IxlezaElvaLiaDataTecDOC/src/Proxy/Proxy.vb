' Defines plain data classes that the .NET XmlSerializer maps to and from the service's XML
' messages. Each class holds private backing fields behind public properties, and the property
' attributes fix element names, namespace form and element order. An abstract base, responseData,
' carries one XmlInclude per concrete response type, so the serializer knows every derived type
' before it reads or writes an element declared as the base. The record classes nest: an OE
' article record holds arrays of criteria, attribute and aftermarket-reference records, and each
' of the three facet-count classes pairs a total with an array of counts. No class here has logic
' beyond storing values, so all behaviour comes from the serializer and from callers.
Option Strict Off
Option Explicit On

Imports Ixleza.ElvaLia.Data.TecDOC.Proxy

Namespace Proxy
    
	''' <summary>
	''' Has no members; its only role is to be a shared declared type. XmlSerializer builds its type
	''' mapping from static metadata, so a derived type missing from this XmlInclude list cannot be
	''' recognised when the XML names it through xsi:type, and serializing such an instance through
	''' the base fails. Every entry comes as a pair, a Src type and a plain response type, so a new
	''' response class needs its own XmlInclude added here. MustInherit prevents a bare instance, so
	''' any object held as responseData is of some derived class.
	''' </summary>
	<System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(manufacturers2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(manufacturers2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(manufacturersResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(manufacturersResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(keyValuesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(keyValuesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds7ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds7Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds6ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds6Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleManufacturersResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleManufacturersResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlePartListResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlePartListResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByCriteriaResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByCriteriaResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(modelSeries2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(modelSeries2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(modelSeriesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(modelSeriesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleIdsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleIdsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleBrandsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(newArticleBrandsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetsByIds3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetsByIds3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTarget4ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTarget4Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTarget3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTarget3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(criteriaDialogAttributsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(criteriaDialogAttributsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleDirectSearchAllNumbersWithStateResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleDirectSearchAllNumbersWithStateResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds4ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesByIds4Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleIdsWithStateResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleIdsWithStateResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehiclesByKeyNumberPlatesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehiclesByKeyNumberPlatesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleByIds4ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleByIds4Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleByIds3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleByIds3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(amBrandsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(amBrandsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetManufacturer2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetManufacturer2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetManufacturerResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleLinkedAllLinkingTargetManufacturerResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleAccessoryList4ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articleAccessoryList4Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesByManufacturer7ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesByManufacturer7Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesByManufacturer6ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesByManufacturer6Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesPattern2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesPattern2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesPatternResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesPatternResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesAllLinkingTarget2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(childNodesAllLinkingTarget2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(shortCuts2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(shortCuts2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(markByIdResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(markByIdResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vendorIds2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vendorIds2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorByIds3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorByIds3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorByIds2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorByIds2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorsByCarTypeManuIdTerm2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorsByCarTypeManuIdTerm2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorIdsByManuIdCriteria2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(motorIdsByManuIdCriteria2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleByIds3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleByIds3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleByIds2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleByIds2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleIdByKeyNumberResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleIdByKeyNumberResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleKeyNumbersResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleKeyNumbersResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleIdByTypeManCriteria3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleIdByTypeManCriteria3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleBrakeSizesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(axleBrakeSizesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByKeyNumberPlates3ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByKeyNumberPlates3Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByVendorId2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByVendorId2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByMarkResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByMarkResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByMotor2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByMotor2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByKTypeNumberResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehicleIdsByKTypeNumberResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(genericArticlesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(criteria2ResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(criteria2Response)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(countryGroupsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(countryGroupsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(countriesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(countriesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkedBrandsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkedBrandsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkedArticlesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkedArticlesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(languagesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(languagesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(amBrandAddressResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(amBrandAddressResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehiclesByVINResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(vehiclesByVINResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(autoCompleteSuggestionsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(autoCompleteSuggestionsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(versionResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(versionResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(articlesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkageTargetsResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(linkageTargetsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(oEArticlesByVINResponseSrc)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(oEArticlesByVINResponse))>  _
    Public MustInherit Class responseData
    End Class
    
    ''' <summary>
    ''' One OE article record with nine elements, written in the sequence set by Order values 0 to
    ''' 8. Every public property carries an Order because XmlSerializer requires it on all members
    ''' once any member uses it. A new property must therefore take the next number, here 9, or
    ''' building the serializer fails.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net")>  _
    Public Class OEArticleRecord
        
        ''' <summary>
        ''' The properties below only pass values through to these private fields. XmlSerializer
        ''' works through the properties, while the Serializable attribute lets runtime
        ''' serialization copy the fields directly.
        ''' </summary>
        Private articleNumberField As String
        
        ''' <summary>
        ''' Declared as Integer, not nullable, so an absent mfrId element leaves 0 and a caller
        ''' cannot tell a missing value from a real 0; genericArticleId behaves the same way.
        ''' </summary>
        Private mfrIdField As Integer

        Private mfrNameField As String
        
        Private genericArticleIdField As Integer
        
        Private genericArticleDescriptionField As String
        
        ''' <summary>
        ''' The four array fields start as Nothing, and they can remain Nothing after reading if the
        ''' XML holds none of the matching elements, so code that loops over them should check
        ''' first.
        ''' </summary>
        Private replacedByArticlesField() As String
        
        Private tecDocCriteriaField() As CriteriaRecord
        
        Private oeAttributesField() As OEAttributeRecord
        
        Private matchingAftermarketArticlesField() As ArticleRefRecord
        
        ''' <summary>
        ''' Unqualified form writes this child element without the type's namespace, so it appears
        ''' in XML as plain articleNumber even though the enclosing type sits in the service
        ''' namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property articleNumber() As String
            Get
                Return Me.articleNumberField
            End Get
            Set
                ' Setters do no validation, so Nothing, empty strings and negative numbers are all
                ' stored as given.
                Me.articleNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The mfrId and mfrName values are independent fields, and nothing here checks that the
        ''' name belongs to the id.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property mfrId() As Integer
            Get
                Return Me.mfrIdField
            End Get
            Set
                Me.mfrIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>
        Public Property mfrName() As String
            Get
                Return Me.mfrNameField
            End Get
            Set
                Me.mfrNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>
        Public Property genericArticleId() As Integer
            Get
                Return Me.genericArticleIdField
            End Get
            Set
                Me.genericArticleIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>
        Public Property genericArticleDescription() As String
            Get
                Return Me.genericArticleDescriptionField
            End Get
            Set
                Me.genericArticleDescriptionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Naming the element on an array property flattens the array. Each string becomes its own
        ''' replacedByArticles element directly inside the record, with no wrapper around the list,
        ''' so two replacement numbers appear as two sibling elements at position 5 of the sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("replacedByArticles", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property replacedByArticles() As String()
            Get
                Return Me.replacedByArticlesField
            End Get
            Set
                Me.replacedByArticlesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Items are written as repeated tecDocCriteria elements, after any replacedByArticles
        ''' elements and before oeAttributes, following the Order values 5, 6 and 7.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("tecDocCriteria", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property tecDocCriteria() As CriteriaRecord()
            Get
                Return Me.tecDocCriteriaField
            End Get
            Set
                Me.tecDocCriteriaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds key and value pairs as an array. Duplicate keys are kept as separate items because
        ''' an array imposes no uniqueness.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("oeAttributes", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property oeAttributes() As OEAttributeRecord()
            Get
                Return Me.oeAttributesField
            End Get
            Set
                Me.oeAttributesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written last, at Order 8. Renumbering these properties changes the XML sequence, which
        ''' then no longer lines up with the element order the service sends and expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("matchingAftermarketArticles", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>
        Public Property matchingAftermarketArticles() As ArticleRefRecord()
            Get
                Return Me.matchingAftermarketArticlesField
            End Get
            Set
                Me.matchingAftermarketArticlesField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' A single key and value pair used inside OEArticleRecord.oeAttributes. Both parts are
    ''' strings, so any typing or parsing of the value is left to the caller.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net")>  _
    Public Class OEAttributeRecord
        
        Private keyField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as an element named value at Order 1, after key; if the element is missing,
        ''' the string stays Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' VB names are case-insensitive, so the property value and the setter's implicit
                ' value parameter share a name. Inside the Set block the parameter takes
                ' precedence, which is why this assignment stores the incoming string instead of
                ' calling the property again.
                Me.valueField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Facet summary for generic articles: total is a single integer and counts is an array of
    ''' per-facet entries. Nothing in the class keeps total equal to the sum or the length of
    ''' counts, so the two are only as consistent as the XML received.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net")>  _
    Public Class GenericArticleFacetCounts
        
        Private totalField As Integer
        
        ''' <summary>
        ''' Each entry is a GenericArticleFacetCount. The array is flattened into repeated counts
        ''' elements and starts as Nothing until such elements are read or a caller assigns it.
        ''' </summary>
        Private countsField() As GenericArticleFacetCount
        
        ''' <summary>
        ''' Order 0 puts total before the counts elements; an absent total reads as 0, which looks
        ''' the same as an empty result.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property total() As Integer
            Get
                Return Me.totalField
            End Get
            Set
                Me.totalField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flattened like the other arrays in this file, so no wrapper element surrounds the counts
        ''' entries.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("counts", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property counts() As GenericArticleFacetCount()
            Get
                Return Me.countsField
            End Get
            Set
                Me.countsField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Same shape as GenericArticleFacetCounts, with total at Order 0 and a flattened counts array
    ''' at Order 1. Its entries are AssemblyGroupFacetCount items, so arrays from the two classes
    ''' cannot be swapped even though their XML element names match.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net")>  _
    Public Class AssemblyGroupFacetCounts
        
        Private totalField As Integer
        
        ''' <summary>
        ''' The element is named counts in all three facet classes, so the element name alone does
        ''' not identify the entry type; the enclosing class decides which entry type the serializer
        ''' creates.
        ''' </summary>
        Private countsField() As AssemblyGroupFacetCount
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property total() As Integer
            Get
                Return Me.totalField
            End Get
            Set
                Me.totalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("counts", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property counts() As AssemblyGroupFacetCount()
            Get
                Return Me.countsField
            End Get
            Set
                Me.countsField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Third facet summary, for data suppliers. Like the other two, it stores whatever total and
    ''' counts the XML carries, with no check between them.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://server.cat.tecdoc.net")>  _
    Public Class DataSupplierFacetCounts
        
        Private totalField As Integer
        
        ''' <summary>
        ''' If the XML carries three counts elements, this field becomes an array of length 3 with
        ''' indices 0 to 2. A total of 120 alongside them is stored unchanged, because the class
        ''' does not compare the two.
        ''' </summary>
        Private countsField() As DataSupplierFacetCount
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property total() As Integer
            Get
                Return Me.totalField
            End Get
            Set
                Me.totalField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The setter replaces the array reference without copying items, so a caller that keeps
        ''' the array it assigned sees any later changes made to its elements through this property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("counts", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property counts() As DataSupplierFacetCount()
            Get
                Return Me.countsField
            End Get
            Set
                Me.countsField = value
            End Set
        End Property
        
    End Class
    
End Namespace
