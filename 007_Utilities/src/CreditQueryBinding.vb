Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The attributes bind this proxy to the CreditQueryBinding port of the definitions namespace.
''' Each XmlInclude registers a class with the XmlSerializer, so an instance of it can be
''' written or read where a base type is declared in a request or response. A subtype missing
''' from this list cannot be serialized in that position. DraftBinding carries the same list.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CreditQueryBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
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
Public Class CreditQueryBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Backing store for the session header. The framework reads it on every call whose method
    ''' has SoapHeader("sessionValue"), so set it before calling. All three operations on one
    ''' proxy share the same session object.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Each SendOrPostCallback below is built on the first call to its Async method and reused
    ''' afterwards, so later async calls do not allocate a new delegate.
    ''' </summary>
    Private DslInfoQueryOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetCreditExposureOperationCompleted As System.Threading.SendOrPostCallback
    
    Private DslUpdateOperationCompleted As System.Threading.SendOrPostCallback
    
    Public Sub New()
        MyBase.New
        ' Default endpoint for all three operations. Assign Url after construction to send
        ' requests to another server.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/CreditQueryService"
    End Sub
    
    ''' <summary>
    ''' The SoapHeader attributes find this property by the string "sessionValue". Renaming it
    ''' breaks header handling at run time rather than at compile time.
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
    ''' Raised only for calls started through DslInfoQueryAsync. The blocking form and the
    ''' Begin/End form never fire it.
    ''' </summary>
    Public Event DslInfoQueryCompleted As DslInfoQueryCompletedEventHandler
    
    Public Event GetCreditExposureCompleted As GetCreditExposureCompletedEventHandler
    
    Public Event DslUpdateCompleted As DslUpdateCompletedEventHandler
    
    ''' <summary>
    ''' Bare style makes the string itself the SOAP body element, named DslInfoRequest in the
    ''' creditquery namespace, with no operation wrapper around it. The SOAPAction is empty. The
    ''' reply element DslInfoResponse is read as an array of its DslInfo children.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function DslInfoQuery(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/creditquery")> ByVal DslInfoRequest As String) As <System.Xml.Serialization.XmlArrayItemAttribute("DslInfo", IsNullable:=false), System.Xml.Serialization.XmlArrayAttribute("DslInfoResponse", [Namespace]:="http://currenex.com/webservice/creditquery")> DslInfoType()
        ' Invoke finds this method's SOAP attributes through the name "DslInfoQuery", so the
        ' string must match the method name. The call blocks until the reply arrives and
        ' throws on transport errors or SOAP faults. results(0) holds the deserialized return
        ' value.
        Dim results() As Object = Me.Invoke("DslInfoQuery", New Object() {DslInfoRequest})
        Return CType(results(0),DslInfoType())
    End Function
    
    ''' <summary>
    ''' Returns immediately and calls callback when the reply arrives. Pass the returned
    ''' IAsyncResult to EndDslInfoQuery to get the array.
    ''' </summary>
    Public Function BeginDslInfoQuery(ByVal DslInfoRequest As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DslInfoQuery", New Object() {DslInfoRequest}, callback, asyncState)
    End Function
    
    Public Function EndDslInfoQuery(ByVal asyncResult As System.IAsyncResult) As DslInfoType()
        ' EndInvoke waits if the call is still running and rethrows any error the call hit.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),DslInfoType())
    End Function
    
    ''' <summary>
    ''' Convenience overload that uses Nothing as userState.
    ''' </summary>
    Public Overloads Sub DslInfoQueryAsync(ByVal DslInfoRequest As String)
        Me.DslInfoQueryAsync(DslInfoRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Event-based form: the request runs in the background, and completion is posted through
    ''' the SynchronizationContext that is current here. Started from a Windows Forms UI thread,
    ''' the handler therefore runs on that thread. Give each concurrent call a distinct
    ''' userState so handlers can tell results apart and CancelAsync can target one call.
    ''' </summary>
    Public Overloads Sub DslInfoQueryAsync(ByVal DslInfoRequest As String, ByVal userState As Object)
        If (Me.DslInfoQueryOperationCompleted Is Nothing) Then
            Me.DslInfoQueryOperationCompleted = AddressOf Me.OnDslInfoQueryOperationCompleted
        End If
        Me.InvokeAsync("DslInfoQuery", New Object() {DslInfoRequest}, Me.DslInfoQueryOperationCompleted, userState)
    End Sub
    
    Private Sub OnDslInfoQueryOperationCompleted(ByVal arg As Object)
        ' DslInfoQueryCompletedEvent is the implicit backing delegate of the event. With no
        ' subscriber, the result and any error are discarded silently.
        If (Not (Me.DslInfoQueryCompletedEvent) Is Nothing) Then
            ' The framework's arguments carry the raw results array, the error, the cancel
            ' flag and userState, and these are handed to the typed event arguments.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent DslInfoQueryCompleted(Me, New DslInfoQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same header and Bare style as DslInfoQuery. A plain string travels as the
    ''' CreditExposureRequest element, and the CreditExposureResponse reply is unwrapped into
    ''' its CreditExposureInfo children.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetCreditExposure(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/creditquery")> ByVal CreditExposureRequest As String) As <System.Xml.Serialization.XmlArrayItemAttribute("CreditExposureInfo", IsNullable:=false), System.Xml.Serialization.XmlArrayAttribute("CreditExposureResponse", [Namespace]:="http://currenex.com/webservice/creditquery")> CreditExposureResponseCreditExposureInfo()
        Dim results() As Object = Me.Invoke("GetCreditExposure", New Object() {CreditExposureRequest})
        Return CType(results(0),CreditExposureResponseCreditExposureInfo())
    End Function
    
    ''' <summary>
    ''' Same Begin/End contract as BeginDslInfoQuery. Finish the call with EndGetCreditExposure.
    ''' </summary>
    Public Function BeginGetCreditExposure(ByVal CreditExposureRequest As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetCreditExposure", New Object() {CreditExposureRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetCreditExposure(ByVal asyncResult As System.IAsyncResult) As CreditExposureResponseCreditExposureInfo()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CreditExposureResponseCreditExposureInfo())
    End Function
    
    Public Overloads Sub GetCreditExposureAsync(ByVal CreditExposureRequest As String)
        Me.GetCreditExposureAsync(CreditExposureRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Marshals completion the same way as DslInfoQueryAsync and reuses its cached callback
    ''' delegate.
    ''' </summary>
    Public Overloads Sub GetCreditExposureAsync(ByVal CreditExposureRequest As String, ByVal userState As Object)
        If (Me.GetCreditExposureOperationCompleted Is Nothing) Then
            Me.GetCreditExposureOperationCompleted = AddressOf Me.OnGetCreditExposureOperationCompleted
        End If
        Me.InvokeAsync("GetCreditExposure", New Object() {CreditExposureRequest}, Me.GetCreditExposureOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetCreditExposureOperationCompleted(ByVal arg As Object)
        ' Without a GetCreditExposureCompleted subscriber the outcome is dropped.
        If (Not (Me.GetCreditExposureCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetCreditExposureCompleted(Me, New GetCreditExposureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the two queries, DslUpdate sends a typed DslUpdateRequest object, serialized as
    ''' the body element, and returns a single DslUpdateResponse element rather than an array.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function DslUpdate(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/creditquery")> ByVal DslUpdateRequest As DslUpdateRequest) As <System.Xml.Serialization.XmlElementAttribute("DslUpdateResponse", [Namespace]:="http://currenex.com/webservice/creditquery")> DslUpdateResponse
        Dim results() As Object = Me.Invoke("DslUpdate", New Object() {DslUpdateRequest})
        Return CType(results(0),DslUpdateResponse)
    End Function
    
    Public Function BeginDslUpdate(ByVal DslUpdateRequest As DslUpdateRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DslUpdate", New Object() {DslUpdateRequest}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Finishes a BeginDslUpdate call and rethrows any failure from it.
    ''' </summary>
    Public Function EndDslUpdate(ByVal asyncResult As System.IAsyncResult) As DslUpdateResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),DslUpdateResponse)
    End Function
    
    Public Overloads Sub DslUpdateAsync(ByVal DslUpdateRequest As DslUpdateRequest)
        Me.DslUpdateAsync(DslUpdateRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' Same threading and userState rules as the other Async methods.
    ''' </summary>
    Public Overloads Sub DslUpdateAsync(ByVal DslUpdateRequest As DslUpdateRequest, ByVal userState As Object)
        If (Me.DslUpdateOperationCompleted Is Nothing) Then
            Me.DslUpdateOperationCompleted = AddressOf Me.OnDslUpdateOperationCompleted
        End If
        Me.InvokeAsync("DslUpdate", New Object() {DslUpdateRequest}, Me.DslUpdateOperationCompleted, userState)
    End Sub
    
    Private Sub OnDslUpdateOperationCompleted(ByVal arg As Object)
        ' Without a DslUpdateCompleted subscriber the outcome is dropped.
        If (Not (Me.DslUpdateCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent DslUpdateCompleted(Me, New DslUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Shadows exposes the base class's protected CancelAsync as public. It targets the pending
    ''' Async call started with this userState, whichever of the three operations that call
    ''' belongs to.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class
