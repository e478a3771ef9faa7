Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization



''' <summary>
''' Two SOAP client proxies built on one pattern. TradeEntryBinding creates and cancels trades.
''' StagedOrderBinding creates, cancels and lists staged orders. Each posts to its own endpoint,
''' which the constructor sets. Every operation hands its single request object, under the
''' operation's name, to the base protocol's Invoke, BeginInvoke or InvokeAsync. The base class
''' then serializes that object as the bare SOAP body and adds the header held in sessionValue.
''' Event-based calls finish through a cached private callback, which turns the base
''' InvokeCompletedEventArgs into a typed Completed event. The XmlInclude list lets the
''' serializer write the listed derived types wherever a base type is declared.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="TradeEntryBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1))>  _
Public Class TradeEntryBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Backing store for the SOAP session header. Each proxy instance keeps its own, so a
    ''' session assigned here is not seen by a StagedOrderBinding and must be set on every proxy
    ''' before calling.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Delegate for event-based CreateTrade calls. It stays Nothing until the first
    ''' CreateTradeAsync, which builds it; every later call reuses it.
    ''' </summary>
    Private CreateTradeOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CancelTradeOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Points the proxy at the trade-entry endpoint. Callers may assign Url afterwards, and
    ''' each call uses whatever Url holds when that call starts.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/TradeEntryService"
    End Sub
    
    ''' <summary>
    ''' The SoapHeader attributes on each operation find this property by its exact name through
    ''' reflection, so renaming it without changing them makes calls fail. The value is read as
    ''' each request is serialized, so a change affects only calls started afterwards.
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
    ''' Raised when a CreateTradeAsync call ends, whether it succeeded, failed or was cancelled.
    ''' With no handler attached, the outcome is discarded, including any error.
    ''' </summary>
    Public Event CreateTradeCompleted As CreateTradeCompletedEventHandler
    
    Public Event CancelTradeCompleted As CancelTradeCompletedEventHandler
    
    ''' <summary>
    ''' Blocking call. With the Bare parameter style, the request object itself becomes the body
    ''' element in the trade-entry namespace, and the body of the reply is read back as
    ''' createTradeResponse. A SOAP fault or transport failure surfaces here as an exception,
    ''' not as a return value.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CreateTrade(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/tradeentry")> ByVal createTradeRequest As createTradeRequest) As <System.Xml.Serialization.XmlElementAttribute("createTradeResponse", [Namespace]:="http://currenex.com/webservice/tradeentry")> createTradeResponse
        Dim results() As Object = Me.Invoke("CreateTrade", New Object() {createTradeRequest})
        ' Invoke returns the return value first, followed by any out parameters. This
        ' operation has none, so element 0 is the whole response.
        Return CType(results(0),createTradeResponse)
    End Function
    
    ''' <summary>
    ''' Starts the same call without blocking. The callback runs when the call finishes, and
    ''' asyncState comes back in the returned IAsyncResult. Finish each call with EndCreateTrade
    ''' on this same instance.
    ''' </summary>
    Public Function BeginCreateTrade(ByVal createTradeRequest As createTradeRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CreateTrade", New Object() {createTradeRequest}, callback, asyncState)
    End Function
    
    Public Function EndCreateTrade(ByVal asyncResult As System.IAsyncResult) As createTradeResponse
        ' EndInvoke waits if the call is still running and rethrows any error the call raised.
        ' Failures therefore appear here, not in BeginCreateTrade.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),createTradeResponse)
    End Function
    
    ''' <summary>
    ''' Event-based form with no user state; the result arrives through CreateTradeCompleted.
    ''' </summary>
    Public Overloads Sub CreateTradeAsync(ByVal createTradeRequest As createTradeRequest)
        Me.CreateTradeAsync(createTradeRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' userState comes back in the event args so a handler can tell overlapping calls apart. It
    ''' is also the key CancelAsync uses to abort a pending call. The base class rejects a
    ''' non-null state that a pending call on this instance is already using.
    ''' </summary>
    Public Overloads Sub CreateTradeAsync(ByVal createTradeRequest As createTradeRequest, ByVal userState As Object)
        If (Me.CreateTradeOperationCompleted Is Nothing) Then
            Me.CreateTradeOperationCompleted = AddressOf Me.OnCreateTradeOperationCompleted
        End If
        ' The base class captures the caller's synchronization context when the call starts
        ' and posts completion through it. In a UI application, the callback and the event
        ' therefore run on the starting thread.
        Me.InvokeAsync("CreateTrade", New Object() {createTradeRequest}, Me.CreateTradeOperationCompleted, userState)
    End Sub
    
    Private Sub OnCreateTradeOperationCompleted(ByVal arg As Object)
        ' CreateTradeCompletedEvent is the hidden delegate field behind the event in Visual
        ' Basic. Testing it skips building the args when nobody is listening.
        If (Not (Me.CreateTradeCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState pass through unchanged, so handlers
            ' should check Error and Cancelled before touching the response.
            RaiseEvent CreateTradeCompleted(Me, New CreateTradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same flow as CreateTrade. The cancel request goes out as the bare body in the
    ''' trade-entry namespace with the session header, and the call blocks until
    ''' cancelTradeResponse or an exception returns.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CancelTrade(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/tradeentry")> ByVal cancelTradeRequest As cancelTradeRequest) As <System.Xml.Serialization.XmlElementAttribute("cancelTradeResponse", [Namespace]:="http://currenex.com/webservice/tradeentry")> cancelTradeResponse
        Dim results() As Object = Me.Invoke("CancelTrade", New Object() {cancelTradeRequest})
        Return CType(results(0),cancelTradeResponse)
    End Function
    
    ''' <summary>
    ''' Non-blocking form. The IAsyncResult must go to EndCancelTrade on this instance.
    ''' </summary>
    Public Function BeginCancelTrade(ByVal cancelTradeRequest As cancelTradeRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CancelTrade", New Object() {cancelTradeRequest}, callback, asyncState)
    End Function
    
    Public Function EndCancelTrade(ByVal asyncResult As System.IAsyncResult) As cancelTradeResponse
        ' Waits for completion if needed and rethrows any failure of the cancel call.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),cancelTradeResponse)
    End Function
    
    Public Overloads Sub CancelTradeAsync(ByVal cancelTradeRequest As cancelTradeRequest)
        Me.CancelTradeAsync(cancelTradeRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Follows the same user-state rules as CreateTradeAsync. The base class tracks pending
    ''' calls across the whole instance, so a state in use by a pending CreateTradeAsync cannot
    ''' be reused here either.
    ''' </summary>
    Public Overloads Sub CancelTradeAsync(ByVal cancelTradeRequest As cancelTradeRequest, ByVal userState As Object)
        If (Me.CancelTradeOperationCompleted Is Nothing) Then
            Me.CancelTradeOperationCompleted = AddressOf Me.OnCancelTradeOperationCompleted
        End If
        Me.InvokeAsync("CancelTrade", New Object() {cancelTradeRequest}, Me.CancelTradeOperationCompleted, userState)
    End Sub
    
    Private Sub OnCancelTradeOperationCompleted(ByVal arg As Object)
        ' Same guard as for CreateTrade: with no handler attached, the cancel outcome is
        ' dropped.
        If (Not (Me.CancelTradeCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CancelTradeCompleted(Me, New CancelTradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The base CancelAsync is protected; this public Shadows version exposes it. It aborts the
    ''' pending event-based call registered under userState, and that call's Completed event
    ''' then reports it as cancelled.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class

''' <summary>
''' Same structure as TradeEntryBinding, applied to the staged-order service with three
''' operations. It keeps its own endpoint, session value and callbacks, separate from the trade
''' proxy.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="StagedOrderBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1))>  _
Public Class StagedOrderBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Header value for this proxy only; the session must be assigned here as well as on any
    ''' TradeEntryBinding in use.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' One cached callback per operation, each built on that operation's first event-based
    ''' call. This keeps each operation's completions routed to its own event.
    ''' </summary>
    Private CreateStagedOrdersOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CancelStagedOrderOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetStagedOrdersOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Targets the staged-order endpoint, which is separate from the trade-entry one. Url can
    ''' be overridden after construction in the same way.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/StagedOrderService"
    End Sub
    
    ''' <summary>
    ''' Found by name through the SoapHeader attributes below and read as each request is
    ''' serialized.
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
    ''' These three events fire only for the matching Async methods; Begin/End and blocking
    ''' calls never raise them.
    ''' </summary>
    Public Event CreateStagedOrdersCompleted As CreateStagedOrdersCompletedEventHandler
    
    Public Event CancelStagedOrderCompleted As CancelStagedOrderCompletedEventHandler
    
    Public Event GetStagedOrdersCompleted As GetStagedOrdersCompletedEventHandler
    
    ''' <summary>
    ''' The body element uses the staged-order namespace, not the trade-entry one. Besides that,
    ''' the flow matches CreateTrade: the call blocks, the response is element 0, and faults are
    ''' thrown.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CreateStagedOrders(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/stagedorder")> ByVal createStagedOrdersRequest As createStagedOrdersRequest) As <System.Xml.Serialization.XmlElementAttribute("createStagedOrdersResponse", [Namespace]:="http://currenex.com/webservice/stagedorder")> createStagedOrdersResponse
        Dim results() As Object = Me.Invoke("CreateStagedOrders", New Object() {createStagedOrdersRequest})
        Return CType(results(0),createStagedOrdersResponse)
    End Function
    
    Public Function BeginCreateStagedOrders(ByVal createStagedOrdersRequest As createStagedOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Pair with EndCreateStagedOrders on this instance; asyncState returns in the
        ' IAsyncResult.
        Return Me.BeginInvoke("CreateStagedOrders", New Object() {createStagedOrdersRequest}, callback, asyncState)
    End Function
    
    Public Function EndCreateStagedOrders(ByVal asyncResult As System.IAsyncResult) As createStagedOrdersResponse
        ' Rethrows any failure of the create call and waits if it has not finished.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),createStagedOrdersResponse)
    End Function
    
    Public Overloads Sub CreateStagedOrdersAsync(ByVal createStagedOrdersRequest As createStagedOrdersRequest)
        Me.CreateStagedOrdersAsync(createStagedOrdersRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' userState identifies this call for its event and for CancelAsync. A non-null state
    ''' already held by any pending call on this instance is rejected.
    ''' </summary>
    Public Overloads Sub CreateStagedOrdersAsync(ByVal createStagedOrdersRequest As createStagedOrdersRequest, ByVal userState As Object)
        If (Me.CreateStagedOrdersOperationCompleted Is Nothing) Then
            Me.CreateStagedOrdersOperationCompleted = AddressOf Me.OnCreateStagedOrdersOperationCompleted
        End If
        Me.InvokeAsync("CreateStagedOrders", New Object() {createStagedOrdersRequest}, Me.CreateStagedOrdersOperationCompleted, userState)
    End Sub
    
    Private Sub OnCreateStagedOrdersOperationCompleted(ByVal arg As Object)
        ' Skips building the typed args when no handler is attached, so the result and any
        ' error are lost.
        If (Not (Me.CreateStagedOrdersCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CreateStagedOrdersCompleted(Me, New CreateStagedOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CancelStagedOrder(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/stagedorder")> ByVal cancelStagedOrderRequest As cancelStagedOrderRequest) As <System.Xml.Serialization.XmlElementAttribute("cancelStagedOrderResponse", [Namespace]:="http://currenex.com/webservice/stagedorder")> cancelStagedOrderResponse
        ' Sends the cancel request as the bare staged-order body with the session header and
        ' blocks until the response or an exception arrives.
        Dim results() As Object = Me.Invoke("CancelStagedOrder", New Object() {cancelStagedOrderRequest})
        Return CType(results(0),cancelStagedOrderResponse)
    End Function
    
    Public Function BeginCancelStagedOrder(ByVal cancelStagedOrderRequest As cancelStagedOrderRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CancelStagedOrder", New Object() {cancelStagedOrderRequest}, callback, asyncState)
    End Function
    
    Public Function EndCancelStagedOrder(ByVal asyncResult As System.IAsyncResult) As cancelStagedOrderResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),cancelStagedOrderResponse)
    End Function
    
    Public Overloads Sub CancelStagedOrderAsync(ByVal cancelStagedOrderRequest As cancelStagedOrderRequest)
        Me.CancelStagedOrderAsync(cancelStagedOrderRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Same lazy callback and user-state rules as the other Async methods of this proxy.
    ''' </summary>
    Public Overloads Sub CancelStagedOrderAsync(ByVal cancelStagedOrderRequest As cancelStagedOrderRequest, ByVal userState As Object)
        If (Me.CancelStagedOrderOperationCompleted Is Nothing) Then
            Me.CancelStagedOrderOperationCompleted = AddressOf Me.OnCancelStagedOrderOperationCompleted
        End If
        Me.InvokeAsync("CancelStagedOrder", New Object() {cancelStagedOrderRequest}, Me.CancelStagedOrderOperationCompleted, userState)
    End Sub
    
    Private Sub OnCancelStagedOrderOperationCompleted(ByVal arg As Object)
        ' The event is raised only when a handler exists.
        If (Not (Me.CancelStagedOrderCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CancelStagedOrderCompleted(Me, New CancelStagedOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The attribute order differs from the other operations, but the meaning is the same: a
    ''' bare body in the staged-order namespace, with the sessionValue header.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetStagedOrders(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/stagedorder")> ByVal getStagedOrdersRequest As getStagedOrdersRequest) As <System.Xml.Serialization.XmlElementAttribute("getStagedOrdersResponse", [Namespace]:="http://currenex.com/webservice/stagedorder")> getStagedOrdersResponse
        ' The single request object is the whole body; the listing comes back as element 0 of
        ' the results.
        Dim results() As Object = Me.Invoke("GetStagedOrders", New Object() {getStagedOrdersRequest})
        Return CType(results(0),getStagedOrdersResponse)
    End Function
    
    Public Function BeginGetStagedOrders(ByVal getStagedOrdersRequest As getStagedOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetStagedOrders", New Object() {getStagedOrdersRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetStagedOrders(ByVal asyncResult As System.IAsyncResult) As getStagedOrdersResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Rethrows any failure from the listing call and waits if needed.
        Return CType(results(0),getStagedOrdersResponse)
    End Function
    
    Public Overloads Sub GetStagedOrdersAsync(ByVal getStagedOrdersRequest As getStagedOrdersRequest)
        Me.GetStagedOrdersAsync(getStagedOrdersRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Completion is posted through the context captured here, then raised as
    ''' GetStagedOrdersCompleted.
    ''' </summary>
    Public Overloads Sub GetStagedOrdersAsync(ByVal getStagedOrdersRequest As getStagedOrdersRequest, ByVal userState As Object)
        If (Me.GetStagedOrdersOperationCompleted Is Nothing) Then
            Me.GetStagedOrdersOperationCompleted = AddressOf Me.OnGetStagedOrdersOperationCompleted
        End If
        Me.InvokeAsync("GetStagedOrders", New Object() {getStagedOrdersRequest}, Me.GetStagedOrdersOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetStagedOrdersOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetStagedOrdersCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are copied unchanged; check Error and
            ' Cancelled before reading the listing.
            RaiseEvent GetStagedOrdersCompleted(Me, New GetStagedOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Public exposure of the protected base CancelAsync, matched by userState against this
    ''' proxy's pending event-based calls.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class
