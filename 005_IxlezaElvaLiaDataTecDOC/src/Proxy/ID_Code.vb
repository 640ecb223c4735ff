' Data classes that XmlSerializer maps to and from the catalogue web service's XML messages: a vin
' article search request with its Sort entries, two version-info request and response pairs, and
' two manufacturer record shapes. Each class is private fields behind pass-through properties,
' with no validation or logic. XmlElementAttribute Order fixes the element sequence, and
' Unqualified form writes the child elements without a namespace, while XmlTypeAttribute puts each
' type in the service namespace. Optional value-type members are paired with an XmlIgnore'd
' ...Specified flag; the flag decides whether the value is written, and the serializer sets it
' when reading.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Proxy

#Region "Proxy"

''' <summary>
''' Search request keyed on vin, with filter id arrays, paging, sorting and facet switches. Its
''' elements go out in Order 0 to 13. DebuggerStepThrough makes the debugger step over all of these
''' accessors.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class oEArticlesByVINRequest
    Inherits oEArticlesByVINRequestSrc
    
    Private vinField As String
    
    Private articleCountryField As String
    
    Private providerField As Integer
    
    Private aftermarketDataSupplierIdsField() As Integer
    
    Private genericArticleIdsField() As Integer
    
    Private assemblyGroupNodeIdsField() As Long
    
    Private langField As String
    
    Private perPageField As Integer
    
    ''' <summary>
    ''' Defaults to False, so a new request leaves perPage out until perPageSpecified is set.
    ''' </summary>
    Private perPageFieldSpecified As Boolean
    
    Private pageField As Integer
    
    Private pageFieldSpecified As Boolean
    
    Private sortField() As Sort
    
    Private includeAftermarketMatchesField As Boolean
    
    Private includeAftermarketMatchesFieldSpecified As Boolean
    
    Private includeGenericArticleFacetsField As Boolean
    
    Private includeGenericArticleFacetsFieldSpecified As Boolean
    
    Private includeAftermarketDataSupplierFacetsField As Boolean
    
    Private includeAftermarketDataSupplierFacetsFieldSpecified As Boolean
    
    Private assemblyGroupFacetOptionsField As AssemblyGroupFacetOptions

    ''' <summary>
    ''' Strings have no Specified partner. Nothing omits the vin element, while an empty string
    ''' writes an empty one.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property vin() As String
        Get
            Return Me.vinField
        End Get
        Set
            Me.vinField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property articleCountry() As String
        Get
            Return Me.articleCountryField
        End Get
        Set
            Me.articleCountryField = Value
        End Set
    End Property

    ''' <summary>
    ''' An Integer without a Specified partner is always written, so an unset provider is sent as 0.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=2)> _
    Public Property provider() As Integer
        Get
            Return Me.providerField
        End Get
        Set
            Me.providerField = Value
        End Set
    End Property

    ''' <summary>
    ''' The array is written as repeated aftermarketDataSupplierIds elements with no wrapper
    ''' element. Nothing and an empty array both write no elements.
    ''' </summary>
    <XmlElementAttribute("aftermarketDataSupplierIds", Form:=XmlSchemaForm.Unqualified, Order:=3)> _
    Public Property aftermarketDataSupplierIds() As Integer()
        Get
            Return Me.aftermarketDataSupplierIdsField
        End Get
        Set
            Me.aftermarketDataSupplierIdsField = Value
        End Set
    End Property

    <XmlElementAttribute("genericArticleIds", Form:=XmlSchemaForm.Unqualified, Order:=4)> _
    Public Property genericArticleIds() As Integer()
        Get
            Return Me.genericArticleIdsField
        End Get
        Set
            Me.genericArticleIdsField = Value
        End Set
    End Property

    ''' <summary>
    ''' These node ids are Long, unlike the Integer supplier and generic article ids above them.
    ''' </summary>
    <XmlElementAttribute("assemblyGroupNodeIds", Form:=XmlSchemaForm.Unqualified, Order:=5)> _
    Public Property assemblyGroupNodeIds() As Long()
        Get
            Return Me.assemblyGroupNodeIdsField
        End Get
        Set
            Me.assemblyGroupNodeIdsField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=6)> _
    Public Property lang() As String
        Get
            Return Me.langField
        End Get
        Set
            Me.langField = Value
        End Set
    End Property

    ''' <summary>
    ''' This value is written only when perPageSpecified is True. Setting perPage = 50 alone sends
    ''' nothing, so both must be set.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=7)> _
    Public Property perPage() As Integer
        Get
            Return Me.perPageField
        End Get
        Set
            Me.perPageField = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer reads this through the ...Specified naming rule. XmlIgnore keeps the flag
    ''' itself out of the XML, and deserializing sets it True when the element was present.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public Property perPageSpecified() As Boolean
        Get
            Return Me.perPageFieldSpecified
        End Get
        Set
            Me.perPageFieldSpecified = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pairing as perPage: page = 2 with pageSpecified False omits the page element entirely.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=8)> _
    Public Property page() As Integer
        Get
            Return Me.pageField
        End Get
        Set
            Me.pageField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property pageSpecified() As Boolean
        Get
            Return Me.pageFieldSpecified
        End Get
        Set
            Me.pageFieldSpecified = Value
        End Set
    End Property

    ''' <summary>
    ''' Each Sort becomes its own sort element, written in array order, so that order is the order
    ''' the entries are sent in.
    ''' </summary>
    <XmlElementAttribute("sort", Form:=XmlSchemaForm.Unqualified, Order:=9)> _
    Public Property sort() As Sort()
        Get
            Return Me.sortField
        End Get
        Set
            Me.sortField = Value
        End Set
    End Property

    ''' <summary>
    ''' False differs from absent here. With includeAftermarketMatchesSpecified True, False is
    ''' written explicitly; with it False, nothing is written whatever the value.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=10)> _
    Public Property includeAftermarketMatches() As Boolean
        Get
            Return Me.includeAftermarketMatchesField
        End Get
        Set
            Me.includeAftermarketMatchesField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property includeAftermarketMatchesSpecified() As Boolean
        Get
            Return Me.includeAftermarketMatchesFieldSpecified
        End Get
        Set
            Me.includeAftermarketMatchesFieldSpecified = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Specified pairing as includeAftermarketMatches, so True is sent only when
    ''' includeGenericArticleFacetsSpecified is also True.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=11)> _
    Public Property includeGenericArticleFacets() As Boolean
        Get
            Return Me.includeGenericArticleFacetsField
        End Get
        Set
            Me.includeGenericArticleFacetsField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property includeGenericArticleFacetsSpecified() As Boolean
        Get
            Return Me.includeGenericArticleFacetsFieldSpecified
        End Get
        Set
            Me.includeGenericArticleFacetsFieldSpecified = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pairing again: this switch reaches the XML only alongside
    ''' includeAftermarketDataSupplierFacetsSpecified.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=12)> _
    Public Property includeAftermarketDataSupplierFacets() As Boolean
        Get
            Return Me.includeAftermarketDataSupplierFacetsField
        End Get
        Set
            Me.includeAftermarketDataSupplierFacetsField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property includeAftermarketDataSupplierFacetsSpecified() As Boolean
        Get
            Return Me.includeAftermarketDataSupplierFacetsFieldSpecified
        End Get
        Set
            Me.includeAftermarketDataSupplierFacetsFieldSpecified = Value
        End Set
    End Property

    ''' <summary>
    ''' A reference type, so it has no Specified flag. Nothing omits it; otherwise its own members
    ''' are written as a nested element at Order 13.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=13)> _
    Public Property assemblyGroupFacetOptions() As AssemblyGroupFacetOptions
        Get
            Return Me.assemblyGroupFacetOptionsField
        End Get
        Set
            Me.assemblyGroupFacetOptionsField = Value
        End Set
    End Property
End Class

''' <summary>
''' One sort entry made of two free strings. Nothing here limits which field or direction values may
''' be sent.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class Sort
    
    Private fieldField As String
    
    Private directionField As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property field() As String
        Get
            Return Me.fieldField
        End Get
        Set
            Me.fieldField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property direction() As String
        Get
            Return Me.directionField
        End Get
        Set
            Me.directionField = Value
        End Set
    End Property
End Class

''' <summary>
''' Version and status reply. Every member is copied straight from the XML without conversion.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class versionInfoResponse
    
    Private buildField As Integer
    
    Private dateField As String
    
    Private majorField As Integer
    
    Private minorField As Integer
    
    Private revisionField As Integer
    
    Private statusField As Integer
    
    Private statusTextField As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property build() As Integer
        Get
            Return Me.buildField
        End Get
        Set
            Me.buildField = Value
        End Set
    End Property

    ''' <summary>
    ''' The brackets escape the VB keyword Date. The element is still named date, and the value
    ''' stays a string, so no date parsing or culture conversion happens.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property [date]() As String
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=2)> _
    Public Property major() As Integer
        Get
            Return Me.majorField
        End Get
        Set
            Me.majorField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=3)> _
    Public Property minor() As Integer
        Get
            Return Me.minorField
        End Get
        Set
            Me.minorField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=4)> _
    Public Property revision() As Integer
        Get
            Return Me.revisionField
        End Get
        Set
            Me.revisionField = Value
        End Set
    End Property

    ''' <summary>
    ''' The status code and statusText travel side by side; nothing here interprets either value.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=5)> _
    Public Property status() As Integer
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=6)> _
    Public Property statusText() As String
        Get
            Return Me.statusTextField
        End Get
        Set
            Me.statusTextField = Value
        End Set
    End Property
End Class

''' <summary>
''' Its only member is provider, which is always written because it has no Specified partner.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class versionInfoRequest
    Inherits versionInfoRequestSrc
    
    Private providerField As Integer

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property provider() As Integer
        Get
            Return Me.providerField
        End Get
        Set
            Me.providerField = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds the same members as versionInfoResponse plus dataVersion and refDataVersion. The extra
''' members shift the Order numbers, so date is Order 2 here but Order 1 there.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class versionInfo2Response
    
    Private buildField As Integer
    
    Private dataVersionField As String
    
    Private dateField As String
    
    Private majorField As Integer
    
    Private minorField As Integer
    
    Private refDataVersionField As String
    
    Private revisionField As Integer
    
    Private statusField As Integer
    
    Private statusTextField As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property build() As Integer
        Get
            Return Me.buildField
        End Get
        Set
            Me.buildField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property dataVersion() As String
        Get
            Return Me.dataVersionField
        End Get
        Set
            Me.dataVersionField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=2)> _
    Public Property [date]() As String
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=3)> _
    Public Property major() As Integer
        Get
            Return Me.majorField
        End Get
        Set
            Me.majorField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=4)> _
    Public Property minor() As Integer
        Get
            Return Me.minorField
        End Get
        Set
            Me.minorField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=5)> _
    Public Property refDataVersion() As String
        Get
            Return Me.refDataVersionField
        End Get
        Set
            Me.refDataVersionField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=6)> _
    Public Property revision() As Integer
        Get
            Return Me.revisionField
        End Get
        Set
            Me.revisionField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=7)> _
    Public Property status() As Integer
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=8)> _
    Public Property statusText() As String
        Get
            Return Me.statusTextField
        End Get
        Set
            Me.statusTextField = Value
        End Set
    End Property
End Class

''' <summary>
''' Same shape as versionInfoRequest but a separate type, so one cannot stand in for the other where
''' either is required.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class versionInfo2Request
    Inherits versionInfo2RequestSrc
    
    Private providerField As Integer

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property provider() As Integer
        Get
            Return Me.providerField
        End Get
        Set
            Me.providerField = Value
        End Set
    End Property
End Class

''' <summary>
''' Manufacturer row that adds favorFlag and linkingTargetTypes to the manuId and manuName found in
''' manufacturersRecord. Both numeric members carry Specified flags.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class manufacturers2Record
    Inherits manufacturers2RecordSrc
    
    Private favorFlagField As Integer
    
    Private favorFlagFieldSpecified As Boolean
    
    Private linkingTargetTypesField As String
    
    Private manuIdField As Long
    
    Private manuIdFieldSpecified As Boolean
    
    Private manuNameField As String

    ''' <summary>
    ''' If favorFlagSpecified is False after reading, the element was absent and favorFlag holds 0.
    ''' Check the flag before treating 0 as a real value.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property favorFlag() As Integer
        Get
            Return Me.favorFlagField
        End Get
        Set
            Me.favorFlagField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property favorFlagSpecified() As Boolean
        Get
            Return Me.favorFlagFieldSpecified
        End Get
        Set
            Me.favorFlagFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property linkingTargetTypes() As String
        Get
            Return Me.linkingTargetTypesField
        End Get
        Set
            Me.linkingTargetTypesField = Value
        End Set
    End Property

    ''' <summary>
    ''' A Long id paired with manuIdSpecified, following the same absent-versus-zero rule as
    ''' favorFlag.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=2)> _
    Public Property manuId() As Long
        Get
            Return Me.manuIdField
        End Get
        Set
            Me.manuIdField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property manuIdSpecified() As Boolean
        Get
            Return Me.manuIdFieldSpecified
        End Get
        Set
            Me.manuIdFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=3)> _
    Public Property manuName() As String
        Get
            Return Me.manuNameField
        End Get
        Set
            Me.manuNameField = Value
        End Set
    End Property
End Class

''' <summary>
''' Narrower manufacturer row with only manuId and manuName, at Order 0 and 1 instead of 2 and 3 in
''' manufacturers2Record.
''' </summary>
<GeneratedCodeAttribute("svcutil", "4.8.3928.0"), _
 Serializable(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")> _
Public Class manufacturersRecord
    Inherits manufacturersRecordSrc
    
    Private manuIdField As Long
    
    Private manuIdFieldSpecified As Boolean
    
    Private manuNameField As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property manuId() As Long
        Get
            Return Me.manuIdField
        End Get
        Set
            Me.manuIdField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property manuIdSpecified() As Boolean
        Get
            Return Me.manuIdFieldSpecified
        End Get
        Set
            Me.manuIdFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property manuName() As String
        Get
            Return Me.manuNameField
        End Get
        Set
            Me.manuNameField = Value
        End Set
    End Property
End Class

#End Region

End Namespace
