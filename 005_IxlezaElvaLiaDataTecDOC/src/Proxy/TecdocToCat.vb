Imports System.ServiceModel

Namespace Proxy

    ''' <summary>
    ''' The catalogue service contract that TecdocToCatClient implements. Bodies are XML-serialized
    ''' (document/literal) in the service namespace.
    ''' </summary>
    <ServiceContract([Namespace]:="http://server.cat.tecdoc.net", ConfigurationName:="TecDOC.Proxy.TecdocToCat")>
    Public Interface TecdocToCat

        ''' <summary>
        ''' Sends one getOEArticlesByVINRequest and blocks until the getOEArticlesByVINResponse is
        ''' read back. Action "" sends an empty SOAP action, so only the request body tells the
        ''' service which operation is meant. ReplyAction "*" accepts a reply whatever action it
        ''' carries. SupportFaults lets XmlSerializer read SOAP fault details as well as bodies.
        ''' Every operation below repeats exactly these settings.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getOEArticlesByVIN(ByVal request As getOEArticlesByVINRequest) As getOEArticlesByVINResponse
        ''' <summary>
        ''' WCF pairs this Task-returning method with getOEArticlesByVIN by dropping the Async
        ''' suffix, so both are one wire operation. Their OperationContract values must stay
        ''' identical, or the contract is rejected when it loads. The Task ends with the response,
        ''' or with the exception the blocking call would throw.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getOEArticlesByVINAsync(ByVal request As getOEArticlesByVINRequest) As System.Threading.Tasks.Task(Of getOEArticlesByVINResponse)

        ''' <summary>
        ''' getLinkageTargets follows the same shape. Every input travels inside
        ''' getLinkageTargetsRequest and every output inside getLinkageTargetsResponse, so a new
        ''' field means changing those types, not this signature.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkageTargets(ByVal request As getLinkageTargetsRequest) As getLinkageTargetsResponse
        ''' <summary>
        ''' Same wire operation as getLinkageTargets; awaiting it leaves the caller's thread free
        ''' while the call is in flight.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkageTargetsAsync(ByVal request As getLinkageTargetsRequest) As System.Threading.Tasks.Task(Of getLinkageTargetsResponse)

        ''' <summary>
        ''' Sends getArticlesRequest and returns getArticlesResponse. A SOAP fault from the service
        ''' surfaces as a thrown FaultException, not as a response object.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticles(ByVal request As getArticlesRequest) As getArticlesResponse
        ''' <summary>
        ''' Task twin of getArticles; its attributes have to match the blocking member's.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticlesAsync(ByVal request As getArticlesRequest) As System.Threading.Tasks.Task(Of getArticlesResponse)

        ''' <summary>
        ''' Like every operation here, getVersion takes exactly one request object and returns
        ''' exactly one response object.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVersion(ByVal request As getVersionRequest) As getVersionResponse
        ''' <summary>
        ''' Awaitable form of getVersion, sharing its operation name on the wire.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVersionAsync(ByVal request As getVersionRequest) As System.Threading.Tasks.Task(Of getVersionResponse)

        ''' <summary>
        ''' The blocking call waits for the whole getAutoCompleteSuggestionsResponse before it
        ''' returns; a caller that must not block uses the Async twin below.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAutoCompleteSuggestions(ByVal request As getAutoCompleteSuggestionsRequest) As getAutoCompleteSuggestionsResponse
        ''' <summary>
        ''' If this Task is never awaited, a fault it carries goes unobserved by the caller.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAutoCompleteSuggestionsAsync(ByVal request As getAutoCompleteSuggestionsRequest) As System.Threading.Tasks.Task(Of getAutoCompleteSuggestionsResponse)

        ''' <summary>
        ''' getVehiclesByVIN is a separate operation from getOEArticlesByVIN, with its own request
        ''' and response types, even though both names end in VIN.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehiclesByVIN(ByVal request As getVehiclesByVINRequest) As getVehiclesByVINResponse
        ''' <summary>
        ''' Removing this twin while keeping getVehiclesByVIN would leave the wire contract
        ''' unchanged, since both describe one operation.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehiclesByVINAsync(ByVal request As getVehiclesByVINRequest) As System.Threading.Tasks.Task(Of getVehiclesByVINResponse)

        ''' <summary>
        ''' getAmBrandAddress has messages of its own, unrelated to those of getAmBrands further
        ''' down.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAmBrandAddress(ByVal request As getAmBrandAddressRequest) As getAmBrandAddressResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAmBrandAddressAsync(ByVal request As getAmBrandAddressRequest) As System.Threading.Tasks.Task(Of getAmBrandAddressResponse)

        ''' <summary>
        ''' getPegasusVersionInfo2 is an operation of its own, not an overload of
        ''' getPegasusVersionInfo below. The two have separate request and response types and
        ''' separate wire names.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getPegasusVersionInfo2(ByVal request As getPegasusVersionInfo2Request) As getPegasusVersionInfo2Response
        ''' <summary>
        ''' Shares the getPegasusVersionInfo2 operation, so it cannot take a different ReplyAction
        ''' from it.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getPegasusVersionInfo2Async(ByVal request As getPegasusVersionInfo2Request) As System.Threading.Tasks.Task(Of getPegasusVersionInfo2Response)

        ''' <summary>
        ''' getLanguages sends getLanguagesRequest and returns getLanguagesResponse, blocking until
        ''' the reply is read.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLanguages(ByVal request As getLanguagesRequest) As getLanguagesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLanguagesAsync(ByVal request As getLanguagesRequest) As System.Threading.Tasks.Task(Of getLanguagesResponse)

        ''' <summary>
        ''' getLinkedArticles and getLinkedBrands, next, are distinct operations; each has its own
        ''' request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkedArticles(ByVal request As getLinkedArticlesRequest) As getLinkedArticlesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkedArticlesAsync(ByVal request As getLinkedArticlesRequest) As System.Threading.Tasks.Task(Of getLinkedArticlesResponse)

        ''' <summary>
        ''' Blocking call for getLinkedBrands, returning getLinkedBrandsResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkedBrands(ByVal request As getLinkedBrandsRequest) As getLinkedBrandsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getLinkedBrandsAsync(ByVal request As getLinkedBrandsRequest) As System.Threading.Tasks.Task(Of getLinkedBrandsResponse)

        ''' <summary>
        ''' getCountries and getCountryGroups, next, share no message types; a change to one leaves
        ''' the other's messages as they are.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCountries(ByVal request As getCountriesRequest) As getCountriesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCountriesAsync(ByVal request As getCountriesRequest) As System.Threading.Tasks.Task(Of getCountriesResponse)

        ''' <summary>
        ''' Blocking call for getCountryGroups, returning getCountryGroupsResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCountryGroups(ByVal request As getCountryGroupsRequest) As getCountryGroupsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCountryGroupsAsync(ByVal request As getCountryGroupsRequest) As System.Threading.Tasks.Task(Of getCountryGroupsResponse)

        ''' <summary>
        ''' getCriteria2 is a different operation from getCriteriaDialogAttributs further down, each
        ''' with its own request type.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCriteria2(ByVal request As getCriteria2Request) As getCriteria2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCriteria2Async(ByVal request As getCriteria2Request) As System.Threading.Tasks.Task(Of getCriteria2Response)

        ''' <summary>
        ''' getGenericArticles is separate from getGenericArticlesByManufacturer6 and 7. It has its
        ''' own getGenericArticlesRequest and getGenericArticlesResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticles(ByVal request As getGenericArticlesRequest) As getGenericArticlesResponse
        ''' <summary>
        ''' Task twin of getGenericArticles, one wire operation with it.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticlesAsync(ByVal request As getGenericArticlesRequest) As System.Threading.Tasks.Task(Of getGenericArticlesResponse)

        ''' <summary>
        ''' The getVehicleIdsBy operations share a naming pattern but no message types. This one
        ''' uses getVehicleIdsByKTypeNumberRequest and getVehicleIdsByKTypeNumberResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByKTypeNumber(ByVal request As getVehicleIdsByKTypeNumberRequest) As getVehicleIdsByKTypeNumberResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByKTypeNumberAsync(ByVal request As getVehicleIdsByKTypeNumberRequest) As System.Threading.Tasks.Task(Of getVehicleIdsByKTypeNumberResponse)

        ''' <summary>
        ''' getVehicleIdsByMotor2 sends getVehicleIdsByMotor2Request and returns
        ''' getVehicleIdsByMotor2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByMotor2(ByVal request As getVehicleIdsByMotor2Request) As getVehicleIdsByMotor2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByMotor2Async(ByVal request As getVehicleIdsByMotor2Request) As System.Threading.Tasks.Task(Of getVehicleIdsByMotor2Response)

        ''' <summary>
        ''' getVehicleIdsByMark sends getVehicleIdsByMarkRequest and returns
        ''' getVehicleIdsByMarkResponse; it is separate from getMarkById further down.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByMark(ByVal request As getVehicleIdsByMarkRequest) As getVehicleIdsByMarkResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByMarkAsync(ByVal request As getVehicleIdsByMarkRequest) As System.Threading.Tasks.Task(Of getVehicleIdsByMarkResponse)

        ''' <summary>
        ''' getVehicleIdsByVendorId2 has its own message types, distinct from those of getVendorIds2
        ''' below.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByVendorId2(ByVal request As getVehicleIdsByVendorId2Request) As getVehicleIdsByVendorId2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByVendorId2Async(ByVal request As getVehicleIdsByVendorId2Request) As System.Threading.Tasks.Task(Of getVehicleIdsByVendorId2Response)

        ''' <summary>
        ''' getVehicleIdsByKeyNumberPlates3 is a different operation from
        ''' getVehiclesByKeyNumberPlates further down, with separate request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByKeyNumberPlates3(ByVal request As getVehicleIdsByKeyNumberPlates3Request) As getVehicleIdsByKeyNumberPlates3Response
        ''' <summary>
        ''' Awaitable twin; its Action and ReplyAction must stay equal to the blocking member's.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByKeyNumberPlates3Async(ByVal request As getVehicleIdsByKeyNumberPlates3Request) As System.Threading.Tasks.Task(Of getVehicleIdsByKeyNumberPlates3Response)

        ''' <summary>
        ''' getAxleBrakeSizes is the first of several axle operations, each with its own request and
        ''' response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleBrakeSizes(ByVal request As getAxleBrakeSizesRequest) As getAxleBrakeSizesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleBrakeSizesAsync(ByVal request As getAxleBrakeSizesRequest) As System.Threading.Tasks.Task(Of getAxleBrakeSizesResponse)

        ''' <summary>
        ''' getAxleIdByTypeManCriteria3 sends getAxleIdByTypeManCriteria3Request and returns
        ''' getAxleIdByTypeManCriteria3Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleIdByTypeManCriteria3(ByVal request As getAxleIdByTypeManCriteria3Request) As getAxleIdByTypeManCriteria3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleIdByTypeManCriteria3Async(ByVal request As getAxleIdByTypeManCriteria3Request) As System.Threading.Tasks.Task(Of getAxleIdByTypeManCriteria3Response)

        ''' <summary>
        ''' getAxleKeyNumbers and getAxleIdByKeyNumber, next, are separate operations despite their
        ''' similar names.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleKeyNumbers(ByVal request As getAxleKeyNumbersRequest) As getAxleKeyNumbersResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleKeyNumbersAsync(ByVal request As getAxleKeyNumbersRequest) As System.Threading.Tasks.Task(Of getAxleKeyNumbersResponse)

        ''' <summary>
        ''' getAxleIdByKeyNumber sends getAxleIdByKeyNumberRequest and returns
        ''' getAxleIdByKeyNumberResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleIdByKeyNumber(ByVal request As getAxleIdByKeyNumberRequest) As getAxleIdByKeyNumberResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleIdByKeyNumberAsync(ByVal request As getAxleIdByKeyNumberRequest) As System.Threading.Tasks.Task(Of getAxleIdByKeyNumberResponse)

        ''' <summary>
        ''' getAxleByIds2 and getAxleByIds3, next, are two operations with separate message types. A
        ''' caller switching between them must change both the request and the response type it
        ''' handles.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleByIds2(ByVal request As getAxleByIds2Request) As getAxleByIds2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleByIds2Async(ByVal request As getAxleByIds2Request) As System.Threading.Tasks.Task(Of getAxleByIds2Response)

        ''' <summary>
        ''' getAxleByIds3 uses getAxleByIds3Request and getAxleByIds3Response, not the types of
        ''' getAxleByIds2.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleByIds3(ByVal request As getAxleByIds3Request) As getAxleByIds3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAxleByIds3Async(ByVal request As getAxleByIds3Request) As System.Threading.Tasks.Task(Of getAxleByIds3Response)

        ''' <summary>
        ''' getMotorIdsByManuIdCriteria2 is the first motor operation; it sends
        ''' getMotorIdsByManuIdCriteria2Request.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorIdsByManuIdCriteria2(ByVal request As getMotorIdsByManuIdCriteria2Request) As getMotorIdsByManuIdCriteria2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorIdsByManuIdCriteria2Async(ByVal request As getMotorIdsByManuIdCriteria2Request) As System.Threading.Tasks.Task(Of getMotorIdsByManuIdCriteria2Response)

        ''' <summary>
        ''' getMotorsByCarTypeManuIdTerm2 returns getMotorsByCarTypeManuIdTerm2Response, blocking
        ''' until it is read.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorsByCarTypeManuIdTerm2(ByVal request As getMotorsByCarTypeManuIdTerm2Request) As getMotorsByCarTypeManuIdTerm2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorsByCarTypeManuIdTerm2Async(ByVal request As getMotorsByCarTypeManuIdTerm2Request) As System.Threading.Tasks.Task(Of getMotorsByCarTypeManuIdTerm2Response)

        ''' <summary>
        ''' getMotorByIds2 and getMotorByIds3, next, are separate operations, each with its own
        ''' request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorByIds2(ByVal request As getMotorByIds2Request) As getMotorByIds2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorByIds2Async(ByVal request As getMotorByIds2Request) As System.Threading.Tasks.Task(Of getMotorByIds2Response)

        ''' <summary>
        ''' getMotorByIds3 uses getMotorByIds3Request and getMotorByIds3Response only.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorByIds3(ByVal request As getMotorByIds3Request) As getMotorByIds3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMotorByIds3Async(ByVal request As getMotorByIds3Request) As System.Threading.Tasks.Task(Of getMotorByIds3Response)

        ''' <summary>
        ''' getVendorIds2 sends getVendorIds2Request and returns getVendorIds2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVendorIds2(ByVal request As getVendorIds2Request) As getVendorIds2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVendorIds2Async(ByVal request As getVendorIds2Request) As System.Threading.Tasks.Task(Of getVendorIds2Response)

        ''' <summary>
        ''' getMarkById sends getMarkByIdRequest and returns getMarkByIdResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMarkById(ByVal request As getMarkByIdRequest) As getMarkByIdResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getMarkByIdAsync(ByVal request As getMarkByIdRequest) As System.Threading.Tasks.Task(Of getMarkByIdResponse)

        ''' <summary>
        ''' getShortCuts2 sends getShortCuts2Request and returns getShortCuts2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getShortCuts2(ByVal request As getShortCuts2Request) As getShortCuts2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getShortCuts2Async(ByVal request As getShortCuts2Request) As System.Threading.Tasks.Task(Of getShortCuts2Response)

        ''' <summary>
        ''' getChildNodesAllLinkingTarget2 has message types of its own, apart from the
        ''' getChildNodesPattern operations that follow.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesAllLinkingTarget2(ByVal request As getChildNodesAllLinkingTarget2Request) As getChildNodesAllLinkingTarget2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesAllLinkingTarget2Async(ByVal request As getChildNodesAllLinkingTarget2Request) As System.Threading.Tasks.Task(Of getChildNodesAllLinkingTarget2Response)

        ''' <summary>
        ''' getChildNodesPattern and getChildNodesPattern2, next, are distinct wire operations;
        ''' their requests are different types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesPattern(ByVal request As getChildNodesPatternRequest) As getChildNodesPatternResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesPatternAsync(ByVal request As getChildNodesPatternRequest) As System.Threading.Tasks.Task(Of getChildNodesPatternResponse)

        ''' <summary>
        ''' getChildNodesPattern2 uses getChildNodesPattern2Request and
        ''' getChildNodesPattern2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesPattern2(ByVal request As getChildNodesPattern2Request) As getChildNodesPattern2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getChildNodesPattern2Async(ByVal request As getChildNodesPattern2Request) As System.Threading.Tasks.Task(Of getChildNodesPattern2Response)

        ''' <summary>
        ''' getGenericArticlesByManufacturer6 and getGenericArticlesByManufacturer7, next, are two
        ''' operations with separate message types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticlesByManufacturer6(ByVal request As getGenericArticlesByManufacturer6Request) As getGenericArticlesByManufacturer6Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticlesByManufacturer6Async(ByVal request As getGenericArticlesByManufacturer6Request) As System.Threading.Tasks.Task(Of getGenericArticlesByManufacturer6Response)

        ''' <summary>
        ''' getGenericArticlesByManufacturer7 sends getGenericArticlesByManufacturer7Request only.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticlesByManufacturer7(ByVal request As getGenericArticlesByManufacturer7Request) As getGenericArticlesByManufacturer7Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getGenericArticlesByManufacturer7Async(ByVal request As getGenericArticlesByManufacturer7Request) As System.Threading.Tasks.Task(Of getGenericArticlesByManufacturer7Response)

        ''' <summary>
        ''' getArticleAccessoryList4 sends getArticleAccessoryList4Request and returns
        ''' getArticleAccessoryList4Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleAccessoryList4(ByVal request As getArticleAccessoryList4Request) As getArticleAccessoryList4Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleAccessoryList4Async(ByVal request As getArticleAccessoryList4Request) As System.Threading.Tasks.Task(Of getArticleAccessoryList4Response)

        ''' <summary>
        ''' getArticleLinkedAllLinkingTargetManufacturer and its 2 form, next, are separate
        ''' operations with their own request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetManufacturer(ByVal request As getArticleLinkedAllLinkingTargetManufacturerRequest) As getArticleLinkedAllLinkingTargetManufacturerResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetManufacturerAsync(ByVal request As getArticleLinkedAllLinkingTargetManufacturerRequest) As System.Threading.Tasks.Task(Of getArticleLinkedAllLinkingTargetManufacturerResponse)

        ''' <summary>
        ''' Uses getArticleLinkedAllLinkingTargetManufacturer2Request and the matching response
        ''' type.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetManufacturer2(ByVal request As getArticleLinkedAllLinkingTargetManufacturer2Request) As getArticleLinkedAllLinkingTargetManufacturer2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetManufacturer2Async(ByVal request As getArticleLinkedAllLinkingTargetManufacturer2Request) As System.Threading.Tasks.Task(Of getArticleLinkedAllLinkingTargetManufacturer2Response)

        ''' <summary>
        ''' getPegasusVersionInfo is separate from getPegasusVersionInfo2 above, with its own
        ''' request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getPegasusVersionInfo(ByVal request As getPegasusVersionInfoRequest) As getPegasusVersionInfoResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getPegasusVersionInfoAsync(ByVal request As getPegasusVersionInfoRequest) As System.Threading.Tasks.Task(Of getPegasusVersionInfoResponse)

        ''' <summary>
        ''' addDynamicAddress uses the same request and response pattern and the same attribute
        ''' settings as the get operations.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function addDynamicAddress(ByVal request As addDynamicAddressRequest) As addDynamicAddressResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function addDynamicAddressAsync(ByVal request As addDynamicAddressRequest) As System.Threading.Tasks.Task(Of addDynamicAddressResponse)

        ''' <summary>
        ''' addDynamicAPIKey sends addDynamicAPIKeyRequest and returns addDynamicAPIKeyResponse,
        ''' blocking until the reply is read.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function addDynamicAPIKey(ByVal request As addDynamicAPIKeyRequest) As addDynamicAPIKeyResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function addDynamicAPIKeyAsync(ByVal request As addDynamicAPIKeyRequest) As System.Threading.Tasks.Task(Of addDynamicAPIKeyResponse)

        ''' <summary>
        ''' getAmBrands sends getAmBrandsRequest and returns getAmBrandsResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAmBrands(ByVal request As getAmBrandsRequest) As getAmBrandsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAmBrandsAsync(ByVal request As getAmBrandsRequest) As System.Threading.Tasks.Task(Of getAmBrandsResponse)

        ''' <summary>
        ''' getVehicleByIds3 and getVehicleByIds4, next, are separate operations; each carries its
        ''' own request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleByIds3(ByVal request As getVehicleByIds3Request) As getVehicleByIds3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleByIds3Async(ByVal request As getVehicleByIds3Request) As System.Threading.Tasks.Task(Of getVehicleByIds3Response)

        ''' <summary>
        ''' getVehicleByIds4 uses getVehicleByIds4Request and getVehicleByIds4Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleByIds4(ByVal request As getVehicleByIds4Request) As getVehicleByIds4Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleByIds4Async(ByVal request As getVehicleByIds4Request) As System.Threading.Tasks.Task(Of getVehicleByIds4Response)

        ''' <summary>
        ''' getVehiclesByKeyNumberPlates is distinct from getVehicleIdsByKeyNumberPlates3 above.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehiclesByKeyNumberPlates(ByVal request As getVehiclesByKeyNumberPlatesRequest) As getVehiclesByKeyNumberPlatesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehiclesByKeyNumberPlatesAsync(ByVal request As getVehiclesByKeyNumberPlatesRequest) As System.Threading.Tasks.Task(Of getVehiclesByKeyNumberPlatesResponse)

        ''' <summary>
        ''' getArticleIdsWithState sends getArticleIdsWithStateRequest and returns
        ''' getArticleIdsWithStateResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleIdsWithState(ByVal request As getArticleIdsWithStateRequest) As getArticleIdsWithStateResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleIdsWithStateAsync(ByVal request As getArticleIdsWithStateRequest) As System.Threading.Tasks.Task(Of getArticleIdsWithStateResponse)

        ''' <summary>
        ''' getAssignedArticlesByIds4 is one of three separate operations with this stem, alongside
        ''' the 6 and 7 forms further down; none shares message types with another.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds4(ByVal request As getAssignedArticlesByIds4Request) As getAssignedArticlesByIds4Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds4Async(ByVal request As getAssignedArticlesByIds4Request) As System.Threading.Tasks.Task(Of getAssignedArticlesByIds4Response)

        ''' <summary>
        ''' getArticleDirectSearchAllNumbersWithState sends its own request type and blocks until
        ''' the matching response is read.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleDirectSearchAllNumbersWithState(ByVal request As getArticleDirectSearchAllNumbersWithStateRequest) As getArticleDirectSearchAllNumbersWithStateResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleDirectSearchAllNumbersWithStateAsync(ByVal request As getArticleDirectSearchAllNumbersWithStateRequest) As System.Threading.Tasks.Task(Of getArticleDirectSearchAllNumbersWithStateResponse)

        ''' <summary>
        ''' getDirectArticlesByIds4 has separate messages from the 6 and 7 forms further down.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds4(ByVal request As getDirectArticlesByIds4Request) As getDirectArticlesByIds4Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds4Async(ByVal request As getDirectArticlesByIds4Request) As System.Threading.Tasks.Task(Of getDirectArticlesByIds4Response)

        ''' <summary>
        ''' getCriteriaDialogAttributs sends getCriteriaDialogAttributsRequest and returns
        ''' getCriteriaDialogAttributsResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCriteriaDialogAttributs(ByVal request As getCriteriaDialogAttributsRequest) As getCriteriaDialogAttributsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getCriteriaDialogAttributsAsync(ByVal request As getCriteriaDialogAttributsRequest) As System.Threading.Tasks.Task(Of getCriteriaDialogAttributsResponse)

        ''' <summary>
        ''' getArticleLinkedAllLinkingTarget3 and getArticleLinkedAllLinkingTarget4, next, are
        ''' separate operations with separate message types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTarget3(ByVal request As getArticleLinkedAllLinkingTarget3Request) As getArticleLinkedAllLinkingTarget3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTarget3Async(ByVal request As getArticleLinkedAllLinkingTarget3Request) As System.Threading.Tasks.Task(Of getArticleLinkedAllLinkingTarget3Response)

        ''' <summary>
        ''' getArticleLinkedAllLinkingTarget4 uses getArticleLinkedAllLinkingTarget4Request and
        ''' getArticleLinkedAllLinkingTarget4Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTarget4(ByVal request As getArticleLinkedAllLinkingTarget4Request) As getArticleLinkedAllLinkingTarget4Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTarget4Async(ByVal request As getArticleLinkedAllLinkingTarget4Request) As System.Threading.Tasks.Task(Of getArticleLinkedAllLinkingTarget4Response)

        ''' <summary>
        ''' getArticleLinkedAllLinkingTargetsByIds3 sends its own request type, apart from the
        ''' getArticleLinkedAllLinkingTarget operations.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetsByIds3(ByVal request As getArticleLinkedAllLinkingTargetsByIds3Request) As getArticleLinkedAllLinkingTargetsByIds3Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticleLinkedAllLinkingTargetsByIds3Async(ByVal request As getArticleLinkedAllLinkingTargetsByIds3Request) As System.Threading.Tasks.Task(Of getArticleLinkedAllLinkingTargetsByIds3Response)

        ''' <summary>
        ''' getNewArticleBrands and getNewArticleIds, next, are separate operations, as is
        ''' getNewArticleManufacturers further down.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleBrands(ByVal request As getNewArticleBrandsRequest) As getNewArticleBrandsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleBrandsAsync(ByVal request As getNewArticleBrandsRequest) As System.Threading.Tasks.Task(Of getNewArticleBrandsResponse)

        ''' <summary>
        ''' getNewArticleIds sends getNewArticleIdsRequest and returns getNewArticleIdsResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleIds(ByVal request As getNewArticleIdsRequest) As getNewArticleIdsResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleIdsAsync(ByVal request As getNewArticleIdsRequest) As System.Threading.Tasks.Task(Of getNewArticleIdsResponse)

        ''' <summary>
        ''' getModelSeries and getModelSeries2, next, are separate operations with separate request
        ''' and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getModelSeries(ByVal request As getModelSeriesRequest) As getModelSeriesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getModelSeriesAsync(ByVal request As getModelSeriesRequest) As System.Threading.Tasks.Task(Of getModelSeriesResponse)

        ''' <summary>
        ''' getModelSeries2 uses getModelSeries2Request and getModelSeries2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getModelSeries2(ByVal request As getModelSeries2Request) As getModelSeries2Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getModelSeries2Async(ByVal request As getModelSeries2Request) As System.Threading.Tasks.Task(Of getModelSeries2Response)

        ''' <summary>
        ''' getVehicleIdsByCriteria sends getVehicleIdsByCriteriaRequest and returns
        ''' getVehicleIdsByCriteriaResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByCriteria(ByVal request As getVehicleIdsByCriteriaRequest) As getVehicleIdsByCriteriaResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getVehicleIdsByCriteriaAsync(ByVal request As getVehicleIdsByCriteriaRequest) As System.Threading.Tasks.Task(Of getVehicleIdsByCriteriaResponse)

        ''' <summary>
        ''' getArticlePartList sends getArticlePartListRequest and returns
        ''' getArticlePartListResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticlePartList(ByVal request As getArticlePartListRequest) As getArticlePartListResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getArticlePartListAsync(ByVal request As getArticlePartListRequest) As System.Threading.Tasks.Task(Of getArticlePartListResponse)

        ''' <summary>
        ''' getNewArticleManufacturers sends its own request type and returns
        ''' getNewArticleManufacturersResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleManufacturers(ByVal request As getNewArticleManufacturersRequest) As getNewArticleManufacturersResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getNewArticleManufacturersAsync(ByVal request As getNewArticleManufacturersRequest) As System.Threading.Tasks.Task(Of getNewArticleManufacturersResponse)

        ''' <summary>
        ''' getAssignedArticlesByIds6 is separate from the 4 form above and the 7 form next.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds6(ByVal request As getAssignedArticlesByIds6Request) As getAssignedArticlesByIds6Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds6Async(ByVal request As getAssignedArticlesByIds6Request) As System.Threading.Tasks.Task(Of getAssignedArticlesByIds6Response)

        ''' <summary>
        ''' getAssignedArticlesByIds7 uses getAssignedArticlesByIds7Request and
        ''' getAssignedArticlesByIds7Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds7(ByVal request As getAssignedArticlesByIds7Request) As getAssignedArticlesByIds7Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getAssignedArticlesByIds7Async(ByVal request As getAssignedArticlesByIds7Request) As System.Threading.Tasks.Task(Of getAssignedArticlesByIds7Response)

        ''' <summary>
        ''' getDirectArticlesByIds6 is separate from the 4 form above and the 7 form next, each with
        ''' its own message types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds6(ByVal request As getDirectArticlesByIds6Request) As getDirectArticlesByIds6Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds6Async(ByVal request As getDirectArticlesByIds6Request) As System.Threading.Tasks.Task(Of getDirectArticlesByIds6Response)

        ''' <summary>
        ''' getDirectArticlesByIds7 uses getDirectArticlesByIds7Request and
        ''' getDirectArticlesByIds7Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds7(ByVal request As getDirectArticlesByIds7Request) As getDirectArticlesByIds7Response
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getDirectArticlesByIds7Async(ByVal request As getDirectArticlesByIds7Request) As System.Threading.Tasks.Task(Of getDirectArticlesByIds7Response)

        ''' <summary>
        ''' getKeyValues sends getKeyValuesRequest and returns getKeyValuesResponse.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getKeyValues(ByVal request As getKeyValuesRequest) As getKeyValuesResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getKeyValuesAsync(ByVal request As getKeyValuesRequest) As System.Threading.Tasks.Task(Of getKeyValuesResponse)

        ''' <summary>
        ''' getManufacturers and getManufacturers2, next, are separate operations with separate
        ''' request and response types.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getManufacturers(ByVal request As getManufacturersRequest) As getManufacturersResponse
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getManufacturersAsync(ByVal request As getManufacturersRequest) As System.Threading.Tasks.Task(Of getManufacturersResponse)

        ''' <summary>
        ''' getManufacturers2 uses getManufacturers2Request and getManufacturers2Response.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getManufacturers2(ByVal request As getManufacturers2Request) As getManufacturers2Response
        ''' <summary>
        ''' Last Task twin; like every Async member here, it shares one wire operation with its
        ''' blocking counterpart.
        ''' </summary>
        <OperationContract(Action:="", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
        Function getManufacturers2Async(ByVal request As getManufacturers2Request) As System.Threading.Tasks.Task(Of getManufacturers2Response)
    End Interface

End Namespace
