Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy

    ''' <summary>
    ''' Message contracts: each operation's body travels as one element in the service namespace. The
    ''' XmlElement repeats the name and namespace for serializers that read only that attribute.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getOEArticlesByVINRequest
        ''' <summary>
        ''' The element name on the wire comes from this field's name because the attribute sets no
        ''' Name. Renaming the field therefore renames the element that the service receives. Order
        ''' 0 is the only position in use, since the contract has one body member.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getOEArticlesByVIN As oEArticlesByVINRequest
    End Class

    ''' <summary>
    ''' With IsWrapped False, WCF writes the body member directly under the SOAP Body, with no
    ''' wrapper element named after this class. Class names such as this one never appear in the
    ''' message.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getOEArticlesByVINResponse
        ''' <summary>
        ''' The field name ends in 1, so Name fixes the element to getOEArticlesByVINResponse. The
        ''' field can be renamed in code without changing the wire. The Name string and the
        ''' XmlElement string must stay identical, or the two serializers would expect different
        ''' elements.
        ''' </summary>
        <MessageBodyMember(Name:="getOEArticlesByVINResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getOEArticlesByVINResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getOEArticlesByVINResponse1 As oEArticlesByVINResponse
    End Class

    ''' <summary>
    ''' This is the same one-member, unwrapped shape as the pair above. Every contract in this
    ''' namespace is a request class followed by its matching response class.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getLinkageTargetsRequest
        ''' <summary>
        ''' The element getLinkageTargets carries a linkageTargetsRequest. Only the field name
        ''' decides the element name; the payload type name plays no part in it.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkageTargets As linkageTargetsRequest
    End Class

    ''' <summary>
    ''' This is the response half of the getLinkageTargets pair. Its member type must match the type
    ''' the service contract expects for that reply.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getLinkageTargetsResponse
        ''' <summary>
        ''' The reply element deserializes into linkageTargetsResponse. A newly constructed instance
        ''' leaves this field Nothing until a message fills it, so callers reading it before a reply
        ''' arrives get Nothing.
        ''' </summary>
        <MessageBodyMember(Name:="getLinkageTargetsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getLinkageTargetsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkageTargetsResponse1 As linkageTargetsResponse
    End Class

    ''' <summary>
    ''' This is the request contract for getArticles. The caller builds an articlesRequest and
    ''' assigns it to the single field before sending.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getArticlesRequest
        ''' <summary>
        ''' The element name getArticles is derived from the field. Changing the spelling here
        ''' changes the element, which the service would then not match to its operation.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticles As articlesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticlesResponse
        ''' <summary>
        ''' Name pins the element to getArticlesResponse, while the field itself is
        ''' getArticlesResponse1. The reply is read from that suffixed field.
        ''' </summary>
        <MessageBodyMember(Name:="getArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticlesResponse1 As articlesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVersionRequest
        ''' <summary>
        ''' The getVersion element carries a versionRequest. This operation is separate from
        ''' getPegasusVersionInfo and getPegasusVersionInfo2 further down, which use their own
        ''' payload types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVersion As versionRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVersionResponse
        ''' <summary>
        ''' The reply element getVersionResponse maps onto versionResponse. This type is used only
        ''' by this contract.
        ''' </summary>
        <MessageBodyMember(Name:="getVersionResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVersionResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVersionResponse1 As versionResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAutoCompleteSuggestionsRequest
        ''' <summary>
        ''' The autocomplete request sends its autoCompleteSuggestionsRequest as the element
        ''' getAutoCompleteSuggestions, named after the field.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAutoCompleteSuggestions As autoCompleteSuggestionsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAutoCompleteSuggestionsResponse
        ''' <summary>
        ''' The response element's name is set explicitly and matched in both attributes. The
        ''' payload lands in getAutoCompleteSuggestionsResponse1.
        ''' </summary>
        <MessageBodyMember(Name:="getAutoCompleteSuggestionsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAutoCompleteSuggestionsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAutoCompleteSuggestionsResponse1 As autoCompleteSuggestionsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehiclesByVINRequest
        ''' <summary>
        ''' The getVehiclesByVIN element carries a vehiclesByVINRequest. This is a different
        ''' operation and payload from getOEArticlesByVIN at the top, although both names mention
        ''' VIN.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehiclesByVIN As vehiclesByVINRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehiclesByVINResponse
        ''' <summary>
        ''' The reply maps onto vehiclesByVINResponse. As in every response here, the field name
        ''' differs from the element name only by the trailing 1.
        ''' </summary>
        <MessageBodyMember(Name:="getVehiclesByVINResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehiclesByVINResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehiclesByVINResponse1 As vehiclesByVINResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAmBrandAddressRequest
        ''' <summary>
        ''' The getAmBrandAddress element carries an amBrandAddressRequest. It is distinct from
        ''' getAmBrands further down, which has its own contract pair and types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAmBrandAddress As amBrandAddressRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAmBrandAddressResponse
        ''' <summary>
        ''' The explicit Name keeps the reply element as getAmBrandAddressResponse, whatever the
        ''' field is called.
        ''' </summary>
        <MessageBodyMember(Name:="getAmBrandAddressResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAmBrandAddressResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAmBrandAddressResponse1 As amBrandAddressResponse
    End Class

    ''' <summary>
    ''' Like the other contracts, this class is unwrapped, so only the getPegasusVersionInfo2
    ''' element sits in the body.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class getPegasusVersionInfo2Request
        ''' <summary>
        ''' The element getPegasusVersionInfo2 carries a versionInfo2Request, whose type name lacks
        ''' the Pegasus part. This shows that the element name follows the field, not the type.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getPegasusVersionInfo2 As versionInfo2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getPegasusVersionInfo2Response
        ''' <summary>
        ''' The reply element getPegasusVersionInfo2Response deserializes into versionInfo2Response.
        ''' The numbered type is separate from versionInfoResponse used by
        ''' getPegasusVersionInfoResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getPegasusVersionInfo2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getPegasusVersionInfo2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getPegasusVersionInfo2Response1 As versionInfo2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLanguagesRequest
        ''' <summary>
        ''' The getLanguages element carries a languagesRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getLanguages As languagesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLanguagesResponse
        ''' <summary>
        ''' The reply element maps onto languagesResponse through the suffixed field.
        ''' </summary>
        <MessageBodyMember(Name:="getLanguagesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getLanguagesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getLanguagesResponse1 As languagesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLinkedArticlesRequest
        ''' <summary>
        ''' The getLinkedArticles element carries a linkedArticlesRequest. The element name is
        ''' derived from the field name.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkedArticles As linkedArticlesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLinkedArticlesResponse
        ''' <summary>
        ''' Name and XmlElement both say getLinkedArticlesResponse. If either were edited alone, the
        ''' two serializers would disagree on the element.
        ''' </summary>
        <MessageBodyMember(Name:="getLinkedArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getLinkedArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkedArticlesResponse1 As linkedArticlesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLinkedBrandsRequest
        ''' <summary>
        ''' The getLinkedBrands element carries a linkedBrandsRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkedBrands As linkedBrandsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getLinkedBrandsResponse
        ''' <summary>
        ''' The reply maps onto linkedBrandsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getLinkedBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getLinkedBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getLinkedBrandsResponse1 As linkedBrandsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCountriesRequest
        ''' <summary>
        ''' The getCountries element carries a countriesRequest. getCountryGroups below is a
        ''' separate operation with separate types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getCountries As countriesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCountriesResponse
        ''' <summary>
        ''' The reply element getCountriesResponse deserializes into countriesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getCountriesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getCountriesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getCountriesResponse1 As countriesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCountryGroupsRequest
        ''' <summary>
        ''' The getCountryGroups element carries a countryGroupsRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getCountryGroups As countryGroupsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCountryGroupsResponse
        ''' <summary>
        ''' The reply maps onto countryGroupsResponse. This type is not shared with getCountries.
        ''' </summary>
        <MessageBodyMember(Name:="getCountryGroupsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getCountryGroupsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getCountryGroupsResponse1 As countryGroupsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCriteria2Request
        ''' <summary>
        ''' The getCriteria2 element carries a criteria2Request. Both the operation and the type
        ''' carry the 2 suffix, and the element keeps it because it comes from the field.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getCriteria2 As criteria2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCriteria2Response
        ''' <summary>
        ''' The reply maps onto criteria2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getCriteria2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getCriteria2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getCriteria2Response1 As criteria2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesRequest
        ''' <summary>
        ''' The getGenericArticles element carries a genericArticlesRequest. The ByManufacturer6 and
        ''' ByManufacturer7 operations further down use their own request types, not this one.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticles As genericArticlesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesResponse
        ''' <summary>
        ''' The reply element getGenericArticlesResponse maps onto genericArticlesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getGenericArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getGenericArticlesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticlesResponse1 As genericArticlesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByKTypeNumberRequest
        ''' <summary>
        ''' The getVehicleIdsByKTypeNumber element carries a vehicleIdsByKTypeNumberRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByKTypeNumber As vehicleIdsByKTypeNumberRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByKTypeNumberResponse
        ''' <summary>
        ''' The reply maps onto vehicleIdsByKTypeNumberResponse through the suffixed field.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByKTypeNumberResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByKTypeNumberResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByKTypeNumberResponse1 As vehicleIdsByKTypeNumberResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByMotor2Request
        ''' <summary>
        ''' The getVehicleIdsByMotor2 element carries a vehicleIdsByMotor2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByMotor2 As vehicleIdsByMotor2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByMotor2Response
        ''' <summary>
        ''' The reply maps onto vehicleIdsByMotor2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByMotor2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByMotor2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByMotor2Response1 As vehicleIdsByMotor2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByMarkRequest
        ''' <summary>
        ''' The getVehicleIdsByMark element carries a vehicleIdsByMarkRequest. It is a separate pair
        ''' from getMarkById further down.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByMark As vehicleIdsByMarkRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByMarkResponse
        ''' <summary>
        ''' The reply maps onto vehicleIdsByMarkResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByMarkResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByMarkResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByMarkResponse1 As vehicleIdsByMarkResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByVendorId2Request
        ''' <summary>
        ''' The getVehicleIdsByVendorId2 element carries a vehicleIdsByVendorId2Request.
        ''' getVendorIds2 below is a different operation.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByVendorId2 As vehicleIdsByVendorId2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByVendorId2Response
        ''' <summary>
        ''' The reply maps onto vehicleIdsByVendorId2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByVendorId2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByVendorId2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByVendorId2Response1 As vehicleIdsByVendorId2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByKeyNumberPlates3Request
        ''' <summary>
        ''' The getVehicleIdsByKeyNumberPlates3 element carries a
        ''' vehicleIdsByKeyNumberPlates3Request. This pair is separate from
        ''' getVehiclesByKeyNumberPlates further down, which has no number and its own types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByKeyNumberPlates3 As vehicleIdsByKeyNumberPlates3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByKeyNumberPlates3Response
        ''' <summary>
        ''' The reply maps onto vehicleIdsByKeyNumberPlates3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByKeyNumberPlates3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByKeyNumberPlates3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByKeyNumberPlates3Response1 As vehicleIdsByKeyNumberPlates3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleBrakeSizesRequest
        ''' <summary>
        ''' The getAxleBrakeSizes element carries an axleBrakeSizesRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleBrakeSizes As axleBrakeSizesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleBrakeSizesResponse
        ''' <summary>
        ''' The reply maps onto axleBrakeSizesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleBrakeSizesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleBrakeSizesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleBrakeSizesResponse1 As axleBrakeSizesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleIdByTypeManCriteria3Request
        ''' <summary>
        ''' The getAxleIdByTypeManCriteria3 element carries an axleIdByTypeManCriteria3Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleIdByTypeManCriteria3 As axleIdByTypeManCriteria3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleIdByTypeManCriteria3Response
        ''' <summary>
        ''' The reply maps onto axleIdByTypeManCriteria3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleIdByTypeManCriteria3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleIdByTypeManCriteria3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleIdByTypeManCriteria3Response1 As axleIdByTypeManCriteria3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleKeyNumbersRequest
        ''' <summary>
        ''' The getAxleKeyNumbers element carries an axleKeyNumbersRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleKeyNumbers As axleKeyNumbersRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleKeyNumbersResponse
        ''' <summary>
        ''' The reply maps onto axleKeyNumbersResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleKeyNumbersResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleKeyNumbersResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleKeyNumbersResponse1 As axleKeyNumbersResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleIdByKeyNumberRequest
        ''' <summary>
        ''' The getAxleIdByKeyNumber element carries an axleIdByKeyNumberRequest. It is separate
        ''' from getAxleKeyNumbers just above.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleIdByKeyNumber As axleIdByKeyNumberRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleIdByKeyNumberResponse
        ''' <summary>
        ''' The reply maps onto axleIdByKeyNumberResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleIdByKeyNumberResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleIdByKeyNumberResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleIdByKeyNumberResponse1 As axleIdByKeyNumberResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleByIds2Request
        ''' <summary>
        ''' The getAxleByIds2 element carries an axleByIds2Request. The 2 and 3 variants are
        ''' independent contracts, so editing one leaves the other's message format unchanged.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleByIds2 As axleByIds2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleByIds2Response
        ''' <summary>
        ''' The reply maps onto axleByIds2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleByIds2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleByIds2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleByIds2Response1 As axleByIds2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleByIds3Request
        ''' <summary>
        ''' The getAxleByIds3 element carries its own axleByIds3Request, not the type used by the 2
        ''' variant.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleByIds3 As axleByIds3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAxleByIds3Response
        ''' <summary>
        ''' The reply maps onto axleByIds3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getAxleByIds3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAxleByIds3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAxleByIds3Response1 As axleByIds3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorIdsByManuIdCriteria2Request
        ''' <summary>
        ''' The getMotorIdsByManuIdCriteria2 element carries a motorIdsByManuIdCriteria2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorIdsByManuIdCriteria2 As motorIdsByManuIdCriteria2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorIdsByManuIdCriteria2Response
        ''' <summary>
        ''' The reply maps onto motorIdsByManuIdCriteria2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getMotorIdsByManuIdCriteria2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getMotorIdsByManuIdCriteria2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorIdsByManuIdCriteria2Response1 As motorIdsByManuIdCriteria2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorsByCarTypeManuIdTerm2Request
        ''' <summary>
        ''' The getMotorsByCarTypeManuIdTerm2 element carries a motorsByCarTypeManuIdTerm2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorsByCarTypeManuIdTerm2 As motorsByCarTypeManuIdTerm2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorsByCarTypeManuIdTerm2Response
        ''' <summary>
        ''' The reply maps onto motorsByCarTypeManuIdTerm2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getMotorsByCarTypeManuIdTerm2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getMotorsByCarTypeManuIdTerm2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorsByCarTypeManuIdTerm2Response1 As motorsByCarTypeManuIdTerm2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorByIds2Request
        ''' <summary>
        ''' The getMotorByIds2 element carries a motorByIds2Request. It is paired with the separate
        ''' 3 variant below, and the two share no types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorByIds2 As motorByIds2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorByIds2Response
        ''' <summary>
        ''' The reply maps onto motorByIds2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getMotorByIds2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getMotorByIds2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorByIds2Response1 As motorByIds2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorByIds3Request
        ''' <summary>
        ''' The getMotorByIds3 element carries a motorByIds3Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorByIds3 As motorByIds3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMotorByIds3Response
        ''' <summary>
        ''' The reply maps onto motorByIds3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getMotorByIds3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getMotorByIds3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getMotorByIds3Response1 As motorByIds3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVendorIds2Request
        ''' <summary>
        ''' The getVendorIds2 element carries a vendorIds2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVendorIds2 As vendorIds2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVendorIds2Response
        ''' <summary>
        ''' The reply maps onto vendorIds2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVendorIds2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVendorIds2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVendorIds2Response1 As vendorIds2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMarkByIdRequest
        ''' <summary>
        ''' The getMarkById element carries a markByIdRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getMarkById As markByIdRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getMarkByIdResponse
        ''' <summary>
        ''' The reply maps onto markByIdResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getMarkByIdResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getMarkByIdResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getMarkByIdResponse1 As markByIdResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getShortCuts2Request
        ''' <summary>
        ''' The getShortCuts2 element carries a shortCuts2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getShortCuts2 As shortCuts2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getShortCuts2Response
        ''' <summary>
        ''' The reply maps onto shortCuts2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getShortCuts2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getShortCuts2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getShortCuts2Response1 As shortCuts2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesAllLinkingTarget2Request
        ''' <summary>
        ''' The getChildNodesAllLinkingTarget2 element carries a childNodesAllLinkingTarget2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesAllLinkingTarget2 As childNodesAllLinkingTarget2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesAllLinkingTarget2Response
        ''' <summary>
        ''' The reply maps onto childNodesAllLinkingTarget2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getChildNodesAllLinkingTarget2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getChildNodesAllLinkingTarget2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesAllLinkingTarget2Response1 As childNodesAllLinkingTarget2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesPatternRequest
        ''' <summary>
        ''' The getChildNodesPattern element carries a childNodesPatternRequest. The unnumbered and
        ''' 2 variants below are distinct elements with distinct types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesPattern As childNodesPatternRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesPatternResponse
        ''' <summary>
        ''' The reply maps onto childNodesPatternResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getChildNodesPatternResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getChildNodesPatternResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesPatternResponse1 As childNodesPatternResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesPattern2Request
        ''' <summary>
        ''' The getChildNodesPattern2 element carries a childNodesPattern2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesPattern2 As childNodesPattern2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getChildNodesPattern2Response
        ''' <summary>
        ''' The reply maps onto childNodesPattern2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getChildNodesPattern2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getChildNodesPattern2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getChildNodesPattern2Response1 As childNodesPattern2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesByManufacturer6Request
        ''' <summary>
        ''' The getGenericArticlesByManufacturer6 element carries a
        ''' genericArticlesByManufacturer6Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticlesByManufacturer6 As genericArticlesByManufacturer6Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesByManufacturer6Response
        ''' <summary>
        ''' The reply maps onto genericArticlesByManufacturer6Response.
        ''' </summary>
        <MessageBodyMember(Name:="getGenericArticlesByManufacturer6Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getGenericArticlesByManufacturer6Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticlesByManufacturer6Response1 As genericArticlesByManufacturer6Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesByManufacturer7Request
        ''' <summary>
        ''' The getGenericArticlesByManufacturer7 element carries its own
        ''' genericArticlesByManufacturer7Request, not the 6 variant's type.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticlesByManufacturer7 As genericArticlesByManufacturer7Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getGenericArticlesByManufacturer7Response
        ''' <summary>
        ''' The reply maps onto genericArticlesByManufacturer7Response.
        ''' </summary>
        <MessageBodyMember(Name:="getGenericArticlesByManufacturer7Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getGenericArticlesByManufacturer7Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getGenericArticlesByManufacturer7Response1 As genericArticlesByManufacturer7Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleAccessoryList4Request
        ''' <summary>
        ''' The getArticleAccessoryList4 element carries an articleAccessoryList4Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleAccessoryList4 As articleAccessoryList4Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleAccessoryList4Response
        ''' <summary>
        ''' The reply maps onto articleAccessoryList4Response.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleAccessoryList4Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleAccessoryList4Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleAccessoryList4Response1 As articleAccessoryList4Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetManufacturerRequest
        ''' <summary>
        ''' The getArticleLinkedAllLinkingTargetManufacturer element carries an
        ''' articleLinkedAllLinkingTargetManufacturerRequest. The 2 variant below uses separate
        ''' types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetManufacturer As articleLinkedAllLinkingTargetManufacturerRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetManufacturerResponse
        ''' <summary>
        ''' The reply maps onto articleLinkedAllLinkingTargetManufacturerResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleLinkedAllLinkingTargetManufacturerResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleLinkedAllLinkingTargetManufacturerResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetManufacturerResponse1 As articleLinkedAllLinkingTargetManufacturerResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetManufacturer2Request
        ''' <summary>
        ''' The getArticleLinkedAllLinkingTargetManufacturer2 element carries an
        ''' articleLinkedAllLinkingTargetManufacturer2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetManufacturer2 As articleLinkedAllLinkingTargetManufacturer2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetManufacturer2Response
        ''' <summary>
        ''' The reply maps onto articleLinkedAllLinkingTargetManufacturer2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleLinkedAllLinkingTargetManufacturer2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleLinkedAllLinkingTargetManufacturer2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetManufacturer2Response1 As articleLinkedAllLinkingTargetManufacturer2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getPegasusVersionInfoRequest
        ''' <summary>
        ''' The getPegasusVersionInfo element carries a versionInfoRequest. As with the 2 variant
        ''' earlier, the element name includes Pegasus only because the field does.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getPegasusVersionInfo As versionInfoRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getPegasusVersionInfoResponse
        ''' <summary>
        ''' The reply element getPegasusVersionInfoResponse deserializes into versionInfoResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getPegasusVersionInfoResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getPegasusVersionInfoResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getPegasusVersionInfoResponse1 As versionInfoResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class addDynamicAddressRequest
        ''' <summary>
        ''' The addDynamicAddress element carries a dynamicAddressRequest. Operation names in this
        ''' namespace can begin with add as well as get; the element simply mirrors the field.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public addDynamicAddress As dynamicAddressRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class addDynamicAddressResponse
        ''' <summary>
        ''' The reply element addDynamicAddressResponse maps onto dynamicAddressResponse.
        ''' </summary>
        <MessageBodyMember(Name:="addDynamicAddressResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("addDynamicAddressResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public addDynamicAddressResponse1 As dynamicAddressResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class addDynamicAPIKeyRequest
        ''' <summary>
        ''' The addDynamicAPIKey element carries a dynamicAPIKeyRequest. The uppercase API in the
        ''' field name is reproduced exactly in the element, and XML names are case-sensitive.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public addDynamicAPIKey As dynamicAPIKeyRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class addDynamicAPIKeyResponse
        ''' <summary>
        ''' The reply maps onto dynamicAPIKeyResponse.
        ''' </summary>
        <MessageBodyMember(Name:="addDynamicAPIKeyResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("addDynamicAPIKeyResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public addDynamicAPIKeyResponse1 As dynamicAPIKeyResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAmBrandsRequest
        ''' <summary>
        ''' The getAmBrands element carries an amBrandsRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAmBrands As amBrandsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAmBrandsResponse
        ''' <summary>
        ''' The reply maps onto amBrandsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getAmBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAmBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAmBrandsResponse1 As amBrandsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleByIds3Request
        ''' <summary>
        ''' The getVehicleByIds3 element carries a vehicleByIds3Request. The 3 and 4 variants are
        ''' separate pairs.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleByIds3 As vehicleByIds3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleByIds3Response
        ''' <summary>
        ''' The reply maps onto vehicleByIds3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleByIds3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleByIds3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleByIds3Response1 As vehicleByIds3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleByIds4Request
        ''' <summary>
        ''' The getVehicleByIds4 element carries a vehicleByIds4Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleByIds4 As vehicleByIds4Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleByIds4Response
        ''' <summary>
        ''' The reply maps onto vehicleByIds4Response.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleByIds4Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleByIds4Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleByIds4Response1 As vehicleByIds4Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehiclesByKeyNumberPlatesRequest
        ''' <summary>
        ''' The getVehiclesByKeyNumberPlates element carries a vehiclesByKeyNumberPlatesRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehiclesByKeyNumberPlates As vehiclesByKeyNumberPlatesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehiclesByKeyNumberPlatesResponse
        ''' <summary>
        ''' The reply maps onto vehiclesByKeyNumberPlatesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getVehiclesByKeyNumberPlatesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehiclesByKeyNumberPlatesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehiclesByKeyNumberPlatesResponse1 As vehiclesByKeyNumberPlatesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleIdsWithStateRequest
        ''' <summary>
        ''' The getArticleIdsWithState element carries an articleIdsWithStateRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleIdsWithState As articleIdsWithStateRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleIdsWithStateResponse
        ''' <summary>
        ''' The reply maps onto articleIdsWithStateResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleIdsWithStateResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleIdsWithStateResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleIdsWithStateResponse1 As articleIdsWithStateResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds4Request
        ''' <summary>
        ''' The getAssignedArticlesByIds4 element carries an assignedArticlesByIds4Request. Only the
        ''' request type is specific to this operation.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds4 As assignedArticlesByIds4Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds4Response
        ''' <summary>
        ''' The reply payload type articlesByIds4Response is also used by
        ''' getDirectArticlesByIds4Response. Any change to that type affects both operations,
        ''' although their element names differ.
        ''' </summary>
        <MessageBodyMember(Name:="getAssignedArticlesByIds4Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAssignedArticlesByIds4Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds4Response1 As articlesByIds4Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleDirectSearchAllNumbersWithStateRequest
        ''' <summary>
        ''' The getArticleDirectSearchAllNumbersWithState element carries an
        ''' articleDirectSearchAllNumbersWithStateRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleDirectSearchAllNumbersWithState As articleDirectSearchAllNumbersWithStateRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleDirectSearchAllNumbersWithStateResponse
        ''' <summary>
        ''' The reply maps onto articleDirectSearchAllNumbersWithStateResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleDirectSearchAllNumbersWithStateResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleDirectSearchAllNumbersWithStateResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleDirectSearchAllNumbersWithStateResponse1 As articleDirectSearchAllNumbersWithStateResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds4Request
        ''' <summary>
        ''' The getDirectArticlesByIds4 element carries a directArticlesByIds4Request, which is
        ''' distinct from the assigned-articles request type.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds4 As directArticlesByIds4Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds4Response
        ''' <summary>
        ''' This reply shares articlesByIds4Response with getAssignedArticlesByIds4Response. Only
        ''' the element name, set here by Name, tells the two replies apart.
        ''' </summary>
        <MessageBodyMember(Name:="getDirectArticlesByIds4Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getDirectArticlesByIds4Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds4Response1 As articlesByIds4Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCriteriaDialogAttributsRequest
        ''' <summary>
        ''' The getCriteriaDialogAttributs element carries a criteriaDialogAttributsRequest. The
        ''' spelling Attributs is part of the element name and must be kept as written.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getCriteriaDialogAttributs As criteriaDialogAttributsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getCriteriaDialogAttributsResponse
        ''' <summary>
        ''' The reply maps onto criteriaDialogAttributsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getCriteriaDialogAttributsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getCriteriaDialogAttributsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getCriteriaDialogAttributsResponse1 As criteriaDialogAttributsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTarget3Request
        ''' <summary>
        ''' The getArticleLinkedAllLinkingTarget3 element carries an
        ''' articleLinkedAllLinkingTarget3Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTarget3 As articleLinkedAllLinkingTarget3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTarget3Response
        ''' <summary>
        ''' The reply maps onto articleLinkedAllLinkingTarget3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleLinkedAllLinkingTarget3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleLinkedAllLinkingTarget3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTarget3Response1 As articleLinkedAllLinkingTarget3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTarget4Request
        ''' <summary>
        ''' The getArticleLinkedAllLinkingTarget4 element carries an
        ''' articleLinkedAllLinkingTarget4Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTarget4 As articleLinkedAllLinkingTarget4Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTarget4Response
        ''' <summary>
        ''' The reply maps onto articleLinkedAllLinkingTarget4Response.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleLinkedAllLinkingTarget4Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleLinkedAllLinkingTarget4Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTarget4Response1 As articleLinkedAllLinkingTarget4Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetsByIds3Request
        ''' <summary>
        ''' The getArticleLinkedAllLinkingTargetsByIds3 element carries an
        ''' articleLinkedAllLinkingTargetsByIds3Request. Note the plural Targets, which differs from
        ''' the 3 and 4 operations above.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetsByIds3 As articleLinkedAllLinkingTargetsByIds3Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticleLinkedAllLinkingTargetsByIds3Response
        ''' <summary>
        ''' The reply maps onto articleLinkedAllLinkingTargetsByIds3Response.
        ''' </summary>
        <MessageBodyMember(Name:="getArticleLinkedAllLinkingTargetsByIds3Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticleLinkedAllLinkingTargetsByIds3Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticleLinkedAllLinkingTargetsByIds3Response1 As articleLinkedAllLinkingTargetsByIds3Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleBrandsRequest
        ''' <summary>
        ''' The getNewArticleBrands element carries a newArticleBrandsRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleBrands As newArticleBrandsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleBrandsResponse
        ''' <summary>
        ''' The reply maps onto newArticleBrandsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getNewArticleBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getNewArticleBrandsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleBrandsResponse1 As newArticleBrandsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleIdsRequest
        ''' <summary>
        ''' The getNewArticleIds element carries a newArticleIdsRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleIds As newArticleIdsRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleIdsResponse
        ''' <summary>
        ''' The reply maps onto newArticleIdsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getNewArticleIdsResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getNewArticleIdsResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleIdsResponse1 As newArticleIdsResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getModelSeriesRequest
        ''' <summary>
        ''' The getModelSeries element carries a modelSeriesRequest. The 2 variant below has its own
        ''' types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getModelSeries As modelSeriesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getModelSeriesResponse
        ''' <summary>
        ''' The reply maps onto modelSeriesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getModelSeriesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getModelSeriesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getModelSeriesResponse1 As modelSeriesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getModelSeries2Request
        ''' <summary>
        ''' The getModelSeries2 element carries a modelSeries2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getModelSeries2 As modelSeries2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getModelSeries2Response
        ''' <summary>
        ''' The reply maps onto modelSeries2Response.
        ''' </summary>
        <MessageBodyMember(Name:="getModelSeries2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getModelSeries2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getModelSeries2Response1 As modelSeries2Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByCriteriaRequest
        ''' <summary>
        ''' The getVehicleIdsByCriteria element carries a vehicleIdsByCriteriaRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByCriteria As vehicleIdsByCriteriaRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getVehicleIdsByCriteriaResponse
        ''' <summary>
        ''' The reply maps onto vehicleIdsByCriteriaResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getVehicleIdsByCriteriaResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getVehicleIdsByCriteriaResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getVehicleIdsByCriteriaResponse1 As vehicleIdsByCriteriaResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticlePartListRequest
        ''' <summary>
        ''' The getArticlePartList element carries an articlePartListRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticlePartList As articlePartListRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getArticlePartListResponse
        ''' <summary>
        ''' The reply maps onto articlePartListResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getArticlePartListResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getArticlePartListResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getArticlePartListResponse1 As articlePartListResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleManufacturersRequest
        ''' <summary>
        ''' The getNewArticleManufacturers element carries a newArticleManufacturersRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleManufacturers As newArticleManufacturersRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getNewArticleManufacturersResponse
        ''' <summary>
        ''' The reply maps onto newArticleManufacturersResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getNewArticleManufacturersResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getNewArticleManufacturersResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getNewArticleManufacturersResponse1 As newArticleManufacturersResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds6Request
        ''' <summary>
        ''' The getAssignedArticlesByIds6 element carries an assignedArticlesByIds6Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds6 As assignedArticlesByIds6Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds6Response
        ''' <summary>
        ''' The reply type articlesByIds6Response is shared with getDirectArticlesByIds6Response, so
        ''' changing it alters both replies.
        ''' </summary>
        <MessageBodyMember(Name:="getAssignedArticlesByIds6Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAssignedArticlesByIds6Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds6Response1 As articlesByIds6Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds7Request
        ''' <summary>
        ''' The getAssignedArticlesByIds7 element carries an assignedArticlesByIds7Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds7 As assignedArticlesByIds7Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getAssignedArticlesByIds7Response
        ''' <summary>
        ''' The reply type articlesByIds7Response is shared with getDirectArticlesByIds7Response.
        ''' </summary>
        <MessageBodyMember(Name:="getAssignedArticlesByIds7Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getAssignedArticlesByIds7Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getAssignedArticlesByIds7Response1 As articlesByIds7Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds6Request
        ''' <summary>
        ''' The getDirectArticlesByIds6 element carries a directArticlesByIds6Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds6 As directArticlesByIds6Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds6Response
        ''' <summary>
        ''' This reply reuses articlesByIds6Response from the assigned-articles 6 pair. Only the
        ''' element name distinguishes the two.
        ''' </summary>
        <MessageBodyMember(Name:="getDirectArticlesByIds6Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getDirectArticlesByIds6Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds6Response1 As articlesByIds6Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds7Request
        ''' <summary>
        ''' The getDirectArticlesByIds7 element carries a directArticlesByIds7Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds7 As directArticlesByIds7Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getDirectArticlesByIds7Response
        ''' <summary>
        ''' This reply reuses articlesByIds7Response from the assigned-articles 7 pair.
        ''' </summary>
        <MessageBodyMember(Name:="getDirectArticlesByIds7Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getDirectArticlesByIds7Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getDirectArticlesByIds7Response1 As articlesByIds7Response
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getKeyValuesRequest
        ''' <summary>
        ''' The getKeyValues element carries a keyValuesRequest.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getKeyValues As keyValuesRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getKeyValuesResponse
        ''' <summary>
        ''' The reply maps onto keyValuesResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getKeyValuesResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getKeyValuesResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getKeyValuesResponse1 As keyValuesResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getManufacturersRequest
        ''' <summary>
        ''' The getManufacturers element carries a manufacturersRequest. The 2 variant below uses
        ''' separate types.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getManufacturers As manufacturersRequest
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getManufacturersResponse
        ''' <summary>
        ''' The reply maps onto manufacturersResponse.
        ''' </summary>
        <MessageBodyMember(Name:="getManufacturersResponse", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getManufacturersResponse", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getManufacturersResponse1 As manufacturersResponse
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getManufacturers2Request
        ''' <summary>
        ''' The getManufacturers2 element carries a manufacturers2Request.
        ''' </summary>
        <MessageBodyMember([Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement([Namespace]:="http://server.cat.tecdoc.net")>
        Public getManufacturers2 As manufacturers2Request
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class getManufacturers2Response
        ''' <summary>
        ''' The reply maps onto manufacturers2Response. It is the last pair, and it follows the same
        ''' Name and XmlElement pairing as every response above.
        ''' </summary>
        <MessageBodyMember(Name:="getManufacturers2Response", [Namespace]:="http://server.cat.tecdoc.net", Order:=0), XmlElement("getManufacturers2Response", [Namespace]:="http://server.cat.tecdoc.net")>
        Public getManufacturers2Response1 As manufacturers2Response
    End Class

End Namespace
