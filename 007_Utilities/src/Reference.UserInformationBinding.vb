Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="UserInformationBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType))>  _
Public Partial Class UserInformationBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Session header shared by all three operations. Each operation's SoapHeader attribute
    ''' names the sessionValue property, so at call time the framework reads this field and
    ''' writes it into the request envelope. One object set here applies to every later call,
    ''' whether synchronous, begin/end or event-based, until it is replaced.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Completion delegate for SecurityInformationAsync. It stays Nothing until the first
    ''' event-based call creates it, and every later call on this instance reuses it.
    ''' </summary>
    Private SecurityInformationOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Cached completion delegate for HubInformationAsync. It is created lazily the same way,
    ''' on the first event-based hub call.
    ''' </summary>
    Private HubInformationOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Cached completion delegate for ResourceNameAsync. It is filled on first use and reused
    ''' afterwards.
    ''' </summary>
    Private ResourceNameOperationCompleted As System.Threading.SendOrPostCallback
    
    '''<remarks/>
    Public Sub New()
        ' The base constructor has to run first, because Url and the rest of the protocol
        ' settings belong to the base client class.
        MyBase.New
        ' Sets the default endpoint for every operation of this instance. Assigning Url after
        ' construction points all three operations at another host.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/UserInformationService"
    End Sub
    
    '''<remarks/>
    Public Property sessionValue() As session
        Get
            ' Returns the header object itself. Because session is a class, changing userID or
            ' sessionTicket on the returned object changes what later calls send.
            Return Me.sessionValueField
        End Get
        Set
            ' Replacing the object here changes the header for every call started afterwards.
            Me.sessionValueField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Event SecurityInformationCompleted As SecurityInformationCompletedEventHandler
    
    '''<remarks/>
    Public Event HubInformationCompleted As HubInformationCompletedEventHandler
    
    '''<remarks/>
    Public Event ResourceNameCompleted As ResourceNameCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function SecurityInformation(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/userinfo")> ByVal securityInformationRequest As securityInformationRequest) As <System.Xml.Serialization.XmlArrayItemAttribute("currencyPair", IsNullable:=false), System.Xml.Serialization.XmlArrayAttribute("securityInformationResponse", [Namespace]:="http://currenex.com/webservice/userinfo")> CurrencyPairInformation()
        ' Invoke looks up this method by the name string, through reflection, to read its
        ' SoapDocumentMethod and SoapHeader attributes, so the string must match the method
        ' name exactly. With the Bare parameter style, the request object becomes the whole
        ' body element instead of being wrapped in an operation element. A SOAP fault or
        ' transport failure surfaces as an exception from this call.
        Dim results() As Object = Me.Invoke("SecurityInformation", New Object() {securityInformationRequest})
        ' Slot 0 of results holds the deserialized return value. Each currencyPair item in the
        ' response becomes one CurrencyPairInformation. CType passes Nothing through
        ' unchanged, so callers should be ready for Nothing as well as an empty array.
        Return CType(results(0),CurrencyPairInformation())
    End Function
    
    '''<remarks/>
    Public Function BeginSecurityInformation(ByVal securityInformationRequest As securityInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Starts the same SOAP call without blocking the caller. The callback runs when the
        ' call finishes, and asyncState is carried in the returned IAsyncResult. That handle
        ' must later be given to EndSecurityInformation.
        Return Me.BeginInvoke("SecurityInformation", New Object() {securityInformationRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndSecurityInformation(ByVal asyncResult As System.IAsyncResult) As CurrencyPairInformation()
        ' EndInvoke waits if the call is still running and rethrows any error it met. Failures
        ' of a begin/end call therefore appear here, not in BeginSecurityInformation.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CurrencyPairInformation())
    End Function
    
    '''<remarks/>
    Public Overloads Sub SecurityInformationAsync(ByVal securityInformationRequest As securityInformationRequest)
        ' Forwards with Nothing as userState. A caller that must tell concurrent calls apart,
        ' or cancel a specific one, needs the overload that takes userState.
        Me.SecurityInformationAsync(securityInformationRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub SecurityInformationAsync(ByVal securityInformationRequest As securityInformationRequest, ByVal userState As Object)
        ' Binds the completion handler only once per client instance, so repeated calls do not
        ' allocate new delegates.
        If (Me.SecurityInformationOperationCompleted Is Nothing) Then
            Me.SecurityInformationOperationCompleted = AddressOf Me.OnSecurityInformationOperationCompleted
        End If
        ' InvokeAsync captures the caller's synchronization context, so the completion
        ' handler, and with it the SecurityInformationCompleted event, runs in that context,
        ' for example on a UI thread. The userState value identifies this call to CancelAsync
        ' and is echoed back in the event arguments.
        Me.InvokeAsync("SecurityInformation", New Object() {securityInformationRequest}, Me.SecurityInformationOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Receives the framework's completion callback and turns it into the public
    ''' SecurityInformationCompleted event.
    ''' </summary>
    Private Sub OnSecurityInformationOperationCompleted(ByVal arg As Object)
        ' SecurityInformationCompletedEvent is the hidden delegate field that the language
        ' creates behind the Event declaration. When no handler is attached, the result and
        ' any error are dropped without notice.
        If (Not (Me.SecurityInformationCompletedEvent) Is Nothing) Then
            ' The framework passes InvokeCompletedEventArgs here. Results holds the return
            ' value in slot 0, while Error is set instead when the call failed.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards results, error, cancelled flag and user state unchanged, so a handler
            ' should check Error and Cancelled before using the result.
            RaiseEvent SecurityInformationCompleted(Me, New SecurityInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function HubInformation(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/userinfo")> ByVal hubInformationRequest As hubInformationRequest) As <System.Xml.Serialization.XmlArrayItemAttribute("hubID", IsNullable:=false), System.Xml.Serialization.XmlArrayAttribute("hubInformationResponse", [Namespace]:="http://currenex.com/webservice/userinfo")> String()
        ' Follows the same call pattern and session header as SecurityInformation, but the
        ' response is a list of hubID strings rather than structured items.
        Dim results() As Object = Me.Invoke("HubInformation", New Object() {hubInformationRequest})
        ' Each hubID item becomes one string, in document order. As with the currency pairs,
        ' the array itself can arrive as Nothing.
        Return CType(results(0),String())
    End Function
    
    '''<remarks/>
    Public Function BeginHubInformation(ByVal hubInformationRequest As hubInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Non-blocking start of HubInformation. Pair the returned IAsyncResult with
        ' EndHubInformation to collect the hub list.
        Return Me.BeginInvoke("HubInformation", New Object() {hubInformationRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndHubInformation(ByVal asyncResult As System.IAsyncResult) As String()
        ' Blocks until the call completes, then returns the hub IDs or rethrows the call's
        ' error.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String())
    End Function
    
    '''<remarks/>
    Public Overloads Sub HubInformationAsync(ByVal hubInformationRequest As hubInformationRequest)
        ' Convenience overload that leaves userState as Nothing.
        Me.HubInformationAsync(hubInformationRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub HubInformationAsync(ByVal hubInformationRequest As hubInformationRequest, ByVal userState As Object)
        ' Creates the completion delegate once per instance; later hub calls reuse it.
        If (Me.HubInformationOperationCompleted Is Nothing) Then
            Me.HubInformationOperationCompleted = AddressOf Me.OnHubInformationOperationCompleted
        End If
        ' Completion is routed through OnHubInformationOperationCompleted in the caller's
        ' synchronization context, with userState echoed back.
        Me.InvokeAsync("HubInformation", New Object() {hubInformationRequest}, Me.HubInformationOperationCompleted, userState)
    End Sub
    
    Private Sub OnHubInformationOperationCompleted(ByVal arg As Object)
        ' Without any HubInformationCompleted subscriber, the outcome of the call is
        ' discarded.
        If (Not (Me.HubInformationCompletedEvent) Is Nothing) Then
            ' Results, Error, Cancelled and UserState come from the framework's completion
            ' arguments.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Hands the raw results array to the event arguments, which expose the hub list to
            ' handlers.
            RaiseEvent HubInformationCompleted(Me, New HubInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function ResourceName(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/userinfo")> ByVal resourceNameRequest As resourceNameRequest) As <System.Xml.Serialization.XmlElementAttribute("resourceNameResponse", [Namespace]:="http://currenex.com/webservice/userinfo")> String
        ' Unlike the other two operations, the response here is a single resourceNameResponse
        ' element mapped to one string, not an array. The session header is still attached,
        ' even though the attributes are listed in the other order.
        Dim results() As Object = Me.Invoke("ResourceName", New Object() {resourceNameRequest})
        ' Slot 0 holds the single string from the response element.
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Function BeginResourceName(ByVal resourceNameRequest As resourceNameRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Non-blocking start of ResourceName. The returned handle belongs to EndResourceName.
        Return Me.BeginInvoke("ResourceName", New Object() {resourceNameRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndResourceName(ByVal asyncResult As System.IAsyncResult) As String
        ' Waits for completion and returns the single resource name string, or rethrows the
        ' call's error.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub ResourceNameAsync(ByVal resourceNameRequest As resourceNameRequest)
        ' Convenience overload without userState; such a call cannot be told apart from other
        ' pending calls by its state.
        Me.ResourceNameAsync(resourceNameRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub ResourceNameAsync(ByVal resourceNameRequest As resourceNameRequest, ByVal userState As Object)
        ' Lazily binds the completion handler the first time an event-based ResourceName call
        ' is made.
        If (Me.ResourceNameOperationCompleted Is Nothing) Then
            Me.ResourceNameOperationCompleted = AddressOf Me.OnResourceNameOperationCompleted
        End If
        ' The completion handler runs in the caller's synchronization context once the
        ' response or an error arrives.
        Me.InvokeAsync("ResourceName", New Object() {resourceNameRequest}, Me.ResourceNameOperationCompleted, userState)
    End Sub
    
    Private Sub OnResourceNameOperationCompleted(ByVal arg As Object)
        ' When no ResourceNameCompleted handler is attached, nothing is raised and the result
        ' is lost.
        If (Not (Me.ResourceNameCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards all four parts of the completion unchanged to subscribers.
            RaiseEvent ResourceNameCompleted(Me, New ResourceNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Shadows only hides the base method by name and forwards straight to it. Cancellation
        ' targets a pending event-based call by the userState passed to its Async overload.
        ' The cancelled call still raises its Completed event, with Cancelled set.
        MyBase.CancelAsync(userState)
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/shared"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://currenex.com/webservice/shared", IsNullable:=false)>  _
Partial Public Class session
    Inherits System.Web.Services.Protocols.SoapHeader
    
    ''' <summary>
    ''' Written as a child element of the session header on every call. The value is sent
    ''' exactly as assigned, with no checks in this class.
    ''' </summary>
    Private userIDField As String
    
    ''' <summary>
    ''' Sent with userID in the header of each call. This class neither obtains nor refreshes
    ''' the ticket; the caller must set it.
    ''' </summary>
    Private sessionTicketField As String
    
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set
            Me.sessionTicketField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="TreasInstrument", [Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TreasInstrument1
    
    ''' <summary>
    ''' Enum value with no Specified companion, so the serializer always writes it. Left unset,
    ''' it goes out with the enum's default, zero, value.
    ''' </summary>
    Private treasTenorCodeField As GovTenorPeriod
    
    ''' <summary>
    ''' Always serialized as well; an unassigned state is written as the enum's default value
    ''' rather than being left out.
    ''' </summary>
    Private treasStateField As TreasInstrumentTreasState
    
    '''<remarks/>
    Public Property treasTenorCode() As GovTenorPeriod
        Get
            Return Me.treasTenorCodeField
        End Get
        Set
            Me.treasTenorCodeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property treasState() As TreasInstrumentTreasState
        Get
            Return Me.treasStateField
        End Get
        Set
            Me.treasStateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TreasRequest
    
    ''' <summary>
    ''' Declared As Object, so the serializer writes whatever runtime type is assigned, tagged
    ''' with xsi:type. That type must be one the serializer knows, such as a primitive or a type
    ''' made known through XmlInclude. Nothing leaves the element out.
    ''' </summary>
    Private buySellField As Object
    
    ''' <summary>
    ''' Reference-typed, so Nothing omits the treasInstrument element instead of sending an
    ''' empty one.
    ''' </summary>
    Private treasInstrumentField As TreasInstrument1
    
    ''' <summary>
    ''' Object-typed like buySell. An amount assigned as a Decimal is written as a decimal with
    ''' an xsi:type marker, and on reading, the marker decides the runtime type.
    ''' </summary>
    Private parAmountField As Object
    
    '''<remarks/>
    Public Property buySell() As Object
        Get
            Return Me.buySellField
        End Get
        Set
            Me.buySellField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property treasInstrument() As TreasInstrument1
        Get
            Return Me.treasInstrumentField
        End Get
        Set
            Me.treasInstrumentField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property parAmount() As Object
        Get
            Return Me.parAmountField
        End Get
        Set
            Me.parAmountField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TradeRequest
    
    ''' <summary>
    ''' Untyped reference, written with xsi:type according to whatever object is assigned.
    ''' Nothing omits it.
    ''' </summary>
    Private requesterPartyReferenceField As Object
    
    ''' <summary>
    ''' Holds exactly one of two request kinds, and the element name is chosen from the runtime
    ''' type. An FxRequest is written as fxRequest and a TreasRequest as treasRequest; any other
    ''' type makes serialization fail. When reading, the element name decides which of the two
    ''' classes is created.
    ''' </summary>
    Private itemField As Object
    
    ''' <summary>
    ''' Free text sent as given. Nothing leaves the element out.
    ''' </summary>
    Private commentField As String
    
    ''' <summary>
    ''' Written only when pricingTypeSpecified is True, because an enum can never be Nothing and
    ''' so cannot signal absence by itself.
    ''' </summary>
    Private pricingTypeField As TradeRequestPricingType
    
    ''' <summary>
    ''' Companion flag that follows the serializer's XxxSpecified convention. For example,
    ''' setting pricingType but leaving this False sends no pricingType element at all. When a
    ''' message is read, the serializer sets the flag True only if the element was present.
    ''' </summary>
    Private pricingTypeFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property requesterPartyReference() As Object
        Get
            Return Me.requesterPartyReferenceField
        End Get
        Set
            Me.requesterPartyReferenceField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("fxRequest", GetType(FxRequest)),  _
     System.Xml.Serialization.XmlElementAttribute("treasRequest", GetType(TreasRequest))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set
            Me.commentField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property pricingType() As TradeRequestPricingType
        Get
            Return Me.pricingTypeField
        End Get
        Set
            Me.pricingTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pricingTypeSpecified() As Boolean
        Get
            ' XmlIgnore keeps the flag itself out of the XML; it only steers whether
            ' pricingType is written.
            Return Me.pricingTypeFieldSpecified
        End Get
        Set
            Me.pricingTypeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class FxRequest
    
    ''' <summary>
    ''' Required: no Specified flag exists, so the element is always written, with the default
    ''' value if never assigned.
    ''' </summary>
    Private buySellField As FxRequestBuySell
    
    ''' <summary>
    ''' Currency pair and basis of the request. Nothing omits the element.
    ''' </summary>
    Private quoteDirectionField As QuoteDirection
    
    ''' <summary>
    ''' Amount and currency being traded. Nothing omits the element.
    ''' </summary>
    Private specifiedMoneyField As Money
    
    ''' <summary>
    ''' Sent as a plain string with no format checks here.
    ''' </summary>
    Private againstCurrencyField As String
    
    ''' <summary>
    ''' Near leg of the request, given either as a value date or as a period through
    ''' Tenor1.Item.
    ''' </summary>
    Private tenorField As Tenor1
    
    ''' <summary>
    ''' Second leg. Leaving it Nothing sends no farTenor element, so the request carries only
    ''' the near leg.
    ''' </summary>
    Private farTenorField As Tenor1
    
    ''' <summary>
    ''' Sent only together with farAmountSpecified. For example, farAmount set to 1000000 with
    ''' the flag left False puts no farAmount element in the request.
    ''' </summary>
    Private farAmountField As Decimal
    
    ''' <summary>
    ''' Set to True to write farAmount. On read, it tells a real zero apart from an element that
    ''' was absent.
    ''' </summary>
    Private farAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' Optional enum that is written only when deliveryTypeSpecified is True.
    ''' </summary>
    Private deliveryTypeField As FxRequestDeliveryType
    
    ''' <summary>
    ''' Companion flag for deliveryType. False leaves the element out, whatever value
    ''' deliveryType holds.
    ''' </summary>
    Private deliveryTypeFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property buySell() As FxRequestBuySell
        Get
            Return Me.buySellField
        End Get
        Set
            Me.buySellField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property quoteDirection() As QuoteDirection
        Get
            Return Me.quoteDirectionField
        End Get
        Set
            Me.quoteDirectionField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property specifiedMoney() As Money
        Get
            Return Me.specifiedMoneyField
        End Get
        Set
            Me.specifiedMoneyField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property againstCurrency() As String
        Get
            Return Me.againstCurrencyField
        End Get
        Set
            Me.againstCurrencyField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tenor() As Tenor1
        Get
            Return Me.tenorField
        End Get
        Set
            Me.tenorField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farTenor() As Tenor1
        Get
            Return Me.farTenorField
        End Get
        Set
            Me.farTenorField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farAmount() As Decimal
        Get
            Return Me.farAmountField
        End Get
        Set
            Me.farAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farAmountSpecified() As Boolean
        Get
            ' Ignored by the serializer as data; only decides whether farAmount appears.
            Return Me.farAmountFieldSpecified
        End Get
        Set
            Me.farAmountFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property deliveryType() As FxRequestDeliveryType
        Get
            Return Me.deliveryTypeField
        End Get
        Set
            Me.deliveryTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property deliveryTypeSpecified() As Boolean
        Get
            ' Ignored by the serializer as data; only decides whether deliveryType appears.
            Return Me.deliveryTypeFieldSpecified
        End Get
        Set
            Me.deliveryTypeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class QuoteDirection
    
    ''' <summary>
    ''' First currency of the pair, as free text.
    ''' </summary>
    Private currency1Field As String
    
    ''' <summary>
    ''' Second currency of the pair, as free text.
    ''' </summary>
    Private currency2Field As String
    
    ''' <summary>
    ''' Unlike Quote1.quoteBasis, this one has no Specified flag, so it is always written, with
    ''' the enum default if unset.
    ''' </summary>
    Private quoteBasisField As QuoteBasis
    
    '''<remarks/>
    Public Property currency1() As String
        Get
            Return Me.currency1Field
        End Get
        Set
            Me.currency1Field = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property currency2() As String
        Get
            Return Me.currency2Field
        End Get
        Set
            Me.currency2Field = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property quoteBasis() As QuoteBasis
        Get
            Return Me.quoteBasisField
        End Get
        Set
            Me.quoteBasisField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class Money
    
    ''' <summary>
    ''' Currency code as plain text; Nothing omits the element.
    ''' </summary>
    Private currencyField As String
    
    ''' <summary>
    ''' Value type with no Specified flag, so it is always written. An amount never assigned
    ''' goes out as 0.
    ''' </summary>
    Private amountField As Decimal
    
    '''<remarks/>
    Public Property currency() As String
        Get
            Return Me.currencyField
        End Get
        Set
            Me.currencyField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set
            Me.amountField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Tenor", [Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class Tenor1
    
    ''' <summary>
    ''' Holds one of two tenor forms, and the element is chosen by runtime type. A Date is
    ''' written as valueDate with the xsd date type, so any time-of-day part is dropped. A
    ''' TenorPeriod is written as period, and any other type makes serialization fail.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("valueDate", GetType(Date), DataType:="date"),  _
     System.Xml.Serialization.XmlElementAttribute("period", GetType(TenorPeriod))>  _
    Public Property Item() As Object
        Get
            ' When reading, the type of the returned object tells which form arrived: Date for
            ' valueDate, TenorPeriod for period.
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TradeQuote
    
    ''' <summary>
    ''' Trader who gave the quote; Nothing omits the element.
    ''' </summary>
    Private traderField As User
    
    ''' <summary>
    ''' Kept as raw text; this class does not interpret the value.
    ''' </summary>
    Private winningQuoteField As String
    
    ''' <summary>
    ''' Full quote details; Nothing omits the element.
    ''' </summary>
    Private quoteField As Quote1
    
    '''<remarks/>
    Public Property trader() As User
        Get
            Return Me.traderField
        End Get
        Set
            Me.traderField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property winningQuote() As String
        Get
            Return Me.winningQuoteField
        End Get
        Set
            Me.winningQuoteField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property quote() As Quote1
        Get
            Return Me.quoteField
        End Get
        Set
            Me.quoteField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class User
    
    ''' <summary>
    ''' Untyped reference written with xsi:type for its runtime type.
    ''' </summary>
    Private partyReferenceField As Object
    
    ''' <summary>
    ''' Mapped to the schema normalizedString type but held as a plain String.
    ''' </summary>
    Private userIdField As String
    
    ''' <summary>
    ''' Same normalizedString mapping as userId.
    ''' </summary>
    Private userNameField As String
    
    '''<remarks/>
    Public Property partyReference() As Object
        Get
            Return Me.partyReferenceField
        End Get
        Set
            Me.partyReferenceField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
    Public Property userName() As String
        Get
            Return Me.userNameField
        End Get
        Set
            Me.userNameField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Quote", [Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class Quote1
    
    ''' <summary>
    ''' Written as a full xsd dateTime, time included, unlike the date-only valueDate in Tenor1.
    ''' With no Specified flag, an unset value is written as Date.MinValue.
    ''' </summary>
    Private dateField As Date
    
    ''' <summary>
    ''' Nothing omits the effectiveRate element.
    ''' </summary>
    Private effectiveRateField As EffectiveRate
    
    ''' <summary>
    ''' Bid side; each part of a Rate is optional on its own.
    ''' </summary>
    Private bidField As Rate
    
    ''' <summary>
    ''' Offer side, with the same optional parts as bid.
    ''' </summary>
    Private offerField As Rate
    
    Private currency1Field As String
    
    Private currency2Field As String
    
    ''' <summary>
    ''' Optional enum, written only when quoteBasisSpecified is True.
    ''' </summary>
    Private quoteBasisField As QuoteBasis
    
    ''' <summary>
    ''' Companion flag for quoteBasis. When a quote is read, False means the element was absent,
    ''' not that the basis holds the default value.
    ''' </summary>
    Private quoteBasisFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property [date]() As Date
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property effectiveRate() As EffectiveRate
        Get
            Return Me.effectiveRateField
        End Get
        Set
            Me.effectiveRateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bid() As Rate
        Get
            Return Me.bidField
        End Get
        Set
            Me.bidField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property offer() As Rate
        Get
            Return Me.offerField
        End Get
        Set
            Me.offerField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property currency1() As String
        Get
            Return Me.currency1Field
        End Get
        Set
            Me.currency1Field = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property currency2() As String
        Get
            Return Me.currency2Field
        End Get
        Set
            Me.currency2Field = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property quoteBasis() As QuoteBasis
        Get
            Return Me.quoteBasisField
        End Get
        Set
            Me.quoteBasisField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property quoteBasisSpecified() As Boolean
        Get
            ' XmlIgnore keeps this flag out of the XML.
            Return Me.quoteBasisFieldSpecified
        End Get
        Set
            Me.quoteBasisFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class EffectiveRate
    
    ''' <summary>
    ''' Always written. An unset rate is sent as 0.
    ''' </summary>
    Private rateField As Decimal
    
    ''' <summary>
    ''' Optional; written only when farRateSpecified is True.
    ''' </summary>
    Private farRateField As Decimal
    
    ''' <summary>
    ''' When a quote is read, this flag distinguishes a far rate of 0 from one that was never
    ''' sent.
    ''' </summary>
    Private farRateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property rate() As Decimal
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farRate() As Decimal
        Get
            Return Me.farRateField
        End Get
        Set
            Me.farRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farRateSpecified() As Boolean
        Get
            Return Me.farRateFieldSpecified
        End Get
        Set
            Me.farRateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class Rate
    
    ''' <summary>
    ''' All three numbers in Rate are optional, and each is written only when its own Specified
    ''' flag is True. A Rate with no flags set serializes as an empty element.
    ''' </summary>
    Private spotRateField As Decimal
    
    ''' <summary>
    ''' Companion flag for spotRate.
    ''' </summary>
    Private spotRateFieldSpecified As Boolean
    
    ''' <summary>
    ''' Written only when pointsSpecified is True.
    ''' </summary>
    Private pointsField As Decimal
    
    ''' <summary>
    ''' Companion flag for points.
    ''' </summary>
    Private pointsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Written only when farPointsSpecified is True.
    ''' </summary>
    Private farPointsField As Decimal
    
    ''' <summary>
    ''' Companion flag for farPoints. When a rate is read, False means farPoints holds 0 only
    ''' because nothing arrived.
    ''' </summary>
    Private farPointsFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property spotRate() As Decimal
        Get
            Return Me.spotRateField
        End Get
        Set
            Me.spotRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property spotRateSpecified() As Boolean
        Get
            Return Me.spotRateFieldSpecified
        End Get
        Set
            Me.spotRateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property points() As Decimal
        Get
            Return Me.pointsField
        End Get
        Set
            Me.pointsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pointsSpecified() As Boolean
        Get
            Return Me.pointsFieldSpecified
        End Get
        Set
            Me.pointsFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farPoints() As Decimal
        Get
            Return Me.farPointsField
        End Get
        Set
            Me.farPointsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farPointsSpecified() As Boolean
        Get
            Return Me.farPointsFieldSpecified
        End Get
        Set
            Me.farPointsFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TradeError
    
    ''' <summary>
    ''' Identifies which trade the error refers to; Nothing omits the element.
    ''' </summary>
    Private partyTradeIdentifierField As PartyTradeIdentifier
    
    ''' <summary>
    ''' Error text as sent by the service; this class does not parse it.
    ''' </summary>
    Private tradeErrorMessageField As String
    
    '''<remarks/>
    Public Property partyTradeIdentifier() As PartyTradeIdentifier
        Get
            Return Me.partyTradeIdentifierField
        End Get
        Set
            Me.partyTradeIdentifierField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeErrorMessage() As String
        Get
            Return Me.tradeErrorMessageField
        End Get
        Set
            Me.tradeErrorMessageField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class PartyTradeIdentifier
    
    ''' <summary>
    ''' Untyped reference, serialized with xsi:type for its runtime type.
    ''' </summary>
    Private partyReferenceField As Object
    
    ''' <summary>
    ''' Trade identifier as plain text.
    ''' </summary>
    Private tradeIdField As String
    
    ''' <summary>
    ''' Serialized flat: XmlElement on the array writes one linkId element per entry, with no
    ''' wrapper element. Nothing or an empty array writes none, and when no linkId elements
    ''' arrive the field stays Nothing.
    ''' </summary>
    Private linkIdField() As LinkId
    
    '''<remarks/>
    Public Property partyReference() As Object
        Get
            Return Me.partyReferenceField
        End Get
        Set
            Me.partyReferenceField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set
            Me.tradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("linkId")>  _
    Public Property linkId() As LinkId()
        Get
            Return Me.linkIdField
        End Get
        Set
            Me.linkIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class LinkId
    
    ''' <summary>
    ''' Identifier of the linked trade, as plain text.
    ''' </summary>
    Private tradeIdField As String
    
    ''' <summary>
    ''' Enum with no Specified flag, so it is always written.
    ''' </summary>
    Private linkIdTypeField As LinkIdLinkIdType
    
    '''<remarks/>
    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set
            Me.tradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property linkIdType() As LinkIdLinkIdType
        Get
            Return Me.linkIdTypeField
        End Get
        Set
            Me.linkIdTypeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class PartyRole
    
    ''' <summary>
    ''' Untyped reference written with xsi:type.
    ''' </summary>
    Private partyReferenceField As Object
    
    ''' <summary>
    ''' Always written. An unset role goes out as the enum's default value.
    ''' </summary>
    Private roleField As PartyRoleRole
    
    '''<remarks/>
    Public Property partyReference() As Object
        Get
            Return Me.partyReferenceField
        End Get
        Set
            Me.partyReferenceField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property role() As PartyRoleRole
        Get
            Return Me.roleField
        End Get
        Set
            Me.roleField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class SettlementAmount
    
    ''' <summary>
    ''' Always written. An unset price amount is sent as 0.
    ''' </summary>
    Private priceAmountField As Decimal
    
    ''' <summary>
    ''' Always written, like priceAmount, so it cannot be left out; an unset value is sent as 0.
    ''' </summary>
    Private accruedInterestField As Decimal
    
    '''<remarks/>
    Public Property priceAmount() As Decimal
        Get
            Return Me.priceAmountField
        End Get
        Set
            Me.priceAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property accruedInterest() As Decimal
        Get
            Return Me.accruedInterestField
        End Get
        Set
            Me.accruedInterestField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Partial Public Class TreasuryPrice
    
    ''' <summary>
    ''' Always written, with the enum default if unset.
    ''' </summary>
    Private priceTypeField As TreasuryPricePriceType
    
    ''' <summary>
    ''' Required decimal. An unset price is sent as 0.
    ''' </summary>
    Private priceField As Decimal
    
    '''<remarks/>
    Public Property priceType() As TreasuryPricePriceType
        Get
            Return Me.priceTypeField
        End Get
        Set
            Me.priceTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set
            Me.priceField = value
        End Set
    End Property
End Class
