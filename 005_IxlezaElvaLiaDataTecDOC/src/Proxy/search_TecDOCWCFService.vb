' Declares three XML-serializable response classes that only carry data: each holds a Long result
' count, an array of records, several facet-count objects and an Integer status with its text.
' XmlSerializer fills them by calling the property setters, and writes them back out through the
' getters. The Order value on each property fixes the element sequence within the type.
' XmlTypeAttribute puts each type in the server.cat.tecdoc.net namespace, while the Unqualified
' form writes child elements without a namespace. No member validates or derives anything, so
' negative counts, Nothing arrays or Nothing facets pass through unchanged.
Imports System.Xml.Serialization

Namespace Proxy

    ''' <summary>
    ''' Result of a linkage-target search with ten ordered elements: the count, the
    ''' LinkageTargetDetails array, six facet-count groups, and then status and statusText last.
    ''' DebuggerStepThrough makes the debugger step over these one-line accessors. Serializable also
    ''' lets runtime serialization copy the private backing fields directly.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkageTargetsResponse
        Inherits linkageTargetsResponseSrc

        ''' <summary>
        ''' The count is a Long, so values above Integer.MaxValue (2,147,483,647) still fit. Nothing
        ''' here ties it to the length of linkageTargets, so the two can differ.
        ''' </summary>
        Private totalField As Long

        Private linkageTargetsField As LinkageTargetDetails()

        Private mfrFacetsField As LinkageTargetMfrFacetCounts

        Private vehicleModelSeriesFacetsField As LinkageTargetVehicleModelSeriesFacetCounts

        Private hmdModelFacetsField As LinkageTargetHMDModelFacetCounts

        Private yearFacetsField As LinkageTargetYearFacetCounts

        Private descriptionFacetsField As LinkageTargetDescriptionFacetCounts

        Private linkageTargetTypeFacetsField As LinkageTargetTypeFacetCounts

        Private statusField As Integer

        Private statusTextField As String

        ''' <summary>
        ''' XmlSerializer requires an Order on every serialized member once any member of the type
        ''' uses one. A new property therefore needs its own number, for example 10 after
        ''' statusText, or building the serializer throws InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>
        Public Property total() As Long
            Get
                Return Me.totalField
            End Get
            Set(ByVal value As Long)
                Me.totalField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElementAttribute on an array adds no wrapper element. Three targets appear as three
        ''' sibling linkageTargets elements directly inside the response.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("linkageTargets", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>
        Public Property linkageTargets() As LinkageTargetDetails()
            Get
                Return Me.linkageTargetsField
            End Get
            Set(ByVal value As LinkageTargetDetails())
                Me.linkageTargetsField = value
            End Set
        End Property

        ''' <summary>
        ''' If the mfrFacets element is absent, the setter never runs and the property stays
        ''' Nothing. The same holds for every facet property in these classes, so callers must check
        ''' before reading counts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>
        Public Property mfrFacets() As LinkageTargetMfrFacetCounts
            Get
                Return Me.mfrFacetsField
            End Get
            Set(ByVal value As LinkageTargetMfrFacetCounts)
                Me.mfrFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>
        Public Property vehicleModelSeriesFacets() As LinkageTargetVehicleModelSeriesFacetCounts
            Get
                Return Me.vehicleModelSeriesFacetsField
            End Get
            Set(ByVal value As LinkageTargetVehicleModelSeriesFacetCounts)
                Me.vehicleModelSeriesFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>
        Public Property hmdModelFacets() As LinkageTargetHMDModelFacetCounts
            Get
                Return Me.hmdModelFacetsField
            End Get
            Set(ByVal value As LinkageTargetHMDModelFacetCounts)
                Me.hmdModelFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' The year facets share the same ordered, unqualified element rules as the other facet
        ''' groups, and sit at position 5 of 0 to 9.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>
        Public Property yearFacets() As LinkageTargetYearFacetCounts
            Get
                Return Me.yearFacetsField
            End Get
            Set(ByVal value As LinkageTargetYearFacetCounts)
                Me.yearFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property descriptionFacets() As LinkageTargetDescriptionFacetCounts
            Get
                Return Me.descriptionFacetsField
            End Get
            Set(ByVal value As LinkageTargetDescriptionFacetCounts)
                Me.descriptionFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>
        Public Property linkageTargetTypeFacets() As LinkageTargetTypeFacetCounts
            Get
                Return Me.linkageTargetTypeFacetsField
            End Get
            Set(ByVal value As LinkageTargetTypeFacetCounts)
                Me.linkageTargetTypeFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' An Integer defaults to 0, so a response with no status element reads the same as one
        ''' that sends status 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Integer)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' A missing statusText element leaves this Nothing rather than an empty string.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>
        Public Property statusText() As String
            Get
                Return Me.statusTextField
            End Get
            Set(ByVal value As String)
                Me.statusTextField = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Article search result; unlike the other two classes, assemblyGroupFacets comes last at Order
    ''' 8, after status and statusText. When written, the sequence is: totalMatchingArticles,
    ''' maxAllowedPage, articles, three facet groups, status, statusText, assemblyGroupFacets.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesResponse
        Inherits articlesResponseSrc

        ''' <summary>
        ''' A Long, like the totals of the other two responses, so it is not bounded by
        ''' Integer.MaxValue.
        ''' </summary>
        Private totalMatchingArticlesField As Long

        ''' <summary>
        ''' An Integer stored as received. It is not computed here from totalMatchingArticles or
        ''' from the length of articles.
        ''' </summary>
        Private maxAllowedPageField As Integer

        Private articlesField As ArticleRecord()

        Private dataSupplierFacetsField As DataSupplierFacetCounts

        Private genericArticleFacetsField As GenericArticleFacetCounts

        Private criteriaFacetsField As CriteriaFacetCounts

        Private statusField As Integer

        Private statusTextField As String

        Private assemblyGroupFacetsField As AssemblyGroupFacetCounts

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>
        Public Property totalMatchingArticles() As Long
            Get
                Return Me.totalMatchingArticlesField
            End Get
            Set(ByVal value As Long)
                Me.totalMatchingArticlesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>
        Public Property maxAllowedPage() As Integer
            Get
                Return Me.maxAllowedPageField
            End Get
            Set(ByVal value As Integer)
                Me.maxAllowedPageField = value
            End Set
        End Property

        ''' <summary>
        ''' Each ArticleRecord is written as its own articles element with no surrounding list
        ''' element, matching how linkageTargets is handled.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("articles", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>
        Public Property articles() As ArticleRecord()
            Get
                Return Me.articlesField
            End Get
            Set(ByVal value As ArticleRecord())
                Me.articlesField = value
            End Set
        End Property

        ''' <summary>
        ''' Shares the DataSupplierFacetCounts type with aftermarketDataSupplierFacets in
        ''' oEArticlesByVINResponse. Both are also written under the same dataSupplierFacets element
        ''' name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>
        Public Property dataSupplierFacets() As DataSupplierFacetCounts
            Get
                Return Me.dataSupplierFacetsField
            End Get
            Set(ByVal value As DataSupplierFacetCounts)
                Me.dataSupplierFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>
        Public Property genericArticleFacets() As GenericArticleFacetCounts
            Get
                Return Me.genericArticleFacetsField
            End Get
            Set(ByVal value As GenericArticleFacetCounts)
                Me.genericArticleFacetsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>
        Public Property criteriaFacets() As CriteriaFacetCounts
            Get
                Return Me.criteriaFacetsField
            End Get
            Set(ByVal value As CriteriaFacetCounts)
                Me.criteriaFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' Status and its text sit at Orders 6 and 7 here, so they are not the final elements of
        ''' this type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Integer)
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>
        Public Property statusText() As String
            Get
                Return Me.statusTextField
            End Get
            Set(ByVal value As String)
                Me.statusTextField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 8 places this element after statusText. Reordering the numbers changes where it
        ''' appears in the serialized output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>
        Public Property assemblyGroupFacets() As AssemblyGroupFacetCounts
            Get
                Return Me.assemblyGroupFacetsField
            End Get
            Set(ByVal value As AssemblyGroupFacetCounts)
                Me.assemblyGroupFacetsField = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' OE-article result with seven ordered elements. It reuses the DataSupplierFacetCounts,
    ''' GenericArticleFacetCounts and AssemblyGroupFacetCounts types of articlesResponse, but has no
    ''' maxAllowedPage and no criteria facets.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class oEArticlesByVINResponse
        Inherits oEArticlesByVINResponseSrc

        ''' <summary>
        ''' A Long count of matching OE articles. Nothing here checks it against the oeArticles
        ''' length.
        ''' </summary>
        Private totalMatchingOEArticlesField As Long

        Private oeArticlesField As OEArticleRecord()

        Private aftermarketDataSupplierFacetsField As DataSupplierFacetCounts

        Private genericArticleFacetsField As GenericArticleFacetCounts

        Private assemblyGroupFacetsField As AssemblyGroupFacetCounts

        Private statusField As Integer

        Private statusTextField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>
        Public Property totalMatchingOEArticles() As Long
            Get
                Return Me.totalMatchingOEArticlesField
            End Get
            Set(ByVal value As Long)
                Me.totalMatchingOEArticlesField = value
            End Set
        End Property

        ''' <summary>
        ''' OEArticleRecord items are written as repeated oeArticles elements with no wrapper, the
        ''' same way as articles in articlesResponse.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("oeArticles", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>
        Public Property oeArticles() As OEArticleRecord()
            Get
                Return Me.oeArticlesField
            End Get
            Set(ByVal value As OEArticleRecord())
                Me.oeArticlesField = value
            End Set
        End Property

        ''' <summary>
        ''' Every member here without an explicit name takes its element name from the property
        ''' name. This property's name differs from its element, so the element name is given
        ''' explicitly, matching the dataSupplierFacets element and DataSupplierFacetCounts type of
        ''' articlesResponse.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("dataSupplierFacets", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>
        Public Property aftermarketDataSupplierFacets() As DataSupplierFacetCounts
            Get
                Return Me.aftermarketDataSupplierFacetsField
            End Get
            Set(ByVal value As DataSupplierFacetCounts)
                Me.aftermarketDataSupplierFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' Shares its type and element name with articlesResponse.genericArticleFacets, so one
        ''' facet-count object type works for both responses.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>
        Public Property genericArticleFacets() As GenericArticleFacetCounts
            Get
                Return Me.genericArticleFacetsField
            End Get
            Set(ByVal value As GenericArticleFacetCounts)
                Me.genericArticleFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4 places this before status, unlike articlesResponse, where assemblyGroupFacets
        ''' follows statusText.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>
        Public Property assemblyGroupFacets() As AssemblyGroupFacetCounts
            Get
                Return Me.assemblyGroupFacetsField
            End Get
            Set(ByVal value As AssemblyGroupFacetCounts)
                Me.assemblyGroupFacetsField = value
            End Set
        End Property

        ''' <summary>
        ''' Status and statusText take the last two positions, 5 and 6, as in
        ''' linkageTargetsResponse. An absent status reads as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Integer)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' The last element of this type. A new member must take Order 7 or higher to follow it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>
        Public Property statusText() As String
            Get
                Return Me.statusTextField
            End Get
            Set(ByVal value As String)
                Me.statusTextField = value
            End Set
        End Property

    End Class

End Namespace
