Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Wraps a fixed set of SOAP document/literal operations behind one proxy object, and exposes
''' each one four ways: a blocking method, a Begin/End pair, and an ...Async method that reports
''' through a ...Completed event. Every form wraps its single request object in a one-element
''' Object array and hands it to the base class under an operation-name string. That string must
''' match the name of the blocking method here, because the base class finds the SOAP and XML
''' attributes through the method of that name. The one state all operations share is
''' sessionValue, which is sent as a SOAP header on every call, so set it before the first call.
''' Each async path builds its completion callback once, keeps it in a private field and reuses
''' it; the callback turns the base class's completion data into the operation's own event
''' arguments. The XmlInclude list lets the serializer read and write the listed derived types
''' wherever a base type is declared.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest)),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="HubRetailBinding", [Namespace]:="http://currenex.com/webservice/definitions")>  _
Public Class HubRetailBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Backing store for sessionValue, Nothing until a caller assigns it. Every operation names
    ''' sessionValue in its SoapHeader attribute, so whatever this field holds when a call is
    ''' made is what goes into that request's header, for all operations alike.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Completion callback for MarginUploadAsync, created on its first call and reused
    ''' afterwards. Each operation has its own field of this kind, so every completion is routed
    ''' to the right On...OperationCompleted method without building a new delegate per call.
    ''' </summary>
    Private MarginUploadOperationCompleted As System.Threading.SendOrPostCallback
    
    Private MarginRatesUploadOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CommissionUploadOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetHubMarginBalancesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetHubAccountEquityReportOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CreateAccountOperationCompleted As System.Threading.SendOrPostCallback
    
    Private EditAccountOperationCompleted As System.Threading.SendOrPostCallback
    
    Private AddAccountLoginOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetAccountListOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetAccountsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetRollRatesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private EditRollRatesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetInterestRatesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private EditInterestRatesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetRollGroupsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private EditRollGroupsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private IsEODCompleteOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetSoldOutAccountsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetWLJournalOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetConversionRatesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private AddRoutedUsersOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RemoveRoutedUsersOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ListRoutedUsersOperationCompleted As System.Threading.SendOrPostCallback
    
    Private DigipassReportOperationCompleted As System.Threading.SendOrPostCallback
    
    Private DigipassSummaryOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Last of the per-operation callback fields. Adding an operation takes a field like this,
    ''' a ...Completed event, and the blocking, Begin, End, Async and On...OperationCompleted
    ''' members that use them, all keyed by the same operation-name string.
    ''' </summary>
    Private DigipassAdminOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Points the proxy at its default endpoint. Url can be overwritten after construction, and
    ''' before any call, to send requests to another host; every operation posts to whatever Url
    ''' holds at call time.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/HubRetailService"
    End Sub
    
    ''' <summary>
    ''' Must stay a public member named sessionValue, because every SoapHeader attribute below
    ''' refers to it by that string. Renaming it without changing those strings breaks every
    ''' call at run time rather than at build time.
    ''' </summary>
    Public Property sessionValue() As session
        Get
            Return Me.sessionValueField
        End Get
        Set
            Me.sessionValueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Raised only from OnMarginUploadOperationCompleted, so only calls started with
    ''' MarginUploadAsync raise it; the blocking and Begin/End forms never do. Handlers run on
    ''' the synchronization context captured when the async call started, which is the UI thread
    ''' when a Windows Forms app starts the call from that thread.
    ''' </summary>
    Public Event MarginUploadCompleted As MarginUploadCompletedEventHandler
    
    ''' <summary>
    ''' One event serves every outstanding MarginRatesUploadAsync call, so handlers that start
    ''' several at once must tell them apart by the UserState carried in the event arguments.
    ''' </summary>
    Public Event MarginRatesUploadCompleted As MarginRatesUploadCompletedEventHandler
    
    Public Event CommissionUploadCompleted As CommissionUploadCompletedEventHandler
    
    Public Event GetHubMarginBalancesCompleted As GetHubMarginBalancesCompletedEventHandler
    
    Public Event GetHubAccountEquityReportCompleted As GetHubAccountEquityReportCompletedEventHandler
    
    Public Event CreateAccountCompleted As CreateAccountCompletedEventHandler
    
    Public Event EditAccountCompleted As EditAccountCompletedEventHandler
    
    Public Event AddAccountLoginCompleted As AddAccountLoginCompletedEventHandler
    
    Public Event GetAccountListCompleted As GetAccountListCompletedEventHandler
    
    ''' <summary>
    ''' Reports calls started with GetAccountsAsync only. GetAccountListCompleted is a separate
    ''' event, even though both operations return accounts.
    ''' </summary>
    Public Event GetAccountsCompleted As GetAccountsCompletedEventHandler
    
    Public Event GetRollRatesCompleted As GetRollRatesCompletedEventHandler
    
    Public Event EditRollRatesCompleted As EditRollRatesCompletedEventHandler
    
    Public Event GetInterestRatesCompleted As GetInterestRatesCompletedEventHandler
    
    Public Event EditInterestRatesCompleted As EditInterestRatesCompletedEventHandler
    
    Public Event GetRollGroupsCompleted As GetRollGroupsCompletedEventHandler
    
    Public Event EditRollGroupsCompleted As EditRollGroupsCompletedEventHandler
    
    ''' <summary>
    ''' Fires once per IsEODCompleteAsync call. Handlers that poll by starting a new call from
    ''' inside this event reuse the same cached callback field each time.
    ''' </summary>
    Public Event IsEODCompleteCompleted As IsEODCompleteCompletedEventHandler
    
    Public Event GetSoldOutAccountsCompleted As GetSoldOutAccountsCompletedEventHandler
    
    Public Event GetWLJournalCompleted As GetWLJournalCompletedEventHandler
    
    Public Event GetConversionRatesCompleted As GetConversionRatesCompletedEventHandler
    
    Public Event AddRoutedUsersCompleted As AddRoutedUsersCompletedEventHandler
    
    Public Event RemoveRoutedUsersCompleted As RemoveRoutedUsersCompletedEventHandler
    
    Public Event ListRoutedUsersCompleted As ListRoutedUsersCompletedEventHandler
    
    Public Event DigipassReportCompleted As DigipassReportCompletedEventHandler
    
    Public Event DigipassSummaryCompleted As DigipassSummaryCompletedEventHandler
    
    ''' <summary>
    ''' Last of the completion events. Each is tied to exactly one On...OperationCompleted
    ''' method, and attaching no handler means results of that operation's async calls are
    ''' discarded.
    ''' </summary>
    Public Event DigipassAdminCompleted As DigipassAdminCompletedEventHandler
    
    ''' <summary>
    ''' Blocking call. Bare parameter style makes the request object itself the whole SOAP body,
    ''' with no wrapper element named after the method. Literal use sends it as plain schema
    ''' XML, and the empty first argument sends an empty SOAPAction. The request element goes in
    ''' the service's hubretail namespace, and the reply is read from an element named
    ''' marginUploadResponse in the same namespace.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function MarginUpload(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal marginUploadRequest As marginUploadRequest) As <System.Xml.Serialization.XmlElementAttribute("marginUploadResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> marginUploadResponse
        ' Invoke serializes the one-element array as the body, adds the sessionValue header,
        ' posts to Url and blocks until the reply arrives. A SOAP fault surfaces here as a
        ' SoapException, and an HTTP or network failure as a WebException.
        Dim results() As Object = Me.Invoke("MarginUpload", New Object() {marginUploadRequest})
        ' The reply has a single part, so the result is element 0. A Nothing there passes
        ' through CType as Nothing, and any other type than marginUploadResponse would raise
        ' InvalidCastException.
        Return CType(results(0),marginUploadResponse)
    End Function
    
    ''' <summary>
    ''' Starts the same exchange and returns at once. The callback, if not Nothing, runs when
    ''' the exchange finishes, and asyncState comes back as the AsyncState of the returned
    ''' IAsyncResult.
    ''' </summary>
    Public Function BeginMarginUpload(ByVal marginUploadRequest As marginUploadRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("MarginUpload", New Object() {marginUploadRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Pass it the IAsyncResult that BeginMarginUpload on this same instance returned. If the
    ''' call has not finished it blocks until it has, and any fault or transport error from the
    ''' exchange is thrown here, not from the Begin call.
    ''' </summary>
    Public Function EndMarginUpload(ByVal asyncResult As System.IAsyncResult) As marginUploadResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),marginUploadResponse)
    End Function
    
    ''' <summary>
    ''' Overload with no user state. Every call it starts carries Nothing as UserState, so their
    ''' completions cannot be told apart in MarginUploadCompleted.
    ''' </summary>
    Public Overloads Sub MarginUploadAsync(ByVal marginUploadRequest As marginUploadRequest)
        Me.MarginUploadAsync(marginUploadRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event-based form: it returns at once and later raises MarginUploadCompleted. The
    ''' userState is also the key CancelAsync uses to find this call, so overlapping calls
    ''' should carry distinct states.
    ''' </summary>
    Public Overloads Sub MarginUploadAsync(ByVal marginUploadRequest As marginUploadRequest, ByVal userState As Object)
        ' The delegate is built on the first async call only and reused by every later one.
        If (Me.MarginUploadOperationCompleted Is Nothing) Then
            Me.MarginUploadOperationCompleted = AddressOf Me.OnMarginUploadOperationCompleted
        End If
        ' The base class records the caller's synchronization context here and later posts the
        ' stored callback to it, passing an InvokeCompletedEventArgs as the argument.
        Me.InvokeAsync("MarginUpload", New Object() {marginUploadRequest}, Me.MarginUploadOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Runs once for each finished MarginUploadAsync call, whether the call succeeded, failed
    ''' or was cancelled; the three cases differ only in the Error and Cancelled values passed
    ''' on.
    ''' </summary>
    Private Sub OnMarginUploadOperationCompleted(ByVal arg As Object)
        ' MarginUploadCompletedEvent is the hidden delegate field Visual Basic keeps behind
        ' the MarginUploadCompleted event. It is Nothing when no handler is attached, and in
        ' that case the result is dropped without building event arguments.
        If (Not (Me.MarginUploadCompletedEvent) Is Nothing) Then
            ' The narrowing cast raises InvalidCastException if anything other than the base
            ' class's completion object reaches this callback.
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results is the same kind of Object array the blocking form reads element 0 from.
            ' On failure Error holds the exception, and the four values are passed through
            ' unchanged.
            RaiseEvent MarginUploadCompleted(Me, New MarginUploadCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same exchange as MarginUpload, but it carries a marginRatesUploadRequest and reads
    ''' marginRatesUploadResponse. The two attributes appear in the other order here, which has
    ''' no effect because attribute order is not significant.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function MarginRatesUpload(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal marginRatesUploadRequest As marginRatesUploadRequest) As <System.Xml.Serialization.XmlElementAttribute("marginRatesUploadResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> marginRatesUploadResponse
        ' The string must equal this method's own name. The base class looks up the SOAP and
        ' XML attributes of the method with that name, so renaming one without the other fails
        ' at run time.
        Dim results() As Object = Me.Invoke("MarginRatesUpload", New Object() {marginRatesUploadRequest})
        ' Only one reply part is defined, so element 0 is the whole marginRatesUploadResponse.
        Return CType(results(0),marginRatesUploadResponse)
    End Function
    
    ''' <summary>
    ''' Uses the same operation-name string as the blocking form, so the attributes on
    ''' MarginRatesUpload also govern the serialization of this non-blocking call.
    ''' </summary>
    Public Function BeginMarginRatesUpload(ByVal marginRatesUploadRequest As marginRatesUploadRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("MarginRatesUpload", New Object() {marginRatesUploadRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Throws any error the exchange produced. Calling it twice with the same IAsyncResult, or
    ''' with one from another operation, is outside what this pattern supports.
    ''' </summary>
    Public Function EndMarginRatesUpload(ByVal asyncResult As System.IAsyncResult) As marginRatesUploadResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),marginRatesUploadResponse)
    End Function
    
    ''' <summary>
    ''' Passes Nothing as the user state, so all completions from this overload look alike to
    ''' handlers.
    ''' </summary>
    Public Overloads Sub MarginRatesUploadAsync(ByVal marginRatesUploadRequest As marginRatesUploadRequest)
        Me.MarginRatesUploadAsync(marginRatesUploadRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Reports through MarginRatesUploadCompleted. The userState given here comes back as
    ''' UserState in that event's arguments.
    ''' </summary>
    Public Overloads Sub MarginRatesUploadAsync(ByVal marginRatesUploadRequest As marginRatesUploadRequest, ByVal userState As Object)
        ' Built on first use only, so repeated rate uploads reuse one delegate.
        If (Me.MarginRatesUploadOperationCompleted Is Nothing) Then
            Me.MarginRatesUploadOperationCompleted = AddressOf Me.OnMarginRatesUploadOperationCompleted
        End If
        ' The request array holds exactly one element because the Bare style sends a single
        ' body part.
        Me.InvokeAsync("MarginRatesUpload", New Object() {marginRatesUploadRequest}, Me.MarginRatesUploadOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the base class's completion data for MarginRatesUploadAsync calls to
    ''' MarginRatesUploadCompleted handlers.
    ''' </summary>
    Private Sub OnMarginRatesUploadOperationCompleted(ByVal arg As Object)
        ' Checks for handlers first, so no event-argument object is allocated when nothing
        ' listens.
        If (Not (Me.MarginRatesUploadCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error is Nothing and Cancelled is False on success; otherwise Results should not
            ' be relied on.
            RaiseEvent MarginRatesUploadCompleted(Me, New MarginRatesUploadCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking commission upload: it sends commissionUploadRequest as the bare body in the
    ''' hubretail namespace and reads a single commissionUploadResponse element back, with
    ''' sessionValue as the header.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CommissionUpload(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal commissionUploadRequest As commissionUploadRequest) As <System.Xml.Serialization.XmlElementAttribute("commissionUploadResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> commissionUploadResponse
        ' The fault or transport exception, if any, propagates straight to the caller; nothing
        ' here catches or retries.
        Dim results() As Object = Me.Invoke("CommissionUpload", New Object() {commissionUploadRequest})
        ' A reply other than commissionUploadResponse would fail this cast with
        ' InvalidCastException.
        Return CType(results(0),commissionUploadResponse)
    End Function
    
    ''' <summary>
    ''' Non-blocking start of CommissionUpload. The returned IAsyncResult is the only handle for
    ''' collecting the reply through EndCommissionUpload.
    ''' </summary>
    Public Function BeginCommissionUpload(ByVal commissionUploadRequest As commissionUploadRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CommissionUpload", New Object() {commissionUploadRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes a BeginCommissionUpload call. Unlike the event form, errors are raised here as
    ''' exceptions rather than carried in an Error property.
    ''' </summary>
    Public Function EndCommissionUpload(ByVal asyncResult As System.IAsyncResult) As commissionUploadResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),commissionUploadResponse)
    End Function
    
    ''' <summary>
    ''' Convenience overload: it is the same as calling the two-argument form with Nothing.
    ''' </summary>
    Public Overloads Sub CommissionUploadAsync(ByVal commissionUploadRequest As commissionUploadRequest)
        Me.CommissionUploadAsync(commissionUploadRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Starts the call and returns. The reply, error or cancellation comes back through
    ''' CommissionUploadCompleted on the caller's synchronization context.
    ''' </summary>
    Public Overloads Sub CommissionUploadAsync(ByVal commissionUploadRequest As commissionUploadRequest, ByVal userState As Object)
        ' The cached delegate lets all commission uploads share one callback instance.
        If (Me.CommissionUploadOperationCompleted Is Nothing) Then
            Me.CommissionUploadOperationCompleted = AddressOf Me.OnCommissionUploadOperationCompleted
        End If
        ' The userState is stored with the pending call so that CancelAsync(userState) can
        ' find it.
        Me.InvokeAsync("CommissionUpload", New Object() {commissionUploadRequest}, Me.CommissionUploadOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback target for CommissionUploadAsync calls. It does nothing when
    ''' CommissionUploadCompleted has no handlers.
    ''' </summary>
    Private Sub OnCommissionUploadOperationCompleted(ByVal arg As Object)
        If (Not (Me.CommissionUploadCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The event is raised with this proxy as sender, so a handler shared between
            ' proxies can tell which one finished.
            RaiseEvent CommissionUploadCompleted(Me, New CommissionUploadCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking query that returns an array. The reply body is a getHubMarginBalancesResponse
    ''' wrapper element whose accountBalance children become the array elements in document
    ''' order. IsNullable false means items are not written as nil elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetHubMarginBalances(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getHubMarginBalancesRequest As getHubMarginBalancesRequest) As <System.Xml.Serialization.XmlArrayAttribute("getHubMarginBalancesResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("accountBalance", IsNullable:=false)> BalanceInformation()
        ' The request still travels as a single bare body part, even though the reply is a
        ' list.
        Dim results() As Object = Me.Invoke("GetHubMarginBalances", New Object() {getHubMarginBalancesRequest})
        ' The cast only retypes the array the serializer built; for example, a wrapper holding
        ' three accountBalance elements gives a BalanceInformation array of length 3.
        Return CType(results(0),BalanceInformation())
    End Function
    
    ''' <summary>
    ''' Begin form of GetHubMarginBalances. Array serialization follows the attributes on the
    ''' blocking method, because the base class finds them through the shared operation name.
    ''' </summary>
    Public Function BeginGetHubMarginBalances(ByVal getHubMarginBalancesRequest As getHubMarginBalancesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetHubMarginBalances", New Object() {getHubMarginBalancesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Returns the same BalanceInformation array the blocking form would have returned for this
    ''' call.
    ''' </summary>
    Public Function EndGetHubMarginBalances(ByVal asyncResult As System.IAsyncResult) As BalanceInformation()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),BalanceInformation())
    End Function
    
    ''' <summary>
    ''' No-state overload. Handlers of GetHubMarginBalancesCompleted see Nothing as UserState
    ''' for calls started here.
    ''' </summary>
    Public Overloads Sub GetHubMarginBalancesAsync(ByVal getHubMarginBalancesRequest As getHubMarginBalancesRequest)
        Me.GetHubMarginBalancesAsync(getHubMarginBalancesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Starts the balance query and returns at once. Completion is reported through
    ''' GetHubMarginBalancesCompleted.
    ''' </summary>
    Public Overloads Sub GetHubMarginBalancesAsync(ByVal getHubMarginBalancesRequest As getHubMarginBalancesRequest, ByVal userState As Object)
        ' The delegate is created once per proxy instance, not once per call.
        If (Me.GetHubMarginBalancesOperationCompleted Is Nothing) Then
            Me.GetHubMarginBalancesOperationCompleted = AddressOf Me.OnGetHubMarginBalancesOperationCompleted
        End If
        ' Uses the operation name GetHubMarginBalances, so the array attributes of the
        ' blocking method shape the reply here too.
        Me.InvokeAsync("GetHubMarginBalances", New Object() {getHubMarginBalancesRequest}, Me.GetHubMarginBalancesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion handler for GetHubMarginBalancesAsync. It forwards the base class's data
    ''' unchanged to the typed event.
    ''' </summary>
    Private Sub OnGetHubMarginBalancesOperationCompleted(ByVal arg As Object)
        ' Without handlers the reply is dropped, so the balances from that call are not kept
        ' anywhere.
        If (Not (Me.GetHubMarginBalancesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results holds the deserialized reply in element 0, just as in the blocking path.
            RaiseEvent GetHubMarginBalancesCompleted(Me, New GetHubMarginBalancesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking equity-report call. It returns one getHubAccountEquityReportResponse object
    ''' rather than an array, read from the element of that name in the hubretail namespace.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetHubAccountEquityReport(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getHubAccountEquityReportRequest As getHubAccountEquityReportRequest) As <System.Xml.Serialization.XmlElementAttribute("getHubAccountEquityReportResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> getHubAccountEquityReportResponse
        ' Sends getHubAccountEquityReportRequest as the bare body, with the sessionValue
        ' header attached.
        Dim results() As Object = Me.Invoke("GetHubAccountEquityReport", New Object() {getHubAccountEquityReportRequest})
        ' Only the first and only reply part is used.
        Return CType(results(0),getHubAccountEquityReportResponse)
    End Function
    
    ''' <summary>
    ''' Non-blocking start of GetHubAccountEquityReport. Pair it with
    ''' EndGetHubAccountEquityReport on the same proxy.
    ''' </summary>
    Public Function BeginGetHubAccountEquityReport(ByVal getHubAccountEquityReportRequest As getHubAccountEquityReportRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetHubAccountEquityReport", New Object() {getHubAccountEquityReportRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Blocks until the report is in if the call has not finished, and rethrows any error from
    ''' the exchange.
    ''' </summary>
    Public Function EndGetHubAccountEquityReport(ByVal asyncResult As System.IAsyncResult) As getHubAccountEquityReportResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getHubAccountEquityReportResponse)
    End Function
    
    ''' <summary>
    ''' Overload that passes Nothing as the user state.
    ''' </summary>
    Public Overloads Sub GetHubAccountEquityReportAsync(ByVal getHubAccountEquityReportRequest As getHubAccountEquityReportRequest)
        Me.GetHubAccountEquityReportAsync(getHubAccountEquityReportRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form. The result arrives in GetHubAccountEquityReportCompleted with the given
    ''' userState.
    ''' </summary>
    Public Overloads Sub GetHubAccountEquityReportAsync(ByVal getHubAccountEquityReportRequest As getHubAccountEquityReportRequest, ByVal userState As Object)
        ' Lazy, one-time creation of this operation's completion delegate.
        If (Me.GetHubAccountEquityReportOperationCompleted Is Nothing) Then
            Me.GetHubAccountEquityReportOperationCompleted = AddressOf Me.OnGetHubAccountEquityReportOperationCompleted
        End If
        ' The same operation name as the blocking method keeps the reply element name and
        ' namespace consistent across all three call styles.
        Me.InvokeAsync("GetHubAccountEquityReport", New Object() {getHubAccountEquityReportRequest}, Me.GetHubAccountEquityReportOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Runs once per GetHubAccountEquityReportAsync call that finishes, fails or is cancelled.
    ''' </summary>
    Private Sub OnGetHubAccountEquityReportOperationCompleted(ByVal arg As Object)
        ' Skips the cast and the allocation when nobody is subscribed.
        If (Not (Me.GetHubAccountEquityReportCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Passes Error and Cancelled through, so handlers must check them before reading
            ' the result.
            RaiseEvent GetHubAccountEquityReportCompleted(Me, New GetHubAccountEquityReportCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking account creation: it sends createAccountRequest and returns the single
    ''' createAccountResponse element. A server-side rejection that comes back as a SOAP fault
    ''' surfaces as an exception, not as a response object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function CreateAccount(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal createAccountRequest As createAccountRequest) As <System.Xml.Serialization.XmlElementAttribute("createAccountResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> createAccountResponse
        ' The call goes out with whatever sessionValue holds at this moment.
        Dim results() As Object = Me.Invoke("CreateAccount", New Object() {createAccountRequest})
        ' Element 0 carries the response; a Nothing there is returned as Nothing.
        Return CType(results(0),createAccountResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of CreateAccount. The callback and asyncState work as in the other Begin
    ''' methods.
    ''' </summary>
    Public Function BeginCreateAccount(ByVal createAccountRequest As createAccountRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CreateAccount", New Object() {createAccountRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends a BeginCreateAccount call and converts its single reply part to
    ''' createAccountResponse.
    ''' </summary>
    Public Function EndCreateAccount(ByVal asyncResult As System.IAsyncResult) As createAccountResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),createAccountResponse)
    End Function
    
    ''' <summary>
    ''' Starts an account creation with no user state.
    ''' </summary>
    Public Overloads Sub CreateAccountAsync(ByVal createAccountRequest As createAccountRequest)
        Me.CreateAccountAsync(createAccountRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Starts CreateAccount without blocking and reports through CreateAccountCompleted. A
    ''' distinct userState per account lets handlers match each reply to its request.
    ''' </summary>
    Public Overloads Sub CreateAccountAsync(ByVal createAccountRequest As createAccountRequest, ByVal userState As Object)
        ' Created once, then reused for every later CreateAccountAsync call.
        If (Me.CreateAccountOperationCompleted Is Nothing) Then
            Me.CreateAccountOperationCompleted = AddressOf Me.OnCreateAccountOperationCompleted
        End If
        ' Queued through the base class's event-based machinery; cancelling uses the userState
        ' given here.
        Me.InvokeAsync("CreateAccount", New Object() {createAccountRequest}, Me.CreateAccountOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards CreateAccountAsync completions to CreateAccountCompleted.
    ''' </summary>
    Private Sub OnCreateAccountOperationCompleted(ByVal arg As Object)
        If (Not (Me.CreateAccountCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The args carry the caller's userState back, which is how a reply is matched to
            ' the account it was for.
            RaiseEvent CreateAccountCompleted(Me, New CreateAccountCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking account edit, with the SoapHeader attribute written first. It returns the
    ''' single editAccountResponse element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function EditAccount(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal editAccountRequest As editAccountRequest) As <System.Xml.Serialization.XmlElementAttribute("editAccountResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> editAccountResponse
        ' The operation name must stay equal to this method's name for the base class to find
        ' its attributes.
        Dim results() As Object = Me.Invoke("EditAccount", New Object() {editAccountRequest})
        ' Converts the single reply part; a wrong type raises InvalidCastException here.
        Return CType(results(0),editAccountResponse)
    End Function
    
    ''' <summary>
    ''' Non-blocking start of EditAccount.
    ''' </summary>
    Public Function BeginEditAccount(ByVal editAccountRequest As editAccountRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EditAccount", New Object() {editAccountRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes BeginEditAccount and rethrows any error from the call.
    ''' </summary>
    Public Function EndEditAccount(ByVal asyncResult As System.IAsyncResult) As editAccountResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),editAccountResponse)
    End Function
    
    ''' <summary>
    ''' EditAccountAsync with no user state.
    ''' </summary>
    Public Overloads Sub EditAccountAsync(ByVal editAccountRequest As editAccountRequest)
        Me.EditAccountAsync(editAccountRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form of EditAccount. The result is reported through EditAccountCompleted.
    ''' </summary>
    Public Overloads Sub EditAccountAsync(ByVal editAccountRequest As editAccountRequest, ByVal userState As Object)
        ' The callback delegate is cached after the first call.
        If (Me.EditAccountOperationCompleted Is Nothing) Then
            Me.EditAccountOperationCompleted = AddressOf Me.OnEditAccountOperationCompleted
        End If
        ' The userState here is returned in the completion arguments and is the key
        ' CancelAsync uses.
        Me.InvokeAsync("EditAccount", New Object() {editAccountRequest}, Me.EditAccountOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for EditAccountAsync. It builds typed arguments only when a handler exists.
    ''' </summary>
    Private Sub OnEditAccountOperationCompleted(ByVal arg As Object)
        If (Not (Me.EditAccountCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The sender is this proxy and the args mirror the base completion object.
            RaiseEvent EditAccountCompleted(Me, New EditAccountCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking call that adds a login to an account, sending addAccountLoginRequest and
    ''' returning addAccountLoginResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function AddAccountLogin(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal addAccountLoginRequest As addAccountLoginRequest) As <System.Xml.Serialization.XmlElementAttribute("addAccountLoginResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> addAccountLoginResponse
        ' Invoke attaches sessionValue as a header, as for every operation.
        Dim results() As Object = Me.Invoke("AddAccountLogin", New Object() {addAccountLoginRequest})
        ' The single reply part is returned after the type conversion.
        Return CType(results(0),addAccountLoginResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of AddAccountLogin.
    ''' </summary>
    Public Function BeginAddAccountLogin(ByVal addAccountLoginRequest As addAccountLoginRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddAccountLogin", New Object() {addAccountLoginRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call started by BeginAddAccountLogin and converts its reply.
    ''' </summary>
    Public Function EndAddAccountLogin(ByVal asyncResult As System.IAsyncResult) As addAccountLoginResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),addAccountLoginResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub AddAccountLoginAsync(ByVal addAccountLoginRequest As addAccountLoginRequest)
        Me.AddAccountLoginAsync(addAccountLoginRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form of AddAccountLogin. Completion raises AddAccountLoginCompleted.
    ''' </summary>
    Public Overloads Sub AddAccountLoginAsync(ByVal addAccountLoginRequest As addAccountLoginRequest, ByVal userState As Object)
        ' Built once per proxy and reused.
        If (Me.AddAccountLoginOperationCompleted Is Nothing) Then
            Me.AddAccountLoginOperationCompleted = AddressOf Me.OnAddAccountLoginOperationCompleted
        End If
        ' The request is wrapped in a one-element array because the bare style has exactly one
        ' body part.
        Me.InvokeAsync("AddAccountLogin", New Object() {addAccountLoginRequest}, Me.AddAccountLoginOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for AddAccountLoginAsync calls.
    ''' </summary>
    Private Sub OnAddAccountLoginOperationCompleted(ByVal arg As Object)
        If (Not (Me.AddAccountLoginCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Wraps Results, Error, Cancelled and UserState in the operation's own argument
            ' type.
            RaiseEvent AddAccountLoginCompleted(Me, New AddAccountLoginCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking list query. The getAccountListResponse wrapper's account children become
    ''' getAccountListResponseAccount items. This is a different element type from the Account
    ''' items GetAccounts returns, even though both use the item name account.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetAccountList(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getAccountListRequest As getAccountListRequest) As <System.Xml.Serialization.XmlArrayAttribute("getAccountListResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("account", IsNullable:=false)> getAccountListResponseAccount()
        ' Sends getAccountListRequest as the bare body part.
        Dim results() As Object = Me.Invoke("GetAccountList", New Object() {getAccountListRequest})
        ' Converts the deserialized array; an empty wrapper gives an array of length 0 rather
        ' than failing the cast.
        Return CType(results(0),getAccountListResponseAccount())
    End Function
    
    ''' <summary>
    ''' Begin form of GetAccountList.
    ''' </summary>
    Public Function BeginGetAccountList(ByVal getAccountListRequest As getAccountListRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetAccountList", New Object() {getAccountListRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Returns getAccountListResponseAccount items, not Account items. Code that handles both
    ''' lists cannot treat them as one type.
    ''' </summary>
    Public Function EndGetAccountList(ByVal asyncResult As System.IAsyncResult) As getAccountListResponseAccount()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getAccountListResponseAccount())
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub GetAccountListAsync(ByVal getAccountListRequest As getAccountListRequest)
        Me.GetAccountListAsync(getAccountListRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form of GetAccountList. Results arrive in GetAccountListCompleted.
    ''' </summary>
    Public Overloads Sub GetAccountListAsync(ByVal getAccountListRequest As getAccountListRequest, ByVal userState As Object)
        ' One cached delegate per operation, created on first use.
        If (Me.GetAccountListOperationCompleted Is Nothing) Then
            Me.GetAccountListOperationCompleted = AddressOf Me.OnGetAccountListOperationCompleted
        End If
        ' Shares the operation name with the blocking method, so the same array wrapper and
        ' item names apply.
        Me.InvokeAsync("GetAccountList", New Object() {getAccountListRequest}, Me.GetAccountListOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards GetAccountListAsync completions.
    ''' </summary>
    Private Sub OnGetAccountListOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetAccountListCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Passes the base completion data through unchanged.
            RaiseEvent GetAccountListCompleted(Me, New GetAccountListCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking query that returns Account items. Each account child of the getAccountsResponse
    ''' wrapper becomes one element, in the order they appear in the reply.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetAccounts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getAccountsRequest As getAccountsRequest) As <System.Xml.Serialization.XmlArrayAttribute("getAccountsResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("account", IsNullable:=false)> Account()
        ' Sends getAccountsRequest with the sessionValue header.
        Dim results() As Object = Me.Invoke("GetAccounts", New Object() {getAccountsRequest})
        ' Retypes element 0 as an Account array.
        Return CType(results(0),Account())
    End Function
    
    ''' <summary>
    ''' Begin form of GetAccounts.
    ''' </summary>
    Public Function BeginGetAccounts(ByVal getAccountsRequest As getAccountsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetAccounts", New Object() {getAccountsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends a BeginGetAccounts call and returns the Account array.
    ''' </summary>
    Public Function EndGetAccounts(ByVal asyncResult As System.IAsyncResult) As Account()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Account())
    End Function
    
    ''' <summary>
    ''' GetAccountsAsync without a user state.
    ''' </summary>
    Public Overloads Sub GetAccountsAsync(ByVal getAccountsRequest As getAccountsRequest)
        Me.GetAccountsAsync(getAccountsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form of GetAccounts, reported through GetAccountsCompleted.
    ''' </summary>
    Public Overloads Sub GetAccountsAsync(ByVal getAccountsRequest As getAccountsRequest, ByVal userState As Object)
        ' Lazy, one-time creation of the completion delegate.
        If (Me.GetAccountsOperationCompleted Is Nothing) Then
            Me.GetAccountsOperationCompleted = AddressOf Me.OnGetAccountsOperationCompleted
        End If
        ' Starts the call; the userState identifies it for handlers and for CancelAsync.
        Me.InvokeAsync("GetAccounts", New Object() {getAccountsRequest}, Me.GetAccountsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for GetAccountsAsync. It does nothing if GetAccountsCompleted has no handlers.
    ''' </summary>
    Private Sub OnGetAccountsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetAccountsCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The typed args wrap the same Results array the blocking form reads.
            RaiseEvent GetAccountsCompleted(Me, New GetAccountsCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking roll-rate query. The getRollRatesResponse wrapper's rollRate children become
    ''' RollRate elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetRollRates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getRollRatesRequest As getRollRatesRequest) As <System.Xml.Serialization.XmlArrayAttribute("getRollRatesResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("rollRate", IsNullable:=false)> RollRate()
        ' Sends getRollRatesRequest as the single body part.
        Dim results() As Object = Me.Invoke("GetRollRates", New Object() {getRollRatesRequest})
        ' The cast succeeds for any length, including zero.
        Return CType(results(0),RollRate())
    End Function
    
    ''' <summary>
    ''' Begin form of GetRollRates.
    ''' </summary>
    Public Function BeginGetRollRates(ByVal getRollRatesRequest As getRollRatesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetRollRates", New Object() {getRollRatesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes the call and returns the RollRate array.
    ''' </summary>
    Public Function EndGetRollRates(ByVal asyncResult As System.IAsyncResult) As RollRate()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),RollRate())
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub GetRollRatesAsync(ByVal getRollRatesRequest As getRollRatesRequest)
        Me.GetRollRatesAsync(getRollRatesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetRollRatesCompleted.
    ''' </summary>
    Public Overloads Sub GetRollRatesAsync(ByVal getRollRatesRequest As getRollRatesRequest, ByVal userState As Object)
        ' Cached after the first call.
        If (Me.GetRollRatesOperationCompleted Is Nothing) Then
            Me.GetRollRatesOperationCompleted = AddressOf Me.OnGetRollRatesOperationCompleted
        End If
        ' Uses the GetRollRates operation name and its array attributes.
        Me.InvokeAsync("GetRollRates", New Object() {getRollRatesRequest}, Me.GetRollRatesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for GetRollRatesAsync.
    ''' </summary>
    Private Sub OnGetRollRatesOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetRollRatesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the four completion values unchanged.
            RaiseEvent GetRollRatesCompleted(Me, New GetRollRatesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking roll-rate edit. The reply is read into the same RollRate type GetRollRates
    ''' returns, but under an editRollRatesResponse wrapper with rollRate items.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function EditRollRates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal editRollRatesRequest As editRollRatesRequest) As <System.Xml.Serialization.XmlArrayAttribute("editRollRatesResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("rollRate", IsNullable:=false)> RollRate()
        ' Sends editRollRatesRequest; the rates it contains are serialized by the
        ' XmlSerializer under that type's attributes.
        Dim results() As Object = Me.Invoke("EditRollRates", New Object() {editRollRatesRequest})
        ' Returns the RollRate array the service sent back for this edit.
        Return CType(results(0),RollRate())
    End Function
    
    ''' <summary>
    ''' Begin form of EditRollRates.
    ''' </summary>
    Public Function BeginEditRollRates(ByVal editRollRatesRequest As editRollRatesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EditRollRates", New Object() {editRollRatesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the edit call and returns the RollRate array.
    ''' </summary>
    Public Function EndEditRollRates(ByVal asyncResult As System.IAsyncResult) As RollRate()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),RollRate())
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub EditRollRatesAsync(ByVal editRollRatesRequest As editRollRatesRequest)
        Me.EditRollRatesAsync(editRollRatesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form of EditRollRates, reported through EditRollRatesCompleted.
    ''' </summary>
    Public Overloads Sub EditRollRatesAsync(ByVal editRollRatesRequest As editRollRatesRequest, ByVal userState As Object)
        ' One cached delegate for all EditRollRatesAsync calls.
        If (Me.EditRollRatesOperationCompleted Is Nothing) Then
            Me.EditRollRatesOperationCompleted = AddressOf Me.OnEditRollRatesOperationCompleted
        End If
        ' Keyed by userState for cancellation and for matching completions.
        Me.InvokeAsync("EditRollRates", New Object() {editRollRatesRequest}, Me.EditRollRatesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for EditRollRatesAsync.
    ''' </summary>
    Private Sub OnEditRollRatesOperationCompleted(ByVal arg As Object)
        If (Not (Me.EditRollRatesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Passes completion data through to the typed event.
            RaiseEvent EditRollRatesCompleted(Me, New EditRollRatesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking interest-rate query. The getInterestRatesResponse wrapper's interestRate
    ''' children become InterestRate elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetInterestRates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getInterestRatesRequest As getInterestRatesRequest) As <System.Xml.Serialization.XmlArrayAttribute("getInterestRatesResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("interestRate", IsNullable:=false)> InterestRate()
        ' Sends getInterestRatesRequest with the session header.
        Dim results() As Object = Me.Invoke("GetInterestRates", New Object() {getInterestRatesRequest})
        ' Retypes the deserialized array as InterestRate items.
        Return CType(results(0),InterestRate())
    End Function
    
    ''' <summary>
    ''' Begin form of GetInterestRates.
    ''' </summary>
    Public Function BeginGetInterestRates(ByVal getInterestRatesRequest As getInterestRatesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetInterestRates", New Object() {getInterestRatesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the InterestRate array.
    ''' </summary>
    Public Function EndGetInterestRates(ByVal asyncResult As System.IAsyncResult) As InterestRate()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),InterestRate())
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub GetInterestRatesAsync(ByVal getInterestRatesRequest As getInterestRatesRequest)
        Me.GetInterestRatesAsync(getInterestRatesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetInterestRatesCompleted.
    ''' </summary>
    Public Overloads Sub GetInterestRatesAsync(ByVal getInterestRatesRequest As getInterestRatesRequest, ByVal userState As Object)
        ' Created once and then reused.
        If (Me.GetInterestRatesOperationCompleted Is Nothing) Then
            Me.GetInterestRatesOperationCompleted = AddressOf Me.OnGetInterestRatesOperationCompleted
        End If
        ' Starts the query without blocking.
        Me.InvokeAsync("GetInterestRates", New Object() {getInterestRatesRequest}, Me.GetInterestRatesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for GetInterestRatesAsync.
    ''' </summary>
    Private Sub OnGetInterestRatesOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetInterestRatesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Builds typed args from the base completion object.
            RaiseEvent GetInterestRatesCompleted(Me, New GetInterestRatesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking interest-rate edit. Its reply uses the InterestRate type shared with
    ''' GetInterestRates, under an editInterestRatesResponse wrapper.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function EditInterestRates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal editInterestRatesRequest As editInterestRatesRequest) As <System.Xml.Serialization.XmlArrayAttribute("editInterestRatesResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("interestRate", IsNullable:=false)> InterestRate()
        ' Sends editInterestRatesRequest as the bare body.
        Dim results() As Object = Me.Invoke("EditInterestRates", New Object() {editInterestRatesRequest})
        ' Returns the InterestRate array from the edit reply.
        Return CType(results(0),InterestRate())
    End Function
    
    ''' <summary>
    ''' Begin form of EditInterestRates.
    ''' </summary>
    Public Function BeginEditInterestRates(ByVal editInterestRatesRequest As editInterestRatesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EditInterestRates", New Object() {editInterestRatesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes the edit and returns the InterestRate array.
    ''' </summary>
    Public Function EndEditInterestRates(ByVal asyncResult As System.IAsyncResult) As InterestRate()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),InterestRate())
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub EditInterestRatesAsync(ByVal editInterestRatesRequest As editInterestRatesRequest)
        Me.EditInterestRatesAsync(editInterestRatesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through EditInterestRatesCompleted.
    ''' </summary>
    Public Overloads Sub EditInterestRatesAsync(ByVal editInterestRatesRequest As editInterestRatesRequest, ByVal userState As Object)
        ' Lazy delegate creation.
        If (Me.EditInterestRatesOperationCompleted Is Nothing) Then
            Me.EditInterestRatesOperationCompleted = AddressOf Me.OnEditInterestRatesOperationCompleted
        End If
        ' The userState travels with the call to its completion.
        Me.InvokeAsync("EditInterestRates", New Object() {editInterestRatesRequest}, Me.EditInterestRatesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for EditInterestRatesAsync.
    ''' </summary>
    Private Sub OnEditInterestRatesOperationCompleted(ByVal arg As Object)
        If (Not (Me.EditInterestRatesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards results, error, cancellation flag and state.
            RaiseEvent EditInterestRatesCompleted(Me, New EditInterestRatesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking roll-group query. The getRollGroupsResponse wrapper's rollGroup children become
    ''' RollGroup elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetRollGroups(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getRollGroupsRequest As getRollGroupsRequest) As <System.Xml.Serialization.XmlArrayAttribute("getRollGroupsResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("rollGroup", IsNullable:=false)> RollGroup()
        ' Sends getRollGroupsRequest.
        Dim results() As Object = Me.Invoke("GetRollGroups", New Object() {getRollGroupsRequest})
        ' Retypes element 0 as a RollGroup array.
        Return CType(results(0),RollGroup())
    End Function
    
    ''' <summary>
    ''' Begin form of GetRollGroups.
    ''' </summary>
    Public Function BeginGetRollGroups(ByVal getRollGroupsRequest As getRollGroupsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetRollGroups", New Object() {getRollGroupsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the RollGroup array.
    ''' </summary>
    Public Function EndGetRollGroups(ByVal asyncResult As System.IAsyncResult) As RollGroup()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),RollGroup())
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub GetRollGroupsAsync(ByVal getRollGroupsRequest As getRollGroupsRequest)
        Me.GetRollGroupsAsync(getRollGroupsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetRollGroupsCompleted.
    ''' </summary>
    Public Overloads Sub GetRollGroupsAsync(ByVal getRollGroupsRequest As getRollGroupsRequest, ByVal userState As Object)
        ' Built once per proxy.
        If (Me.GetRollGroupsOperationCompleted Is Nothing) Then
            Me.GetRollGroupsOperationCompleted = AddressOf Me.OnGetRollGroupsOperationCompleted
        End If
        ' Starts the query; it returns at once.
        Me.InvokeAsync("GetRollGroups", New Object() {getRollGroupsRequest}, Me.GetRollGroupsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for GetRollGroupsAsync.
    ''' </summary>
    Private Sub OnGetRollGroupsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetRollGroupsCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raises the typed event with the base completion data.
            RaiseEvent GetRollGroupsCompleted(Me, New GetRollGroupsCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking roll-group edit, returning RollGroup items under an editRollGroupsResponse
    ''' wrapper.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function EditRollGroups(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal editRollGroupsRequest As editRollGroupsRequest) As <System.Xml.Serialization.XmlArrayAttribute("editRollGroupsResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("rollGroup", IsNullable:=false)> RollGroup()
        ' Sends editRollGroupsRequest with the session header.
        Dim results() As Object = Me.Invoke("EditRollGroups", New Object() {editRollGroupsRequest})
        ' Returns the RollGroup array from the reply.
        Return CType(results(0),RollGroup())
    End Function
    
    ''' <summary>
    ''' Begin form of EditRollGroups.
    ''' </summary>
    Public Function BeginEditRollGroups(ByVal editRollGroupsRequest As editRollGroupsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EditRollGroups", New Object() {editRollGroupsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes the edit and returns the RollGroup array.
    ''' </summary>
    Public Function EndEditRollGroups(ByVal asyncResult As System.IAsyncResult) As RollGroup()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),RollGroup())
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub EditRollGroupsAsync(ByVal editRollGroupsRequest As editRollGroupsRequest)
        Me.EditRollGroupsAsync(editRollGroupsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through EditRollGroupsCompleted.
    ''' </summary>
    Public Overloads Sub EditRollGroupsAsync(ByVal editRollGroupsRequest As editRollGroupsRequest, ByVal userState As Object)
        ' Cached on first use.
        If (Me.EditRollGroupsOperationCompleted Is Nothing) Then
            Me.EditRollGroupsOperationCompleted = AddressOf Me.OnEditRollGroupsOperationCompleted
        End If
        ' The userState identifies this call for handlers and for CancelAsync.
        Me.InvokeAsync("EditRollGroups", New Object() {editRollGroupsRequest}, Me.EditRollGroupsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for EditRollGroupsAsync.
    ''' </summary>
    Private Sub OnEditRollGroupsOperationCompleted(ByVal arg As Object)
        If (Not (Me.EditRollGroupsCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards completion values unchanged.
            RaiseEvent EditRollGroupsCompleted(Me, New EditRollGroupsCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking end-of-day status check. It returns one isEODCompleteResponse object rather
    ''' than a list.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function IsEODComplete(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal isEODCompleteRequest As isEODCompleteRequest) As <System.Xml.Serialization.XmlElementAttribute("isEODCompleteResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> isEODCompleteResponse
        ' Each call makes a fresh round trip; nothing is cached between status checks.
        Dim results() As Object = Me.Invoke("IsEODComplete", New Object() {isEODCompleteRequest})
        ' Returns the single reply part.
        Return CType(results(0),isEODCompleteResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of IsEODComplete.
    ''' </summary>
    Public Function BeginIsEODComplete(ByVal isEODCompleteRequest As isEODCompleteRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("IsEODComplete", New Object() {isEODCompleteRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the status check and returns its response.
    ''' </summary>
    Public Function EndIsEODComplete(ByVal asyncResult As System.IAsyncResult) As isEODCompleteResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),isEODCompleteResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub IsEODCompleteAsync(ByVal isEODCompleteRequest As isEODCompleteRequest)
        Me.IsEODCompleteAsync(isEODCompleteRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through IsEODCompleteCompleted.
    ''' </summary>
    Public Overloads Sub IsEODCompleteAsync(ByVal isEODCompleteRequest As isEODCompleteRequest, ByVal userState As Object)
        ' Created once and reused by repeated checks.
        If (Me.IsEODCompleteOperationCompleted Is Nothing) Then
            Me.IsEODCompleteOperationCompleted = AddressOf Me.OnIsEODCompleteOperationCompleted
        End If
        ' Starts the check without blocking.
        Me.InvokeAsync("IsEODComplete", New Object() {isEODCompleteRequest}, Me.IsEODCompleteOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for IsEODCompleteAsync.
    ''' </summary>
    Private Sub OnIsEODCompleteOperationCompleted(ByVal arg As Object)
        If (Not (Me.IsEODCompleteCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Wraps the completion data in IsEODCompleteCompletedEventArgs.
            RaiseEvent IsEODCompleteCompleted(Me, New IsEODCompleteCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking query whose getSoldOutAccountsResponse wrapper holds account items. These are
    ''' read as getSoldOutAccountsResponseAccount, which is a third account type, distinct from
    ''' those of GetAccountList and GetAccounts.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetSoldOutAccounts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getSoldOutAccountsRequest As getSoldOutAccountsRequest) As <System.Xml.Serialization.XmlArrayAttribute("getSoldOutAccountsResponse", [Namespace]:="http://currenex.com/webservice/hubretail"),  _
        System.Xml.Serialization.XmlArrayItemAttribute("account", IsNullable:=false)> getSoldOutAccountsResponseAccount()
        ' Sends getSoldOutAccountsRequest.
        Dim results() As Object = Me.Invoke("GetSoldOutAccounts", New Object() {getSoldOutAccountsRequest})
        ' Retypes the array; an empty wrapper yields zero elements.
        Return CType(results(0),getSoldOutAccountsResponseAccount())
    End Function
    
    ''' <summary>
    ''' Begin form of GetSoldOutAccounts.
    ''' </summary>
    Public Function BeginGetSoldOutAccounts(ByVal getSoldOutAccountsRequest As getSoldOutAccountsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSoldOutAccounts", New Object() {getSoldOutAccountsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the getSoldOutAccountsResponseAccount array.
    ''' </summary>
    Public Function EndGetSoldOutAccounts(ByVal asyncResult As System.IAsyncResult) As getSoldOutAccountsResponseAccount()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getSoldOutAccountsResponseAccount())
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub GetSoldOutAccountsAsync(ByVal getSoldOutAccountsRequest As getSoldOutAccountsRequest)
        Me.GetSoldOutAccountsAsync(getSoldOutAccountsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetSoldOutAccountsCompleted.
    ''' </summary>
    Public Overloads Sub GetSoldOutAccountsAsync(ByVal getSoldOutAccountsRequest As getSoldOutAccountsRequest, ByVal userState As Object)
        ' Lazy delegate creation.
        If (Me.GetSoldOutAccountsOperationCompleted Is Nothing) Then
            Me.GetSoldOutAccountsOperationCompleted = AddressOf Me.OnGetSoldOutAccountsOperationCompleted
        End If
        ' Starts the query and returns at once.
        Me.InvokeAsync("GetSoldOutAccounts", New Object() {getSoldOutAccountsRequest}, Me.GetSoldOutAccountsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for GetSoldOutAccountsAsync.
    ''' </summary>
    Private Sub OnGetSoldOutAccountsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetSoldOutAccountsCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the base completion data.
            RaiseEvent GetSoldOutAccountsCompleted(Me, New GetSoldOutAccountsCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking journal query. It sends getWLJournalRequest and returns the single
    ''' getWLJournalResponse element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetWLJournal(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getWLJournalRequest As getWLJournalRequest) As <System.Xml.Serialization.XmlElementAttribute("getWLJournalResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> getWLJournalResponse
        ' Uses the GetWLJournal operation name exactly as the method is named.
        Dim results() As Object = Me.Invoke("GetWLJournal", New Object() {getWLJournalRequest})
        ' Returns the one reply part.
        Return CType(results(0),getWLJournalResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of GetWLJournal.
    ''' </summary>
    Public Function BeginGetWLJournal(ByVal getWLJournalRequest As getWLJournalRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetWLJournal", New Object() {getWLJournalRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the journal response.
    ''' </summary>
    Public Function EndGetWLJournal(ByVal asyncResult As System.IAsyncResult) As getWLJournalResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getWLJournalResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub GetWLJournalAsync(ByVal getWLJournalRequest As getWLJournalRequest)
        Me.GetWLJournalAsync(getWLJournalRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetWLJournalCompleted.
    ''' </summary>
    Public Overloads Sub GetWLJournalAsync(ByVal getWLJournalRequest As getWLJournalRequest, ByVal userState As Object)
        ' Cached after the first call.
        If (Me.GetWLJournalOperationCompleted Is Nothing) Then
            Me.GetWLJournalOperationCompleted = AddressOf Me.OnGetWLJournalOperationCompleted
        End If
        ' Starts the query without blocking.
        Me.InvokeAsync("GetWLJournal", New Object() {getWLJournalRequest}, Me.GetWLJournalOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for GetWLJournalAsync.
    ''' </summary>
    Private Sub OnGetWLJournalOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetWLJournalCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raises the typed event.
            RaiseEvent GetWLJournalCompleted(Me, New GetWLJournalCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking conversion-rate query. It returns one getConversionRatesResponse object rather
    ''' than an array.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetConversionRates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getConversionRatesRequest As getConversionRatesRequest) As <System.Xml.Serialization.XmlElementAttribute("getConversionRatesResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> getConversionRatesResponse
        ' Sends getConversionRatesRequest with the session header.
        Dim results() As Object = Me.Invoke("GetConversionRates", New Object() {getConversionRatesRequest})
        ' Returns the single reply part.
        Return CType(results(0),getConversionRatesResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of GetConversionRates.
    ''' </summary>
    Public Function BeginGetConversionRates(ByVal getConversionRatesRequest As getConversionRatesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConversionRates", New Object() {getConversionRatesRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the response.
    ''' </summary>
    Public Function EndGetConversionRates(ByVal asyncResult As System.IAsyncResult) As getConversionRatesResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getConversionRatesResponse)
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub GetConversionRatesAsync(ByVal getConversionRatesRequest As getConversionRatesRequest)
        Me.GetConversionRatesAsync(getConversionRatesRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through GetConversionRatesCompleted.
    ''' </summary>
    Public Overloads Sub GetConversionRatesAsync(ByVal getConversionRatesRequest As getConversionRatesRequest, ByVal userState As Object)
        ' Created once per proxy.
        If (Me.GetConversionRatesOperationCompleted Is Nothing) Then
            Me.GetConversionRatesOperationCompleted = AddressOf Me.OnGetConversionRatesOperationCompleted
        End If
        ' Starts the call; the userState identifies it.
        Me.InvokeAsync("GetConversionRates", New Object() {getConversionRatesRequest}, Me.GetConversionRatesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for GetConversionRatesAsync.
    ''' </summary>
    Private Sub OnGetConversionRatesOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetConversionRatesCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards results, error, cancellation and state.
            RaiseEvent GetConversionRatesCompleted(Me, New GetConversionRatesCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking call that adds routed users, returning the single addRoutedUsersResponse
    ''' element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function AddRoutedUsers(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal addRoutedUsersRequest As addRoutedUsersRequest) As <System.Xml.Serialization.XmlElementAttribute("addRoutedUsersResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> addRoutedUsersResponse
        ' Sends addRoutedUsersRequest as the bare body.
        Dim results() As Object = Me.Invoke("AddRoutedUsers", New Object() {addRoutedUsersRequest})
        ' Returns the one reply part.
        Return CType(results(0),addRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of AddRoutedUsers.
    ''' </summary>
    Public Function BeginAddRoutedUsers(ByVal addRoutedUsersRequest As addRoutedUsersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddRoutedUsers", New Object() {addRoutedUsersRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and rethrows any error from it.
    ''' </summary>
    Public Function EndAddRoutedUsers(ByVal asyncResult As System.IAsyncResult) As addRoutedUsersResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),addRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub AddRoutedUsersAsync(ByVal addRoutedUsersRequest As addRoutedUsersRequest)
        Me.AddRoutedUsersAsync(addRoutedUsersRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through AddRoutedUsersCompleted.
    ''' </summary>
    Public Overloads Sub AddRoutedUsersAsync(ByVal addRoutedUsersRequest As addRoutedUsersRequest, ByVal userState As Object)
        ' Lazy delegate creation.
        If (Me.AddRoutedUsersOperationCompleted Is Nothing) Then
            Me.AddRoutedUsersOperationCompleted = AddressOf Me.OnAddRoutedUsersOperationCompleted
        End If
        ' Starts the call without blocking.
        Me.InvokeAsync("AddRoutedUsers", New Object() {addRoutedUsersRequest}, Me.AddRoutedUsersOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for AddRoutedUsersAsync.
    ''' </summary>
    Private Sub OnAddRoutedUsersOperationCompleted(ByVal arg As Object)
        If (Not (Me.AddRoutedUsersCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raises the typed event with the base data.
            RaiseEvent AddRoutedUsersCompleted(Me, New AddRoutedUsersCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking call that removes routed users, returning removeRoutedUsersResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function RemoveRoutedUsers(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal removeRoutedUsersRequest As removeRoutedUsersRequest) As <System.Xml.Serialization.XmlElementAttribute("removeRoutedUsersResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> removeRoutedUsersResponse
        ' Sends removeRoutedUsersRequest with the session header.
        Dim results() As Object = Me.Invoke("RemoveRoutedUsers", New Object() {removeRoutedUsersRequest})
        ' Returns the single reply part.
        Return CType(results(0),removeRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of RemoveRoutedUsers.
    ''' </summary>
    Public Function BeginRemoveRoutedUsers(ByVal removeRoutedUsersRequest As removeRoutedUsersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("RemoveRoutedUsers", New Object() {removeRoutedUsersRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns its response.
    ''' </summary>
    Public Function EndRemoveRoutedUsers(ByVal asyncResult As System.IAsyncResult) As removeRoutedUsersResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),removeRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub RemoveRoutedUsersAsync(ByVal removeRoutedUsersRequest As removeRoutedUsersRequest)
        Me.RemoveRoutedUsersAsync(removeRoutedUsersRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through RemoveRoutedUsersCompleted.
    ''' </summary>
    Public Overloads Sub RemoveRoutedUsersAsync(ByVal removeRoutedUsersRequest As removeRoutedUsersRequest, ByVal userState As Object)
        ' Cached on first use.
        If (Me.RemoveRoutedUsersOperationCompleted Is Nothing) Then
            Me.RemoveRoutedUsersOperationCompleted = AddressOf Me.OnRemoveRoutedUsersOperationCompleted
        End If
        ' Starts the call; the userState is the cancellation key.
        Me.InvokeAsync("RemoveRoutedUsers", New Object() {removeRoutedUsersRequest}, Me.RemoveRoutedUsersOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for RemoveRoutedUsersAsync.
    ''' </summary>
    Private Sub OnRemoveRoutedUsersOperationCompleted(ByVal arg As Object)
        If (Not (Me.RemoveRoutedUsersCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the completion data unchanged.
            RaiseEvent RemoveRoutedUsersCompleted(Me, New RemoveRoutedUsersCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking call that lists routed users. Unlike the list queries above, it returns one
    ''' listRoutedUsersResponse object rather than an array.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function ListRoutedUsers(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal listRoutedUsersRequest As listRoutedUsersRequest) As <System.Xml.Serialization.XmlElementAttribute("listRoutedUsersResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> listRoutedUsersResponse
        ' Sends listRoutedUsersRequest.
        Dim results() As Object = Me.Invoke("ListRoutedUsers", New Object() {listRoutedUsersRequest})
        ' Returns the single reply part.
        Return CType(results(0),listRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of ListRoutedUsers.
    ''' </summary>
    Public Function BeginListRoutedUsers(ByVal listRoutedUsersRequest As listRoutedUsersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ListRoutedUsers", New Object() {listRoutedUsersRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the response.
    ''' </summary>
    Public Function EndListRoutedUsers(ByVal asyncResult As System.IAsyncResult) As listRoutedUsersResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),listRoutedUsersResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub ListRoutedUsersAsync(ByVal listRoutedUsersRequest As listRoutedUsersRequest)
        Me.ListRoutedUsersAsync(listRoutedUsersRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through ListRoutedUsersCompleted.
    ''' </summary>
    Public Overloads Sub ListRoutedUsersAsync(ByVal listRoutedUsersRequest As listRoutedUsersRequest, ByVal userState As Object)
        ' Created once and reused.
        If (Me.ListRoutedUsersOperationCompleted Is Nothing) Then
            Me.ListRoutedUsersOperationCompleted = AddressOf Me.OnListRoutedUsersOperationCompleted
        End If
        ' Starts the call without blocking.
        Me.InvokeAsync("ListRoutedUsers", New Object() {listRoutedUsersRequest}, Me.ListRoutedUsersOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for ListRoutedUsersAsync.
    ''' </summary>
    Private Sub OnListRoutedUsersOperationCompleted(ByVal arg As Object)
        If (Not (Me.ListRoutedUsersCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raises the typed event.
            RaiseEvent ListRoutedUsersCompleted(Me, New ListRoutedUsersCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking report call. The operation is named DigipassReport, but its request and reply
    ''' elements are getDigipassReportRequest and getDigipassReportResponse; only the
    ''' operation-name string must match the method name.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function DigipassReport(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal getDigipassReportRequest As getDigipassReportRequest) As <System.Xml.Serialization.XmlElementAttribute("getDigipassReportResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> getDigipassReportResponse
        ' The operation string follows the method name, DigipassReport, not the element names.
        Dim results() As Object = Me.Invoke("DigipassReport", New Object() {getDigipassReportRequest})
        ' Returns the single getDigipassReportResponse part.
        Return CType(results(0),getDigipassReportResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of DigipassReport.
    ''' </summary>
    Public Function BeginDigipassReport(ByVal getDigipassReportRequest As getDigipassReportRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DigipassReport", New Object() {getDigipassReportRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the report response.
    ''' </summary>
    Public Function EndDigipassReport(ByVal asyncResult As System.IAsyncResult) As getDigipassReportResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getDigipassReportResponse)
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub DigipassReportAsync(ByVal getDigipassReportRequest As getDigipassReportRequest)
        Me.DigipassReportAsync(getDigipassReportRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through DigipassReportCompleted.
    ''' </summary>
    Public Overloads Sub DigipassReportAsync(ByVal getDigipassReportRequest As getDigipassReportRequest, ByVal userState As Object)
        ' Lazy delegate creation.
        If (Me.DigipassReportOperationCompleted Is Nothing) Then
            Me.DigipassReportOperationCompleted = AddressOf Me.OnDigipassReportOperationCompleted
        End If
        ' Starts the call; it returns at once.
        Me.InvokeAsync("DigipassReport", New Object() {getDigipassReportRequest}, Me.DigipassReportOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for DigipassReportAsync.
    ''' </summary>
    Private Sub OnDigipassReportOperationCompleted(ByVal arg As Object)
        If (Not (Me.DigipassReportCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the completion values.
            RaiseEvent DigipassReportCompleted(Me, New DigipassReportCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking summary call, sending digipassSummaryRequest and returning
    ''' digipassSummaryResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function DigipassSummary(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal digipassSummaryRequest As digipassSummaryRequest) As <System.Xml.Serialization.XmlElementAttribute("digipassSummaryResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> digipassSummaryResponse
        ' Sends the request with the session header.
        Dim results() As Object = Me.Invoke("DigipassSummary", New Object() {digipassSummaryRequest})
        ' Returns the single reply part.
        Return CType(results(0),digipassSummaryResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of DigipassSummary.
    ''' </summary>
    Public Function BeginDigipassSummary(ByVal digipassSummaryRequest As digipassSummaryRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DigipassSummary", New Object() {digipassSummaryRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the summary.
    ''' </summary>
    Public Function EndDigipassSummary(ByVal asyncResult As System.IAsyncResult) As digipassSummaryResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),digipassSummaryResponse)
    End Function
    
    ''' <summary>
    ''' Overload with Nothing as the user state.
    ''' </summary>
    Public Overloads Sub DigipassSummaryAsync(ByVal digipassSummaryRequest As digipassSummaryRequest)
        Me.DigipassSummaryAsync(digipassSummaryRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through DigipassSummaryCompleted.
    ''' </summary>
    Public Overloads Sub DigipassSummaryAsync(ByVal digipassSummaryRequest As digipassSummaryRequest, ByVal userState As Object)
        ' Cached after the first call.
        If (Me.DigipassSummaryOperationCompleted Is Nothing) Then
            Me.DigipassSummaryOperationCompleted = AddressOf Me.OnDigipassSummaryOperationCompleted
        End If
        ' Starts the call without blocking.
        Me.InvokeAsync("DigipassSummary", New Object() {digipassSummaryRequest}, Me.DigipassSummaryOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Completion target for DigipassSummaryAsync.
    ''' </summary>
    Private Sub OnDigipassSummaryOperationCompleted(ByVal arg As Object)
        If (Not (Me.DigipassSummaryCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raises the typed event.
            RaiseEvent DigipassSummaryCompleted(Me, New DigipassSummaryCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Blocking admin call, sending digipassAdminRequest and returning digipassAdminResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function DigipassAdmin(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> ByVal digipassAdminRequest As digipassAdminRequest) As <System.Xml.Serialization.XmlElementAttribute("digipassAdminResponse", [Namespace]:="http://currenex.com/webservice/hubretail")> digipassAdminResponse
        ' Sends the request with the session header.
        Dim results() As Object = Me.Invoke("DigipassAdmin", New Object() {digipassAdminRequest})
        ' Returns the single reply part.
        Return CType(results(0),digipassAdminResponse)
    End Function
    
    ''' <summary>
    ''' Begin form of DigipassAdmin.
    ''' </summary>
    Public Function BeginDigipassAdmin(ByVal digipassAdminRequest As digipassAdminRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DigipassAdmin", New Object() {digipassAdminRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ends the call and returns the response.
    ''' </summary>
    Public Function EndDigipassAdmin(ByVal asyncResult As System.IAsyncResult) As digipassAdminResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),digipassAdminResponse)
    End Function
    
    ''' <summary>
    ''' Overload with no user state.
    ''' </summary>
    Public Overloads Sub DigipassAdminAsync(ByVal digipassAdminRequest As digipassAdminRequest)
        Me.DigipassAdminAsync(digipassAdminRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event form, reported through DigipassAdminCompleted.
    ''' </summary>
    Public Overloads Sub DigipassAdminAsync(ByVal digipassAdminRequest As digipassAdminRequest, ByVal userState As Object)
        ' Lazy, one-time delegate creation.
        If (Me.DigipassAdminOperationCompleted Is Nothing) Then
            Me.DigipassAdminOperationCompleted = AddressOf Me.OnDigipassAdminOperationCompleted
        End If
        ' Starts the call; the userState identifies it.
        Me.InvokeAsync("DigipassAdmin", New Object() {digipassAdminRequest}, Me.DigipassAdminOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Callback for DigipassAdminAsync.
    ''' </summary>
    Private Sub OnDigipassAdminOperationCompleted(ByVal arg As Object)
        If (Not (Me.DigipassAdminCompletedEvent) Is Nothing) Then
            Dim invokeArg As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the completion data to handlers.
            RaiseEvent DigipassAdminCompleted(Me, New DigipassAdminCompletedEventArgs(invokeArg.Results, invokeArg.Error, invokeArg.Cancelled, invokeArg.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The base class's CancelAsync is protected; Shadows republishes it as public. It cancels
    ''' the pending ...Async call that was started with this userState, and that call's
    ''' Completed event then reports Cancelled. Calls started with Begin or the blocking methods
    ''' are not tracked by state and are unaffected.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class
