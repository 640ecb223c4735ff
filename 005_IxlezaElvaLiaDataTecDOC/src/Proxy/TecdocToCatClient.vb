Imports System.ServiceModel

Namespace Proxy
    
    ''' <summary>
    ''' Client for the TecdocToCat contract, built on ClientBase. Each operation appears four times.
    ''' There are two explicit interface implementations, one blocking and one task-based. Both are
    ''' prefixed TecdocToCat_ and hidden from editor completion by EditorBrowsable Advanced. There
    ''' are also two public wrappers that take only the inner request body. Nothing here catches
    ''' exceptions, so FaultException, CommunicationException and TimeoutException from the channel
    ''' reach the caller unchanged. Once the channel has faulted, ClientBase refuses further calls
    ''' on this instance; call Abort and create a new client. Close and Dispose throw on a faulted
    ''' client. DebuggerStepThrough makes the debugger step over every member, so breakpoints belong
    ''' in the calling code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class TecdocToCatClient
        Inherits System.ServiceModel.ClientBase(Of TecDOC.Proxy.TecdocToCat)
        Implements TecDOC.Proxy.TecdocToCat
        
        ''' <summary>
        ''' Takes its endpoint from the application's client configuration for this contract. This
        ''' only works when exactly one endpoint for the contract is configured; with none or
        ''' several, construction fails.
        ''' </summary>
        Public Sub New()
            ' No connection is made here. ClientBase only reads the configuration and prepares its
            ' channel factory. The channel is opened later, by an explicit Open or by the first
            ' operation called on this instance.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The name must match a configured client endpoint for this contract, or construction
        ''' throws InvalidOperationException.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' ClientBase rejects Nothing for the name with ArgumentNullException, before it looks
            ' anything up in configuration. An empty or misspelled name is only reported when no
            ' matching endpoint entry is found.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Only the address is replaced. The binding and behaviours still come from the named
        ''' configuration entry. The string must parse as an absolute URI, or construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The scheme of remoteAddress must suit the transport of the configured binding. An
            ' address the binding cannot use is reported when the channel is created at the first
            ' call, not at this line.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but an EndpointAddress can also carry an identity and
        ''' address headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Any address headers carried by remoteAddress are added to every message this client
            ' sends. This applies to all the operations below, because they all share one
            ' endpoint.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The only constructor that reads nothing from configuration. Set timeouts and quotas on
        ''' the binding before the first call, because ClientBase builds its channel from it. On a
        ''' standard HTTP binding left at the default MaxReceivedMessageSize of 65,536 bytes, larger
        ''' replies are rejected. Long article or vehicle lists can reach that size.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Every operation in the class runs over the one channel built from this binding. Its
            ' transport, encoding, security and timeouts therefore apply equally to the small
            ' lookups and to the large list replies.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit implementation of the contract member, taking and returning the whole message
        ''' contract. The TecdocToCat_ prefix frees the plain name for the public wrapper below,
        ''' which takes the inner body instead. Call this one when you already hold the wrapper
        ''' request or need the wrapper response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getOEArticlesByVIN(ByVal request As TecDOC.Proxy.getOEArticlesByVINRequest) As TecDOC.Proxy.getOEArticlesByVINResponse Implements TecDOC.Proxy.TecdocToCat.getOEArticlesByVIN
            ' ClientBase opens the channel on the first call if it was not opened explicitly. The
            ' first operation therefore also bears connection setup, and its connection errors
            ' surface here.
            Return MyBase.Channel.getOEArticlesByVIN(request)
        End Function
        
        ''' <summary>
        ''' The parameter ends in "1" because inside a Visual Basic function its own name stands for
        ''' the return value. A parameter named getOEArticlesByVIN would clash with it. Every
        ''' blocking wrapper below follows this rule.
        ''' </summary>
        Public Function getOEArticlesByVIN(ByVal getOEArticlesByVIN1 As TecDOC.Proxy.oEArticlesByVINRequest) As TecDOC.Proxy.oEArticlesByVINResponse
            ' The body is placed into a new message-contract wrapper on every call, so nothing is
            ' shared between calls through this object.
            Dim inValue As TecDOC.Proxy.getOEArticlesByVINRequest = New TecDOC.Proxy.getOEArticlesByVINRequest()
            ' The wrapper member keeps the full operation name, getOEArticlesByVIN. The body type
            ' drops get and lowercases the next letter, which gives oEArticlesByVINRequest.
            ' Nothing checks the argument, so a Nothing body goes into the wrapper as it is.
            inValue.getOEArticlesByVIN = getOEArticlesByVIN1
            ' The cast is required. The class has no member named getOEArticlesByVIN that takes
            ' the wrapper type, so the call must go through the interface to reach
            ' TecdocToCat_getOEArticlesByVIN.
            Dim retVal As TecDOC.Proxy.getOEArticlesByVINResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getOEArticlesByVIN(inValue)
            ' The body member is returned as received, with no check. If the reply leaves it
            ' unset, the caller gets Nothing rather than an exception.
            Return retVal.getOEArticlesByVINResponse1
        End Function
        
        ''' <summary>
        ''' Task-based form of the explicit implementation. It forwards to the channel unchanged and
        ''' returns the task without awaiting it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getOEArticlesByVINAsync(ByVal request As TecDOC.Proxy.getOEArticlesByVINRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getOEArticlesByVINResponse) Implements TecDOC.Proxy.TecdocToCat.getOEArticlesByVINAsync
            ' Errors can come back either as an exception from this call or from the returned
            ' task. Keep both the call and its await inside the same exception handling.
            Return MyBase.Channel.getOEArticlesByVINAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking wrapper, this returns a task of the message-contract response, not
        ''' the body. Callers must read getOEArticlesByVINResponse1 from the awaited result. The
        ''' parameter may share the operation's name here because the function itself is named
        ''' ...Async. Inside the body, that name refers to the argument, not to the blocking method
        ''' of the same name.
        ''' </summary>
        Public Function getOEArticlesByVINAsync(ByVal getOEArticlesByVIN As TecDOC.Proxy.oEArticlesByVINRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getOEArticlesByVINResponse)
            ' Each call builds its own wrapper. Two tasks started one after the other on this
            ' client therefore never share a request wrapper, even while both are still in flight.
            Dim inValue As TecDOC.Proxy.getOEArticlesByVINRequest = New TecDOC.Proxy.getOEArticlesByVINRequest()
            ' Here getOEArticlesByVIN is the parameter. Inside the body the parameter name hides
            ' the blocking method of the same name, so the right-hand side is the caller's body
            ' object.
            inValue.getOEArticlesByVIN = getOEArticlesByVIN
            ' No CancellationToken exists in these signatures. To stop waiting, abort the client
            ' or rely on the binding's send timeout, which also bounds the operation.
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getOEArticlesByVINAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Both sides are message-contract wrappers: getLinkageTargetsRequest goes in and
        ''' getLinkageTargetsResponse comes out. Code that holds the client only as a TecdocToCat
        ''' interface reaches this method. It never reaches the body-only wrappers, which implement
        ''' no interface member.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkageTargets(ByVal request As TecDOC.Proxy.getLinkageTargetsRequest) As TecDOC.Proxy.getLinkageTargetsResponse Implements TecDOC.Proxy.TecdocToCat.getLinkageTargets
            ' MyBase.Channel is the single proxy ClientBase keeps for this instance. This
            ' operation therefore shares its channel state, binding and timeouts with every other
            ' operation in the class.
            Return MyBase.Channel.getLinkageTargets(request)
        End Function
        
        ''' <summary>
        ''' The other operations repeat this pattern exactly: wrap the body, call through the
        ''' interface, unwrap the ...Response1 member. Only the types and member names differ.
        ''' </summary>
        Public Function getLinkageTargets(ByVal getLinkageTargets1 As TecDOC.Proxy.linkageTargetsRequest) As TecDOC.Proxy.linkageTargetsResponse
            ' The naming rule worked through: getLinkageTargets loses get and lowercases the l.
            ' That gives linkageTargetsRequest for the parameter and linkageTargetsResponse for
            ' the result.
            Dim inValue As TecDOC.Proxy.getLinkageTargetsRequest = New TecDOC.Proxy.getLinkageTargetsRequest()
            inValue.getLinkageTargets = getLinkageTargets1
            ' Calling getLinkageTargets(inValue) on the class directly would not compile, because
            ' the only class member of that name takes linkageTargetsRequest. The interface view
            ' reaches TecdocToCat_getLinkageTargets instead.
            Dim retVal As TecDOC.Proxy.getLinkageTargetsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getLinkageTargets(inValue)
            ' The member name is the operation name plus Response1, here
            ' getLinkageTargetsResponse1. It differs from the wrapper type
            ' getLinkageTargetsResponse only by that trailing 1.
            Return retVal.getLinkageTargetsResponse1
        End Function
        
        ''' <summary>
        ''' This is the task-based interface member for getLinkageTargets. Its task yields the same
        ''' getLinkageTargetsResponse wrapper that the blocking explicit method returns, so one
        ''' result handler can serve both.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkageTargetsAsync(ByVal request As TecDOC.Proxy.getLinkageTargetsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkageTargetsResponse) Implements TecDOC.Proxy.TecdocToCat.getLinkageTargetsAsync
            Return MyBase.Channel.getLinkageTargetsAsync(request)
        End Function
        
        ''' <summary>
        ''' As with every async wrapper here, the caller must unwrap getLinkageTargetsResponse1 from
        ''' the completed task.
        ''' </summary>
        Public Function getLinkageTargetsAsync(ByVal getLinkageTargets As TecDOC.Proxy.linkageTargetsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkageTargetsResponse)
            ' The wrapper is built exactly as in the blocking form; only the interface member
            ' called differs. Both forms therefore send identical requests for the same
            ' linkageTargetsRequest body.
            Dim inValue As TecDOC.Proxy.getLinkageTargetsRequest = New TecDOC.Proxy.getLinkageTargetsRequest()
            inValue.getLinkageTargets = getLinkageTargets
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getLinkageTargetsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticles. Its request wrapper, getArticlesRequest, carries an
        ''' articlesRequest body in the member getArticles. The wrapper is passed to the channel
        ''' without being inspected.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticles(ByVal request As TecDOC.Proxy.getArticlesRequest) As TecDOC.Proxy.getArticlesResponse Implements TecDOC.Proxy.TecdocToCat.getArticles
            Return MyBase.Channel.getArticles(request)
        End Function
        
        ''' <summary>
        ''' The body types articlesRequest and articlesResponse belong only to getArticles. Other
        ''' article operations further down each have their own body types.
        ''' </summary>
        Public Function getArticles(ByVal getArticles1 As TecDOC.Proxy.articlesRequest) As TecDOC.Proxy.articlesResponse
            Dim inValue As TecDOC.Proxy.getArticlesRequest = New TecDOC.Proxy.getArticlesRequest()
            inValue.getArticles = getArticles1
            ' The blocking interface call returns only after the whole reply has arrived and been
            ' read into getArticlesResponse. The calling thread waits for the full round trip,
            ' bounded by the binding's send timeout.
            Dim retVal As TecDOC.Proxy.getArticlesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getArticles(inValue)
            Return retVal.getArticlesResponse1
        End Function
        
        ''' <summary>
        ''' The Implements clause binds this method to getArticlesAsync on the interface; the
        ''' method's own name does not. Renaming TecdocToCat_getArticlesAsync leaves the behaviour
        ''' unchanged as long as that clause stays.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticlesAsync(ByVal request As TecDOC.Proxy.getArticlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticlesResponse) Implements TecDOC.Proxy.TecdocToCat.getArticlesAsync
            Return MyBase.Channel.getArticlesAsync(request)
        End Function
        
        ''' <summary>
        ''' This may return before any reply arrives. Await the task or read its Result to get
        ''' getArticlesResponse, then take getArticlesResponse1 for the articlesResponse body.
        ''' </summary>
        Public Function getArticlesAsync(ByVal getArticles As TecDOC.Proxy.articlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticlesResponse)
            Dim inValue As TecDOC.Proxy.getArticlesRequest = New TecDOC.Proxy.getArticlesRequest()
            inValue.getArticles = getArticles
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticlesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' EditorBrowsable Advanced only hides this member from completion lists in editors that
        ''' honour the setting. It changes nothing at run time, and the method stays public and
        ''' callable.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVersion(ByVal request As TecDOC.Proxy.getVersionRequest) As TecDOC.Proxy.getVersionResponse Implements TecDOC.Proxy.TecdocToCat.getVersion
            Return MyBase.Channel.getVersion(request)
        End Function
        
        ''' <summary>
        ''' getVersion, getPegasusVersionInfo and getPegasusVersionInfo2 are three separate
        ''' operations with three separate body pairs: versionRequest, versionInfoRequest and
        ''' versionInfo2Request. One cannot be passed to another.
        ''' </summary>
        Public Function getVersion(ByVal getVersion1 As TecDOC.Proxy.versionRequest) As TecDOC.Proxy.versionResponse
            Dim inValue As TecDOC.Proxy.getVersionRequest = New TecDOC.Proxy.getVersionRequest()
            inValue.getVersion = getVersion1
            ' The cast to the interface is an up-cast to a type this class implements, so it
            ' cannot fail at run time. Its only purpose is to choose the explicit
            ' TecdocToCat_getVersion.
            Dim retVal As TecDOC.Proxy.getVersionResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVersion(inValue)
            Return retVal.getVersionResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVersionAsync(ByVal request As TecDOC.Proxy.getVersionRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVersionResponse) Implements TecDOC.Proxy.TecdocToCat.getVersionAsync
            Return MyBase.Channel.getVersionAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getVersion names the versionRequest parameter and not the blocking
        ''' getVersion method. The next line therefore stores the argument in the wrapper.
        ''' </summary>
        Public Function getVersionAsync(ByVal getVersion As TecDOC.Proxy.versionRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVersionResponse)
            Dim inValue As TecDOC.Proxy.getVersionRequest = New TecDOC.Proxy.getVersionRequest()
            inValue.getVersion = getVersion
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVersionAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAutoCompleteSuggestions. If a call here faults the channel, the
        ''' other operations on this instance are refused as well, because they all go through
        ''' MyBase.Channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAutoCompleteSuggestions(ByVal request As TecDOC.Proxy.getAutoCompleteSuggestionsRequest) As TecDOC.Proxy.getAutoCompleteSuggestionsResponse Implements TecDOC.Proxy.TecdocToCat.getAutoCompleteSuggestions
            Return MyBase.Channel.getAutoCompleteSuggestions(request)
        End Function
        
        ''' <summary>
        ''' The naming rule worked through: the operation getAutoCompleteSuggestions gives the
        ''' parameter getAutoCompleteSuggestions1 and the body type autoCompleteSuggestionsRequest.
        ''' The reply body comes from getAutoCompleteSuggestionsResponse1.
        ''' </summary>
        Public Function getAutoCompleteSuggestions(ByVal getAutoCompleteSuggestions1 As TecDOC.Proxy.autoCompleteSuggestionsRequest) As TecDOC.Proxy.autoCompleteSuggestionsResponse
            Dim inValue As TecDOC.Proxy.getAutoCompleteSuggestionsRequest = New TecDOC.Proxy.getAutoCompleteSuggestionsRequest()
            inValue.getAutoCompleteSuggestions = getAutoCompleteSuggestions1
            Dim retVal As TecDOC.Proxy.getAutoCompleteSuggestionsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAutoCompleteSuggestions(inValue)
            Return retVal.getAutoCompleteSuggestionsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAutoCompleteSuggestionsAsync(ByVal request As TecDOC.Proxy.getAutoCompleteSuggestionsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAutoCompleteSuggestionsResponse) Implements TecDOC.Proxy.TecdocToCat.getAutoCompleteSuggestionsAsync
            Return MyBase.Channel.getAutoCompleteSuggestionsAsync(request)
        End Function
        
        ''' <summary>
        ''' Nothing here cancels a request. If a caller starts a newer request and drops the older
        ''' task, the older request still runs on the shared channel until it completes or times
        ''' out.
        ''' </summary>
        Public Function getAutoCompleteSuggestionsAsync(ByVal getAutoCompleteSuggestions As TecDOC.Proxy.autoCompleteSuggestionsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAutoCompleteSuggestionsResponse)
            Dim inValue As TecDOC.Proxy.getAutoCompleteSuggestionsRequest = New TecDOC.Proxy.getAutoCompleteSuggestionsRequest()
            inValue.getAutoCompleteSuggestions = getAutoCompleteSuggestions
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAutoCompleteSuggestionsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehiclesByVIN. Wrapper and body names differ only in the get
        ''' prefix and the case of the letter after it: getVehiclesByVINRequest holds a
        ''' vehiclesByVINRequest.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehiclesByVIN(ByVal request As TecDOC.Proxy.getVehiclesByVINRequest) As TecDOC.Proxy.getVehiclesByVINResponse Implements TecDOC.Proxy.TecdocToCat.getVehiclesByVIN
            Return MyBase.Channel.getVehiclesByVIN(request)
        End Function
        
        ''' <summary>
        ''' This takes vehiclesByVINRequest, not the oEArticlesByVINRequest of getOEArticlesByVIN.
        ''' It returns a vehiclesByVINResponse read from getVehiclesByVINResponse1.
        ''' </summary>
        Public Function getVehiclesByVIN(ByVal getVehiclesByVIN1 As TecDOC.Proxy.vehiclesByVINRequest) As TecDOC.Proxy.vehiclesByVINResponse
            Dim inValue As TecDOC.Proxy.getVehiclesByVINRequest = New TecDOC.Proxy.getVehiclesByVINRequest()
            inValue.getVehiclesByVIN = getVehiclesByVIN1
            Dim retVal As TecDOC.Proxy.getVehiclesByVINResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVehiclesByVIN(inValue)
            Return retVal.getVehiclesByVINResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehiclesByVINAsync(ByVal request As TecDOC.Proxy.getVehiclesByVINRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehiclesByVINResponse) Implements TecDOC.Proxy.TecdocToCat.getVehiclesByVINAsync
            Return MyBase.Channel.getVehiclesByVINAsync(request)
        End Function
        
        ''' <summary>
        ''' The returned task yields getVehiclesByVINResponse. The vehiclesByVINResponse body sits
        ''' in its getVehiclesByVINResponse1 member and must be read after the await.
        ''' </summary>
        Public Function getVehiclesByVINAsync(ByVal getVehiclesByVIN As TecDOC.Proxy.vehiclesByVINRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehiclesByVINResponse)
            Dim inValue As TecDOC.Proxy.getVehiclesByVINRequest = New TecDOC.Proxy.getVehiclesByVINRequest()
            inValue.getVehiclesByVIN = getVehiclesByVIN
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehiclesByVINAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAmBrandAddress. What is sent is decided by the interface
        ''' contract it implements, so the TecdocToCat_ prefix on this class member has no effect on
        ''' the message.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAmBrandAddress(ByVal request As TecDOC.Proxy.getAmBrandAddressRequest) As TecDOC.Proxy.getAmBrandAddressResponse Implements TecDOC.Proxy.TecdocToCat.getAmBrandAddress
            Return MyBase.Channel.getAmBrandAddress(request)
        End Function
        
        ''' <summary>
        ''' Body types follow the rule as they stand: getAmBrandAddress gives amBrandAddressRequest
        ''' and amBrandAddressResponse. The parameter becomes getAmBrandAddress1.
        ''' </summary>
        Public Function getAmBrandAddress(ByVal getAmBrandAddress1 As TecDOC.Proxy.amBrandAddressRequest) As TecDOC.Proxy.amBrandAddressResponse
            Dim inValue As TecDOC.Proxy.getAmBrandAddressRequest = New TecDOC.Proxy.getAmBrandAddressRequest()
            inValue.getAmBrandAddress = getAmBrandAddress1
            Dim retVal As TecDOC.Proxy.getAmBrandAddressResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAmBrandAddress(inValue)
            Return retVal.getAmBrandAddressResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAmBrandAddressAsync(ByVal request As TecDOC.Proxy.getAmBrandAddressRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAmBrandAddressResponse) Implements TecDOC.Proxy.TecdocToCat.getAmBrandAddressAsync
            Return MyBase.Channel.getAmBrandAddressAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns Task(Of getAmBrandAddressResponse). After the await, the
        ''' amBrandAddressResponse body is read from getAmBrandAddressResponse1.
        ''' </summary>
        Public Function getAmBrandAddressAsync(ByVal getAmBrandAddress As TecDOC.Proxy.amBrandAddressRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAmBrandAddressResponse)
            Dim inValue As TecDOC.Proxy.getAmBrandAddressRequest = New TecDOC.Proxy.getAmBrandAddressRequest()
            inValue.getAmBrandAddress = getAmBrandAddress
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAmBrandAddressAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getPegasusVersionInfo2. Its body type, versionInfo2Request, drops
        ''' both get and Pegasus from the operation name. Most operations here drop only get.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getPegasusVersionInfo2(ByVal request As TecDOC.Proxy.getPegasusVersionInfo2Request) As TecDOC.Proxy.getPegasusVersionInfo2Response Implements TecDOC.Proxy.TecdocToCat.getPegasusVersionInfo2
            Return MyBase.Channel.getPegasusVersionInfo2(request)
        End Function
        
        ''' <summary>
        ''' Parameter name rule worked through: the method is getPegasusVersionInfo2, so the
        ''' parameter is that name plus "1". It reads as getPegasusVersionInfo21, and the 21 is not
        ''' a version number.
        ''' </summary>
        Public Function getPegasusVersionInfo2(ByVal getPegasusVersionInfo21 As TecDOC.Proxy.versionInfo2Request) As TecDOC.Proxy.versionInfo2Response
            Dim inValue As TecDOC.Proxy.getPegasusVersionInfo2Request = New TecDOC.Proxy.getPegasusVersionInfo2Request()
            ' The wrapper member is getPegasusVersionInfo2, the full operation name, even though
            ' the body type carries the shorter name versionInfo2Request.
            inValue.getPegasusVersionInfo2 = getPegasusVersionInfo21
            Dim retVal As TecDOC.Proxy.getPegasusVersionInfo2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getPegasusVersionInfo2(inValue)
            Return retVal.getPegasusVersionInfo2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getPegasusVersionInfo2Async(ByVal request As TecDOC.Proxy.getPegasusVersionInfo2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getPegasusVersionInfo2Response) Implements TecDOC.Proxy.TecdocToCat.getPegasusVersionInfo2Async
            ' The wrapper is passed straight to the channel. The returned task carries
            ' getPegasusVersionInfo2Response when it completes, or the channel's exception if the
            ' exchange fails.
            Return MyBase.Channel.getPegasusVersionInfo2Async(request)
        End Function
        
        ''' <summary>
        ''' Returns the getPegasusVersionInfo2Response wrapper. The versionInfo2Response body is in
        ''' its getPegasusVersionInfo2Response1 member.
        ''' </summary>
        Public Function getPegasusVersionInfo2Async(ByVal getPegasusVersionInfo2 As TecDOC.Proxy.versionInfo2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getPegasusVersionInfo2Response)
            ' Inside this body, getPegasusVersionInfo2 names the parameter. The blocking method of
            ' the same name cannot be called by that name here without qualification.
            Dim inValue As TecDOC.Proxy.getPegasusVersionInfo2Request = New TecDOC.Proxy.getPegasusVersionInfo2Request()
            inValue.getPegasusVersionInfo2 = getPegasusVersionInfo2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getPegasusVersionInfo2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getLanguages. It forwards getLanguagesRequest to the channel and
        ''' returns getLanguagesResponse untouched, with no retry and no caching.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLanguages(ByVal request As TecDOC.Proxy.getLanguagesRequest) As TecDOC.Proxy.getLanguagesResponse Implements TecDOC.Proxy.TecdocToCat.getLanguages
            Return MyBase.Channel.getLanguages(request)
        End Function
        
        ''' <summary>
        ''' The body types are languagesRequest and languagesResponse. Each call makes a new round
        ''' trip, because nothing in this class keeps an earlier reply.
        ''' </summary>
        Public Function getLanguages(ByVal getLanguages1 As TecDOC.Proxy.languagesRequest) As TecDOC.Proxy.languagesResponse
            Dim inValue As TecDOC.Proxy.getLanguagesRequest = New TecDOC.Proxy.getLanguagesRequest()
            inValue.getLanguages = getLanguages1
            Dim retVal As TecDOC.Proxy.getLanguagesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getLanguages(inValue)
            Return retVal.getLanguagesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLanguagesAsync(ByVal request As TecDOC.Proxy.getLanguagesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLanguagesResponse) Implements TecDOC.Proxy.TecdocToCat.getLanguagesAsync
            Return MyBase.Channel.getLanguagesAsync(request)
        End Function
        
        ''' <summary>
        ''' The async wrapper builds the same getLanguagesRequest as the blocking one. It then hands
        ''' back the channel's task without awaiting it, so no continuation runs inside this class.
        ''' </summary>
        Public Function getLanguagesAsync(ByVal getLanguages As TecDOC.Proxy.languagesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLanguagesResponse)
            Dim inValue As TecDOC.Proxy.getLanguagesRequest = New TecDOC.Proxy.getLanguagesRequest()
            inValue.getLanguages = getLanguages
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getLanguagesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getLinkedArticles. Because the class implements TecdocToCat, a
        ''' client can be passed wherever that interface is expected, and such code calls this
        ''' method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkedArticles(ByVal request As TecDOC.Proxy.getLinkedArticlesRequest) As TecDOC.Proxy.getLinkedArticlesResponse Implements TecDOC.Proxy.TecdocToCat.getLinkedArticles
            Return MyBase.Channel.getLinkedArticles(request)
        End Function
        
        ''' <summary>
        ''' The parameter is getLinkedArticles1 and the body is linkedArticlesRequest. The reply
        ''' linkedArticlesResponse is taken from getLinkedArticlesResponse1.
        ''' </summary>
        Public Function getLinkedArticles(ByVal getLinkedArticles1 As TecDOC.Proxy.linkedArticlesRequest) As TecDOC.Proxy.linkedArticlesResponse
            Dim inValue As TecDOC.Proxy.getLinkedArticlesRequest = New TecDOC.Proxy.getLinkedArticlesRequest()
            inValue.getLinkedArticles = getLinkedArticles1
            ' If the channel throws here, inValue is simply dropped and the exception reaches the
            ' caller unchanged. No partial reply is returned.
            Dim retVal As TecDOC.Proxy.getLinkedArticlesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getLinkedArticles(inValue)
            Return retVal.getLinkedArticlesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkedArticlesAsync(ByVal request As TecDOC.Proxy.getLinkedArticlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkedArticlesResponse) Implements TecDOC.Proxy.TecdocToCat.getLinkedArticlesAsync
            Return MyBase.Channel.getLinkedArticlesAsync(request)
        End Function
        
        ''' <summary>
        ''' The task result is getLinkedArticlesResponse. Read getLinkedArticlesResponse1 from it to
        ''' get the linkedArticlesResponse body.
        ''' </summary>
        Public Function getLinkedArticlesAsync(ByVal getLinkedArticles As TecDOC.Proxy.linkedArticlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkedArticlesResponse)
            Dim inValue As TecDOC.Proxy.getLinkedArticlesRequest = New TecDOC.Proxy.getLinkedArticlesRequest()
            inValue.getLinkedArticles = getLinkedArticles
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getLinkedArticlesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getLinkedBrands. It is separate from getLinkedArticles just above:
        ''' the wrappers getLinkedBrandsRequest and getLinkedBrandsResponse belong to this operation
        ''' alone.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkedBrands(ByVal request As TecDOC.Proxy.getLinkedBrandsRequest) As TecDOC.Proxy.getLinkedBrandsResponse Implements TecDOC.Proxy.TecdocToCat.getLinkedBrands
            Return MyBase.Channel.getLinkedBrands(request)
        End Function
        
        ''' <summary>
        ''' The naming rule worked through: getLinkedBrands gives the parameter getLinkedBrands1 and
        ''' the body linkedBrandsRequest. The reply member is getLinkedBrandsResponse1, of type
        ''' linkedBrandsResponse.
        ''' </summary>
        Public Function getLinkedBrands(ByVal getLinkedBrands1 As TecDOC.Proxy.linkedBrandsRequest) As TecDOC.Proxy.linkedBrandsResponse
            Dim inValue As TecDOC.Proxy.getLinkedBrandsRequest = New TecDOC.Proxy.getLinkedBrandsRequest()
            inValue.getLinkedBrands = getLinkedBrands1
            Dim retVal As TecDOC.Proxy.getLinkedBrandsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getLinkedBrands(inValue)
            Return retVal.getLinkedBrandsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getLinkedBrandsAsync(ByVal request As TecDOC.Proxy.getLinkedBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkedBrandsResponse) Implements TecDOC.Proxy.TecdocToCat.getLinkedBrandsAsync
            Return MyBase.Channel.getLinkedBrandsAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getLinkedBrands names the linkedBrandsRequest argument and hides the
        ''' blocking method of the same name.
        ''' </summary>
        Public Function getLinkedBrandsAsync(ByVal getLinkedBrands As TecDOC.Proxy.linkedBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getLinkedBrandsResponse)
            Dim inValue As TecDOC.Proxy.getLinkedBrandsRequest = New TecDOC.Proxy.getLinkedBrandsRequest()
            inValue.getLinkedBrands = getLinkedBrands
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getLinkedBrandsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getCountries. It takes getCountriesRequest and returns
        ''' getCountriesResponse through the shared channel, with nothing added on either side.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCountries(ByVal request As TecDOC.Proxy.getCountriesRequest) As TecDOC.Proxy.getCountriesResponse Implements TecDOC.Proxy.TecdocToCat.getCountries
            Return MyBase.Channel.getCountries(request)
        End Function
        
        ''' <summary>
        ''' The body types are countriesRequest and countriesResponse. Nothing here caches the
        ''' result, so every call is a new round trip over the channel.
        ''' </summary>
        Public Function getCountries(ByVal getCountries1 As TecDOC.Proxy.countriesRequest) As TecDOC.Proxy.countriesResponse
            Dim inValue As TecDOC.Proxy.getCountriesRequest = New TecDOC.Proxy.getCountriesRequest()
            inValue.getCountries = getCountries1
            Dim retVal As TecDOC.Proxy.getCountriesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getCountries(inValue)
            Return retVal.getCountriesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCountriesAsync(ByVal request As TecDOC.Proxy.getCountriesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCountriesResponse) Implements TecDOC.Proxy.TecdocToCat.getCountriesAsync
            Return MyBase.Channel.getCountriesAsync(request)
        End Function
        
        ''' <summary>
        ''' This method is not declared Async, so it runs no state machine. Anything thrown while
        ''' the wrapper is built or the call is started reaches the caller here, instead of being
        ''' stored in the task.
        ''' </summary>
        Public Function getCountriesAsync(ByVal getCountries As TecDOC.Proxy.countriesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCountriesResponse)
            Dim inValue As TecDOC.Proxy.getCountriesRequest = New TecDOC.Proxy.getCountriesRequest()
            inValue.getCountries = getCountries
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getCountriesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getCountryGroups. It is a separate operation from getCountries,
        ''' with its own getCountryGroupsRequest and getCountryGroupsResponse wrappers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCountryGroups(ByVal request As TecDOC.Proxy.getCountryGroupsRequest) As TecDOC.Proxy.getCountryGroupsResponse Implements TecDOC.Proxy.TecdocToCat.getCountryGroups
            Return MyBase.Channel.getCountryGroups(request)
        End Function
        
        ''' <summary>
        ''' The body types are countryGroupsRequest and countryGroupsResponse. The parameter is
        ''' getCountryGroups1, by the same function-name rule as the other blocking wrappers.
        ''' </summary>
        Public Function getCountryGroups(ByVal getCountryGroups1 As TecDOC.Proxy.countryGroupsRequest) As TecDOC.Proxy.countryGroupsResponse
            Dim inValue As TecDOC.Proxy.getCountryGroupsRequest = New TecDOC.Proxy.getCountryGroupsRequest()
            inValue.getCountryGroups = getCountryGroups1
            Dim retVal As TecDOC.Proxy.getCountryGroupsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getCountryGroups(inValue)
            Return retVal.getCountryGroupsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCountryGroupsAsync(ByVal request As TecDOC.Proxy.getCountryGroupsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCountryGroupsResponse) Implements TecDOC.Proxy.TecdocToCat.getCountryGroupsAsync
            Return MyBase.Channel.getCountryGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns the channel's task for getCountryGroupsResponse unchanged. Unwrap
        ''' getCountryGroupsResponse1 after awaiting to get the countryGroupsResponse body.
        ''' </summary>
        Public Function getCountryGroupsAsync(ByVal getCountryGroups As TecDOC.Proxy.countryGroupsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCountryGroupsResponse)
            Dim inValue As TecDOC.Proxy.getCountryGroupsRequest = New TecDOC.Proxy.getCountryGroupsRequest()
            inValue.getCountryGroups = getCountryGroups
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getCountryGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getCriteria2. The 2 is part of the operation name, so the wrappers
        ''' are getCriteria2Request and getCriteria2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCriteria2(ByVal request As TecDOC.Proxy.getCriteria2Request) As TecDOC.Proxy.getCriteria2Response Implements TecDOC.Proxy.TecdocToCat.getCriteria2
            Return MyBase.Channel.getCriteria2(request)
        End Function
        
        ''' <summary>
        ''' The parameter rule applied: getCriteria2 plus 1 gives getCriteria21, which is the name
        ''' followed by 1 and not a 21. The body types are criteria2Request and criteria2Response.
        ''' </summary>
        Public Function getCriteria2(ByVal getCriteria21 As TecDOC.Proxy.criteria2Request) As TecDOC.Proxy.criteria2Response
            Dim inValue As TecDOC.Proxy.getCriteria2Request = New TecDOC.Proxy.getCriteria2Request()
            inValue.getCriteria2 = getCriteria21
            Dim retVal As TecDOC.Proxy.getCriteria2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getCriteria2(inValue)
            Return retVal.getCriteria2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCriteria2Async(ByVal request As TecDOC.Proxy.getCriteria2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCriteria2Response) Implements TecDOC.Proxy.TecdocToCat.getCriteria2Async
            Return MyBase.Channel.getCriteria2Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getCriteria2 names the criteria2Request argument. The wrapper member
        ''' of the same name is reached through inValue.
        ''' </summary>
        Public Function getCriteria2Async(ByVal getCriteria2 As TecDOC.Proxy.criteria2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCriteria2Response)
            Dim inValue As TecDOC.Proxy.getCriteria2Request = New TecDOC.Proxy.getCriteria2Request()
            inValue.getCriteria2 = getCriteria2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getCriteria2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getGenericArticles. It is separate from
        ''' getGenericArticlesByManufacturer6 and 7 further down, and each of those has its own
        ''' wrapper pair.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticles(ByVal request As TecDOC.Proxy.getGenericArticlesRequest) As TecDOC.Proxy.getGenericArticlesResponse Implements TecDOC.Proxy.TecdocToCat.getGenericArticles
            Return MyBase.Channel.getGenericArticles(request)
        End Function
        
        ''' <summary>
        ''' The body types are genericArticlesRequest and genericArticlesResponse. The reply body
        ''' comes from getGenericArticlesResponse1 and is returned without any check.
        ''' </summary>
        Public Function getGenericArticles(ByVal getGenericArticles1 As TecDOC.Proxy.genericArticlesRequest) As TecDOC.Proxy.genericArticlesResponse
            Dim inValue As TecDOC.Proxy.getGenericArticlesRequest = New TecDOC.Proxy.getGenericArticlesRequest()
            inValue.getGenericArticles = getGenericArticles1
            Dim retVal As TecDOC.Proxy.getGenericArticlesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticles(inValue)
            Return retVal.getGenericArticlesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticlesAsync(ByVal request As TecDOC.Proxy.getGenericArticlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesResponse) Implements TecDOC.Proxy.TecdocToCat.getGenericArticlesAsync
            Return MyBase.Channel.getGenericArticlesAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns without awaiting anything. The caller decides when to wait for
        ''' getGenericArticlesResponse, and whether to wait at all.
        ''' </summary>
        Public Function getGenericArticlesAsync(ByVal getGenericArticles As TecDOC.Proxy.genericArticlesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesResponse)
            Dim inValue As TecDOC.Proxy.getGenericArticlesRequest = New TecDOC.Proxy.getGenericArticlesRequest()
            inValue.getGenericArticles = getGenericArticles
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticlesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByKTypeNumber. It forwards
        ''' getVehicleIdsByKTypeNumberRequest to the channel as given, without checking its
        ''' contents.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByKTypeNumber(ByVal request As TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest) As TecDOC.Proxy.getVehicleIdsByKTypeNumberResponse Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByKTypeNumber
            Return MyBase.Channel.getVehicleIdsByKTypeNumber(request)
        End Function
        
        ''' <summary>
        ''' The naming rule worked through: the body is vehicleIdsByKTypeNumberRequest and the
        ''' parameter is getVehicleIdsByKTypeNumber1. The reply member is
        ''' getVehicleIdsByKTypeNumberResponse1, of type vehicleIdsByKTypeNumberResponse.
        ''' </summary>
        Public Function getVehicleIdsByKTypeNumber(ByVal getVehicleIdsByKTypeNumber1 As TecDOC.Proxy.vehicleIdsByKTypeNumberRequest) As TecDOC.Proxy.vehicleIdsByKTypeNumberResponse
            Dim inValue As TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest = New TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest()
            inValue.getVehicleIdsByKTypeNumber = getVehicleIdsByKTypeNumber1
            Dim retVal As TecDOC.Proxy.getVehicleIdsByKTypeNumberResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByKTypeNumber(inValue)
            Return retVal.getVehicleIdsByKTypeNumberResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByKTypeNumberAsync(ByVal request As TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByKTypeNumberResponse) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByKTypeNumberAsync
            Return MyBase.Channel.getVehicleIdsByKTypeNumberAsync(request)
        End Function
        
        ''' <summary>
        ''' This builds the same wrapper as the blocking form, then calls the task-based interface
        ''' member. Both forms share MyBase.Channel, and either can be used on the same client.
        ''' </summary>
        Public Function getVehicleIdsByKTypeNumberAsync(ByVal getVehicleIdsByKTypeNumber As TecDOC.Proxy.vehicleIdsByKTypeNumberRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByKTypeNumberResponse)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest = New TecDOC.Proxy.getVehicleIdsByKTypeNumberRequest()
            inValue.getVehicleIdsByKTypeNumber = getVehicleIdsByKTypeNumber
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByKTypeNumberAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByMotor2. Its 2 is part of the name, so the body types
        ''' are vehicleIdsByMotor2Request and vehicleIdsByMotor2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByMotor2(ByVal request As TecDOC.Proxy.getVehicleIdsByMotor2Request) As TecDOC.Proxy.getVehicleIdsByMotor2Response Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByMotor2
            Return MyBase.Channel.getVehicleIdsByMotor2(request)
        End Function
        
        ''' <summary>
        ''' The parameter getVehicleIdsByMotor21 is getVehicleIdsByMotor2 with 1 appended. This is
        ''' the same rule that produces getPegasusVersionInfo21.
        ''' </summary>
        Public Function getVehicleIdsByMotor2(ByVal getVehicleIdsByMotor21 As TecDOC.Proxy.vehicleIdsByMotor2Request) As TecDOC.Proxy.vehicleIdsByMotor2Response
            Dim inValue As TecDOC.Proxy.getVehicleIdsByMotor2Request = New TecDOC.Proxy.getVehicleIdsByMotor2Request()
            inValue.getVehicleIdsByMotor2 = getVehicleIdsByMotor21
            Dim retVal As TecDOC.Proxy.getVehicleIdsByMotor2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByMotor2(inValue)
            Return retVal.getVehicleIdsByMotor2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByMotor2Async(ByVal request As TecDOC.Proxy.getVehicleIdsByMotor2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByMotor2Response) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByMotor2Async
            Return MyBase.Channel.getVehicleIdsByMotor2Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, the parameter getVehicleIdsByMotor2 hides the blocking method of that
        ''' name. The task's result holds the body in getVehicleIdsByMotor2Response1.
        ''' </summary>
        Public Function getVehicleIdsByMotor2Async(ByVal getVehicleIdsByMotor2 As TecDOC.Proxy.vehicleIdsByMotor2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByMotor2Response)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByMotor2Request = New TecDOC.Proxy.getVehicleIdsByMotor2Request()
            inValue.getVehicleIdsByMotor2 = getVehicleIdsByMotor2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByMotor2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByMark. Its Implements clause maps it to the interface
        ''' member getVehicleIdsByMark, and the request passes to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByMark(ByVal request As TecDOC.Proxy.getVehicleIdsByMarkRequest) As TecDOC.Proxy.getVehicleIdsByMarkResponse Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByMark
            Return MyBase.Channel.getVehicleIdsByMark(request)
        End Function
        
        ''' <summary>
        ''' The body types are vehicleIdsByMarkRequest and vehicleIdsByMarkResponse. getMarkById
        ''' further down uses its own markByIdRequest and markByIdResponse types.
        ''' </summary>
        Public Function getVehicleIdsByMark(ByVal getVehicleIdsByMark1 As TecDOC.Proxy.vehicleIdsByMarkRequest) As TecDOC.Proxy.vehicleIdsByMarkResponse
            Dim inValue As TecDOC.Proxy.getVehicleIdsByMarkRequest = New TecDOC.Proxy.getVehicleIdsByMarkRequest()
            inValue.getVehicleIdsByMark = getVehicleIdsByMark1
            Dim retVal As TecDOC.Proxy.getVehicleIdsByMarkResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByMark(inValue)
            Return retVal.getVehicleIdsByMarkResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByMarkAsync(ByVal request As TecDOC.Proxy.getVehicleIdsByMarkRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByMarkResponse) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByMarkAsync
            Return MyBase.Channel.getVehicleIdsByMarkAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns Task(Of getVehicleIdsByMarkResponse). The vehicleIdsByMarkResponse body
        ''' sits in getVehicleIdsByMarkResponse1.
        ''' </summary>
        Public Function getVehicleIdsByMarkAsync(ByVal getVehicleIdsByMark As TecDOC.Proxy.vehicleIdsByMarkRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByMarkResponse)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByMarkRequest = New TecDOC.Proxy.getVehicleIdsByMarkRequest()
            inValue.getVehicleIdsByMark = getVehicleIdsByMark
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByMarkAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByVendorId2. getVendorIds2 further down is a different
        ''' operation, with vendorIds2Request and vendorIds2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByVendorId2(ByVal request As TecDOC.Proxy.getVehicleIdsByVendorId2Request) As TecDOC.Proxy.getVehicleIdsByVendorId2Response Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByVendorId2
            Return MyBase.Channel.getVehicleIdsByVendorId2(request)
        End Function
        
        ''' <summary>
        ''' The naming rule worked through: the parameter is getVehicleIdsByVendorId21, the body is
        ''' vehicleIdsByVendorId2Request and the reply member is getVehicleIdsByVendorId2Response1.
        ''' </summary>
        Public Function getVehicleIdsByVendorId2(ByVal getVehicleIdsByVendorId21 As TecDOC.Proxy.vehicleIdsByVendorId2Request) As TecDOC.Proxy.vehicleIdsByVendorId2Response
            Dim inValue As TecDOC.Proxy.getVehicleIdsByVendorId2Request = New TecDOC.Proxy.getVehicleIdsByVendorId2Request()
            inValue.getVehicleIdsByVendorId2 = getVehicleIdsByVendorId21
            Dim retVal As TecDOC.Proxy.getVehicleIdsByVendorId2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByVendorId2(inValue)
            Return retVal.getVehicleIdsByVendorId2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByVendorId2Async(ByVal request As TecDOC.Proxy.getVehicleIdsByVendorId2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByVendorId2Response) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByVendorId2Async
            Return MyBase.Channel.getVehicleIdsByVendorId2Async(request)
        End Function
        
        ''' <summary>
        ''' The returned task is the channel's own. Awaiting it more than once, or from several
        ''' places, yields the same getVehicleIdsByVendorId2Response instance and does not send the
        ''' request again.
        ''' </summary>
        Public Function getVehicleIdsByVendorId2Async(ByVal getVehicleIdsByVendorId2 As TecDOC.Proxy.vehicleIdsByVendorId2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByVendorId2Response)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByVendorId2Request = New TecDOC.Proxy.getVehicleIdsByVendorId2Request()
            inValue.getVehicleIdsByVendorId2 = getVehicleIdsByVendorId2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByVendorId2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByKeyNumberPlates3. getVehiclesByKeyNumberPlates
        ''' further down is a separate operation, with its own wrappers and no trailing number.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByKeyNumberPlates3(ByVal request As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request) As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Response Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByKeyNumberPlates3
            Return MyBase.Channel.getVehicleIdsByKeyNumberPlates3(request)
        End Function
        
        ''' <summary>
        ''' The body types are vehicleIdsByKeyNumberPlates3Request and
        ''' vehicleIdsByKeyNumberPlates3Response. Adding 1 to the name gives the parameter
        ''' getVehicleIdsByKeyNumberPlates31.
        ''' </summary>
        Public Function getVehicleIdsByKeyNumberPlates3(ByVal getVehicleIdsByKeyNumberPlates31 As TecDOC.Proxy.vehicleIdsByKeyNumberPlates3Request) As TecDOC.Proxy.vehicleIdsByKeyNumberPlates3Response
            Dim inValue As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request = New TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request()
            inValue.getVehicleIdsByKeyNumberPlates3 = getVehicleIdsByKeyNumberPlates31
            Dim retVal As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByKeyNumberPlates3(inValue)
            Return retVal.getVehicleIdsByKeyNumberPlates3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByKeyNumberPlates3Async(ByVal request As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Response) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByKeyNumberPlates3Async
            Return MyBase.Channel.getVehicleIdsByKeyNumberPlates3Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getVehicleIdsByKeyNumberPlates3 is the argument. The next line stores
        ''' it in the wrapper member of the same name.
        ''' </summary>
        Public Function getVehicleIdsByKeyNumberPlates3Async(ByVal getVehicleIdsByKeyNumberPlates3 As TecDOC.Proxy.vehicleIdsByKeyNumberPlates3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Response)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request = New TecDOC.Proxy.getVehicleIdsByKeyNumberPlates3Request()
            inValue.getVehicleIdsByKeyNumberPlates3 = getVehicleIdsByKeyNumberPlates3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByKeyNumberPlates3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleBrakeSizes. It forwards getAxleBrakeSizesRequest unchanged
        ''' and returns getAxleBrakeSizesResponse as the channel produced it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleBrakeSizes(ByVal request As TecDOC.Proxy.getAxleBrakeSizesRequest) As TecDOC.Proxy.getAxleBrakeSizesResponse Implements TecDOC.Proxy.TecdocToCat.getAxleBrakeSizes
            Return MyBase.Channel.getAxleBrakeSizes(request)
        End Function
        
        ''' <summary>
        ''' The body types are axleBrakeSizesRequest and axleBrakeSizesResponse. The reply body is
        ''' taken from getAxleBrakeSizesResponse1.
        ''' </summary>
        Public Function getAxleBrakeSizes(ByVal getAxleBrakeSizes1 As TecDOC.Proxy.axleBrakeSizesRequest) As TecDOC.Proxy.axleBrakeSizesResponse
            Dim inValue As TecDOC.Proxy.getAxleBrakeSizesRequest = New TecDOC.Proxy.getAxleBrakeSizesRequest()
            inValue.getAxleBrakeSizes = getAxleBrakeSizes1
            Dim retVal As TecDOC.Proxy.getAxleBrakeSizesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleBrakeSizes(inValue)
            Return retVal.getAxleBrakeSizesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleBrakeSizesAsync(ByVal request As TecDOC.Proxy.getAxleBrakeSizesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleBrakeSizesResponse) Implements TecDOC.Proxy.TecdocToCat.getAxleBrakeSizesAsync
            Return MyBase.Channel.getAxleBrakeSizesAsync(request)
        End Function
        
        ''' <summary>
        ''' This is the task-based wrapper. Unwrap getAxleBrakeSizesResponse1 after the task
        ''' completes to get the axleBrakeSizesResponse body.
        ''' </summary>
        Public Function getAxleBrakeSizesAsync(ByVal getAxleBrakeSizes As TecDOC.Proxy.axleBrakeSizesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleBrakeSizesResponse)
            Dim inValue As TecDOC.Proxy.getAxleBrakeSizesRequest = New TecDOC.Proxy.getAxleBrakeSizesRequest()
            inValue.getAxleBrakeSizes = getAxleBrakeSizes
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleBrakeSizesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleIdByTypeManCriteria3. The names are used as they stand: the
        ''' wrappers are getAxleIdByTypeManCriteria3Request and getAxleIdByTypeManCriteria3Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleIdByTypeManCriteria3(ByVal request As TecDOC.Proxy.getAxleIdByTypeManCriteria3Request) As TecDOC.Proxy.getAxleIdByTypeManCriteria3Response Implements TecDOC.Proxy.TecdocToCat.getAxleIdByTypeManCriteria3
            Return MyBase.Channel.getAxleIdByTypeManCriteria3(request)
        End Function
        
        ''' <summary>
        ''' The parameter getAxleIdByTypeManCriteria31 is the operation name plus 1. The body is
        ''' axleIdByTypeManCriteria3Request and the reply is axleIdByTypeManCriteria3Response.
        ''' </summary>
        Public Function getAxleIdByTypeManCriteria3(ByVal getAxleIdByTypeManCriteria31 As TecDOC.Proxy.axleIdByTypeManCriteria3Request) As TecDOC.Proxy.axleIdByTypeManCriteria3Response
            Dim inValue As TecDOC.Proxy.getAxleIdByTypeManCriteria3Request = New TecDOC.Proxy.getAxleIdByTypeManCriteria3Request()
            inValue.getAxleIdByTypeManCriteria3 = getAxleIdByTypeManCriteria31
            Dim retVal As TecDOC.Proxy.getAxleIdByTypeManCriteria3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleIdByTypeManCriteria3(inValue)
            Return retVal.getAxleIdByTypeManCriteria3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleIdByTypeManCriteria3Async(ByVal request As TecDOC.Proxy.getAxleIdByTypeManCriteria3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleIdByTypeManCriteria3Response) Implements TecDOC.Proxy.TecdocToCat.getAxleIdByTypeManCriteria3Async
            Return MyBase.Channel.getAxleIdByTypeManCriteria3Async(request)
        End Function
        
        ''' <summary>
        ''' This is not declared Async, so a call refused before sending is thrown from this method
        ''' itself. Keep it inside the same exception handling as its await.
        ''' </summary>
        Public Function getAxleIdByTypeManCriteria3Async(ByVal getAxleIdByTypeManCriteria3 As TecDOC.Proxy.axleIdByTypeManCriteria3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleIdByTypeManCriteria3Response)
            Dim inValue As TecDOC.Proxy.getAxleIdByTypeManCriteria3Request = New TecDOC.Proxy.getAxleIdByTypeManCriteria3Request()
            inValue.getAxleIdByTypeManCriteria3 = getAxleIdByTypeManCriteria3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleIdByTypeManCriteria3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleKeyNumbers. It is separate from getAxleIdByKeyNumber just
        ''' below: the plural and singular names are two operations with different wrapper types.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleKeyNumbers(ByVal request As TecDOC.Proxy.getAxleKeyNumbersRequest) As TecDOC.Proxy.getAxleKeyNumbersResponse Implements TecDOC.Proxy.TecdocToCat.getAxleKeyNumbers
            Return MyBase.Channel.getAxleKeyNumbers(request)
        End Function
        
        ''' <summary>
        ''' The body types are axleKeyNumbersRequest and axleKeyNumbersResponse, and the parameter
        ''' is getAxleKeyNumbers1.
        ''' </summary>
        Public Function getAxleKeyNumbers(ByVal getAxleKeyNumbers1 As TecDOC.Proxy.axleKeyNumbersRequest) As TecDOC.Proxy.axleKeyNumbersResponse
            Dim inValue As TecDOC.Proxy.getAxleKeyNumbersRequest = New TecDOC.Proxy.getAxleKeyNumbersRequest()
            inValue.getAxleKeyNumbers = getAxleKeyNumbers1
            Dim retVal As TecDOC.Proxy.getAxleKeyNumbersResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleKeyNumbers(inValue)
            Return retVal.getAxleKeyNumbersResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleKeyNumbersAsync(ByVal request As TecDOC.Proxy.getAxleKeyNumbersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleKeyNumbersResponse) Implements TecDOC.Proxy.TecdocToCat.getAxleKeyNumbersAsync
            Return MyBase.Channel.getAxleKeyNumbersAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getAxleKeyNumbersResponse. Its getAxleKeyNumbersResponse1 member holds
        ''' the axleKeyNumbersResponse body.
        ''' </summary>
        Public Function getAxleKeyNumbersAsync(ByVal getAxleKeyNumbers As TecDOC.Proxy.axleKeyNumbersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleKeyNumbersResponse)
            Dim inValue As TecDOC.Proxy.getAxleKeyNumbersRequest = New TecDOC.Proxy.getAxleKeyNumbersRequest()
            inValue.getAxleKeyNumbers = getAxleKeyNumbers
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleKeyNumbersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleIdByKeyNumber, with the wrappers getAxleIdByKeyNumberRequest
        ''' and getAxleIdByKeyNumberResponse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleIdByKeyNumber(ByVal request As TecDOC.Proxy.getAxleIdByKeyNumberRequest) As TecDOC.Proxy.getAxleIdByKeyNumberResponse Implements TecDOC.Proxy.TecdocToCat.getAxleIdByKeyNumber
            Return MyBase.Channel.getAxleIdByKeyNumber(request)
        End Function
        
        ''' <summary>
        ''' The body axleIdByKeyNumberRequest goes in, and axleIdByKeyNumberResponse comes out
        ''' through getAxleIdByKeyNumberResponse1.
        ''' </summary>
        Public Function getAxleIdByKeyNumber(ByVal getAxleIdByKeyNumber1 As TecDOC.Proxy.axleIdByKeyNumberRequest) As TecDOC.Proxy.axleIdByKeyNumberResponse
            Dim inValue As TecDOC.Proxy.getAxleIdByKeyNumberRequest = New TecDOC.Proxy.getAxleIdByKeyNumberRequest()
            inValue.getAxleIdByKeyNumber = getAxleIdByKeyNumber1
            Dim retVal As TecDOC.Proxy.getAxleIdByKeyNumberResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleIdByKeyNumber(inValue)
            Return retVal.getAxleIdByKeyNumberResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleIdByKeyNumberAsync(ByVal request As TecDOC.Proxy.getAxleIdByKeyNumberRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleIdByKeyNumberResponse) Implements TecDOC.Proxy.TecdocToCat.getAxleIdByKeyNumberAsync
            Return MyBase.Channel.getAxleIdByKeyNumberAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getAxleIdByKeyNumber names the parameter, which hides the blocking
        ''' method of the same name.
        ''' </summary>
        Public Function getAxleIdByKeyNumberAsync(ByVal getAxleIdByKeyNumber As TecDOC.Proxy.axleIdByKeyNumberRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleIdByKeyNumberResponse)
            Dim inValue As TecDOC.Proxy.getAxleIdByKeyNumberRequest = New TecDOC.Proxy.getAxleIdByKeyNumberRequest()
            inValue.getAxleIdByKeyNumber = getAxleIdByKeyNumber
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleIdByKeyNumberAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleByIds2. getAxleByIds3 just below is another operation, and
        ''' each explicit method is typed to its own request wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleByIds2(ByVal request As TecDOC.Proxy.getAxleByIds2Request) As TecDOC.Proxy.getAxleByIds2Response Implements TecDOC.Proxy.TecdocToCat.getAxleByIds2
            Return MyBase.Channel.getAxleByIds2(request)
        End Function
        
        ''' <summary>
        ''' The parameter is getAxleByIds21 and the body is axleByIds2Request. The reply
        ''' axleByIds2Response comes from getAxleByIds2Response1.
        ''' </summary>
        Public Function getAxleByIds2(ByVal getAxleByIds21 As TecDOC.Proxy.axleByIds2Request) As TecDOC.Proxy.axleByIds2Response
            Dim inValue As TecDOC.Proxy.getAxleByIds2Request = New TecDOC.Proxy.getAxleByIds2Request()
            inValue.getAxleByIds2 = getAxleByIds21
            Dim retVal As TecDOC.Proxy.getAxleByIds2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleByIds2(inValue)
            Return retVal.getAxleByIds2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleByIds2Async(ByVal request As TecDOC.Proxy.getAxleByIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleByIds2Response) Implements TecDOC.Proxy.TecdocToCat.getAxleByIds2Async
            Return MyBase.Channel.getAxleByIds2Async(request)
        End Function
        
        ''' <summary>
        ''' This returns the channel's task for getAxleByIds2Response. Nothing here waits on it.
        ''' </summary>
        Public Function getAxleByIds2Async(ByVal getAxleByIds2 As TecDOC.Proxy.axleByIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleByIds2Response)
            Dim inValue As TecDOC.Proxy.getAxleByIds2Request = New TecDOC.Proxy.getAxleByIds2Request()
            inValue.getAxleByIds2 = getAxleByIds2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleByIds2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAxleByIds3, with getAxleByIds3Request and getAxleByIds3Response.
        ''' A caller moving between the 2 and 3 forms must change both the body type and the member
        ''' it unwraps.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleByIds3(ByVal request As TecDOC.Proxy.getAxleByIds3Request) As TecDOC.Proxy.getAxleByIds3Response Implements TecDOC.Proxy.TecdocToCat.getAxleByIds3
            Return MyBase.Channel.getAxleByIds3(request)
        End Function
        
        ''' <summary>
        ''' The body types are axleByIds3Request and axleByIds3Response, and the parameter is
        ''' getAxleByIds31.
        ''' </summary>
        Public Function getAxleByIds3(ByVal getAxleByIds31 As TecDOC.Proxy.axleByIds3Request) As TecDOC.Proxy.axleByIds3Response
            Dim inValue As TecDOC.Proxy.getAxleByIds3Request = New TecDOC.Proxy.getAxleByIds3Request()
            inValue.getAxleByIds3 = getAxleByIds31
            Dim retVal As TecDOC.Proxy.getAxleByIds3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAxleByIds3(inValue)
            Return retVal.getAxleByIds3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAxleByIds3Async(ByVal request As TecDOC.Proxy.getAxleByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleByIds3Response) Implements TecDOC.Proxy.TecdocToCat.getAxleByIds3Async
            Return MyBase.Channel.getAxleByIds3Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getAxleByIds3Response. Read getAxleByIds3Response1 for the
        ''' axleByIds3Response body.
        ''' </summary>
        Public Function getAxleByIds3Async(ByVal getAxleByIds3 As TecDOC.Proxy.axleByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAxleByIds3Response)
            Dim inValue As TecDOC.Proxy.getAxleByIds3Request = New TecDOC.Proxy.getAxleByIds3Request()
            inValue.getAxleByIds3 = getAxleByIds3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAxleByIds3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getMotorIdsByManuIdCriteria2. It forwards its wrapper to the
        ''' channel unchanged and returns the wrapper reply.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorIdsByManuIdCriteria2(ByVal request As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request) As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Response Implements TecDOC.Proxy.TecdocToCat.getMotorIdsByManuIdCriteria2
            Return MyBase.Channel.getMotorIdsByManuIdCriteria2(request)
        End Function
        
        ''' <summary>
        ''' The parameter is getMotorIdsByManuIdCriteria21. The body is
        ''' motorIdsByManuIdCriteria2Request and the reply is motorIdsByManuIdCriteria2Response.
        ''' </summary>
        Public Function getMotorIdsByManuIdCriteria2(ByVal getMotorIdsByManuIdCriteria21 As TecDOC.Proxy.motorIdsByManuIdCriteria2Request) As TecDOC.Proxy.motorIdsByManuIdCriteria2Response
            Dim inValue As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request = New TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request()
            inValue.getMotorIdsByManuIdCriteria2 = getMotorIdsByManuIdCriteria21
            Dim retVal As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getMotorIdsByManuIdCriteria2(inValue)
            Return retVal.getMotorIdsByManuIdCriteria2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorIdsByManuIdCriteria2Async(ByVal request As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorIdsByManuIdCriteria2Response) Implements TecDOC.Proxy.TecdocToCat.getMotorIdsByManuIdCriteria2Async
            Return MyBase.Channel.getMotorIdsByManuIdCriteria2Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, the parameter getMotorIdsByManuIdCriteria2 hides the blocking method
        ''' of that name.
        ''' </summary>
        Public Function getMotorIdsByManuIdCriteria2Async(ByVal getMotorIdsByManuIdCriteria2 As TecDOC.Proxy.motorIdsByManuIdCriteria2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorIdsByManuIdCriteria2Response)
            Dim inValue As TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request = New TecDOC.Proxy.getMotorIdsByManuIdCriteria2Request()
            inValue.getMotorIdsByManuIdCriteria2 = getMotorIdsByManuIdCriteria2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getMotorIdsByManuIdCriteria2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getMotorsByCarTypeManuIdTerm2, with the wrappers
        ''' getMotorsByCarTypeManuIdTerm2Request and getMotorsByCarTypeManuIdTerm2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorsByCarTypeManuIdTerm2(ByVal request As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request) As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Response Implements TecDOC.Proxy.TecdocToCat.getMotorsByCarTypeManuIdTerm2
            Return MyBase.Channel.getMotorsByCarTypeManuIdTerm2(request)
        End Function
        
        ''' <summary>
        ''' The body motorsByCarTypeManuIdTerm2Request goes in and
        ''' motorsByCarTypeManuIdTerm2Response comes out. The parameter ends in 21 because the 1
        ''' follows the 2 of the operation name.
        ''' </summary>
        Public Function getMotorsByCarTypeManuIdTerm2(ByVal getMotorsByCarTypeManuIdTerm21 As TecDOC.Proxy.motorsByCarTypeManuIdTerm2Request) As TecDOC.Proxy.motorsByCarTypeManuIdTerm2Response
            Dim inValue As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request = New TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request()
            inValue.getMotorsByCarTypeManuIdTerm2 = getMotorsByCarTypeManuIdTerm21
            Dim retVal As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getMotorsByCarTypeManuIdTerm2(inValue)
            Return retVal.getMotorsByCarTypeManuIdTerm2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorsByCarTypeManuIdTerm2Async(ByVal request As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Response) Implements TecDOC.Proxy.TecdocToCat.getMotorsByCarTypeManuIdTerm2Async
            Return MyBase.Channel.getMotorsByCarTypeManuIdTerm2Async(request)
        End Function
        
        ''' <summary>
        ''' This returns Task(Of getMotorsByCarTypeManuIdTerm2Response). The body is in
        ''' getMotorsByCarTypeManuIdTerm2Response1.
        ''' </summary>
        Public Function getMotorsByCarTypeManuIdTerm2Async(ByVal getMotorsByCarTypeManuIdTerm2 As TecDOC.Proxy.motorsByCarTypeManuIdTerm2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Response)
            Dim inValue As TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request = New TecDOC.Proxy.getMotorsByCarTypeManuIdTerm2Request()
            inValue.getMotorsByCarTypeManuIdTerm2 = getMotorsByCarTypeManuIdTerm2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getMotorsByCarTypeManuIdTerm2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getMotorByIds2. getMotorByIds3 below is a separate operation with
        ''' its own wrapper pair.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorByIds2(ByVal request As TecDOC.Proxy.getMotorByIds2Request) As TecDOC.Proxy.getMotorByIds2Response Implements TecDOC.Proxy.TecdocToCat.getMotorByIds2
            Return MyBase.Channel.getMotorByIds2(request)
        End Function
        
        ''' <summary>
        ''' The body is motorByIds2Request. The reply motorByIds2Response is read from
        ''' getMotorByIds2Response1.
        ''' </summary>
        Public Function getMotorByIds2(ByVal getMotorByIds21 As TecDOC.Proxy.motorByIds2Request) As TecDOC.Proxy.motorByIds2Response
            Dim inValue As TecDOC.Proxy.getMotorByIds2Request = New TecDOC.Proxy.getMotorByIds2Request()
            inValue.getMotorByIds2 = getMotorByIds21
            Dim retVal As TecDOC.Proxy.getMotorByIds2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getMotorByIds2(inValue)
            Return retVal.getMotorByIds2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorByIds2Async(ByVal request As TecDOC.Proxy.getMotorByIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorByIds2Response) Implements TecDOC.Proxy.TecdocToCat.getMotorByIds2Async
            Return MyBase.Channel.getMotorByIds2Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getMotorByIds2Response. Dropping it does not stop the request already
        ''' started on the channel.
        ''' </summary>
        Public Function getMotorByIds2Async(ByVal getMotorByIds2 As TecDOC.Proxy.motorByIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorByIds2Response)
            Dim inValue As TecDOC.Proxy.getMotorByIds2Request = New TecDOC.Proxy.getMotorByIds2Request()
            inValue.getMotorByIds2 = getMotorByIds2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getMotorByIds2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getMotorByIds3, with getMotorByIds3Request and
        ''' getMotorByIds3Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorByIds3(ByVal request As TecDOC.Proxy.getMotorByIds3Request) As TecDOC.Proxy.getMotorByIds3Response Implements TecDOC.Proxy.TecdocToCat.getMotorByIds3
            Return MyBase.Channel.getMotorByIds3(request)
        End Function
        
        ''' <summary>
        ''' The body is motorByIds3Request and the reply is motorByIds3Response. The parameter is
        ''' getMotorByIds31.
        ''' </summary>
        Public Function getMotorByIds3(ByVal getMotorByIds31 As TecDOC.Proxy.motorByIds3Request) As TecDOC.Proxy.motorByIds3Response
            Dim inValue As TecDOC.Proxy.getMotorByIds3Request = New TecDOC.Proxy.getMotorByIds3Request()
            inValue.getMotorByIds3 = getMotorByIds31
            Dim retVal As TecDOC.Proxy.getMotorByIds3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getMotorByIds3(inValue)
            Return retVal.getMotorByIds3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMotorByIds3Async(ByVal request As TecDOC.Proxy.getMotorByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorByIds3Response) Implements TecDOC.Proxy.TecdocToCat.getMotorByIds3Async
            Return MyBase.Channel.getMotorByIds3Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getMotorByIds3 names the motorByIds3Request argument.
        ''' </summary>
        Public Function getMotorByIds3Async(ByVal getMotorByIds3 As TecDOC.Proxy.motorByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMotorByIds3Response)
            Dim inValue As TecDOC.Proxy.getMotorByIds3Request = New TecDOC.Proxy.getMotorByIds3Request()
            inValue.getMotorByIds3 = getMotorByIds3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getMotorByIds3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVendorIds2. It forwards getVendorIds2Request to the shared
        ''' channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVendorIds2(ByVal request As TecDOC.Proxy.getVendorIds2Request) As TecDOC.Proxy.getVendorIds2Response Implements TecDOC.Proxy.TecdocToCat.getVendorIds2
            Return MyBase.Channel.getVendorIds2(request)
        End Function
        
        ''' <summary>
        ''' The body is vendorIds2Request and the reply is vendorIds2Response. The parameter is
        ''' getVendorIds21.
        ''' </summary>
        Public Function getVendorIds2(ByVal getVendorIds21 As TecDOC.Proxy.vendorIds2Request) As TecDOC.Proxy.vendorIds2Response
            Dim inValue As TecDOC.Proxy.getVendorIds2Request = New TecDOC.Proxy.getVendorIds2Request()
            inValue.getVendorIds2 = getVendorIds21
            Dim retVal As TecDOC.Proxy.getVendorIds2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVendorIds2(inValue)
            Return retVal.getVendorIds2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVendorIds2Async(ByVal request As TecDOC.Proxy.getVendorIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVendorIds2Response) Implements TecDOC.Proxy.TecdocToCat.getVendorIds2Async
            Return MyBase.Channel.getVendorIds2Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getVendorIds2Response. Unwrap getVendorIds2Response1 for the
        ''' vendorIds2Response body.
        ''' </summary>
        Public Function getVendorIds2Async(ByVal getVendorIds2 As TecDOC.Proxy.vendorIds2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVendorIds2Response)
            Dim inValue As TecDOC.Proxy.getVendorIds2Request = New TecDOC.Proxy.getVendorIds2Request()
            inValue.getVendorIds2 = getVendorIds2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVendorIds2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getMarkById, with getMarkByIdRequest and getMarkByIdResponse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMarkById(ByVal request As TecDOC.Proxy.getMarkByIdRequest) As TecDOC.Proxy.getMarkByIdResponse Implements TecDOC.Proxy.TecdocToCat.getMarkById
            Return MyBase.Channel.getMarkById(request)
        End Function
        
        ''' <summary>
        ''' The body is markByIdRequest and the reply is markByIdResponse. The body is passed on
        ''' without inspection, so any validation happens at the service.
        ''' </summary>
        Public Function getMarkById(ByVal getMarkById1 As TecDOC.Proxy.markByIdRequest) As TecDOC.Proxy.markByIdResponse
            Dim inValue As TecDOC.Proxy.getMarkByIdRequest = New TecDOC.Proxy.getMarkByIdRequest()
            inValue.getMarkById = getMarkById1
            Dim retVal As TecDOC.Proxy.getMarkByIdResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getMarkById(inValue)
            Return retVal.getMarkByIdResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getMarkByIdAsync(ByVal request As TecDOC.Proxy.getMarkByIdRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMarkByIdResponse) Implements TecDOC.Proxy.TecdocToCat.getMarkByIdAsync
            Return MyBase.Channel.getMarkByIdAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getMarkById names the markByIdRequest parameter.
        ''' </summary>
        Public Function getMarkByIdAsync(ByVal getMarkById As TecDOC.Proxy.markByIdRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getMarkByIdResponse)
            Dim inValue As TecDOC.Proxy.getMarkByIdRequest = New TecDOC.Proxy.getMarkByIdRequest()
            inValue.getMarkById = getMarkById
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getMarkByIdAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getShortCuts2, with the wrappers getShortCuts2Request and
        ''' getShortCuts2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getShortCuts2(ByVal request As TecDOC.Proxy.getShortCuts2Request) As TecDOC.Proxy.getShortCuts2Response Implements TecDOC.Proxy.TecdocToCat.getShortCuts2
            Return MyBase.Channel.getShortCuts2(request)
        End Function
        
        ''' <summary>
        ''' The body is shortCuts2Request. The reply shortCuts2Response comes from
        ''' getShortCuts2Response1, and the parameter is getShortCuts21.
        ''' </summary>
        Public Function getShortCuts2(ByVal getShortCuts21 As TecDOC.Proxy.shortCuts2Request) As TecDOC.Proxy.shortCuts2Response
            Dim inValue As TecDOC.Proxy.getShortCuts2Request = New TecDOC.Proxy.getShortCuts2Request()
            inValue.getShortCuts2 = getShortCuts21
            Dim retVal As TecDOC.Proxy.getShortCuts2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getShortCuts2(inValue)
            Return retVal.getShortCuts2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getShortCuts2Async(ByVal request As TecDOC.Proxy.getShortCuts2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getShortCuts2Response) Implements TecDOC.Proxy.TecdocToCat.getShortCuts2Async
            Return MyBase.Channel.getShortCuts2Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getShortCuts2Response. Its getShortCuts2Response1 member holds the body.
        ''' </summary>
        Public Function getShortCuts2Async(ByVal getShortCuts2 As TecDOC.Proxy.shortCuts2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getShortCuts2Response)
            Dim inValue As TecDOC.Proxy.getShortCuts2Request = New TecDOC.Proxy.getShortCuts2Request()
            inValue.getShortCuts2 = getShortCuts2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getShortCuts2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getChildNodesAllLinkingTarget2. It forwards the wrapper to the
        ''' channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesAllLinkingTarget2(ByVal request As TecDOC.Proxy.getChildNodesAllLinkingTarget2Request) As TecDOC.Proxy.getChildNodesAllLinkingTarget2Response Implements TecDOC.Proxy.TecdocToCat.getChildNodesAllLinkingTarget2
            Return MyBase.Channel.getChildNodesAllLinkingTarget2(request)
        End Function
        
        ''' <summary>
        ''' The body is childNodesAllLinkingTarget2Request and the reply is
        ''' childNodesAllLinkingTarget2Response. The parameter is getChildNodesAllLinkingTarget21.
        ''' </summary>
        Public Function getChildNodesAllLinkingTarget2(ByVal getChildNodesAllLinkingTarget21 As TecDOC.Proxy.childNodesAllLinkingTarget2Request) As TecDOC.Proxy.childNodesAllLinkingTarget2Response
            Dim inValue As TecDOC.Proxy.getChildNodesAllLinkingTarget2Request = New TecDOC.Proxy.getChildNodesAllLinkingTarget2Request()
            inValue.getChildNodesAllLinkingTarget2 = getChildNodesAllLinkingTarget21
            Dim retVal As TecDOC.Proxy.getChildNodesAllLinkingTarget2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesAllLinkingTarget2(inValue)
            Return retVal.getChildNodesAllLinkingTarget2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesAllLinkingTarget2Async(ByVal request As TecDOC.Proxy.getChildNodesAllLinkingTarget2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesAllLinkingTarget2Response) Implements TecDOC.Proxy.TecdocToCat.getChildNodesAllLinkingTarget2Async
            Return MyBase.Channel.getChildNodesAllLinkingTarget2Async(request)
        End Function
        
        ''' <summary>
        ''' This returns Task(Of getChildNodesAllLinkingTarget2Response). The body is in
        ''' getChildNodesAllLinkingTarget2Response1.
        ''' </summary>
        Public Function getChildNodesAllLinkingTarget2Async(ByVal getChildNodesAllLinkingTarget2 As TecDOC.Proxy.childNodesAllLinkingTarget2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesAllLinkingTarget2Response)
            Dim inValue As TecDOC.Proxy.getChildNodesAllLinkingTarget2Request = New TecDOC.Proxy.getChildNodesAllLinkingTarget2Request()
            inValue.getChildNodesAllLinkingTarget2 = getChildNodesAllLinkingTarget2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesAllLinkingTarget2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getChildNodesPattern. getChildNodesPattern2 just below is a
        ''' separate operation with its own wrappers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesPattern(ByVal request As TecDOC.Proxy.getChildNodesPatternRequest) As TecDOC.Proxy.getChildNodesPatternResponse Implements TecDOC.Proxy.TecdocToCat.getChildNodesPattern
            Return MyBase.Channel.getChildNodesPattern(request)
        End Function
        
        ''' <summary>
        ''' The body is childNodesPatternRequest and the reply is childNodesPatternResponse. The
        ''' parameter is getChildNodesPattern1.
        ''' </summary>
        Public Function getChildNodesPattern(ByVal getChildNodesPattern1 As TecDOC.Proxy.childNodesPatternRequest) As TecDOC.Proxy.childNodesPatternResponse
            Dim inValue As TecDOC.Proxy.getChildNodesPatternRequest = New TecDOC.Proxy.getChildNodesPatternRequest()
            inValue.getChildNodesPattern = getChildNodesPattern1
            Dim retVal As TecDOC.Proxy.getChildNodesPatternResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesPattern(inValue)
            Return retVal.getChildNodesPatternResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesPatternAsync(ByVal request As TecDOC.Proxy.getChildNodesPatternRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesPatternResponse) Implements TecDOC.Proxy.TecdocToCat.getChildNodesPatternAsync
            Return MyBase.Channel.getChildNodesPatternAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getChildNodesPattern names the childNodesPatternRequest argument.
        ''' </summary>
        Public Function getChildNodesPatternAsync(ByVal getChildNodesPattern As TecDOC.Proxy.childNodesPatternRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesPatternResponse)
            Dim inValue As TecDOC.Proxy.getChildNodesPatternRequest = New TecDOC.Proxy.getChildNodesPatternRequest()
            inValue.getChildNodesPattern = getChildNodesPattern
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesPatternAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getChildNodesPattern2, with getChildNodesPattern2Request and
        ''' getChildNodesPattern2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesPattern2(ByVal request As TecDOC.Proxy.getChildNodesPattern2Request) As TecDOC.Proxy.getChildNodesPattern2Response Implements TecDOC.Proxy.TecdocToCat.getChildNodesPattern2
            Return MyBase.Channel.getChildNodesPattern2(request)
        End Function
        
        ''' <summary>
        ''' The body is childNodesPattern2Request and the parameter is getChildNodesPattern21. The
        ''' reply member is getChildNodesPattern2Response1.
        ''' </summary>
        Public Function getChildNodesPattern2(ByVal getChildNodesPattern21 As TecDOC.Proxy.childNodesPattern2Request) As TecDOC.Proxy.childNodesPattern2Response
            Dim inValue As TecDOC.Proxy.getChildNodesPattern2Request = New TecDOC.Proxy.getChildNodesPattern2Request()
            inValue.getChildNodesPattern2 = getChildNodesPattern21
            Dim retVal As TecDOC.Proxy.getChildNodesPattern2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesPattern2(inValue)
            Return retVal.getChildNodesPattern2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getChildNodesPattern2Async(ByVal request As TecDOC.Proxy.getChildNodesPattern2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesPattern2Response) Implements TecDOC.Proxy.TecdocToCat.getChildNodesPattern2Async
            Return MyBase.Channel.getChildNodesPattern2Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getChildNodesPattern2Response. Unwrap getChildNodesPattern2Response1
        ''' after the await.
        ''' </summary>
        Public Function getChildNodesPattern2Async(ByVal getChildNodesPattern2 As TecDOC.Proxy.childNodesPattern2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getChildNodesPattern2Response)
            Dim inValue As TecDOC.Proxy.getChildNodesPattern2Request = New TecDOC.Proxy.getChildNodesPattern2Request()
            inValue.getChildNodesPattern2 = getChildNodesPattern2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getChildNodesPattern2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getGenericArticlesByManufacturer6.
        ''' getGenericArticlesByManufacturer7 below has its own wrapper pair.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticlesByManufacturer6(ByVal request As TecDOC.Proxy.getGenericArticlesByManufacturer6Request) As TecDOC.Proxy.getGenericArticlesByManufacturer6Response Implements TecDOC.Proxy.TecdocToCat.getGenericArticlesByManufacturer6
            Return MyBase.Channel.getGenericArticlesByManufacturer6(request)
        End Function
        
        ''' <summary>
        ''' The body is genericArticlesByManufacturer6Request and the reply is
        ''' genericArticlesByManufacturer6Response. The parameter is
        ''' getGenericArticlesByManufacturer61.
        ''' </summary>
        Public Function getGenericArticlesByManufacturer6(ByVal getGenericArticlesByManufacturer61 As TecDOC.Proxy.genericArticlesByManufacturer6Request) As TecDOC.Proxy.genericArticlesByManufacturer6Response
            Dim inValue As TecDOC.Proxy.getGenericArticlesByManufacturer6Request = New TecDOC.Proxy.getGenericArticlesByManufacturer6Request()
            inValue.getGenericArticlesByManufacturer6 = getGenericArticlesByManufacturer61
            Dim retVal As TecDOC.Proxy.getGenericArticlesByManufacturer6Response = CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticlesByManufacturer6(inValue)
            Return retVal.getGenericArticlesByManufacturer6Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticlesByManufacturer6Async(ByVal request As TecDOC.Proxy.getGenericArticlesByManufacturer6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesByManufacturer6Response) Implements TecDOC.Proxy.TecdocToCat.getGenericArticlesByManufacturer6Async
            Return MyBase.Channel.getGenericArticlesByManufacturer6Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getGenericArticlesByManufacturer6 names the parameter and hides the
        ''' blocking method.
        ''' </summary>
        Public Function getGenericArticlesByManufacturer6Async(ByVal getGenericArticlesByManufacturer6 As TecDOC.Proxy.genericArticlesByManufacturer6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesByManufacturer6Response)
            Dim inValue As TecDOC.Proxy.getGenericArticlesByManufacturer6Request = New TecDOC.Proxy.getGenericArticlesByManufacturer6Request()
            inValue.getGenericArticlesByManufacturer6 = getGenericArticlesByManufacturer6
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticlesByManufacturer6Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getGenericArticlesByManufacturer7, with
        ''' getGenericArticlesByManufacturer7Request and getGenericArticlesByManufacturer7Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticlesByManufacturer7(ByVal request As TecDOC.Proxy.getGenericArticlesByManufacturer7Request) As TecDOC.Proxy.getGenericArticlesByManufacturer7Response Implements TecDOC.Proxy.TecdocToCat.getGenericArticlesByManufacturer7
            Return MyBase.Channel.getGenericArticlesByManufacturer7(request)
        End Function
        
        ''' <summary>
        ''' The body is genericArticlesByManufacturer7Request and the reply is
        ''' genericArticlesByManufacturer7Response. The parameter is
        ''' getGenericArticlesByManufacturer71.
        ''' </summary>
        Public Function getGenericArticlesByManufacturer7(ByVal getGenericArticlesByManufacturer71 As TecDOC.Proxy.genericArticlesByManufacturer7Request) As TecDOC.Proxy.genericArticlesByManufacturer7Response
            Dim inValue As TecDOC.Proxy.getGenericArticlesByManufacturer7Request = New TecDOC.Proxy.getGenericArticlesByManufacturer7Request()
            inValue.getGenericArticlesByManufacturer7 = getGenericArticlesByManufacturer71
            Dim retVal As TecDOC.Proxy.getGenericArticlesByManufacturer7Response = CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticlesByManufacturer7(inValue)
            Return retVal.getGenericArticlesByManufacturer7Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getGenericArticlesByManufacturer7Async(ByVal request As TecDOC.Proxy.getGenericArticlesByManufacturer7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesByManufacturer7Response) Implements TecDOC.Proxy.TecdocToCat.getGenericArticlesByManufacturer7Async
            Return MyBase.Channel.getGenericArticlesByManufacturer7Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getGenericArticlesByManufacturer7Response. The body is in
        ''' getGenericArticlesByManufacturer7Response1.
        ''' </summary>
        Public Function getGenericArticlesByManufacturer7Async(ByVal getGenericArticlesByManufacturer7 As TecDOC.Proxy.genericArticlesByManufacturer7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getGenericArticlesByManufacturer7Response)
            Dim inValue As TecDOC.Proxy.getGenericArticlesByManufacturer7Request = New TecDOC.Proxy.getGenericArticlesByManufacturer7Request()
            inValue.getGenericArticlesByManufacturer7 = getGenericArticlesByManufacturer7
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getGenericArticlesByManufacturer7Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleAccessoryList4. It forwards
        ''' getArticleAccessoryList4Request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleAccessoryList4(ByVal request As TecDOC.Proxy.getArticleAccessoryList4Request) As TecDOC.Proxy.getArticleAccessoryList4Response Implements TecDOC.Proxy.TecdocToCat.getArticleAccessoryList4
            Return MyBase.Channel.getArticleAccessoryList4(request)
        End Function
        
        ''' <summary>
        ''' The body is articleAccessoryList4Request and the reply is articleAccessoryList4Response.
        ''' The parameter is getArticleAccessoryList41.
        ''' </summary>
        Public Function getArticleAccessoryList4(ByVal getArticleAccessoryList41 As TecDOC.Proxy.articleAccessoryList4Request) As TecDOC.Proxy.articleAccessoryList4Response
            Dim inValue As TecDOC.Proxy.getArticleAccessoryList4Request = New TecDOC.Proxy.getArticleAccessoryList4Request()
            inValue.getArticleAccessoryList4 = getArticleAccessoryList41
            Dim retVal As TecDOC.Proxy.getArticleAccessoryList4Response = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleAccessoryList4(inValue)
            Return retVal.getArticleAccessoryList4Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleAccessoryList4Async(ByVal request As TecDOC.Proxy.getArticleAccessoryList4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleAccessoryList4Response) Implements TecDOC.Proxy.TecdocToCat.getArticleAccessoryList4Async
            Return MyBase.Channel.getArticleAccessoryList4Async(request)
        End Function
        
        ''' <summary>
        ''' This returns Task(Of getArticleAccessoryList4Response). Read
        ''' getArticleAccessoryList4Response1 after awaiting.
        ''' </summary>
        Public Function getArticleAccessoryList4Async(ByVal getArticleAccessoryList4 As TecDOC.Proxy.articleAccessoryList4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleAccessoryList4Response)
            Dim inValue As TecDOC.Proxy.getArticleAccessoryList4Request = New TecDOC.Proxy.getArticleAccessoryList4Request()
            inValue.getArticleAccessoryList4 = getArticleAccessoryList4
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleAccessoryList4Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleLinkedAllLinkingTargetManufacturer. The numbered
        ''' getArticleLinkedAllLinkingTargetManufacturer2 follows as a separate operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetManufacturer(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest) As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerResponse Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetManufacturer
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetManufacturer(request)
        End Function
        
        ''' <summary>
        ''' The body is articleLinkedAllLinkingTargetManufacturerRequest and the reply is
        ''' articleLinkedAllLinkingTargetManufacturerResponse. The parameter ends in a plain 1.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetManufacturer(ByVal getArticleLinkedAllLinkingTargetManufacturer1 As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturerRequest) As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturerResponse
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest()
            inValue.getArticleLinkedAllLinkingTargetManufacturer = getArticleLinkedAllLinkingTargetManufacturer1
            Dim retVal As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetManufacturer(inValue)
            Return retVal.getArticleLinkedAllLinkingTargetManufacturerResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetManufacturerAsync(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerResponse) Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetManufacturerAsync
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetManufacturerAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getArticleLinkedAllLinkingTargetManufacturer names the parameter.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetManufacturerAsync(ByVal getArticleLinkedAllLinkingTargetManufacturer As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturerRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerResponse)
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturerRequest()
            inValue.getArticleLinkedAllLinkingTargetManufacturer = getArticleLinkedAllLinkingTargetManufacturer
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetManufacturerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleLinkedAllLinkingTargetManufacturer2, with its own
        ''' wrappers ending in 2Request and 2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetManufacturer2(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request) As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Response Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetManufacturer2
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetManufacturer2(request)
        End Function
        
        ''' <summary>
        ''' The body is articleLinkedAllLinkingTargetManufacturer2Request. The parameter,
        ''' getArticleLinkedAllLinkingTargetManufacturer21, is the name plus 1.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetManufacturer2(ByVal getArticleLinkedAllLinkingTargetManufacturer21 As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturer2Request) As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturer2Response
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request()
            inValue.getArticleLinkedAllLinkingTargetManufacturer2 = getArticleLinkedAllLinkingTargetManufacturer21
            Dim retVal As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetManufacturer2(inValue)
            Return retVal.getArticleLinkedAllLinkingTargetManufacturer2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetManufacturer2Async(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Response) Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetManufacturer2Async
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetManufacturer2Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getArticleLinkedAllLinkingTargetManufacturer2Response. Unwrap its
        ''' ...2Response1 member.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetManufacturer2Async(ByVal getArticleLinkedAllLinkingTargetManufacturer2 As TecDOC.Proxy.articleLinkedAllLinkingTargetManufacturer2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Response)
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetManufacturer2Request()
            inValue.getArticleLinkedAllLinkingTargetManufacturer2 = getArticleLinkedAllLinkingTargetManufacturer2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetManufacturer2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getPegasusVersionInfo. Its body type, versionInfoRequest, drops get
        ''' and Pegasus from the name, in the same way as versionInfo2Request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getPegasusVersionInfo(ByVal request As TecDOC.Proxy.getPegasusVersionInfoRequest) As TecDOC.Proxy.getPegasusVersionInfoResponse Implements TecDOC.Proxy.TecdocToCat.getPegasusVersionInfo
            Return MyBase.Channel.getPegasusVersionInfo(request)
        End Function
        
        ''' <summary>
        ''' The parameter is getPegasusVersionInfo1. The reply body versionInfoResponse is read from
        ''' getPegasusVersionInfoResponse1.
        ''' </summary>
        Public Function getPegasusVersionInfo(ByVal getPegasusVersionInfo1 As TecDOC.Proxy.versionInfoRequest) As TecDOC.Proxy.versionInfoResponse
            Dim inValue As TecDOC.Proxy.getPegasusVersionInfoRequest = New TecDOC.Proxy.getPegasusVersionInfoRequest()
            inValue.getPegasusVersionInfo = getPegasusVersionInfo1
            Dim retVal As TecDOC.Proxy.getPegasusVersionInfoResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getPegasusVersionInfo(inValue)
            Return retVal.getPegasusVersionInfoResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getPegasusVersionInfoAsync(ByVal request As TecDOC.Proxy.getPegasusVersionInfoRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getPegasusVersionInfoResponse) Implements TecDOC.Proxy.TecdocToCat.getPegasusVersionInfoAsync
            Return MyBase.Channel.getPegasusVersionInfoAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getPegasusVersionInfo names the versionInfoRequest argument.
        ''' </summary>
        Public Function getPegasusVersionInfoAsync(ByVal getPegasusVersionInfo As TecDOC.Proxy.versionInfoRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getPegasusVersionInfoResponse)
            Dim inValue As TecDOC.Proxy.getPegasusVersionInfoRequest = New TecDOC.Proxy.getPegasusVersionInfoRequest()
            inValue.getPegasusVersionInfo = getPegasusVersionInfo
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getPegasusVersionInfoAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit addDynamicAddress. The name starts with add, not get, and the body
        ''' type drops that prefix: addDynamicAddress gives dynamicAddressRequest.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_addDynamicAddress(ByVal request As TecDOC.Proxy.addDynamicAddressRequest) As TecDOC.Proxy.addDynamicAddressResponse Implements TecDOC.Proxy.TecdocToCat.addDynamicAddress
            Return MyBase.Channel.addDynamicAddress(request)
        End Function
        
        ''' <summary>
        ''' The parameter is addDynamicAddress1. The reply body dynamicAddressResponse comes from
        ''' addDynamicAddressResponse1, following the same Response1 rule as the get operations.
        ''' </summary>
        Public Function addDynamicAddress(ByVal addDynamicAddress1 As TecDOC.Proxy.dynamicAddressRequest) As TecDOC.Proxy.dynamicAddressResponse
            Dim inValue As TecDOC.Proxy.addDynamicAddressRequest = New TecDOC.Proxy.addDynamicAddressRequest()
            ' The wrapper member keeps the add prefix: the member is addDynamicAddress, inside an
            ' addDynamicAddressRequest.
            inValue.addDynamicAddress = addDynamicAddress1
            Dim retVal As TecDOC.Proxy.addDynamicAddressResponse = CType(Me,TecDOC.Proxy.TecdocToCat).addDynamicAddress(inValue)
            Return retVal.addDynamicAddressResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_addDynamicAddressAsync(ByVal request As TecDOC.Proxy.addDynamicAddressRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.addDynamicAddressResponse) Implements TecDOC.Proxy.TecdocToCat.addDynamicAddressAsync
            Return MyBase.Channel.addDynamicAddressAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields addDynamicAddressResponse. The body is in addDynamicAddressResponse1.
        ''' </summary>
        Public Function addDynamicAddressAsync(ByVal addDynamicAddress As TecDOC.Proxy.dynamicAddressRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.addDynamicAddressResponse)
            Dim inValue As TecDOC.Proxy.addDynamicAddressRequest = New TecDOC.Proxy.addDynamicAddressRequest()
            inValue.addDynamicAddress = addDynamicAddress
            Return CType(Me,TecDOC.Proxy.TecdocToCat).addDynamicAddressAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit addDynamicAPIKey. Its body type is dynamicAPIKeyRequest: add is
        ''' dropped and the rest of the name stays as written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_addDynamicAPIKey(ByVal request As TecDOC.Proxy.addDynamicAPIKeyRequest) As TecDOC.Proxy.addDynamicAPIKeyResponse Implements TecDOC.Proxy.TecdocToCat.addDynamicAPIKey
            Return MyBase.Channel.addDynamicAPIKey(request)
        End Function
        
        ''' <summary>
        ''' The parameter is addDynamicAPIKey1. The reply member is addDynamicAPIKeyResponse1, of
        ''' type dynamicAPIKeyResponse.
        ''' </summary>
        Public Function addDynamicAPIKey(ByVal addDynamicAPIKey1 As TecDOC.Proxy.dynamicAPIKeyRequest) As TecDOC.Proxy.dynamicAPIKeyResponse
            Dim inValue As TecDOC.Proxy.addDynamicAPIKeyRequest = New TecDOC.Proxy.addDynamicAPIKeyRequest()
            inValue.addDynamicAPIKey = addDynamicAPIKey1
            Dim retVal As TecDOC.Proxy.addDynamicAPIKeyResponse = CType(Me,TecDOC.Proxy.TecdocToCat).addDynamicAPIKey(inValue)
            Return retVal.addDynamicAPIKeyResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_addDynamicAPIKeyAsync(ByVal request As TecDOC.Proxy.addDynamicAPIKeyRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.addDynamicAPIKeyResponse) Implements TecDOC.Proxy.TecdocToCat.addDynamicAPIKeyAsync
            Return MyBase.Channel.addDynamicAPIKeyAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, addDynamicAPIKey names the dynamicAPIKeyRequest parameter.
        ''' </summary>
        Public Function addDynamicAPIKeyAsync(ByVal addDynamicAPIKey As TecDOC.Proxy.dynamicAPIKeyRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.addDynamicAPIKeyResponse)
            Dim inValue As TecDOC.Proxy.addDynamicAPIKeyRequest = New TecDOC.Proxy.addDynamicAPIKeyRequest()
            inValue.addDynamicAPIKey = addDynamicAPIKey
            Return CType(Me,TecDOC.Proxy.TecdocToCat).addDynamicAPIKeyAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAmBrands. getAmBrandAddress earlier is a separate operation with
        ''' its own wrappers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAmBrands(ByVal request As TecDOC.Proxy.getAmBrandsRequest) As TecDOC.Proxy.getAmBrandsResponse Implements TecDOC.Proxy.TecdocToCat.getAmBrands
            Return MyBase.Channel.getAmBrands(request)
        End Function
        
        ''' <summary>
        ''' The body is amBrandsRequest and the reply is amBrandsResponse. The parameter is
        ''' getAmBrands1.
        ''' </summary>
        Public Function getAmBrands(ByVal getAmBrands1 As TecDOC.Proxy.amBrandsRequest) As TecDOC.Proxy.amBrandsResponse
            Dim inValue As TecDOC.Proxy.getAmBrandsRequest = New TecDOC.Proxy.getAmBrandsRequest()
            inValue.getAmBrands = getAmBrands1
            Dim retVal As TecDOC.Proxy.getAmBrandsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getAmBrands(inValue)
            Return retVal.getAmBrandsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAmBrandsAsync(ByVal request As TecDOC.Proxy.getAmBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAmBrandsResponse) Implements TecDOC.Proxy.TecdocToCat.getAmBrandsAsync
            Return MyBase.Channel.getAmBrandsAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getAmBrandsResponse. Unwrap getAmBrandsResponse1 for the body.
        ''' </summary>
        Public Function getAmBrandsAsync(ByVal getAmBrands As TecDOC.Proxy.amBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAmBrandsResponse)
            Dim inValue As TecDOC.Proxy.getAmBrandsRequest = New TecDOC.Proxy.getAmBrandsRequest()
            inValue.getAmBrands = getAmBrands
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAmBrandsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleByIds3. Note the singular Vehicle here, unlike
        ''' getVehiclesByVIN and getVehiclesByKeyNumberPlates.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleByIds3(ByVal request As TecDOC.Proxy.getVehicleByIds3Request) As TecDOC.Proxy.getVehicleByIds3Response Implements TecDOC.Proxy.TecdocToCat.getVehicleByIds3
            Return MyBase.Channel.getVehicleByIds3(request)
        End Function
        
        ''' <summary>
        ''' The body is vehicleByIds3Request and the reply is vehicleByIds3Response. The parameter
        ''' is getVehicleByIds31.
        ''' </summary>
        Public Function getVehicleByIds3(ByVal getVehicleByIds31 As TecDOC.Proxy.vehicleByIds3Request) As TecDOC.Proxy.vehicleByIds3Response
            Dim inValue As TecDOC.Proxy.getVehicleByIds3Request = New TecDOC.Proxy.getVehicleByIds3Request()
            inValue.getVehicleByIds3 = getVehicleByIds31
            Dim retVal As TecDOC.Proxy.getVehicleByIds3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleByIds3(inValue)
            Return retVal.getVehicleByIds3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleByIds3Async(ByVal request As TecDOC.Proxy.getVehicleByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleByIds3Response) Implements TecDOC.Proxy.TecdocToCat.getVehicleByIds3Async
            Return MyBase.Channel.getVehicleByIds3Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getVehicleByIds3 names the parameter.
        ''' </summary>
        Public Function getVehicleByIds3Async(ByVal getVehicleByIds3 As TecDOC.Proxy.vehicleByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleByIds3Response)
            Dim inValue As TecDOC.Proxy.getVehicleByIds3Request = New TecDOC.Proxy.getVehicleByIds3Request()
            inValue.getVehicleByIds3 = getVehicleByIds3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleByIds3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleByIds4, separate from getVehicleByIds3, with
        ''' getVehicleByIds4Request and getVehicleByIds4Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleByIds4(ByVal request As TecDOC.Proxy.getVehicleByIds4Request) As TecDOC.Proxy.getVehicleByIds4Response Implements TecDOC.Proxy.TecdocToCat.getVehicleByIds4
            Return MyBase.Channel.getVehicleByIds4(request)
        End Function
        
        ''' <summary>
        ''' The body is vehicleByIds4Request and the reply is vehicleByIds4Response. The parameter
        ''' is getVehicleByIds41.
        ''' </summary>
        Public Function getVehicleByIds4(ByVal getVehicleByIds41 As TecDOC.Proxy.vehicleByIds4Request) As TecDOC.Proxy.vehicleByIds4Response
            Dim inValue As TecDOC.Proxy.getVehicleByIds4Request = New TecDOC.Proxy.getVehicleByIds4Request()
            inValue.getVehicleByIds4 = getVehicleByIds41
            Dim retVal As TecDOC.Proxy.getVehicleByIds4Response = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleByIds4(inValue)
            Return retVal.getVehicleByIds4Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleByIds4Async(ByVal request As TecDOC.Proxy.getVehicleByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleByIds4Response) Implements TecDOC.Proxy.TecdocToCat.getVehicleByIds4Async
            Return MyBase.Channel.getVehicleByIds4Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getVehicleByIds4Response. The body is in getVehicleByIds4Response1.
        ''' </summary>
        Public Function getVehicleByIds4Async(ByVal getVehicleByIds4 As TecDOC.Proxy.vehicleByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleByIds4Response)
            Dim inValue As TecDOC.Proxy.getVehicleByIds4Request = New TecDOC.Proxy.getVehicleByIds4Request()
            inValue.getVehicleByIds4 = getVehicleByIds4
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleByIds4Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehiclesByKeyNumberPlates. It is unrelated by type to
        ''' getVehicleIdsByKeyNumberPlates3.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehiclesByKeyNumberPlates(ByVal request As TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest) As TecDOC.Proxy.getVehiclesByKeyNumberPlatesResponse Implements TecDOC.Proxy.TecdocToCat.getVehiclesByKeyNumberPlates
            Return MyBase.Channel.getVehiclesByKeyNumberPlates(request)
        End Function
        
        ''' <summary>
        ''' The body is vehiclesByKeyNumberPlatesRequest and the reply is
        ''' vehiclesByKeyNumberPlatesResponse. The parameter is getVehiclesByKeyNumberPlates1.
        ''' </summary>
        Public Function getVehiclesByKeyNumberPlates(ByVal getVehiclesByKeyNumberPlates1 As TecDOC.Proxy.vehiclesByKeyNumberPlatesRequest) As TecDOC.Proxy.vehiclesByKeyNumberPlatesResponse
            Dim inValue As TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest = New TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest()
            inValue.getVehiclesByKeyNumberPlates = getVehiclesByKeyNumberPlates1
            Dim retVal As TecDOC.Proxy.getVehiclesByKeyNumberPlatesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVehiclesByKeyNumberPlates(inValue)
            Return retVal.getVehiclesByKeyNumberPlatesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehiclesByKeyNumberPlatesAsync(ByVal request As TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehiclesByKeyNumberPlatesResponse) Implements TecDOC.Proxy.TecdocToCat.getVehiclesByKeyNumberPlatesAsync
            Return MyBase.Channel.getVehiclesByKeyNumberPlatesAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getVehiclesByKeyNumberPlates names the argument.
        ''' </summary>
        Public Function getVehiclesByKeyNumberPlatesAsync(ByVal getVehiclesByKeyNumberPlates As TecDOC.Proxy.vehiclesByKeyNumberPlatesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehiclesByKeyNumberPlatesResponse)
            Dim inValue As TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest = New TecDOC.Proxy.getVehiclesByKeyNumberPlatesRequest()
            inValue.getVehiclesByKeyNumberPlates = getVehiclesByKeyNumberPlates
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehiclesByKeyNumberPlatesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleIdsWithState. It forwards getArticleIdsWithStateRequest
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleIdsWithState(ByVal request As TecDOC.Proxy.getArticleIdsWithStateRequest) As TecDOC.Proxy.getArticleIdsWithStateResponse Implements TecDOC.Proxy.TecdocToCat.getArticleIdsWithState
            Return MyBase.Channel.getArticleIdsWithState(request)
        End Function
        
        ''' <summary>
        ''' The body is articleIdsWithStateRequest and the reply is articleIdsWithStateResponse. The
        ''' parameter is getArticleIdsWithState1.
        ''' </summary>
        Public Function getArticleIdsWithState(ByVal getArticleIdsWithState1 As TecDOC.Proxy.articleIdsWithStateRequest) As TecDOC.Proxy.articleIdsWithStateResponse
            Dim inValue As TecDOC.Proxy.getArticleIdsWithStateRequest = New TecDOC.Proxy.getArticleIdsWithStateRequest()
            inValue.getArticleIdsWithState = getArticleIdsWithState1
            Dim retVal As TecDOC.Proxy.getArticleIdsWithStateResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleIdsWithState(inValue)
            Return retVal.getArticleIdsWithStateResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleIdsWithStateAsync(ByVal request As TecDOC.Proxy.getArticleIdsWithStateRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleIdsWithStateResponse) Implements TecDOC.Proxy.TecdocToCat.getArticleIdsWithStateAsync
            Return MyBase.Channel.getArticleIdsWithStateAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getArticleIdsWithStateResponse. Unwrap getArticleIdsWithStateResponse1.
        ''' </summary>
        Public Function getArticleIdsWithStateAsync(ByVal getArticleIdsWithState As TecDOC.Proxy.articleIdsWithStateRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleIdsWithStateResponse)
            Dim inValue As TecDOC.Proxy.getArticleIdsWithStateRequest = New TecDOC.Proxy.getArticleIdsWithStateRequest()
            inValue.getArticleIdsWithState = getArticleIdsWithState
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleIdsWithStateAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAssignedArticlesByIds4. Its wrapper response is
        ''' getAssignedArticlesByIds4Response, even though the body inside is the shared
        ''' articlesByIds4Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds4(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds4Request) As TecDOC.Proxy.getAssignedArticlesByIds4Response Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds4
            Return MyBase.Channel.getAssignedArticlesByIds4(request)
        End Function
        
        ''' <summary>
        ''' The request type is assignedArticlesByIds4Request, but the response body is
        ''' articlesByIds4Response. getDirectArticlesByIds4 returns the same body type, so a change
        ''' to that type affects both operations.
        ''' </summary>
        Public Function getAssignedArticlesByIds4(ByVal getAssignedArticlesByIds41 As TecDOC.Proxy.assignedArticlesByIds4Request) As TecDOC.Proxy.articlesByIds4Response
            ' The body type is assignedArticlesByIds4Request, and the wrapper member is
            ' getAssignedArticlesByIds4.
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds4Request = New TecDOC.Proxy.getAssignedArticlesByIds4Request()
            inValue.getAssignedArticlesByIds4 = getAssignedArticlesByIds41
            Dim retVal As TecDOC.Proxy.getAssignedArticlesByIds4Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds4(inValue)
            ' The member is still named after this operation, getAssignedArticlesByIds4Response1,
            ' although its type is the shared articlesByIds4Response.
            Return retVal.getAssignedArticlesByIds4Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds4Async(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds4Response) Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds4Async
            Return MyBase.Channel.getAssignedArticlesByIds4Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields the getAssignedArticlesByIds4Response wrapper. Its
        ''' getAssignedArticlesByIds4Response1 member holds the shared articlesByIds4Response body.
        ''' </summary>
        Public Function getAssignedArticlesByIds4Async(ByVal getAssignedArticlesByIds4 As TecDOC.Proxy.assignedArticlesByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds4Response)
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds4Request = New TecDOC.Proxy.getAssignedArticlesByIds4Request()
            inValue.getAssignedArticlesByIds4 = getAssignedArticlesByIds4
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds4Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleDirectSearchAllNumbersWithState. It forwards the wrapper
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleDirectSearchAllNumbersWithState(ByVal request As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest) As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateResponse Implements TecDOC.Proxy.TecdocToCat.getArticleDirectSearchAllNumbersWithState
            Return MyBase.Channel.getArticleDirectSearchAllNumbersWithState(request)
        End Function
        
        ''' <summary>
        ''' The body is articleDirectSearchAllNumbersWithStateRequest and the reply is
        ''' articleDirectSearchAllNumbersWithStateResponse. The parameter is the name plus 1.
        ''' </summary>
        Public Function getArticleDirectSearchAllNumbersWithState(ByVal getArticleDirectSearchAllNumbersWithState1 As TecDOC.Proxy.articleDirectSearchAllNumbersWithStateRequest) As TecDOC.Proxy.articleDirectSearchAllNumbersWithStateResponse
            Dim inValue As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest = New TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest()
            inValue.getArticleDirectSearchAllNumbersWithState = getArticleDirectSearchAllNumbersWithState1
            Dim retVal As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleDirectSearchAllNumbersWithState(inValue)
            Return retVal.getArticleDirectSearchAllNumbersWithStateResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleDirectSearchAllNumbersWithStateAsync(ByVal request As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateResponse) Implements TecDOC.Proxy.TecdocToCat.getArticleDirectSearchAllNumbersWithStateAsync
            Return MyBase.Channel.getArticleDirectSearchAllNumbersWithStateAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getArticleDirectSearchAllNumbersWithState names the parameter.
        ''' </summary>
        Public Function getArticleDirectSearchAllNumbersWithStateAsync(ByVal getArticleDirectSearchAllNumbersWithState As TecDOC.Proxy.articleDirectSearchAllNumbersWithStateRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateResponse)
            Dim inValue As TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest = New TecDOC.Proxy.getArticleDirectSearchAllNumbersWithStateRequest()
            inValue.getArticleDirectSearchAllNumbersWithState = getArticleDirectSearchAllNumbersWithState
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleDirectSearchAllNumbersWithStateAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getDirectArticlesByIds4. Its wrapper,
        ''' getDirectArticlesByIds4Response, differs from getAssignedArticlesByIds4Response,
        ''' although both carry articlesByIds4Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds4(ByVal request As TecDOC.Proxy.getDirectArticlesByIds4Request) As TecDOC.Proxy.getDirectArticlesByIds4Response Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds4
            Return MyBase.Channel.getDirectArticlesByIds4(request)
        End Function
        
        ''' <summary>
        ''' Shares articlesByIds4Response with getAssignedArticlesByIds4, so one result handler can
        ''' serve both. The request types still differ: directArticlesByIds4Request versus
        ''' assignedArticlesByIds4Request.
        ''' </summary>
        Public Function getDirectArticlesByIds4(ByVal getDirectArticlesByIds41 As TecDOC.Proxy.directArticlesByIds4Request) As TecDOC.Proxy.articlesByIds4Response
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds4Request = New TecDOC.Proxy.getDirectArticlesByIds4Request()
            inValue.getDirectArticlesByIds4 = getDirectArticlesByIds41
            Dim retVal As TecDOC.Proxy.getDirectArticlesByIds4Response = CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds4(inValue)
            ' The body is read from getDirectArticlesByIds4Response1. It has the same type that a
            ' getAssignedArticlesByIds4 call returns.
            Return retVal.getDirectArticlesByIds4Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds4Async(ByVal request As TecDOC.Proxy.getDirectArticlesByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds4Response) Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds4Async
            Return MyBase.Channel.getDirectArticlesByIds4Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getDirectArticlesByIds4Response, not the shared body. The
        ''' articlesByIds4Response is in getDirectArticlesByIds4Response1.
        ''' </summary>
        Public Function getDirectArticlesByIds4Async(ByVal getDirectArticlesByIds4 As TecDOC.Proxy.directArticlesByIds4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds4Response)
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds4Request = New TecDOC.Proxy.getDirectArticlesByIds4Request()
            inValue.getDirectArticlesByIds4 = getDirectArticlesByIds4
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds4Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getCriteriaDialogAttributs. The name is used exactly as written in
        ''' the contract.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCriteriaDialogAttributs(ByVal request As TecDOC.Proxy.getCriteriaDialogAttributsRequest) As TecDOC.Proxy.getCriteriaDialogAttributsResponse Implements TecDOC.Proxy.TecdocToCat.getCriteriaDialogAttributs
            Return MyBase.Channel.getCriteriaDialogAttributs(request)
        End Function
        
        ''' <summary>
        ''' The body is criteriaDialogAttributsRequest and the reply is
        ''' criteriaDialogAttributsResponse. The parameter is getCriteriaDialogAttributs1.
        ''' </summary>
        Public Function getCriteriaDialogAttributs(ByVal getCriteriaDialogAttributs1 As TecDOC.Proxy.criteriaDialogAttributsRequest) As TecDOC.Proxy.criteriaDialogAttributsResponse
            Dim inValue As TecDOC.Proxy.getCriteriaDialogAttributsRequest = New TecDOC.Proxy.getCriteriaDialogAttributsRequest()
            inValue.getCriteriaDialogAttributs = getCriteriaDialogAttributs1
            Dim retVal As TecDOC.Proxy.getCriteriaDialogAttributsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getCriteriaDialogAttributs(inValue)
            Return retVal.getCriteriaDialogAttributsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getCriteriaDialogAttributsAsync(ByVal request As TecDOC.Proxy.getCriteriaDialogAttributsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCriteriaDialogAttributsResponse) Implements TecDOC.Proxy.TecdocToCat.getCriteriaDialogAttributsAsync
            Return MyBase.Channel.getCriteriaDialogAttributsAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getCriteriaDialogAttributsResponse. Unwrap
        ''' getCriteriaDialogAttributsResponse1.
        ''' </summary>
        Public Function getCriteriaDialogAttributsAsync(ByVal getCriteriaDialogAttributs As TecDOC.Proxy.criteriaDialogAttributsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getCriteriaDialogAttributsResponse)
            Dim inValue As TecDOC.Proxy.getCriteriaDialogAttributsRequest = New TecDOC.Proxy.getCriteriaDialogAttributsRequest()
            inValue.getCriteriaDialogAttributs = getCriteriaDialogAttributs
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getCriteriaDialogAttributsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleLinkedAllLinkingTarget3. Target4 and TargetsByIds3 follow
        ''' as separate operations.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTarget3(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request) As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Response Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTarget3
            Return MyBase.Channel.getArticleLinkedAllLinkingTarget3(request)
        End Function
        
        ''' <summary>
        ''' The body is articleLinkedAllLinkingTarget3Request and the reply is
        ''' articleLinkedAllLinkingTarget3Response. The parameter is
        ''' getArticleLinkedAllLinkingTarget31.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTarget3(ByVal getArticleLinkedAllLinkingTarget31 As TecDOC.Proxy.articleLinkedAllLinkingTarget3Request) As TecDOC.Proxy.articleLinkedAllLinkingTarget3Response
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request()
            inValue.getArticleLinkedAllLinkingTarget3 = getArticleLinkedAllLinkingTarget31
            Dim retVal As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTarget3(inValue)
            Return retVal.getArticleLinkedAllLinkingTarget3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTarget3Async(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Response) Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTarget3Async
            Return MyBase.Channel.getArticleLinkedAllLinkingTarget3Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getArticleLinkedAllLinkingTarget3 names the parameter.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTarget3Async(ByVal getArticleLinkedAllLinkingTarget3 As TecDOC.Proxy.articleLinkedAllLinkingTarget3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Response)
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTarget3Request()
            inValue.getArticleLinkedAllLinkingTarget3 = getArticleLinkedAllLinkingTarget3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTarget3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleLinkedAllLinkingTarget4, with its own 4Request and
        ''' 4Response wrappers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTarget4(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request) As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Response Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTarget4
            Return MyBase.Channel.getArticleLinkedAllLinkingTarget4(request)
        End Function
        
        ''' <summary>
        ''' The body is articleLinkedAllLinkingTarget4Request and the reply is
        ''' articleLinkedAllLinkingTarget4Response. The parameter is
        ''' getArticleLinkedAllLinkingTarget41.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTarget4(ByVal getArticleLinkedAllLinkingTarget41 As TecDOC.Proxy.articleLinkedAllLinkingTarget4Request) As TecDOC.Proxy.articleLinkedAllLinkingTarget4Response
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request()
            inValue.getArticleLinkedAllLinkingTarget4 = getArticleLinkedAllLinkingTarget41
            Dim retVal As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Response = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTarget4(inValue)
            Return retVal.getArticleLinkedAllLinkingTarget4Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTarget4Async(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Response) Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTarget4Async
            Return MyBase.Channel.getArticleLinkedAllLinkingTarget4Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getArticleLinkedAllLinkingTarget4Response. The body is in its
        ''' ...4Response1 member.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTarget4Async(ByVal getArticleLinkedAllLinkingTarget4 As TecDOC.Proxy.articleLinkedAllLinkingTarget4Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Response)
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTarget4Request()
            inValue.getArticleLinkedAllLinkingTarget4 = getArticleLinkedAllLinkingTarget4
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTarget4Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticleLinkedAllLinkingTargetsByIds3. Note the plural Targets,
        ''' which sets it apart from getArticleLinkedAllLinkingTarget3.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetsByIds3(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request) As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Response Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetsByIds3
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetsByIds3(request)
        End Function
        
        ''' <summary>
        ''' The body is articleLinkedAllLinkingTargetsByIds3Request and the reply is
        ''' articleLinkedAllLinkingTargetsByIds3Response.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetsByIds3(ByVal getArticleLinkedAllLinkingTargetsByIds31 As TecDOC.Proxy.articleLinkedAllLinkingTargetsByIds3Request) As TecDOC.Proxy.articleLinkedAllLinkingTargetsByIds3Response
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request()
            inValue.getArticleLinkedAllLinkingTargetsByIds3 = getArticleLinkedAllLinkingTargetsByIds31
            Dim retVal As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Response = CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetsByIds3(inValue)
            Return retVal.getArticleLinkedAllLinkingTargetsByIds3Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticleLinkedAllLinkingTargetsByIds3Async(ByVal request As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Response) Implements TecDOC.Proxy.TecdocToCat.getArticleLinkedAllLinkingTargetsByIds3Async
            Return MyBase.Channel.getArticleLinkedAllLinkingTargetsByIds3Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getArticleLinkedAllLinkingTargetsByIds3 names the argument.
        ''' </summary>
        Public Function getArticleLinkedAllLinkingTargetsByIds3Async(ByVal getArticleLinkedAllLinkingTargetsByIds3 As TecDOC.Proxy.articleLinkedAllLinkingTargetsByIds3Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Response)
            Dim inValue As TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request = New TecDOC.Proxy.getArticleLinkedAllLinkingTargetsByIds3Request()
            inValue.getArticleLinkedAllLinkingTargetsByIds3 = getArticleLinkedAllLinkingTargetsByIds3
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticleLinkedAllLinkingTargetsByIds3Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getNewArticleBrands. It forwards getNewArticleBrandsRequest
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleBrands(ByVal request As TecDOC.Proxy.getNewArticleBrandsRequest) As TecDOC.Proxy.getNewArticleBrandsResponse Implements TecDOC.Proxy.TecdocToCat.getNewArticleBrands
            Return MyBase.Channel.getNewArticleBrands(request)
        End Function
        
        ''' <summary>
        ''' The body is newArticleBrandsRequest and the reply is newArticleBrandsResponse. The
        ''' parameter is getNewArticleBrands1.
        ''' </summary>
        Public Function getNewArticleBrands(ByVal getNewArticleBrands1 As TecDOC.Proxy.newArticleBrandsRequest) As TecDOC.Proxy.newArticleBrandsResponse
            Dim inValue As TecDOC.Proxy.getNewArticleBrandsRequest = New TecDOC.Proxy.getNewArticleBrandsRequest()
            inValue.getNewArticleBrands = getNewArticleBrands1
            Dim retVal As TecDOC.Proxy.getNewArticleBrandsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleBrands(inValue)
            Return retVal.getNewArticleBrandsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleBrandsAsync(ByVal request As TecDOC.Proxy.getNewArticleBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleBrandsResponse) Implements TecDOC.Proxy.TecdocToCat.getNewArticleBrandsAsync
            Return MyBase.Channel.getNewArticleBrandsAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getNewArticleBrandsResponse. Unwrap getNewArticleBrandsResponse1.
        ''' </summary>
        Public Function getNewArticleBrandsAsync(ByVal getNewArticleBrands As TecDOC.Proxy.newArticleBrandsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleBrandsResponse)
            Dim inValue As TecDOC.Proxy.getNewArticleBrandsRequest = New TecDOC.Proxy.getNewArticleBrandsRequest()
            inValue.getNewArticleBrands = getNewArticleBrands
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleBrandsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getNewArticleIds, with getNewArticleIdsRequest and
        ''' getNewArticleIdsResponse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleIds(ByVal request As TecDOC.Proxy.getNewArticleIdsRequest) As TecDOC.Proxy.getNewArticleIdsResponse Implements TecDOC.Proxy.TecdocToCat.getNewArticleIds
            Return MyBase.Channel.getNewArticleIds(request)
        End Function
        
        ''' <summary>
        ''' The body is newArticleIdsRequest and the reply is newArticleIdsResponse. The parameter
        ''' is getNewArticleIds1.
        ''' </summary>
        Public Function getNewArticleIds(ByVal getNewArticleIds1 As TecDOC.Proxy.newArticleIdsRequest) As TecDOC.Proxy.newArticleIdsResponse
            Dim inValue As TecDOC.Proxy.getNewArticleIdsRequest = New TecDOC.Proxy.getNewArticleIdsRequest()
            inValue.getNewArticleIds = getNewArticleIds1
            Dim retVal As TecDOC.Proxy.getNewArticleIdsResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleIds(inValue)
            Return retVal.getNewArticleIdsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleIdsAsync(ByVal request As TecDOC.Proxy.getNewArticleIdsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleIdsResponse) Implements TecDOC.Proxy.TecdocToCat.getNewArticleIdsAsync
            Return MyBase.Channel.getNewArticleIdsAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getNewArticleIds names the parameter.
        ''' </summary>
        Public Function getNewArticleIdsAsync(ByVal getNewArticleIds As TecDOC.Proxy.newArticleIdsRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleIdsResponse)
            Dim inValue As TecDOC.Proxy.getNewArticleIdsRequest = New TecDOC.Proxy.getNewArticleIdsRequest()
            inValue.getNewArticleIds = getNewArticleIds
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleIdsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getModelSeries. getModelSeries2 below is a separate operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getModelSeries(ByVal request As TecDOC.Proxy.getModelSeriesRequest) As TecDOC.Proxy.getModelSeriesResponse Implements TecDOC.Proxy.TecdocToCat.getModelSeries
            Return MyBase.Channel.getModelSeries(request)
        End Function
        
        ''' <summary>
        ''' The body is modelSeriesRequest and the reply is modelSeriesResponse. The parameter is
        ''' getModelSeries1.
        ''' </summary>
        Public Function getModelSeries(ByVal getModelSeries1 As TecDOC.Proxy.modelSeriesRequest) As TecDOC.Proxy.modelSeriesResponse
            Dim inValue As TecDOC.Proxy.getModelSeriesRequest = New TecDOC.Proxy.getModelSeriesRequest()
            inValue.getModelSeries = getModelSeries1
            Dim retVal As TecDOC.Proxy.getModelSeriesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getModelSeries(inValue)
            Return retVal.getModelSeriesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getModelSeriesAsync(ByVal request As TecDOC.Proxy.getModelSeriesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getModelSeriesResponse) Implements TecDOC.Proxy.TecdocToCat.getModelSeriesAsync
            Return MyBase.Channel.getModelSeriesAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getModelSeriesResponse. The body is in getModelSeriesResponse1.
        ''' </summary>
        Public Function getModelSeriesAsync(ByVal getModelSeries As TecDOC.Proxy.modelSeriesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getModelSeriesResponse)
            Dim inValue As TecDOC.Proxy.getModelSeriesRequest = New TecDOC.Proxy.getModelSeriesRequest()
            inValue.getModelSeries = getModelSeries
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getModelSeriesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getModelSeries2, with getModelSeries2Request and
        ''' getModelSeries2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getModelSeries2(ByVal request As TecDOC.Proxy.getModelSeries2Request) As TecDOC.Proxy.getModelSeries2Response Implements TecDOC.Proxy.TecdocToCat.getModelSeries2
            Return MyBase.Channel.getModelSeries2(request)
        End Function
        
        ''' <summary>
        ''' The body is modelSeries2Request and the reply is modelSeries2Response. The parameter is
        ''' getModelSeries21.
        ''' </summary>
        Public Function getModelSeries2(ByVal getModelSeries21 As TecDOC.Proxy.modelSeries2Request) As TecDOC.Proxy.modelSeries2Response
            Dim inValue As TecDOC.Proxy.getModelSeries2Request = New TecDOC.Proxy.getModelSeries2Request()
            inValue.getModelSeries2 = getModelSeries21
            Dim retVal As TecDOC.Proxy.getModelSeries2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getModelSeries2(inValue)
            Return retVal.getModelSeries2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getModelSeries2Async(ByVal request As TecDOC.Proxy.getModelSeries2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getModelSeries2Response) Implements TecDOC.Proxy.TecdocToCat.getModelSeries2Async
            Return MyBase.Channel.getModelSeries2Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getModelSeries2 names the modelSeries2Request argument.
        ''' </summary>
        Public Function getModelSeries2Async(ByVal getModelSeries2 As TecDOC.Proxy.modelSeries2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getModelSeries2Response)
            Dim inValue As TecDOC.Proxy.getModelSeries2Request = New TecDOC.Proxy.getModelSeries2Request()
            inValue.getModelSeries2 = getModelSeries2
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getModelSeries2Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getVehicleIdsByCriteria. It forwards the wrapper unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByCriteria(ByVal request As TecDOC.Proxy.getVehicleIdsByCriteriaRequest) As TecDOC.Proxy.getVehicleIdsByCriteriaResponse Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByCriteria
            Return MyBase.Channel.getVehicleIdsByCriteria(request)
        End Function
        
        ''' <summary>
        ''' The body is vehicleIdsByCriteriaRequest and the reply is vehicleIdsByCriteriaResponse.
        ''' The parameter is getVehicleIdsByCriteria1.
        ''' </summary>
        Public Function getVehicleIdsByCriteria(ByVal getVehicleIdsByCriteria1 As TecDOC.Proxy.vehicleIdsByCriteriaRequest) As TecDOC.Proxy.vehicleIdsByCriteriaResponse
            Dim inValue As TecDOC.Proxy.getVehicleIdsByCriteriaRequest = New TecDOC.Proxy.getVehicleIdsByCriteriaRequest()
            inValue.getVehicleIdsByCriteria = getVehicleIdsByCriteria1
            Dim retVal As TecDOC.Proxy.getVehicleIdsByCriteriaResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByCriteria(inValue)
            Return retVal.getVehicleIdsByCriteriaResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getVehicleIdsByCriteriaAsync(ByVal request As TecDOC.Proxy.getVehicleIdsByCriteriaRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByCriteriaResponse) Implements TecDOC.Proxy.TecdocToCat.getVehicleIdsByCriteriaAsync
            Return MyBase.Channel.getVehicleIdsByCriteriaAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getVehicleIdsByCriteriaResponse. Unwrap
        ''' getVehicleIdsByCriteriaResponse1.
        ''' </summary>
        Public Function getVehicleIdsByCriteriaAsync(ByVal getVehicleIdsByCriteria As TecDOC.Proxy.vehicleIdsByCriteriaRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getVehicleIdsByCriteriaResponse)
            Dim inValue As TecDOC.Proxy.getVehicleIdsByCriteriaRequest = New TecDOC.Proxy.getVehicleIdsByCriteriaRequest()
            inValue.getVehicleIdsByCriteria = getVehicleIdsByCriteria
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getVehicleIdsByCriteriaAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getArticlePartList, with getArticlePartListRequest and
        ''' getArticlePartListResponse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticlePartList(ByVal request As TecDOC.Proxy.getArticlePartListRequest) As TecDOC.Proxy.getArticlePartListResponse Implements TecDOC.Proxy.TecdocToCat.getArticlePartList
            Return MyBase.Channel.getArticlePartList(request)
        End Function
        
        ''' <summary>
        ''' The body is articlePartListRequest and the reply is articlePartListResponse. The
        ''' parameter is getArticlePartList1.
        ''' </summary>
        Public Function getArticlePartList(ByVal getArticlePartList1 As TecDOC.Proxy.articlePartListRequest) As TecDOC.Proxy.articlePartListResponse
            Dim inValue As TecDOC.Proxy.getArticlePartListRequest = New TecDOC.Proxy.getArticlePartListRequest()
            inValue.getArticlePartList = getArticlePartList1
            Dim retVal As TecDOC.Proxy.getArticlePartListResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getArticlePartList(inValue)
            Return retVal.getArticlePartListResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getArticlePartListAsync(ByVal request As TecDOC.Proxy.getArticlePartListRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticlePartListResponse) Implements TecDOC.Proxy.TecdocToCat.getArticlePartListAsync
            Return MyBase.Channel.getArticlePartListAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getArticlePartList names the parameter.
        ''' </summary>
        Public Function getArticlePartListAsync(ByVal getArticlePartList As TecDOC.Proxy.articlePartListRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getArticlePartListResponse)
            Dim inValue As TecDOC.Proxy.getArticlePartListRequest = New TecDOC.Proxy.getArticlePartListRequest()
            inValue.getArticlePartList = getArticlePartList
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getArticlePartListAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getNewArticleManufacturers. It forwards the wrapper unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleManufacturers(ByVal request As TecDOC.Proxy.getNewArticleManufacturersRequest) As TecDOC.Proxy.getNewArticleManufacturersResponse Implements TecDOC.Proxy.TecdocToCat.getNewArticleManufacturers
            Return MyBase.Channel.getNewArticleManufacturers(request)
        End Function
        
        ''' <summary>
        ''' The body is newArticleManufacturersRequest and the reply is
        ''' newArticleManufacturersResponse. The parameter is getNewArticleManufacturers1.
        ''' </summary>
        Public Function getNewArticleManufacturers(ByVal getNewArticleManufacturers1 As TecDOC.Proxy.newArticleManufacturersRequest) As TecDOC.Proxy.newArticleManufacturersResponse
            Dim inValue As TecDOC.Proxy.getNewArticleManufacturersRequest = New TecDOC.Proxy.getNewArticleManufacturersRequest()
            inValue.getNewArticleManufacturers = getNewArticleManufacturers1
            Dim retVal As TecDOC.Proxy.getNewArticleManufacturersResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleManufacturers(inValue)
            Return retVal.getNewArticleManufacturersResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getNewArticleManufacturersAsync(ByVal request As TecDOC.Proxy.getNewArticleManufacturersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleManufacturersResponse) Implements TecDOC.Proxy.TecdocToCat.getNewArticleManufacturersAsync
            Return MyBase.Channel.getNewArticleManufacturersAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getNewArticleManufacturersResponse. Unwrap its ...Response1 member.
        ''' </summary>
        Public Function getNewArticleManufacturersAsync(ByVal getNewArticleManufacturers As TecDOC.Proxy.newArticleManufacturersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getNewArticleManufacturersResponse)
            Dim inValue As TecDOC.Proxy.getNewArticleManufacturersRequest = New TecDOC.Proxy.getNewArticleManufacturersRequest()
            inValue.getNewArticleManufacturers = getNewArticleManufacturers
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getNewArticleManufacturersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAssignedArticlesByIds6, with its own wrapper
        ''' getAssignedArticlesByIds6Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds6(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds6Request) As TecDOC.Proxy.getAssignedArticlesByIds6Response Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds6
            Return MyBase.Channel.getAssignedArticlesByIds6(request)
        End Function
        
        ''' <summary>
        ''' Returns articlesByIds6Response, the same body type as getDirectArticlesByIds6. It is not
        ''' articlesByIds4Response, even though the operation name differs only in its number.
        ''' </summary>
        Public Function getAssignedArticlesByIds6(ByVal getAssignedArticlesByIds61 As TecDOC.Proxy.assignedArticlesByIds6Request) As TecDOC.Proxy.articlesByIds6Response
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds6Request = New TecDOC.Proxy.getAssignedArticlesByIds6Request()
            inValue.getAssignedArticlesByIds6 = getAssignedArticlesByIds61
            Dim retVal As TecDOC.Proxy.getAssignedArticlesByIds6Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds6(inValue)
            ' The member is getAssignedArticlesByIds6Response1, and its type is the shared
            ' articlesByIds6Response.
            Return retVal.getAssignedArticlesByIds6Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds6Async(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds6Response) Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds6Async
            Return MyBase.Channel.getAssignedArticlesByIds6Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getAssignedArticlesByIds6Response, not articlesByIds6Response itself.
        ''' </summary>
        Public Function getAssignedArticlesByIds6Async(ByVal getAssignedArticlesByIds6 As TecDOC.Proxy.assignedArticlesByIds6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds6Response)
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds6Request = New TecDOC.Proxy.getAssignedArticlesByIds6Request()
            inValue.getAssignedArticlesByIds6 = getAssignedArticlesByIds6
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds6Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getAssignedArticlesByIds7, with getAssignedArticlesByIds7Request
        ''' and getAssignedArticlesByIds7Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds7(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds7Request) As TecDOC.Proxy.getAssignedArticlesByIds7Response Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds7
            Return MyBase.Channel.getAssignedArticlesByIds7(request)
        End Function
        
        ''' <summary>
        ''' Returns articlesByIds7Response, shared with getDirectArticlesByIds7. The three numbered
        ''' pairs 4, 6 and 7 each share one response type within the pair, never across pairs.
        ''' </summary>
        Public Function getAssignedArticlesByIds7(ByVal getAssignedArticlesByIds71 As TecDOC.Proxy.assignedArticlesByIds7Request) As TecDOC.Proxy.articlesByIds7Response
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds7Request = New TecDOC.Proxy.getAssignedArticlesByIds7Request()
            inValue.getAssignedArticlesByIds7 = getAssignedArticlesByIds71
            Dim retVal As TecDOC.Proxy.getAssignedArticlesByIds7Response = CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds7(inValue)
            ' The member is getAssignedArticlesByIds7Response1, of the shared type
            ' articlesByIds7Response.
            Return retVal.getAssignedArticlesByIds7Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getAssignedArticlesByIds7Async(ByVal request As TecDOC.Proxy.getAssignedArticlesByIds7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds7Response) Implements TecDOC.Proxy.TecdocToCat.getAssignedArticlesByIds7Async
            Return MyBase.Channel.getAssignedArticlesByIds7Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getAssignedArticlesByIds7Response. Unwrap
        ''' getAssignedArticlesByIds7Response1 after the await.
        ''' </summary>
        Public Function getAssignedArticlesByIds7Async(ByVal getAssignedArticlesByIds7 As TecDOC.Proxy.assignedArticlesByIds7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getAssignedArticlesByIds7Response)
            Dim inValue As TecDOC.Proxy.getAssignedArticlesByIds7Request = New TecDOC.Proxy.getAssignedArticlesByIds7Request()
            inValue.getAssignedArticlesByIds7 = getAssignedArticlesByIds7
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getAssignedArticlesByIds7Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getDirectArticlesByIds6, with its own wrapper
        ''' getDirectArticlesByIds6Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds6(ByVal request As TecDOC.Proxy.getDirectArticlesByIds6Request) As TecDOC.Proxy.getDirectArticlesByIds6Response Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds6
            Return MyBase.Channel.getDirectArticlesByIds6(request)
        End Function
        
        ''' <summary>
        ''' Shares articlesByIds6Response with getAssignedArticlesByIds6. Only the request type,
        ''' directArticlesByIds6Request, tells the two apart.
        ''' </summary>
        Public Function getDirectArticlesByIds6(ByVal getDirectArticlesByIds61 As TecDOC.Proxy.directArticlesByIds6Request) As TecDOC.Proxy.articlesByIds6Response
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds6Request = New TecDOC.Proxy.getDirectArticlesByIds6Request()
            inValue.getDirectArticlesByIds6 = getDirectArticlesByIds61
            Dim retVal As TecDOC.Proxy.getDirectArticlesByIds6Response = CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds6(inValue)
            ' The body is read from getDirectArticlesByIds6Response1 and has the shared type
            ' articlesByIds6Response.
            Return retVal.getDirectArticlesByIds6Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds6Async(ByVal request As TecDOC.Proxy.getDirectArticlesByIds6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds6Response) Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds6Async
            Return MyBase.Channel.getDirectArticlesByIds6Async(request)
        End Function
        
        ''' <summary>
        ''' The task yields getDirectArticlesByIds6Response. The body is in
        ''' getDirectArticlesByIds6Response1.
        ''' </summary>
        Public Function getDirectArticlesByIds6Async(ByVal getDirectArticlesByIds6 As TecDOC.Proxy.directArticlesByIds6Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds6Response)
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds6Request = New TecDOC.Proxy.getDirectArticlesByIds6Request()
            inValue.getDirectArticlesByIds6 = getDirectArticlesByIds6
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds6Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getDirectArticlesByIds7, with getDirectArticlesByIds7Request and
        ''' getDirectArticlesByIds7Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds7(ByVal request As TecDOC.Proxy.getDirectArticlesByIds7Request) As TecDOC.Proxy.getDirectArticlesByIds7Response Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds7
            Return MyBase.Channel.getDirectArticlesByIds7(request)
        End Function
        
        ''' <summary>
        ''' Shares articlesByIds7Response with getAssignedArticlesByIds7. The request type is
        ''' directArticlesByIds7Request.
        ''' </summary>
        Public Function getDirectArticlesByIds7(ByVal getDirectArticlesByIds71 As TecDOC.Proxy.directArticlesByIds7Request) As TecDOC.Proxy.articlesByIds7Response
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds7Request = New TecDOC.Proxy.getDirectArticlesByIds7Request()
            inValue.getDirectArticlesByIds7 = getDirectArticlesByIds71
            Dim retVal As TecDOC.Proxy.getDirectArticlesByIds7Response = CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds7(inValue)
            ' The body is read from getDirectArticlesByIds7Response1, which holds the shared
            ' articlesByIds7Response.
            Return retVal.getDirectArticlesByIds7Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getDirectArticlesByIds7Async(ByVal request As TecDOC.Proxy.getDirectArticlesByIds7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds7Response) Implements TecDOC.Proxy.TecdocToCat.getDirectArticlesByIds7Async
            Return MyBase.Channel.getDirectArticlesByIds7Async(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getDirectArticlesByIds7 names the parameter.
        ''' </summary>
        Public Function getDirectArticlesByIds7Async(ByVal getDirectArticlesByIds7 As TecDOC.Proxy.directArticlesByIds7Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getDirectArticlesByIds7Response)
            Dim inValue As TecDOC.Proxy.getDirectArticlesByIds7Request = New TecDOC.Proxy.getDirectArticlesByIds7Request()
            inValue.getDirectArticlesByIds7 = getDirectArticlesByIds7
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getDirectArticlesByIds7Async(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getKeyValues. It forwards getKeyValuesRequest unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getKeyValues(ByVal request As TecDOC.Proxy.getKeyValuesRequest) As TecDOC.Proxy.getKeyValuesResponse Implements TecDOC.Proxy.TecdocToCat.getKeyValues
            Return MyBase.Channel.getKeyValues(request)
        End Function
        
        ''' <summary>
        ''' The body is keyValuesRequest and the reply is keyValuesResponse. The parameter is
        ''' getKeyValues1.
        ''' </summary>
        Public Function getKeyValues(ByVal getKeyValues1 As TecDOC.Proxy.keyValuesRequest) As TecDOC.Proxy.keyValuesResponse
            Dim inValue As TecDOC.Proxy.getKeyValuesRequest = New TecDOC.Proxy.getKeyValuesRequest()
            inValue.getKeyValues = getKeyValues1
            Dim retVal As TecDOC.Proxy.getKeyValuesResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getKeyValues(inValue)
            Return retVal.getKeyValuesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getKeyValuesAsync(ByVal request As TecDOC.Proxy.getKeyValuesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getKeyValuesResponse) Implements TecDOC.Proxy.TecdocToCat.getKeyValuesAsync
            Return MyBase.Channel.getKeyValuesAsync(request)
        End Function
        
        ''' <summary>
        ''' The task yields getKeyValuesResponse. Unwrap getKeyValuesResponse1.
        ''' </summary>
        Public Function getKeyValuesAsync(ByVal getKeyValues As TecDOC.Proxy.keyValuesRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getKeyValuesResponse)
            Dim inValue As TecDOC.Proxy.getKeyValuesRequest = New TecDOC.Proxy.getKeyValuesRequest()
            inValue.getKeyValues = getKeyValues
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getKeyValuesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getManufacturers. getManufacturers2 below is a separate operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getManufacturers(ByVal request As TecDOC.Proxy.getManufacturersRequest) As TecDOC.Proxy.getManufacturersResponse Implements TecDOC.Proxy.TecdocToCat.getManufacturers
            Return MyBase.Channel.getManufacturers(request)
        End Function
        
        ''' <summary>
        ''' The body is manufacturersRequest and the reply is manufacturersResponse. The parameter
        ''' is getManufacturers1.
        ''' </summary>
        Public Function getManufacturers(ByVal getManufacturers1 As TecDOC.Proxy.manufacturersRequest) As TecDOC.Proxy.manufacturersResponse
            Dim inValue As TecDOC.Proxy.getManufacturersRequest = New TecDOC.Proxy.getManufacturersRequest()
            inValue.getManufacturers = getManufacturers1
            Dim retVal As TecDOC.Proxy.getManufacturersResponse = CType(Me,TecDOC.Proxy.TecdocToCat).getManufacturers(inValue)
            Return retVal.getManufacturersResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getManufacturersAsync(ByVal request As TecDOC.Proxy.getManufacturersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getManufacturersResponse) Implements TecDOC.Proxy.TecdocToCat.getManufacturersAsync
            Return MyBase.Channel.getManufacturersAsync(request)
        End Function
        
        ''' <summary>
        ''' Inside this body, getManufacturers names the parameter.
        ''' </summary>
        Public Function getManufacturersAsync(ByVal getManufacturers As TecDOC.Proxy.manufacturersRequest) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getManufacturersResponse)
            Dim inValue As TecDOC.Proxy.getManufacturersRequest = New TecDOC.Proxy.getManufacturersRequest()
            inValue.getManufacturers = getManufacturers
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getManufacturersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the explicit getManufacturers2, with getManufacturers2Request and
        ''' getManufacturers2Response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getManufacturers2(ByVal request As TecDOC.Proxy.getManufacturers2Request) As TecDOC.Proxy.getManufacturers2Response Implements TecDOC.Proxy.TecdocToCat.getManufacturers2
            Return MyBase.Channel.getManufacturers2(request)
        End Function
        
        ''' <summary>
        ''' The body is manufacturers2Request and the reply is manufacturers2Response. The parameter
        ''' is getManufacturers21.
        ''' </summary>
        Public Function getManufacturers2(ByVal getManufacturers21 As TecDOC.Proxy.manufacturers2Request) As TecDOC.Proxy.manufacturers2Response
            Dim inValue As TecDOC.Proxy.getManufacturers2Request = New TecDOC.Proxy.getManufacturers2Request()
            inValue.getManufacturers2 = getManufacturers21
            Dim retVal As TecDOC.Proxy.getManufacturers2Response = CType(Me,TecDOC.Proxy.TecdocToCat).getManufacturers2(inValue)
            Return retVal.getManufacturers2Response1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TecdocToCat_getManufacturers2Async(ByVal request As TecDOC.Proxy.getManufacturers2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getManufacturers2Response) Implements TecDOC.Proxy.TecdocToCat.getManufacturers2Async
            Return MyBase.Channel.getManufacturers2Async(request)
        End Function
        
        ''' <summary>
        ''' Like every task-based wrapper in this class, the result is the wrapper response. The
        ''' manufacturers2Response body is in getManufacturers2Response1.
        ''' </summary>
        Public Function getManufacturers2Async(ByVal getManufacturers2 As TecDOC.Proxy.manufacturers2Request) As System.Threading.Tasks.Task(Of TecDOC.Proxy.getManufacturers2Response)
            Dim inValue As TecDOC.Proxy.getManufacturers2Request = New TecDOC.Proxy.getManufacturers2Request()
            inValue.getManufacturers2 = getManufacturers2
            ' This is the last operation. Like every wrapper above, it sends through the shared
            ' MyBase.Channel.
            Return CType(Me,TecDOC.Proxy.TecdocToCat).getManufacturers2Async(inValue)
        End Function
    End Class
    
End Namespace
