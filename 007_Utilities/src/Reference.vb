Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Exposes ten operations of a SOAP web service over HTTP, each in three calling styles: a
''' blocking call, a Begin/End pair, and an Async method that reports back through an event.
''' Every style passes one request object, keyed by the operation's name string, to the matching
''' base-class call: Invoke, BeginInvoke/EndInvoke or InvokeAsync. The base class then writes
''' that object as the bare SOAP body, adds the sessionValue header, posts to Url and reads the
''' reply back as the first element of a results array. Url, sessionValue and one lazily created
''' completion callback per operation are the only state shared between calls, and the Async
''' paths send their completions through a private On...OperationCompleted method that raises
''' the typed event. The XmlInclude list lets the serializer recognise those derived types
''' wherever their base types appear in messages.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ClientRetailBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest))>  _
Public Class ClientRetailBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Holds the value behind the session SOAP header. It is read at send time, so whatever it
    ''' holds then goes out on every call from this instance, in any calling style, until it is
    ''' replaced.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Completion delegate for event-based AccountDetails calls. It stays Nothing until the
    ''' first AccountDetailsAsync, then is reused by every later call on this instance. Each
    ''' operation below has its own field like this, so each completion reaches its own handler
    ''' and event.
    ''' </summary>
    Private AccountDetailsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private BalanceInformationOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RetailAccountsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private EODBalanceOperationCompleted As System.Threading.SendOrPostCallback
    
    Private BRJournalOperationCompleted As System.Threading.SendOrPostCallback
    
    Private AccountEquityReportOperationCompleted As System.Threading.SendOrPostCallback
    
    Private AccountDailySummaryReportOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetGMTEndOfDayOperationCompleted As System.Threading.SendOrPostCallback
    
    Private SetUserDetailsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetHubMinAmountsOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Only the default endpoint is set here. Url can be reassigned at any time, and every
    ''' later call posts to the new value.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' The endpoint is hard-coded rather than read from configuration, so reaching another
        ' environment means assigning Url after construction and before the first call.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/ClientRetailService"
    End Sub
    
    ''' <summary>
    ''' Each operation's SoapHeaderAttribute names this property, so renaming it would break
    ''' header handling for all ten operations. Assign it before the first call that needs a
    ''' session, because nothing here resets or fills it between calls.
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
    ''' Raised through the SynchronizationContext that was current when AccountDetailsAsync was
    ''' called. In Windows Forms that is the UI thread when the call starts from a form. The
    ''' arguments carry the results, any error, the cancelled flag and the caller's userState.
    ''' </summary>
    Public Event AccountDetailsCompleted As AccountDetailsCompletedEventHandler
    
    Public Event BalanceInformationCompleted As BalanceInformationCompletedEventHandler
    
    Public Event RetailAccountsCompleted As RetailAccountsCompletedEventHandler
    
    Public Event EODBalanceCompleted As EODBalanceCompletedEventHandler
    
    Public Event BRJournalCompleted As BRJournalCompletedEventHandler
    
    Public Event AccountEquityReportCompleted As AccountEquityReportCompletedEventHandler
    
    Public Event AccountDailySummaryReportCompleted As AccountDailySummaryReportCompletedEventHandler
    
    Public Event GetGMTEndOfDayCompleted As GetGMTEndOfDayCompletedEventHandler
    
    Public Event SetUserDetailsCompleted As SetUserDetailsCompletedEventHandler
    
    Public Event GetHubMinAmountsCompleted As GetHubMinAmountsCompletedEventHandler
    
    ''' <summary>
    ''' This attaches sessionValue as a header and sends an empty SOAPAction. Because the
    ''' parameter style is Bare, the request object itself becomes the body element in the
    ''' retail namespace, and the reply is read from the element named accountDetailsResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function AccountDetails(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal accountDetailsRequest As accountDetailsRequest) As <System.Xml.Serialization.XmlElementAttribute("accountDetailsResponse", [Namespace]:="http://currenex.com/webservice/retail")> accountDetailsResponse
        ' Invoke finds this method's serialization metadata by the name string, so the string
        ' must match the method's own name. The call blocks until the reply arrives, and a
        ' service fault is thrown here as a SoapException.
        Dim results() As Object = Me.Invoke("AccountDetails", New Object() {accountDetailsRequest})
        ' The return value is always at index zero of the results array, and the cast relies
        ' on the reply having been read as accountDetailsResponse.
        Return CType(results(0),accountDetailsResponse)
    End Function
    
    ''' <summary>
    ''' This is the IAsyncResult style. The callback is not marshalled to the caller's
    ''' SynchronizationContext, so code that touches form controls from it must marshal the call
    ''' itself.
    ''' </summary>
    Public Function BeginAccountDetails(ByVal accountDetailsRequest As accountDetailsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AccountDetails", New Object() {accountDetailsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Must be given the IAsyncResult returned by BeginAccountDetails. EndInvoke waits if the
    ''' call is still running, and transport errors or faults are thrown here rather than in
    ''' Begin.
    ''' </summary>
    Public Function EndAccountDetails(ByVal asyncResult As System.IAsyncResult) As accountDetailsResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),accountDetailsResponse)
    End Function
    
    ''' <summary>
    ''' Starts the call with Nothing as userState. The handler then sees UserState as Nothing,
    ''' so two concurrent calls started through this overload cannot be told apart when they
    ''' complete.
    ''' </summary>
    Public Overloads Sub AccountDetailsAsync(ByVal accountDetailsRequest As accountDetailsRequest)
        Me.AccountDetailsAsync(accountDetailsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' userState identifies this call both to the event handler and to CancelAsync. A
    ''' non-Nothing state that is already attached to a pending call is rejected, so starting
    ''' two calls with the same object throws before the second request is sent.
    ''' </summary>
    Public Overloads Sub AccountDetailsAsync(ByVal accountDetailsRequest As accountDetailsRequest, ByVal userState As Object)
        ' The delegate is created once, and every later call on this instance reuses it
        ' instead of allocating a new one.
        If (Me.AccountDetailsOperationCompleted Is Nothing) Then
            Me.AccountDetailsOperationCompleted = AddressOf Me.OnAccountDetailsOperationCompleted
        End If
        ' Returns at once. The base class captures the current context now and later posts
        ' OnAccountDetailsOperationCompleted to it with an InvokeCompletedEventArgs.
        Me.InvokeAsync("AccountDetails", New Object() {accountDetailsRequest}, Me.AccountDetailsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' arg is the InvokeCompletedEventArgs that the base class posts, which is why it is cast
    ''' without a type check.
    ''' </summary>
    Private Sub OnAccountDetailsOperationCompleted(ByVal arg As Object)
        ' AccountDetailsCompletedEvent is the backing delegate the language creates for the
        ' event. When no handler is attached, the results and any error are dropped without
        ' anything being raised.
        If (Not (Me.AccountDetailsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' A successful call carries the response at index zero of Results. On failure
            ' Error is set instead, and Cancelled is true when CancelAsync was called with
            ' this call's userState.
            RaiseEvent AccountDetailsCompleted(Me, New AccountDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The parameter attribute gives no element name, so in Bare style the body element takes
    ''' the parameter's name, balanceInformationRequest, even though the type is UserAccount.
    ''' Renaming the parameter would therefore change the XML sent to the service.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function BalanceInformation(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal balanceInformationRequest As UserAccount) As <System.Xml.Serialization.XmlElementAttribute("balanceInformationResponse", [Namespace]:="http://currenex.com/webservice/retail")> BalanceInformation
        ' The UserAccount passes unchanged into the body. The balanceInformationResponse
        ' element is read into the type BalanceInformation, which shares its name with this
        ' method.
        Dim results() As Object = Me.Invoke("BalanceInformation", New Object() {balanceInformationRequest})
        Return CType(results(0),BalanceInformation)
    End Function
    
    Public Function BeginBalanceInformation(ByVal balanceInformationRequest As UserAccount, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("BalanceInformation", New Object() {balanceInformationRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' In this signature BalanceInformation refers to the response type, not to the method of
    ''' the same name.
    ''' </summary>
    Public Function EndBalanceInformation(ByVal asyncResult As System.IAsyncResult) As BalanceInformation
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),BalanceInformation)
    End Function
    
    Public Overloads Sub BalanceInformationAsync(ByVal balanceInformationRequest As UserAccount)
        Me.BalanceInformationAsync(balanceInformationRequest, Nothing)
    End Sub
    
    Public Overloads Sub BalanceInformationAsync(ByVal balanceInformationRequest As UserAccount, ByVal userState As Object)
        If (Me.BalanceInformationOperationCompleted Is Nothing) Then
            Me.BalanceInformationOperationCompleted = AddressOf Me.OnBalanceInformationOperationCompleted
        End If
        ' The sync, Begin and Async paths all pass the same operation name, so all three send
        ' identical messages for the same request.
        Me.InvokeAsync("BalanceInformation", New Object() {balanceInformationRequest}, Me.BalanceInformationOperationCompleted, userState)
    End Sub
    
    Private Sub OnBalanceInformationOperationCompleted(ByVal arg As Object)
        If (Not (Me.BalanceInformationCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent BalanceInformationCompleted(Me, New BalanceInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The reply is a wrapper element, retailAccountsResponse, whose account children become
    ''' the array items. IsNullable false means the serializer does not treat nil account
    ''' entries as array members.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function RetailAccounts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal retailAccountsRequest As retailAccountsRequest) As <System.Xml.Serialization.XmlArrayAttribute("retailAccountsResponse", [Namespace]:="http://currenex.com/webservice/retail"), System.Xml.Serialization.XmlArrayItemAttribute("account", IsNullable:=false)> retailAccountsResponseAccount()
        ' The request is wrapped in a one-element array because each operation sends exactly
        ' one body part. Adding a parameter would need a matching entry in this array in all
        ' three styles.
        Dim results() As Object = Me.Invoke("RetailAccounts", New Object() {retailAccountsRequest})
        ' results(0) holds the whole account array, not the first account, so the cast is to
        ' the array type.
        Return CType(results(0),retailAccountsResponseAccount())
    End Function
    
    Public Function BeginRetailAccounts(ByVal retailAccountsRequest As retailAccountsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("RetailAccounts", New Object() {retailAccountsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Returns the same array shape as RetailAccounts, so callers of either style can share the
    ''' code that handles the result.
    ''' </summary>
    Public Function EndRetailAccounts(ByVal asyncResult As System.IAsyncResult) As retailAccountsResponseAccount()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),retailAccountsResponseAccount())
    End Function
    
    Public Overloads Sub RetailAccountsAsync(ByVal retailAccountsRequest As retailAccountsRequest)
        Me.RetailAccountsAsync(retailAccountsRequest, Nothing)
    End Sub
    
    Public Overloads Sub RetailAccountsAsync(ByVal retailAccountsRequest As retailAccountsRequest, ByVal userState As Object)
        If (Me.RetailAccountsOperationCompleted Is Nothing) Then
            Me.RetailAccountsOperationCompleted = AddressOf Me.OnRetailAccountsOperationCompleted
        End If
        ' For example, loading accounts for two users at once needs two userState objects that
        ' are not equal, such as a separate key per user. Reusing one while the first call is
        ' pending throws.
        Me.InvokeAsync("RetailAccounts", New Object() {retailAccountsRequest}, Me.RetailAccountsOperationCompleted, userState)
    End Sub
    
    Private Sub OnRetailAccountsOperationCompleted(ByVal arg As Object)
        If (Not (Me.RetailAccountsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RetailAccountsCompleted(Me, New RetailAccountsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Identifiers in VB ignore case but XML names do not. The body element is spelled
    ''' eodBalanceRequest, from the parameter name, while the operation string stays EODBalance.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function EODBalance(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal eodBalanceRequest As eodBalanceRequest) As <System.Xml.Serialization.XmlElementAttribute("eodBalanceResponse", [Namespace]:="http://currenex.com/webservice/retail")> eodBalanceResponse
        ' The operation string here must keep the method's exact casing, EODBalance, for the
        ' name lookup to succeed.
        Dim results() As Object = Me.Invoke("EODBalance", New Object() {eodBalanceRequest})
        Return CType(results(0),eodBalanceResponse)
    End Function
    
    Public Function BeginEODBalance(ByVal eodBalanceRequest As eodBalanceRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EODBalance", New Object() {eodBalanceRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' A fault from an EODBalance call started with Begin surfaces here, so callers should wrap
    ''' this call rather than BeginEODBalance when handling service errors.
    ''' </summary>
    Public Function EndEODBalance(ByVal asyncResult As System.IAsyncResult) As eodBalanceResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),eodBalanceResponse)
    End Function
    
    Public Overloads Sub EODBalanceAsync(ByVal eodBalanceRequest As eodBalanceRequest)
        Me.EODBalanceAsync(eodBalanceRequest, Nothing)
    End Sub
    
    Public Overloads Sub EODBalanceAsync(ByVal eodBalanceRequest As eodBalanceRequest, ByVal userState As Object)
        If (Me.EODBalanceOperationCompleted Is Nothing) Then
            Me.EODBalanceOperationCompleted = AddressOf Me.OnEODBalanceOperationCompleted
        End If
        Me.InvokeAsync("EODBalance", New Object() {eodBalanceRequest}, Me.EODBalanceOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Runs on the context captured when EODBalanceAsync was called. Handlers started from the
    ''' UI thread can therefore update controls directly.
    ''' </summary>
    Private Sub OnEODBalanceOperationCompleted(ByVal arg As Object)
        If (Not (Me.EODBalanceCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent EODBalanceCompleted(Me, New EODBalanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The synchronous form holds the calling thread for the whole round trip. Run from a
    ''' form's UI thread, it freezes the window until the reply or a timeout.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function BRJournal(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal brJournalRequest As brJournalRequest) As <System.Xml.Serialization.XmlElementAttribute("brJournalResponse", [Namespace]:="http://currenex.com/webservice/retail")> brJournalResponse
        ' The Timeout property inherited from the base protocol bounds this wait, and running
        ' past it raises a WebException instead of returning.
        Dim results() As Object = Me.Invoke("BRJournal", New Object() {brJournalRequest})
        Return CType(results(0),brJournalResponse)
    End Function
    
    ''' <summary>
    ''' asyncState comes back to the callback as IAsyncResult.AsyncState. Unlike userState, it
    ''' plays no part in CancelAsync.
    ''' </summary>
    Public Function BeginBRJournal(ByVal brJournalRequest As brJournalRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("BRJournal", New Object() {brJournalRequest}, callback, asyncState)
    End Function
    
    Public Function EndBRJournal(ByVal asyncResult As System.IAsyncResult) As brJournalResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),brJournalResponse)
    End Function
    
    Public Overloads Sub BRJournalAsync(ByVal brJournalRequest As brJournalRequest)
        Me.BRJournalAsync(brJournalRequest, Nothing)
    End Sub
    
    Public Overloads Sub BRJournalAsync(ByVal brJournalRequest As brJournalRequest, ByVal userState As Object)
        If (Me.BRJournalOperationCompleted Is Nothing) Then
            Me.BRJournalOperationCompleted = AddressOf Me.OnBRJournalOperationCompleted
        End If
        ' The same cached delegate serves every BRJournalAsync call. Each call is told apart
        ' only by its userState, not by which delegate it uses.
        Me.InvokeAsync("BRJournal", New Object() {brJournalRequest}, Me.BRJournalOperationCompleted, userState)
    End Sub
    
    Private Sub OnBRJournalOperationCompleted(ByVal arg As Object)
        ' Without a subscriber to BRJournalCompleted, an error from this call goes unreported,
        ' because nothing else observes it.
        If (Not (Me.BRJournalCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent BRJournalCompleted(Me, New BRJournalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function AccountEquityReport(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal accountEquityReportRequest As accountEquityReportRequest) As <System.Xml.Serialization.XmlElementAttribute("accountEquityReportResponse", [Namespace]:="http://currenex.com/webservice/retail")> accountEquityReportResponse
        ' The report request passes unchanged as the only body part. Every field it holds is
        ' serialized as the retail namespace's XML attributes define.
        Dim results() As Object = Me.Invoke("AccountEquityReport", New Object() {accountEquityReportRequest})
        Return CType(results(0),accountEquityReportResponse)
    End Function
    
    ''' <summary>
    ''' The callback may run before this method returns if the reply is already available. Any
    ''' state the callback needs must therefore be stored before Begin is called, not after.
    ''' </summary>
    Public Function BeginAccountEquityReport(ByVal accountEquityReportRequest As accountEquityReportRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AccountEquityReport", New Object() {accountEquityReportRequest}, callback, asyncState)
    End Function
    
    Public Function EndAccountEquityReport(ByVal asyncResult As System.IAsyncResult) As accountEquityReportResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),accountEquityReportResponse)
    End Function
    
    Public Overloads Sub AccountEquityReportAsync(ByVal accountEquityReportRequest As accountEquityReportRequest)
        Me.AccountEquityReportAsync(accountEquityReportRequest, Nothing)
    End Sub
    
    Public Overloads Sub AccountEquityReportAsync(ByVal accountEquityReportRequest As accountEquityReportRequest, ByVal userState As Object)
        If (Me.AccountEquityReportOperationCompleted Is Nothing) Then
            Me.AccountEquityReportOperationCompleted = AddressOf Me.OnAccountEquityReportOperationCompleted
        End If
        ' Passing this call's userState to CancelAsync aborts the pending request, and the
        ' completed event then reports Cancelled.
        Me.InvokeAsync("AccountEquityReport", New Object() {accountEquityReportRequest}, Me.AccountEquityReportOperationCompleted, userState)
    End Sub
    
    Private Sub OnAccountEquityReportOperationCompleted(ByVal arg As Object)
        If (Not (Me.AccountEquityReportCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' A new args object is built for each completion, so handlers can keep it without
            ' it being overwritten by a later call.
            RaiseEvent AccountEquityReportCompleted(Me, New AccountEquityReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function AccountDailySummaryReport(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal accountDailySummaryReportRequest As accountDailySummaryReportRequest) As <System.Xml.Serialization.XmlElementAttribute("accountDailySummaryReportResponse", [Namespace]:="http://currenex.com/webservice/retail")> accountDailySummaryReportResponse
        ' The daily summary follows the same pattern: one request element in, and the
        ' accountDailySummaryReportResponse element read back as the first result.
        Dim results() As Object = Me.Invoke("AccountDailySummaryReport", New Object() {accountDailySummaryReportRequest})
        Return CType(results(0),accountDailySummaryReportResponse)
    End Function
    
    Public Function BeginAccountDailySummaryReport(ByVal accountDailySummaryReportRequest As accountDailySummaryReportRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AccountDailySummaryReport", New Object() {accountDailySummaryReportRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Ending a call started for a different operation would return an object of another type,
    ''' and this cast would then fail with InvalidCastException.
    ''' </summary>
    Public Function EndAccountDailySummaryReport(ByVal asyncResult As System.IAsyncResult) As accountDailySummaryReportResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),accountDailySummaryReportResponse)
    End Function
    
    Public Overloads Sub AccountDailySummaryReportAsync(ByVal accountDailySummaryReportRequest As accountDailySummaryReportRequest)
        Me.AccountDailySummaryReportAsync(accountDailySummaryReportRequest, Nothing)
    End Sub
    
    Public Overloads Sub AccountDailySummaryReportAsync(ByVal accountDailySummaryReportRequest As accountDailySummaryReportRequest, ByVal userState As Object)
        If (Me.AccountDailySummaryReportOperationCompleted Is Nothing) Then
            Me.AccountDailySummaryReportOperationCompleted = AddressOf Me.OnAccountDailySummaryReportOperationCompleted
        End If
        ' Several daily summary requests can be pending at once, provided each has its own
        ' userState. Their events arrive in completion order, not in the order the calls were
        ' made.
        Me.InvokeAsync("AccountDailySummaryReport", New Object() {accountDailySummaryReportRequest}, Me.AccountDailySummaryReportOperationCompleted, userState)
    End Sub
    
    Private Sub OnAccountDailySummaryReportOperationCompleted(ByVal arg As Object)
        If (Not (Me.AccountDailySummaryReportCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Handlers should check Error and Cancelled before using the result, because
            ' Results holds no reply when either is set.
            RaiseEvent AccountDailySummaryReportCompleted(Me, New AccountDailySummaryReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetGMTEndOfDay(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal getGMTEndOfDayRequest As getGMTEndOfDayRequest) As <System.Xml.Serialization.XmlElementAttribute("getGMTEndOfDayResponse", [Namespace]:="http://currenex.com/webservice/retail")> getGMTEndOfDayResponse
        ' Like every operation, this takes a request object even for a lookup, because the
        ' Bare style sends exactly one body element per message.
        Dim results() As Object = Me.Invoke("GetGMTEndOfDay", New Object() {getGMTEndOfDayRequest})
        Return CType(results(0),getGMTEndOfDayResponse)
    End Function
    
    Public Function BeginGetGMTEndOfDay(ByVal getGMTEndOfDayRequest As getGMTEndOfDayRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetGMTEndOfDay", New Object() {getGMTEndOfDayRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetGMTEndOfDay(ByVal asyncResult As System.IAsyncResult) As getGMTEndOfDayResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getGMTEndOfDayResponse)
    End Function
    
    Public Overloads Sub GetGMTEndOfDayAsync(ByVal getGMTEndOfDayRequest As getGMTEndOfDayRequest)
        Me.GetGMTEndOfDayAsync(getGMTEndOfDayRequest, Nothing)
    End Sub
    
    Public Overloads Sub GetGMTEndOfDayAsync(ByVal getGMTEndOfDayRequest As getGMTEndOfDayRequest, ByVal userState As Object)
        If (Me.GetGMTEndOfDayOperationCompleted Is Nothing) Then
            Me.GetGMTEndOfDayOperationCompleted = AddressOf Me.OnGetGMTEndOfDayOperationCompleted
        End If
        ' The operation string must stay GetGMTEndOfDay, matching the method, for the base
        ' class to find the right serialization metadata.
        Me.InvokeAsync("GetGMTEndOfDay", New Object() {getGMTEndOfDayRequest}, Me.GetGMTEndOfDayOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetGMTEndOfDayOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetGMTEndOfDayCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are copied from the base arguments into
            ' the typed args that GetGMTEndOfDayCompleted handlers receive.
            RaiseEvent GetGMTEndOfDayCompleted(Me, New GetGMTEndOfDayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function SetUserDetails(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal setUserDetailsRequest As setUserDetailsRequest) As <System.Xml.Serialization.XmlElementAttribute("setUserDetailsResponse", [Namespace]:="http://currenex.com/webservice/retail")> setUserDetailsResponse
        ' A fault is thrown before the next line runs, so reaching the cast means the service
        ' replied without a fault.
        Dim results() As Object = Me.Invoke("SetUserDetails", New Object() {setUserDetailsRequest})
        Return CType(results(0),setUserDetailsResponse)
    End Function
    
    Public Function BeginSetUserDetails(ByVal setUserDetailsRequest As setUserDetailsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SetUserDetails", New Object() {setUserDetailsRequest}, callback, asyncState)
    End Function
    
    Public Function EndSetUserDetails(ByVal asyncResult As System.IAsyncResult) As setUserDetailsResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),setUserDetailsResponse)
    End Function
    
    Public Overloads Sub SetUserDetailsAsync(ByVal setUserDetailsRequest As setUserDetailsRequest)
        Me.SetUserDetailsAsync(setUserDetailsRequest, Nothing)
    End Sub
    
    Public Overloads Sub SetUserDetailsAsync(ByVal setUserDetailsRequest As setUserDetailsRequest, ByVal userState As Object)
        If (Me.SetUserDetailsOperationCompleted Is Nothing) Then
            Me.SetUserDetailsOperationCompleted = AddressOf Me.OnSetUserDetailsOperationCompleted
        End If
        ' The call goes out with the sessionValue current at this moment. Changing
        ' sessionValue while the call is pending does not affect a message already sent.
        Me.InvokeAsync("SetUserDetails", New Object() {setUserDetailsRequest}, Me.SetUserDetailsOperationCompleted, userState)
    End Sub
    
    Private Sub OnSetUserDetailsOperationCompleted(ByVal arg As Object)
        If (Not (Me.SetUserDetailsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raised once per SetUserDetailsAsync call, including calls that failed or were
            ' cancelled, as long as a handler is attached when the completion runs.
            RaiseEvent SetUserDetailsCompleted(Me, New SetUserDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetHubMinAmounts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/retail")> ByVal getHubMinAmountsRequest As getHubMinAmountsRequest) As <System.Xml.Serialization.XmlElementAttribute("getHubMinAmountsResponse", [Namespace]:="http://currenex.com/webservice/retail")> getHubMinAmountsResponse
        ' The hub minimum amounts arrive in the getHubMinAmountsResponse element, and the
        ' reply is returned as read, with no further processing.
        Dim results() As Object = Me.Invoke("GetHubMinAmounts", New Object() {getHubMinAmountsRequest})
        Return CType(results(0),getHubMinAmountsResponse)
    End Function
    
    Public Function BeginGetHubMinAmounts(ByVal getHubMinAmountsRequest As getHubMinAmountsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetHubMinAmounts", New Object() {getHubMinAmountsRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetHubMinAmounts(ByVal asyncResult As System.IAsyncResult) As getHubMinAmountsResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getHubMinAmountsResponse)
    End Function
    
    Public Overloads Sub GetHubMinAmountsAsync(ByVal getHubMinAmountsRequest As getHubMinAmountsRequest)
        Me.GetHubMinAmountsAsync(getHubMinAmountsRequest, Nothing)
    End Sub
    
    Public Overloads Sub GetHubMinAmountsAsync(ByVal getHubMinAmountsRequest As getHubMinAmountsRequest, ByVal userState As Object)
        If (Me.GetHubMinAmountsOperationCompleted Is Nothing) Then
            Me.GetHubMinAmountsOperationCompleted = AddressOf Me.OnGetHubMinAmountsOperationCompleted
        End If
        ' The completion for this call goes only to OnGetHubMinAmountsOperationCompleted, so a
        ' GetHubMinAmountsCompleted handler never sees completions from other operations.
        Me.InvokeAsync("GetHubMinAmounts", New Object() {getHubMinAmountsRequest}, Me.GetHubMinAmountsOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetHubMinAmountsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetHubMinAmountsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The sender passed to handlers is this client instance. A handler shared by
            ' several clients can use it to tell which one finished.
            RaiseEvent GetHubMinAmountsCompleted(Me, New GetHubMinAmountsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Shadows hides the base member by name only. Because this method just forwards, callers
    ''' get the same behaviour through this type or the base type. Cancellation matches the
    ''' userState given to an ...Async overload, so calls started with Begin are not reached,
    ''' and neither are calls started with Nothing.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' The base class aborts the request it tracks under userState, and that call's
        ' completed event then reports Cancelled.
        MyBase.CancelAsync(userState)
    End Sub
End Class
