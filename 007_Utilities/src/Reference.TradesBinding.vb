Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="TradesBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest))>  _
Partial Public Class TradesBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Holds the session sent with every request. All five web methods carry
    ''' SoapHeader("sessionValue"), so the object stored here when a request is written becomes
    ''' that request's SOAP header. One session is therefore shared by every operation on this
    ''' client instance, and it should be assigned before the first call.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Holds the completion callback for TradeSummaryAsync. It is built the first time that
    ''' method runs and reused after that. InvokeAsync captures the caller's synchronization
    ''' context and posts this callback back to it, so calls started on a Windows Forms UI
    ''' thread complete on that thread.
    ''' </summary>
    Private TradeSummaryOperationCompleted As System.Threading.SendOrPostCallback
    
    Private TradeDownloadOperationCompleted As System.Threading.SendOrPostCallback
    
    Private TradeCommissionOperationCompleted As System.Threading.SendOrPostCallback
    
    Private MmTradeCommissionOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Holds the completion callback for TradeSummaryFollowNyAsync, built and reused the same
    ''' way. Each operation keeps its own callback so that each completion can raise its own
    ''' typed event.
    ''' </summary>
    Private TradeSummaryFollowNyOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Creates the client with a fixed endpoint. Invoke, BeginInvoke and InvokeAsync all read
    ''' Url when they send, so another endpoint takes effect only if Url is overwritten after
    ''' construction and before the request is issued.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/TradesService"
    End Sub
    
    ''' <summary>
    ''' The SoapHeader attributes find this member by its name, so renaming the property without
    ''' updating every attribute stops the header from being sent. The getter and setter only
    ''' pass the value through to the backing field.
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
    ''' Raised only for calls started through TradeSummaryAsync. The blocking TradeSummary call
    ''' and the Begin/End pair never raise it.
    ''' </summary>
    Public Event TradeSummaryCompleted As TradeSummaryCompletedEventHandler
    
    Public Event TradeDownloadCompleted As TradeDownloadCompletedEventHandler
    
    Public Event TradeCommissionCompleted As TradeCommissionCompletedEventHandler
    
    Public Event MmTradeCommissionCompleted As MmTradeCommissionCompletedEventHandler
    
    Public Event TradeSummaryFollowNyCompleted As TradeSummaryFollowNyCompletedEventHandler
    
    ''' <summary>
    ''' Sends the request and blocks until the reply arrives. Because the style is Bare and
    ''' Literal, the request object itself becomes the SOAP body element in the trades
    ''' namespace, with no wrapper element around it. The reply must be a tradeSummaryResponse
    ''' element in that same namespace. A SOAP fault surfaces as an exception from this call.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function TradeSummary(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/trades")> ByVal tradeSummaryRequest As tradeSummaryRequest) As <System.Xml.Serialization.XmlElementAttribute("tradeSummaryResponse", [Namespace]:="http://currenex.com/webservice/trades")> tradeSummaryResponse
        ' Invoke finds this method's attributes through the name string, so the string must
        ' match the method's name. It returns the deserialized values in order. There are no
        ' ByRef parameters, so the only entry, at index 0, is the response.
        Dim results() As Object = Me.Invoke("TradeSummary", New Object() {tradeSummaryRequest})
        Return CType(results(0),tradeSummaryResponse)
    End Function
    
    ''' <summary>
    ''' Starts the same request without blocking. The returned IAsyncResult must be passed to
    ''' EndTradeSummary to get the response or the failure.
    ''' </summary>
    Public Function BeginTradeSummary(ByVal tradeSummaryRequest As tradeSummaryRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("TradeSummary", New Object() {tradeSummaryRequest}, callback, asyncState)
    End Function
    
    Public Function EndTradeSummary(ByVal asyncResult As System.IAsyncResult) As tradeSummaryResponse
        ' Waits if the request is still running. Any error from the request is rethrown here
        ' instead of being returned.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),tradeSummaryResponse)
    End Function
    
    ''' <summary>
    ''' Passes Nothing as userState, so the completion args report Nothing and the call carries
    ''' no token of its own for CancelAsync.
    ''' </summary>
    Public Overloads Sub TradeSummaryAsync(ByVal tradeSummaryRequest As tradeSummaryRequest)
        Me.TradeSummaryAsync(tradeSummaryRequest, Nothing)
    End Sub
    
    Public Overloads Sub TradeSummaryAsync(ByVal tradeSummaryRequest As tradeSummaryRequest, ByVal userState As Object)
        ' Builds the delegate lazily, only once, and every later call reuses it.
        If (Me.TradeSummaryOperationCompleted Is Nothing) Then
            Me.TradeSummaryOperationCompleted = AddressOf Me.OnTradeSummaryOperationCompleted
        End If
        ' Returns at once. The outcome, whether a result, an error or a cancellation, arrives
        ' later through OnTradeSummaryOperationCompleted.
        Me.InvokeAsync("TradeSummary", New Object() {tradeSummaryRequest}, Me.TradeSummaryOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Runs on the context captured by InvokeAsync. It tests the event's hidden backing field,
    ''' so the typed args are built only when a handler is attached. With no subscriber, both
    ''' the result and any error are silently discarded.
    ''' </summary>
    Private Sub OnTradeSummaryOperationCompleted(ByVal arg As Object)
        If (Not (Me.TradeSummaryCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Copies the four outcome values into the typed args. Results is still an object
            ' array, with the response at index 0.
            RaiseEvent TradeSummaryCompleted(Me, New TradeSummaryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Follows the same blocking, Bare/Literal pattern as TradeSummary. The request is sent as
    ''' the tradeDownloadRequest element, and the reply must be a tradeDownloadResponse element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function TradeDownload(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/trades")> ByVal tradeDownloadRequest As tradeDownloadRequest) As <System.Xml.Serialization.XmlElementAttribute("tradeDownloadResponse", [Namespace]:="http://currenex.com/webservice/trades")> tradeDownloadResponse
        Dim results() As Object = Me.Invoke("TradeDownload", New Object() {tradeDownloadRequest})
        Return CType(results(0),tradeDownloadResponse)
    End Function
    
    ''' <summary>
    ''' Must be paired with EndTradeDownload, using the IAsyncResult it returns.
    ''' </summary>
    Public Function BeginTradeDownload(ByVal tradeDownloadRequest As tradeDownloadRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("TradeDownload", New Object() {tradeDownloadRequest}, callback, asyncState)
    End Function
    
    Public Function EndTradeDownload(ByVal asyncResult As System.IAsyncResult) As tradeDownloadResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),tradeDownloadResponse)
    End Function
    
    Public Overloads Sub TradeDownloadAsync(ByVal tradeDownloadRequest As tradeDownloadRequest)
        Me.TradeDownloadAsync(tradeDownloadRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Reuses one cached callback for every concurrent download started from this instance.
    ''' Each call is told apart only by its userState.
    ''' </summary>
    Public Overloads Sub TradeDownloadAsync(ByVal tradeDownloadRequest As tradeDownloadRequest, ByVal userState As Object)
        If (Me.TradeDownloadOperationCompleted Is Nothing) Then
            Me.TradeDownloadOperationCompleted = AddressOf Me.OnTradeDownloadOperationCompleted
        End If
        Me.InvokeAsync("TradeDownload", New Object() {tradeDownloadRequest}, Me.TradeDownloadOperationCompleted, userState)
    End Sub
    
    Private Sub OnTradeDownloadOperationCompleted(ByVal arg As Object)
        ' Does nothing when TradeDownloadCompleted has no handlers, so failures of unobserved
        ' calls go unnoticed.
        If (Not (Me.TradeDownloadCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TradeDownloadCompleted(Me, New TradeDownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The attributes are listed in a different order than on the other methods, but they have
    ''' the same effect. The session header is still attached.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function TradeCommission(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/trades")> ByVal tradeCommissionRequest As tradeCommissionRequest) As <System.Xml.Serialization.XmlElementAttribute("tradeCommissionResponse", [Namespace]:="http://currenex.com/webservice/trades")> tradeCommissionResponse
        Dim results() As Object = Me.Invoke("TradeCommission", New Object() {tradeCommissionRequest})
        Return CType(results(0),tradeCommissionResponse)
    End Function
    
    ''' <summary>
    ''' Must be paired with EndTradeCommission to collect the response or the exception.
    ''' </summary>
    Public Function BeginTradeCommission(ByVal tradeCommissionRequest As tradeCommissionRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("TradeCommission", New Object() {tradeCommissionRequest}, callback, asyncState)
    End Function
    
    Public Function EndTradeCommission(ByVal asyncResult As System.IAsyncResult) As tradeCommissionResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),tradeCommissionResponse)
    End Function
    
    Public Overloads Sub TradeCommissionAsync(ByVal tradeCommissionRequest As tradeCommissionRequest)
        Me.TradeCommissionAsync(tradeCommissionRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Follows the same lazy-callback and InvokeAsync pattern. The outcome is delivered through
    ''' TradeCommissionCompleted.
    ''' </summary>
    Public Overloads Sub TradeCommissionAsync(ByVal tradeCommissionRequest As tradeCommissionRequest, ByVal userState As Object)
        If (Me.TradeCommissionOperationCompleted Is Nothing) Then
            Me.TradeCommissionOperationCompleted = AddressOf Me.OnTradeCommissionOperationCompleted
        End If
        Me.InvokeAsync("TradeCommission", New Object() {tradeCommissionRequest}, Me.TradeCommissionOperationCompleted, userState)
    End Sub
    
    Private Sub OnTradeCommissionOperationCompleted(ByVal arg As Object)
        If (Not (Me.TradeCommissionCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TradeCommissionCompleted(Me, New TradeCommissionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Sends a different request type under a different operation name. The reply, however,
    ''' deserializes into the same tradeCommissionResponse type as TradeCommission, so one
    ''' handler for commission results can serve both operations.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function MmTradeCommission(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/trades")> ByVal mmTradeCommissionRequest As mmTradeCommissionRequest) As <System.Xml.Serialization.XmlElementAttribute("tradeCommissionResponse", [Namespace]:="http://currenex.com/webservice/trades")> tradeCommissionResponse
        ' The operation name is the string "MmTradeCommission", not "TradeCommission". Mixing
        ' the two strings up would invoke the wrong method's attributes.
        Dim results() As Object = Me.Invoke("MmTradeCommission", New Object() {mmTradeCommissionRequest})
        Return CType(results(0),tradeCommissionResponse)
    End Function
    
    Public Function BeginMmTradeCommission(ByVal mmTradeCommissionRequest As mmTradeCommissionRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("MmTradeCommission", New Object() {mmTradeCommissionRequest}, callback, asyncState)
    End Function
    
    Public Function EndMmTradeCommission(ByVal asyncResult As System.IAsyncResult) As tradeCommissionResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Casts to tradeCommissionResponse, which is the same type that EndTradeCommission
        ' returns.
        Return CType(results(0),tradeCommissionResponse)
    End Function
    
    Public Overloads Sub MmTradeCommissionAsync(ByVal mmTradeCommissionRequest As mmTradeCommissionRequest)
        Me.MmTradeCommissionAsync(mmTradeCommissionRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Completion is reported through MmTradeCommissionCompleted, not TradeCommissionCompleted,
    ''' even though the response type is shared.
    ''' </summary>
    Public Overloads Sub MmTradeCommissionAsync(ByVal mmTradeCommissionRequest As mmTradeCommissionRequest, ByVal userState As Object)
        If (Me.MmTradeCommissionOperationCompleted Is Nothing) Then
            Me.MmTradeCommissionOperationCompleted = AddressOf Me.OnMmTradeCommissionOperationCompleted
        End If
        Me.InvokeAsync("MmTradeCommission", New Object() {mmTradeCommissionRequest}, Me.MmTradeCommissionOperationCompleted, userState)
    End Sub
    
    Private Sub OnMmTradeCommissionOperationCompleted(ByVal arg As Object)
        If (Not (Me.MmTradeCommissionCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Wraps the shared response type in its own args class, so handlers for the two
            ' commission events stay separate.
            RaiseEvent MmTradeCommissionCompleted(Me, New MmTradeCommissionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Returns the same tradeSummaryResponse as TradeSummary, but sends a
    ''' tradeSummaryFollowNyRequest element, whose only content is a filter.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function TradeSummaryFollowNy(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/trades")> ByVal tradeSummaryFollowNyRequest As tradeSummaryFollowNyRequest) As <System.Xml.Serialization.XmlElementAttribute("tradeSummaryResponse", [Namespace]:="http://currenex.com/webservice/trades")> tradeSummaryResponse
        ' Uses the operation name "TradeSummaryFollowNy". A call made with the plain
        ' TradeSummary name would send a different request element.
        Dim results() As Object = Me.Invoke("TradeSummaryFollowNy", New Object() {tradeSummaryFollowNyRequest})
        Return CType(results(0),tradeSummaryResponse)
    End Function
    
    Public Function BeginTradeSummaryFollowNy(ByVal tradeSummaryFollowNyRequest As tradeSummaryFollowNyRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("TradeSummaryFollowNy", New Object() {tradeSummaryFollowNyRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Rethrows any failure of the request and otherwise returns the summary response at index
    ''' 0.
    ''' </summary>
    Public Function EndTradeSummaryFollowNy(ByVal asyncResult As System.IAsyncResult) As tradeSummaryResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),tradeSummaryResponse)
    End Function
    
    Public Overloads Sub TradeSummaryFollowNyAsync(ByVal tradeSummaryFollowNyRequest As tradeSummaryFollowNyRequest)
        Me.TradeSummaryFollowNyAsync(tradeSummaryFollowNyRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Follows the same lazy-callback pattern. Its completion goes to
    ''' TradeSummaryFollowNyCompleted.
    ''' </summary>
    Public Overloads Sub TradeSummaryFollowNyAsync(ByVal tradeSummaryFollowNyRequest As tradeSummaryFollowNyRequest, ByVal userState As Object)
        If (Me.TradeSummaryFollowNyOperationCompleted Is Nothing) Then
            Me.TradeSummaryFollowNyOperationCompleted = AddressOf Me.OnTradeSummaryFollowNyOperationCompleted
        End If
        Me.InvokeAsync("TradeSummaryFollowNy", New Object() {tradeSummaryFollowNyRequest}, Me.TradeSummaryFollowNyOperationCompleted, userState)
    End Sub
    
    Private Sub OnTradeSummaryFollowNyOperationCompleted(ByVal arg As Object)
        If (Not (Me.TradeSummaryFollowNyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TradeSummaryFollowNyCompleted(Me, New TradeSummaryFollowNyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Forwards to the base class, which cancels the pending InvokeAsync call whose userState
    ''' matches. That call's completion event then reports Cancelled. Calls started blocking or
    ''' with Begin are not affected.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Partial Public Class tradeSummaryFollowNyRequest
    
    ''' <summary>
    ''' Holds the request's only content, the summary filter.
    ''' </summary>
    Private filterField As TradeSummaryFilter
    
    ''' <summary>
    ''' When this is Nothing, the XML serializer leaves the filter element out of the request
    ''' body altogether, rather than writing an empty element.
    ''' </summary>
    Public Property filter() As TradeSummaryFilter
        Get
            Return Me.filterField
        End Get
        Set
            Me.filterField = value
        End Set
    End Property
End Class
