Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The attributes bind this proxy to the DraftBinding port. The XmlInclude list matches
''' CreditQueryBinding, so the serializer accepts the same extra classes wherever a base type is
''' declared in draft requests or replies.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="DraftBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest))>  _
Public Class DraftBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Session sent as a SOAP header with every draft operation. Set it before the first call,
    ''' because all calls on this proxy read the same field.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Completion delegates are built on the first call to each Async method and kept for
    ''' reuse.
    ''' </summary>
    Private CreateDraftsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CancelDraftOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetDraftsOperationCompleted As System.Threading.SendOrPostCallback
    
    Public Sub New()
        MyBase.New
        ' Default endpoint shared by CreateDrafts, CancelDraft and GetDrafts. Change Url after
        ' construction to use another server.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/DraftService"
    End Sub
    
    ''' <summary>
    ''' Referenced by name from the SoapHeader attributes. A rename only fails at run time.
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
    ''' Fired only for the Async forms, on the context that started the call.
    ''' </summary>
    Public Event CreateDraftsCompleted As CreateDraftsCompletedEventHandler
    
    Public Event CancelDraftCompleted As CancelDraftCompletedEventHandler
    
    Public Event GetDraftsCompleted As GetDraftsCompletedEventHandler
    
    ''' <summary>
    ''' Bare style makes the createDraftsRequest object itself the body element in the draft
    ''' namespace. The reply element createDraftsResponse is deserialized into one object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CreateDrafts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/draft")> ByVal createDraftsRequest As createDraftsRequest) As <System.Xml.Serialization.XmlElementAttribute("createDraftsResponse", [Namespace]:="http://currenex.com/webservice/draft")> createDraftsResponse
        ' The string "CreateDrafts" selects this method's SOAP metadata, so it must match the
        ' method name. The call blocks until the reply arrives and throws on SOAP faults or
        ' network failure.
        Dim results() As Object = Me.Invoke("CreateDrafts", New Object() {createDraftsRequest})
        Return CType(results(0),createDraftsResponse)
    End Function
    
    ''' <summary>
    ''' Starts the call without blocking. Pass the returned IAsyncResult to EndCreateDrafts.
    ''' </summary>
    Public Function BeginCreateDrafts(ByVal createDraftsRequest As createDraftsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CreateDrafts", New Object() {createDraftsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Waits if the call is unfinished and rethrows any error it raised.
    ''' </summary>
    Public Function EndCreateDrafts(ByVal asyncResult As System.IAsyncResult) As createDraftsResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),createDraftsResponse)
    End Function
    
    Public Overloads Sub CreateDraftsAsync(ByVal createDraftsRequest As createDraftsRequest)
        Me.CreateDraftsAsync(createDraftsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' The completion is posted through the current SynchronizationContext, so a handler
    ''' subscribed from a form runs on the UI thread. Use distinct userState objects to run
    ''' several calls at once.
    ''' </summary>
    Public Overloads Sub CreateDraftsAsync(ByVal createDraftsRequest As createDraftsRequest, ByVal userState As Object)
        If (Me.CreateDraftsOperationCompleted Is Nothing) Then
            Me.CreateDraftsOperationCompleted = AddressOf Me.OnCreateDraftsOperationCompleted
        End If
        Me.InvokeAsync("CreateDrafts", New Object() {createDraftsRequest}, Me.CreateDraftsOperationCompleted, userState)
    End Sub
    
    Private Sub OnCreateDraftsOperationCompleted(ByVal arg As Object)
        ' CreateDraftsCompletedEvent is the implicit delegate behind the event. When it is
        ' Nothing, the result and any error are discarded.
        If (Not (Me.CreateDraftsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CreateDraftsCompleted(Me, New CreateDraftsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Sends a cancellation request to the service and waits for its cancelDraftResponse. This
    ''' is separate from CancelAsync, which only abandons a pending local call.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CancelDraft(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/draft")> ByVal cancelDraftRequest As cancelDraftRequest) As <System.Xml.Serialization.XmlElementAttribute("cancelDraftResponse", [Namespace]:="http://currenex.com/webservice/draft")> cancelDraftResponse
        Dim results() As Object = Me.Invoke("CancelDraft", New Object() {cancelDraftRequest})
        Return CType(results(0),cancelDraftResponse)
    End Function
    
    Public Function BeginCancelDraft(ByVal cancelDraftRequest As cancelDraftRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CancelDraft", New Object() {cancelDraftRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes BeginCancelDraft and rethrows any failure.
    ''' </summary>
    Public Function EndCancelDraft(ByVal asyncResult As System.IAsyncResult) As cancelDraftResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),cancelDraftResponse)
    End Function
    
    Public Overloads Sub CancelDraftAsync(ByVal cancelDraftRequest As cancelDraftRequest)
        Me.CancelDraftAsync(cancelDraftRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Same threading and userState rules as CreateDraftsAsync.
    ''' </summary>
    Public Overloads Sub CancelDraftAsync(ByVal cancelDraftRequest As cancelDraftRequest, ByVal userState As Object)
        If (Me.CancelDraftOperationCompleted Is Nothing) Then
            Me.CancelDraftOperationCompleted = AddressOf Me.OnCancelDraftOperationCompleted
        End If
        Me.InvokeAsync("CancelDraft", New Object() {cancelDraftRequest}, Me.CancelDraftOperationCompleted, userState)
    End Sub
    
    Private Sub OnCancelDraftOperationCompleted(ByVal arg As Object)
        ' Without a CancelDraftCompleted subscriber the outcome is lost.
        If (Not (Me.CancelDraftCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CancelDraftCompleted(Me, New CancelDraftCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The attribute order differs from the other methods but has no effect: same session
    ''' header, empty SOAPAction and Bare body.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function GetDrafts(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/draft")> ByVal getDraftsRequest As getDraftsRequest) As <System.Xml.Serialization.XmlElementAttribute("getDraftsResponse", [Namespace]:="http://currenex.com/webservice/draft")> getDraftsResponse
        ' Returns the deserialized getDraftsResponse. The framework raises a SOAP fault from
        ' the service as an exception here.
        Dim results() As Object = Me.Invoke("GetDrafts", New Object() {getDraftsRequest})
        Return CType(results(0),getDraftsResponse)
    End Function
    
    Public Function BeginGetDrafts(ByVal getDraftsRequest As getDraftsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetDrafts", New Object() {getDraftsRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Completes BeginGetDrafts and rethrows any error.
    ''' </summary>
    Public Function EndGetDrafts(ByVal asyncResult As System.IAsyncResult) As getDraftsResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),getDraftsResponse)
    End Function
    
    Public Overloads Sub GetDraftsAsync(ByVal getDraftsRequest As getDraftsRequest)
        Me.GetDraftsAsync(getDraftsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' The callback is cached on first use, and completion is marshalled like the other Async
    ''' methods.
    ''' </summary>
    Public Overloads Sub GetDraftsAsync(ByVal getDraftsRequest As getDraftsRequest, ByVal userState As Object)
        If (Me.GetDraftsOperationCompleted Is Nothing) Then
            Me.GetDraftsOperationCompleted = AddressOf Me.OnGetDraftsOperationCompleted
        End If
        Me.InvokeAsync("GetDrafts", New Object() {getDraftsRequest}, Me.GetDraftsOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetDraftsOperationCompleted(ByVal arg As Object)
        ' Without a GetDraftsCompleted subscriber the outcome is lost.
        If (Not (Me.GetDraftsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetDraftsCompleted(Me, New GetDraftsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Makes the base class's protected CancelAsync public. It targets the pending Async call
    ''' started with this userState, whichever draft operation that call belongs to.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class
