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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CancelRebookBinding", [Namespace]:="http://currenex.com/webservice/definitions")>  _
Partial Public Class CancelRebookBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Proxy for a SOAP service that cancels and rebooks trades through one operation,
    ''' CancelRebook. It is offered as a blocking call, a Begin/End pair and a CancelRebookAsync
    ''' call that raises CancelRebookCompleted through a private relay. Every form sends this
    ''' instance's own sessionValue as a SOAP header, which must be assigned first. Every form
    ''' also returns the deserialized reply as results(0) of the base-class call.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Relay delegate created on the first CancelRebookAsync call and reused afterwards.
    ''' </summary>
    Private CancelRebookOperationCompleted As System.Threading.SendOrPostCallback
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Fixed default endpoint; reassign Url before a call to change it.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/CancelRebookService"
    End Sub
    
    '''<remarks/>
    Public Property sessionValue() As session
        Get
            ' SoapHeaderAttribute("sessionValue") reads this property by name when
            ' CancelRebook is serialized.
            Return Me.sessionValueField
        End Get
        Set
            Me.sessionValueField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Event CancelRebookCompleted As CancelRebookCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function CancelRebook(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/cancelrebook")> ByVal cancelRebookTradesRequest As cancelRebookTradesRequest) As <System.Xml.Serialization.XmlElementAttribute("cancelRebookTradesResponse", [Namespace]:="http://currenex.com/webservice/cancelrebook")> cancelRebookTradesResponse
        ' Blocks until the reply arrives, and the header carries the current sessionValue. A
        ' SOAP fault or transport failure is thrown from here rather than returned.
        Dim results() As Object = Me.Invoke("CancelRebook", New Object() {cancelRebookTradesRequest})
        ' Index 0 is the cancelRebookTradesResponse; Nothing passes through CType unchanged.
        Return CType(results(0),cancelRebookTradesResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginCancelRebook(ByVal cancelRebookTradesRequest As cancelRebookTradesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Non-blocking start; the reply is read only by passing the returned IAsyncResult to
        ' EndCancelRebook.
        Return Me.BeginInvoke("CancelRebook", New Object() {cancelRebookTradesRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndCancelRebook(ByVal asyncResult As System.IAsyncResult) As cancelRebookTradesResponse
        ' Rethrows any failure of the request started by BeginCancelRebook.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),cancelRebookTradesResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub CancelRebookAsync(ByVal cancelRebookTradesRequest As cancelRebookTradesRequest)
        Me.CancelRebookAsync(cancelRebookTradesRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub CancelRebookAsync(ByVal cancelRebookTradesRequest As cancelRebookTradesRequest, ByVal userState As Object)
        If (Me.CancelRebookOperationCompleted Is Nothing) Then
            Me.CancelRebookOperationCompleted = AddressOf Me.OnCancelRebookOperationCompleted
        End If
        ' Returns at once; the completion is posted to the synchronization context captured at
        ' this call.
        Me.InvokeAsync("CancelRebook", New Object() {cancelRebookTradesRequest}, Me.CancelRebookOperationCompleted, userState)
    End Sub
    
    Private Sub OnCancelRebookOperationCompleted(ByVal arg As Object)
        ' Skips building event arguments when the CancelRebookCompleted event has no handler.
        If (Not (Me.CancelRebookCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error and Cancelled are forwarded rather than thrown, so handlers check them
            ' before reading the result.
            RaiseEvent CancelRebookCompleted(Me, New CancelRebookCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Public wrapper over the protected base CancelAsync; it cancels the pending
        ' CancelRebookAsync call whose userState matches.
        MyBase.CancelAsync(userState)
    End Sub
End Class
