Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Proxy

    ''' <summary>
    ''' Base of the request bodies. A body carries only the fields the library sets; the bodies of
    ''' operations the library does not call carry none.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class requestData
    End Class

    ''' <summary>
    ''' An empty body. Neither this class nor requestData declares a serializable member, so
    ''' serializing it produces only its own element with no children. The XmlType namespace still
    ''' matters: it fixes the type name that XmlSerializer writes or matches in an xsi:type
    ''' attribute whenever this object stands in for a base-typed member.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class versionRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' The abstract Src layer sits between responseData and the concrete reply. Its XmlInclude
    ''' registers versionResponse with XmlSerializer, so a root or member declared as
    ''' versionResponseSrc can be written as a versionResponse with an xsi:type attribute and read
    ''' back when the incoming element names that type. Because the class is MustInherit, reading
    ''' XML without that xsi:type fails: the serializer cannot create an abstract instance.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(versionResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class versionResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' Concrete reply with no members. Deserializing a reply into it keeps only the bare object. By
    ''' default XmlSerializer skips any child element it has no property for and raises its
    ''' UnknownElement event instead of failing.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class versionResponse
        Inherits versionResponseSrc
    End Class

    ''' <summary>
    ''' Same shape as versionRequest: no members, so nothing goes on the wire beyond the enclosing
    ''' element.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class autoCompleteSuggestionsRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Without this XmlInclude, serializing an autoCompleteSuggestionsResponse through a reference
    ''' typed as this base would make XmlSerializer throw an InvalidOperationException, because it
    ''' treats autoCompleteSuggestionsResponse as an unexpected type.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(autoCompleteSuggestionsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class autoCompleteSuggestionsResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' No data property is declared, so any payload the reply carries is dropped while reading and
    ''' the object comes back empty.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class autoCompleteSuggestionsResponse
        Inherits autoCompleteSuggestionsResponseSrc
    End Class

    ''' <summary>
    ''' Empty request body. A value-type property added here is written even when left at its
    ''' default, unless it gets a matching Boolean flag named after it plus Specified, as the
    ''' optional ids further down have.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehiclesByVINRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Same abstract-plus-XmlInclude arrangement as versionResponseSrc. It is the type to declare
    ''' wherever the reply may arrive with an xsi:type naming vehiclesByVINResponse.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(vehiclesByVINResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehiclesByVINResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehiclesByVINResponse
        Inherits vehiclesByVINResponseSrc
    End Class

    ''' <summary>
    ''' Empty request body. Its XML holds only the element for the request itself.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class amBrandAddressRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Abstract Src base that can be materialized only as amBrandAddressResponse, the single type
    ''' its XmlInclude lists.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(amBrandAddressResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class amBrandAddressResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class amBrandAddressResponse
        Inherits amBrandAddressResponseSrc
    End Class

    ''' <summary>
    ''' One of the bodies with fields: it writes a lang element and a provider element as direct
    ''' children of the request element.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class languagesRequest
        Inherits requestData
        ''' <summary>
        ''' The Unqualified form writes &lt;lang&gt; with no namespace, even though the type itself
        ''' sits in the service namespace. A Nothing value is left out entirely, while an empty
        ''' string is written as an empty &lt;lang/&gt; element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' Integer has no Specified companion, so provider is always written. A request built
        ''' without setting it sends &lt;provider&gt;0&lt;/provider&gt;.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    ''' <summary>
    ''' A reply read through this abstract base must carry an xsi:type naming languagesResponse, the
    ''' only type its XmlInclude registers.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(languagesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class languagesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class languagesResponse
        Inherits languagesResponseSrc
        ''' <summary>
        ''' The records sit inside a &lt;data&gt; wrapper with one &lt;array&gt; child per record.
        ''' For example,
        ''' &lt;data&gt;&lt;array&gt;…&lt;/array&gt;&lt;array&gt;…&lt;/array&gt;&lt;/data&gt; reads
        ''' as a two-element array. An empty &lt;data/&gt; gives a zero-length array, and a missing
        ''' &lt;data&gt; leaves the property Nothing, so readers must test for Nothing before using
        ''' Length.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As languagesRecord()
    End Class

    ''' <summary>
    ''' Empty body. Its XML carries only the request element.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedArticlesRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Abstract Src base resolved only to linkedArticlesResponse through XmlInclude.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(linkedArticlesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkedArticlesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedArticlesResponse
        Inherits linkedArticlesResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedBrandsRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(linkedBrandsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkedBrandsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class linkedBrandsResponse
        Inherits linkedBrandsResponseSrc
    End Class

    ''' <summary>
    ''' Empty body, like the other member-less requests.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class countriesRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' The XmlInclude lets this base be written or read as countriesResponse. Without a matching
    ''' xsi:type in incoming XML, the abstract base cannot be created.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(countriesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class countriesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class countriesResponse
        Inherits countriesResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class countryGroupsRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(countryGroupsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class countryGroupsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class countryGroupsResponse
        Inherits countryGroupsResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No fields are serialized.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteria2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(criteria2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class criteria2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteria2Response
        Inherits criteria2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No fields are serialized.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesResponse
        Inherits genericArticlesResponseSrc
    End Class

    ''' <summary>
    ''' Lookup body that writes five children: carType, countriesCarSelection, lang, provider and
    ''' typeNumber. The three strings are optional on the wire and the two Integers are not.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByKTypeNumberRequest
        Inherits requestData
        ''' <summary>
        ''' String elements such as carType are omitted when Nothing. An empty string is written as
        ''' an empty element, which is a different signal from leaving it out.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property carType As String
        ''' <summary>
        ''' countriesCarSelection follows the same string rule: Nothing omits the element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property countriesCarSelection As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' provider is always written, and is 0 when unset.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        ''' <summary>
        ''' typeNumber is an Integer with no Specified flag. A request built without setting it
        ''' sends &lt;typeNumber&gt;0&lt;/typeNumber&gt; instead of leaving the element out.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property typeNumber As Integer
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByKTypeNumberResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByKTypeNumberResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByKTypeNumberResponse
        Inherits vehicleIdsByKTypeNumberResponseSrc
        ''' <summary>
        ''' Same wrapping as languagesResponse.data: a &lt;data&gt; element holding one
        ''' &lt;array&gt; element per vehicleIdsByKTypeNumberRecord. Nothing means &lt;data&gt; was
        ''' absent from the reply.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As vehicleIdsByKTypeNumberRecord()
    End Class

    ''' <summary>
    ''' Empty body. Its XML holds only the request element.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByMotor2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByMotor2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByMotor2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByMotor2Response
        Inherits vehicleIdsByMotor2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByMarkRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByMarkResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByMarkResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByMarkResponse
        Inherits vehicleIdsByMarkResponseSrc
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByVendorId2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByVendorId2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByVendorId2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByVendorId2Response
        Inherits vehicleIdsByVendorId2ResponseSrc
    End Class

    ''' <summary>
    ''' Writes articleCountry, countriesCarSelection, keySystemNumber, keySystemType, lang and
    ''' provider. Only the string members can be left out.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByKeyNumberPlates3Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property countriesCarSelection As String
        ''' <summary>
        ''' keySystemNumber is a String and keySystemType an Integer. The number is omitted when
        ''' Nothing, but the type always goes out, as 0 when not set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keySystemNumber As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keySystemType As Integer
        ''' <summary>
        ''' lang is unqualified like every element in these bodies, so the child carries no
        ''' namespace prefix.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByKeyNumberPlates3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByKeyNumberPlates3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByKeyNumberPlates3Response
        Inherits vehicleIdsByKeyNumberPlates3ResponseSrc
        ''' <summary>
        ''' A &lt;data&gt; wrapper holds the vehicleIdsByKeyNumberPlates3Record items, one
        ''' &lt;array&gt; element each. An empty wrapper gives a zero-length array.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As vehicleIdsByKeyNumberPlates3Record()
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleBrakeSizesRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleBrakeSizesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleBrakeSizesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleBrakeSizesResponse
        Inherits axleBrakeSizesResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleIdByTypeManCriteria3Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleIdByTypeManCriteria3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleIdByTypeManCriteria3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleIdByTypeManCriteria3Response
        Inherits axleIdByTypeManCriteria3ResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleKeyNumbersRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleKeyNumbersResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleKeyNumbersResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleKeyNumbersResponse
        Inherits axleKeyNumbersResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleIdByKeyNumberRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleIdByKeyNumberResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleIdByKeyNumberResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleIdByKeyNumberResponse
        Inherits axleIdByKeyNumberResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleByIds2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleByIds2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleByIds2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleByIds2Response
        Inherits axleByIds2ResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleByIds3Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(axleByIds3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class axleByIds3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class axleByIds3Response
        Inherits axleByIds3ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorIdsByManuIdCriteria2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(motorIdsByManuIdCriteria2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class motorIdsByManuIdCriteria2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorIdsByManuIdCriteria2Response
        Inherits motorIdsByManuIdCriteria2ResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorsByCarTypeManuIdTerm2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(motorsByCarTypeManuIdTerm2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class motorsByCarTypeManuIdTerm2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorsByCarTypeManuIdTerm2Response
        Inherits motorsByCarTypeManuIdTerm2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorByIds2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(motorByIds2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class motorByIds2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorByIds2Response
        Inherits motorByIds2ResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorByIds3Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(motorByIds3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class motorByIds3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class motorByIds3Response
        Inherits motorByIds3ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vendorIds2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(vendorIds2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vendorIds2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vendorIds2Response
        Inherits vendorIds2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class markByIdRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(markByIdResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class markByIdResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class markByIdResponse
        Inherits markByIdResponseSrc
    End Class

    ''' <summary>
    ''' Mixes always-written values (linked, provider) with one optional Long (linkingTargetId) and
    ''' three strings that are left out when Nothing.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class shortCuts2Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' A Boolean is always written, as true or false. An unset linked therefore sends false,
        ''' not an absent element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linked As Boolean
        ''' <summary>
        ''' linkingTargetId is written only when linkingTargetIdSpecified is True. This follows
        ''' XmlSerializer's convention of a Boolean property named after the member plus Specified.
        ''' With the flag False and the Long at 42, no element is sent. With the flag True and the
        ''' Long at 0, &lt;linkingTargetId&gt;0&lt;/linkingTargetId&gt; is sent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. The serializer still consults it when
        ''' writing, and sets it to True when it reads a linkingTargetId element, so after
        ''' deserialization it shows whether the element was present.
        ''' </summary>
        <XmlIgnore()>
        Public Property linkingTargetIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        ''' <summary>
        ''' provider is always written, because an Integer has no Specified flag here.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(shortCuts2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class shortCuts2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class shortCuts2Response
        Inherits shortCuts2ResponseSrc
        ''' <summary>
        ''' The reply's shortCuts2Record items come wrapped in &lt;data&gt;, one &lt;array&gt;
        ''' element each. A missing wrapper leaves Nothing.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As shortCuts2Record()
    End Class

    ''' <summary>
    ''' Holds two independent optional Longs, linkingTargetId and shortCutId, each governed by its
    ''' own Specified flag. It also has two Booleans that are always sent.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesAllLinkingTarget2Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' childNodes is always written as true or false. There is no way to omit it from the body.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property childNodes As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linked As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
        ''' <summary>
        ''' Flag for linkingTargetId. It is ignored by XML output itself but read by the serializer
        ''' to decide whether linkingTargetId is written.
        ''' </summary>
        <XmlIgnore()>
        Public Property linkingTargetIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        ''' <summary>
        ''' shortCutId follows the Specified rule independently of linkingTargetId. With
        ''' shortCutIdSpecified True and linkingTargetIdSpecified False, the body carries
        ''' &lt;shortCutId&gt; but no &lt;linkingTargetId&gt;. Setting the Long without the flag
        ''' sends nothing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property shortCutId As Long
        ''' <summary>
        ''' Set to True together with shortCutId whenever that id should reach the service. On
        ''' reading, it reports whether &lt;shortCutId&gt; was present.
        ''' </summary>
        <XmlIgnore()>
        Public Property shortCutIdSpecified As Boolean
    End Class

    <Serializable(), XmlInclude(GetType(childNodesAllLinkingTarget2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesAllLinkingTarget2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesAllLinkingTarget2Response
        Inherits childNodesAllLinkingTarget2ResponseSrc
        ''' <summary>
        ''' childNodesAllLinkingTarget2Record items sit under &lt;data&gt; as &lt;array&gt;
        ''' elements.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As childNodesAllLinkingTarget2Record()
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesPatternRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(childNodesPatternResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesPatternResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesPatternResponse
        Inherits childNodesPatternResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesPattern2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(childNodesPattern2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class childNodesPattern2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class childNodesPattern2Response
        Inherits childNodesPattern2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesByManufacturer6Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesByManufacturer6Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesByManufacturer6ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesByManufacturer6Response
        Inherits genericArticlesByManufacturer6ResponseSrc
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesByManufacturer7Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(genericArticlesByManufacturer7Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class genericArticlesByManufacturer7ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class genericArticlesByManufacturer7Response
        Inherits genericArticlesByManufacturer7ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleAccessoryList4Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(articleAccessoryList4Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleAccessoryList4ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleAccessoryList4Response
        Inherits articleAccessoryList4ResponseSrc
    End Class

    ''' <summary>
    ''' Four children: articleCountry, articleId, linkingTargetType and provider. Apart from Nothing
    ''' strings, none can be left out.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetManufacturerRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' articleId is a Long with no Specified flag, so it is always sent. Leaving it unset sends
        ''' &lt;articleId&gt;0&lt;/articleId&gt;.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(articleLinkedAllLinkingTargetManufacturerResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleLinkedAllLinkingTargetManufacturerResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetManufacturerResponse
        Inherits articleLinkedAllLinkingTargetManufacturerResponseSrc
        ''' <summary>
        ''' The reply's articleLinkedAllLinkingTargetManufacturerRecord items are read from
        ''' &lt;data&gt;, one &lt;array&gt; per record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articleLinkedAllLinkingTargetManufacturerRecord()
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetManufacturer2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(articleLinkedAllLinkingTargetManufacturer2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleLinkedAllLinkingTargetManufacturer2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetManufacturer2Response
        Inherits articleLinkedAllLinkingTargetManufacturer2ResponseSrc
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class dynamicAddressRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Unlike most replies here, this one inherits responseData directly, with no abstract Src
    ''' layer carrying an XmlInclude. Code that reads it must declare this concrete type itself.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class dynamicAddressResponse
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class dynamicAPIKeyRequest
        Inherits requestData
    End Class

    ''' <summary>
    ''' Same direct inheritance as dynamicAddressResponse, and it has no members, so a reply read
    ''' into it carries no data.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class dynamicAPIKeyResponse
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class amBrandsRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(amBrandsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class amBrandsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class amBrandsResponse
        Inherits amBrandsResponseSrc
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleByIds3Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(vehicleByIds3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleByIds3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleByIds3Response
        Inherits vehicleByIds3ResponseSrc
    End Class

    ''' <summary>
    ''' A list of vehicle ids plus a set of Boolean switches. Every switch is written as true or
    ''' false on every call, so an untouched switch is sent as false.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleByIds4Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' axles and cabs are plain Booleans. Like the other switches below, they default to false
        ''' when the caller does not set them.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property axles As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property cabs As Boolean
        ''' <summary>
        ''' carIds is a nullable Integer array. Inside &lt;carIds&gt;, each item becomes an
        ''' &lt;array&gt; element, and IsNullable makes a Nothing item come out as an &lt;array&gt;
        ''' element with xsi:nil="true" rather than vanish. For example, {1, Nothing, 3} writes
        ''' three &lt;array&gt; elements with the middle one nil, so item positions are preserved. A
        ''' Nothing array omits &lt;carIds&gt; altogether.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified, IsNullable:=True)>
        Public Property carIds As Integer?()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property countriesCarSelection As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property country As String
        ''' <summary>
        ''' countryGroupFlag is a Boolean sent every time alongside the country string.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property countryGroupFlag As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property kbaData As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property motorCodes As Boolean
        ''' <summary>
        ''' numberplateType is an Integer that is always written, and is 0 when the caller leaves it
        ''' unset.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property numberplateType As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property protoTypes As Boolean
        ''' <summary>
        ''' provider is always written, like in the other bodies.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property registrationInfo As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property secondaryTypes As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property wheelbases As Boolean
    End Class

    <Serializable(), XmlInclude(GetType(vehicleByIds4Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleByIds4ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleByIds4Response
        Inherits vehicleByIds4ResponseSrc
        ''' <summary>
        ''' vehicleByIds4Record items come inside &lt;data&gt;, one &lt;array&gt; element each. A
        ''' reply without &lt;data&gt; leaves the property Nothing.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As vehicleByIds4Record()
    End Class

    ''' <summary>
    ''' Eight children, including two credential strings. The three strings that carry values can be
    ''' omitted by leaving them Nothing; keySystemType and provider cannot.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehiclesByKeyNumberPlatesRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property country As String
        ''' <summary>
        ''' endCustomerPassword and endCustomerUsername are plain string elements. Nothing leaves
        ''' either one out of the body.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property endCustomerPassword As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property endCustomerUsername As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keySystemNumber As String
        ''' <summary>
        ''' keySystemType is an Integer without a Specified flag, so it is always written, as 0 by
        ''' default.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property keySystemType As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(vehiclesByKeyNumberPlatesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehiclesByKeyNumberPlatesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehiclesByKeyNumberPlatesResponse
        Inherits vehiclesByKeyNumberPlatesResponseSrc
        ''' <summary>
        ''' vehiclesByKeyNumberPlatesRecord items are wrapped in &lt;data&gt;, one &lt;array&gt;
        ''' each.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As vehiclesByKeyNumberPlatesRecord()
    End Class

    ''' <summary>
    ''' Combines two optional Longs, a nullable-integer list and an Integer sort that is always
    ''' sent.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleIdsWithStateRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' assemblyGroupNodeId is sent only when assemblyGroupNodeIdSpecified is True. Otherwise no
        ''' element appears, whatever the Long holds.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property assemblyGroupNodeId As Long
        <XmlIgnore()>
        Public Property assemblyGroupNodeIdSpecified As Boolean
        ''' <summary>
        ''' Here genericArticleId is an array of nullable Integers, written as
        ''' &lt;genericArticleId&gt; with an &lt;array&gt; child per item; a Nothing item becomes a
        ''' nil &lt;array&gt;. In articleDirectSearchAllNumbersWithStateRequest the same name is a
        ''' single optional Long.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified, IsNullable:=True)>
        Public Property genericArticleId As Integer?()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkingTargetId uses its own Specified flag, independent of
        ''' assemblyGroupNodeIdSpecified. Either id, both or neither may be sent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
        <XmlIgnore()>
        Public Property linkingTargetIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        ''' <summary>
        ''' sort is always written. An unset value goes out as 0.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property sort As Integer
    End Class

    <Serializable(), XmlInclude(GetType(articleIdsWithStateResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleIdsWithStateResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleIdsWithStateResponse
        Inherits articleIdsWithStateResponseSrc
        ''' <summary>
        ''' articleIdsWithStateRecord items are read from &lt;data&gt;, one &lt;array&gt; per
        ''' record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articleIdsWithStateRecord()
        ''' <summary>
        ''' status is an Integer element next to data. A reply without &lt;status&gt; leaves it at
        ''' 0, so a 0 by itself does not show that the element was sent.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property status As Integer
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class assignedArticlesByIds4Request
        Inherits requestData
    End Class

    ''' <summary>
    ''' Abstract Src base whose XmlInclude registers articlesByIds4Response. It is usable as a
    ''' declared type wherever that reply may arrive with an xsi:type.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlesByIds4Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesByIds4ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesByIds4Response
        Inherits articlesByIds4ResponseSrc
    End Class

    ''' <summary>
    ''' Search body with two optional Longs (brandId and genericArticleId) and several value members
    ''' that are always sent.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDirectSearchAllNumbersWithStateRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleNumber As String
        ''' <summary>
        ''' brandId is sent only with brandIdSpecified True. For example, flag True with 0 sends
        ''' &lt;brandId&gt;0&lt;/brandId&gt;, and flag False sends nothing.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property brandId As Long
        <XmlIgnore()>
        Public Property brandIdSpecified As Boolean
        ''' <summary>
        ''' A single optional Long here, controlled by genericArticleIdSpecified, unlike the array
        ''' of the same name in articleIdsWithStateRequest.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property genericArticleId As Long
        <XmlIgnore()>
        Public Property genericArticleIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' numberType is always written, and is 0 when unset.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property numberType As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        ''' <summary>
        ''' searchExact is always written as true or false, so false is sent unless set.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property searchExact As Boolean
        ''' <summary>
        ''' sortType is an Integer that is always written.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property sortType As Integer
    End Class

    <Serializable(), XmlInclude(GetType(articleDirectSearchAllNumbersWithStateResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleDirectSearchAllNumbersWithStateResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleDirectSearchAllNumbersWithStateResponse
        Inherits articleDirectSearchAllNumbersWithStateResponseSrc
        ''' <summary>
        ''' articleDirectSearchAllNumbersWithStateRecord items are read from &lt;data&gt;. Empty or
        ''' missing wrappers give a zero-length array or Nothing respectively.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articleDirectSearchAllNumbersWithStateRecord()
        ''' <summary>
        ''' status defaults to 0 when the reply has no &lt;status&gt; element.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property status As Integer
    End Class

    ''' <summary>
    ''' Empty body. No serialized members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class directArticlesByIds4Request
        Inherits requestData
    End Class

    ''' <summary>
    ''' Carries a list of article id pairs, a required genericArticleId and an optional
    ''' linkingTargetId.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteriaDialogAttributsRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' articleIds is an array of articleIdPair objects. Each is written as an &lt;array&gt;
        ''' element inside &lt;articleIds&gt;, with children decided by the pair's own members.
        ''' Nothing omits the wrapper.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property articleIds As articleIdPair()
        ''' <summary>
        ''' genericArticleId is a required Long here and is always written, even at 0. This differs
        ''' from the optional form in the direct-search body.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property genericArticleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkingTargetId appears only when linkingTargetIdSpecified is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
        <XmlIgnore()>
        Public Property linkingTargetIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(criteriaDialogAttributsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class criteriaDialogAttributsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class criteriaDialogAttributsResponse
        Inherits criteriaDialogAttributsResponseSrc
        ''' <summary>
        ''' criteriaDialogAttributsRecord items are read from &lt;data&gt;, one &lt;array&gt; per
        ''' record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As criteriaDialogAttributsRecord()
    End Class

    ''' <summary>
    ''' Six children. The two Longs, articleId and linkingTargetManuId, are always sent.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTarget3Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkingTargetManuId has no Specified flag, so an unset value is sent as 0 rather than
        ''' left out.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetManuId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(articleLinkedAllLinkingTarget3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleLinkedAllLinkingTarget3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTarget3Response
        Inherits articleLinkedAllLinkingTarget3ResponseSrc
        ''' <summary>
        ''' articleLinkedAllLinkingTarget3Record items are read from &lt;data&gt;.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articleLinkedAllLinkingTarget3Record()
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTarget4Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(articleLinkedAllLinkingTarget4Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleLinkedAllLinkingTarget4ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTarget4Response
        Inherits articleLinkedAllLinkingTarget4ResponseSrc
    End Class

    ''' <summary>
    ''' Sends one articleId together with a list of linkedArticlePair objects.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetsByIds3Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleId As Long
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkedArticlePairs is wrapped in &lt;linkedArticlePairs&gt; with one &lt;array&gt; per
        ''' pair. Nothing omits the wrapper, while an empty array writes an empty one.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property linkedArticlePairs As linkedArticlePair()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(articleLinkedAllLinkingTargetsByIds3Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articleLinkedAllLinkingTargetsByIds3ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articleLinkedAllLinkingTargetsByIds3Response
        Inherits articleLinkedAllLinkingTargetsByIds3ResponseSrc
        ''' <summary>
        ''' articleLinkedAllLinkingTargetsByIds3Record items are read from &lt;data&gt;.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articleLinkedAllLinkingTargetsByIds3Record()
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleBrandsRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(newArticleBrandsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class newArticleBrandsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleBrandsResponse
        Inherits newArticleBrandsResponseSrc
    End Class

    ''' <summary>
    ''' Response-side Src layer. The request-side base with the same stem, newArticleIdsRequestSrc,
    ''' appears near the end of the namespace.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(newArticleIdsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class newArticleIdsResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleIdsResponse
        Inherits newArticleIdsResponseSrc
    End Class

    ''' <summary>
    ''' Abstract base that can be read or written only as modelSeriesResponse, through xsi:type.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(modelSeriesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class modelSeriesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class modelSeriesResponse
        Inherits modelSeriesResponseSrc
        ''' <summary>
        ''' modelSeriesRecord items sit under &lt;data&gt;, one &lt;array&gt; each. A missing
        ''' wrapper leaves Nothing.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As modelSeriesRecord()
    End Class

    <Serializable(), XmlInclude(GetType(modelSeries2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class modelSeries2ResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' No members, so the reply's content is skipped while reading.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class modelSeries2Response
        Inherits modelSeries2ResponseSrc
    End Class

    <Serializable(), XmlInclude(GetType(vehicleIdsByCriteriaResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByCriteriaResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByCriteriaResponse
        Inherits vehicleIdsByCriteriaResponseSrc
        ''' <summary>
        ''' vehicleIdsByCriteriaRecord items are read from &lt;data&gt; in the same wrapped form.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As vehicleIdsByCriteriaRecord()
    End Class

    ''' <summary>
    ''' Abstract base registering articlePartListResponse for XmlSerializer.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlePartListResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePartListResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartListResponse
        Inherits articlePartListResponseSrc
        ''' <summary>
        ''' articlePartListRecord items are read from &lt;data&gt;, one &lt;array&gt; per record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articlePartListRecord()
        ''' <summary>
        ''' status reads as 0 when absent, the same as the other status members here.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property status As Integer
    End Class

    <Serializable(), XmlInclude(GetType(newArticleManufacturersResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class newArticleManufacturersResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' Member-less reply. Its content is dropped while reading.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleManufacturersResponse
        Inherits newArticleManufacturersResponseSrc
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class assignedArticlesByIds6Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(articlesByIds6Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesByIds6ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesByIds6Response
        Inherits articlesByIds6ResponseSrc
    End Class

    ''' <summary>
    ''' Article id pairs, a block of Boolean switches that are always sent, and three optional Longs
    ''' (linkingTargetId, manuId, modId), each with its own Specified flag.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class assignedArticlesByIds7Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' articleIdPairs is written as &lt;articleIdPairs&gt; with an &lt;array&gt; per pair.
        ''' Nothing leaves it out.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property articleIdPairs As articleIdPair()
        ''' <summary>
        ''' attributs and the Booleans that follow (basicData, documents, immediateAttributs,
        ''' immediateInfo, info, mainArticles, oeNumbers, replacedByNumbers, replacedNumbers,
        ''' thumbnails, usageNumbers) are each written as true or false on every request.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attributs As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property basicData As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property documents As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property immediateAttributs As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property immediateInfo As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property info As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkingTargetId is sent only when linkingTargetIdSpecified is True.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId As Long
        <XmlIgnore()>
        Public Property linkingTargetIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property mainArticles As Boolean
        ''' <summary>
        ''' manuId and modId each follow their own Specified flag. With manuIdSpecified True, manuId
        ''' 5 and modIdSpecified False, the body carries &lt;manuId&gt;5&lt;/manuId&gt; and no
        ''' &lt;modId&gt;, whatever modId holds.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property manuId As Long
        <XmlIgnore()>
        Public Property manuIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property modId As Long
        ''' <summary>
        ''' Set to True alongside modId for the id to be serialized. After reading, it tells whether
        ''' &lt;modId&gt; was present.
        ''' </summary>
        <XmlIgnore()>
        Public Property modIdSpecified As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property oeNumbers As Boolean
        ''' <summary>
        ''' provider is always written.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property replacedByNumbers As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property replacedNumbers As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property thumbnails As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property usageNumbers As Boolean
    End Class

    <Serializable(), XmlInclude(GetType(articlesByIds7Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesByIds7ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlesByIds7Response
        Inherits articlesByIds7ResponseSrc
        ''' <summary>
        ''' articlesByIds7Record items are read from &lt;data&gt;, one &lt;array&gt; per record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As articlesByIds7Record()
        ''' <summary>
        ''' status is 0 when the reply omits it.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property status As Integer
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class directArticlesByIds6Request
        Inherits requestData
    End Class

    ''' <summary>
    ''' Carries the same Boolean switches as assignedArticlesByIds7Request, but ids come as a
    ''' nullable-integer list. It has no linking target, manuId or modId members.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class directArticlesByIds7Request
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property articleCountry As String
        ''' <summary>
        ''' articleId is an array despite its singular name. Each item is an &lt;array&gt; element
        ''' inside &lt;articleId&gt;, and a Nothing item is written with xsi:nil="true".
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified, IsNullable:=True)>
        Public Property articleId As Integer?()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property attributs As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property basicData As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property documents As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property immediateAttributs As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property immediateInfo As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property info As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property mainArticles As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property oeNumbers As Boolean
        ''' <summary>
        ''' provider is always written, and is 0 when unset.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property replacedByNumbers As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property replacedNumbers As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property thumbnails As Boolean
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property usageNumbers As Boolean
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class keyValuesRequest
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(keyValuesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class keyValuesResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class keyValuesResponse
        Inherits keyValuesResponseSrc
    End Class

    ''' <summary>
    ''' Four children: country, lang and linkingTargetType as optional strings, and provider as an
    ''' Integer that is always sent.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class manufacturersRequest
        Inherits requestData
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property country As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property lang As String
        ''' <summary>
        ''' linkingTargetType is a string, so leaving it Nothing drops the element instead of
        ''' sending a default.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>
        Public Property provider As Integer
    End Class

    <Serializable(), XmlInclude(GetType(manufacturersResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class manufacturersResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class manufacturersResponse
        Inherits manufacturersResponseSrc
        ''' <summary>
        ''' manufacturersRecord items are read from &lt;data&gt;, one &lt;array&gt; per record.
        ''' </summary>
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("array", Form:=XmlSchemaForm.Unqualified)>
        Public Property data As manufacturersRecord()
    End Class

    ''' <summary>
    ''' Empty body.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class manufacturers2Request
        Inherits requestData
    End Class

    <Serializable(), XmlInclude(GetType(manufacturers2Response)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class manufacturers2ResponseSrc
        Inherits responseData
    End Class

    <Serializable(), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class manufacturers2Response
        Inherits manufacturers2ResponseSrc
    End Class

    ''' <summary>
    ''' Request-side abstract base. Its XmlInclude lets an oEArticlesByVINRequest be serialized
    ''' through a member typed as this base, with an xsi:type attribute naming it.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(oEArticlesByVINRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class oEArticlesByVINRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Response-side counterpart. Reading through it requires xsi:type naming
    ''' oEArticlesByVINResponse.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(oEArticlesByVINResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class oEArticlesByVINResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' Abstract base that can be materialized only as linkageTargetsResponse.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(linkageTargetsResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class linkageTargetsResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' Request base for articlesRequest. Without the XmlInclude, serializing through this base
    ''' would raise an unexpected-type error.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlesRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Abstract base registering articlesResponse with XmlSerializer.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlesResponse)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlesResponseSrc
        Inherits responseData
    End Class

    ''' <summary>
    ''' Request base for versionInfo2Request, using the same include mechanism.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(versionInfo2Request)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class versionInfo2RequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for versionInfoRequest.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(versionInfoRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class versionInfoRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for newArticleIdsRequest, paired by name with newArticleIdsResponseSrc.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(newArticleIdsRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class newArticleIdsRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for modelSeriesRequest.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(modelSeriesRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class modelSeriesRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for modelSeries2Request.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(modelSeries2Request)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class modelSeries2RequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for vehicleIdsByCriteriaRequest.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(vehicleIdsByCriteriaRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class vehicleIdsByCriteriaRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for articlePartListRequest.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(articlePartListRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class articlePartListRequestSrc
        Inherits requestData
    End Class

    ''' <summary>
    ''' Request base for newArticleManufacturersRequest. As with the other bases, it is MustInherit,
    ''' so only the included concrete type can be instantiated through it.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(newArticleManufacturersRequest)), XmlType([Namespace]:="http://server.cat.tecdoc.net")>
    Public MustInherit Class newArticleManufacturersRequestSrc
        Inherits requestData
    End Class

End Namespace
