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
 System.Web.Services.WebServiceBindingAttribute(Name:="ActivityReportBinding", [Namespace]:="http://currenex.com/webservice/definitions")>  _
Partial Public Class ActivityReportBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Proxy for a SOAP activity-report service with two operations, ActivityReport and
    ''' MissedOpp. Each is offered as a blocking call, a Begin/End pair and an XAsync method
    ''' that raises XCompleted. Both operations send sessionValue as a SOAP header. This
    ''' instance keeps its own sessionValue apart from any other proxy, so it must be assigned
    ''' before either call. Each path hands the method name and the request object to the base
    ''' class, which sends the request as the bare body and returns the deserialized reply as
    ''' results(0).
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' These are the relay delegates for the two async operations; each is created on first use
    ''' by its XAsync method and then reused.
    ''' </summary>
    Private ActivityReportOperationCompleted As System.Threading.SendOrPostCallback
    
    Private MissedOppOperationCompleted As System.Threading.SendOrPostCallback
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Fixed default endpoint; assign Url before calling to send both operations elsewhere.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/ActivityReportService"
    End Sub
    
    '''<remarks/>
    Public Property sessionValue() As session
        Get
            ' This is read by name through SoapHeaderAttribute("sessionValue") on both
            ' operations, so its name and the attribute strings must stay in step.
            Return Me.sessionValueField
        End Get
        Set
            Me.sessionValueField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Event ActivityReportCompleted As ActivityReportCompletedEventHandler
    
    '''<remarks/>
    Public Event MissedOppCompleted As MissedOppCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function ActivityReport(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/activity")> ByVal activityReportRequest As activityReportRequest) As <System.Xml.Serialization.XmlElementAttribute("activityReportResponse", [Namespace]:="http://currenex.com/webservice/activity")> activityReportResponse
        ' Blocks until the reply arrives, sending the current sessionValue as the header. A
        ' SOAP fault or transport failure is thrown from here.
        Dim results() As Object = Me.Invoke("ActivityReport", New Object() {activityReportRequest})
        ' Index 0 is the activityReportResponse; CType passes Nothing through unchanged.
        Return CType(results(0),activityReportResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginActivityReport(ByVal activityReportRequest As activityReportRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Non-blocking start. The callback and asyncState come back through the IAsyncResult
        ' that EndActivityReport needs.
        Return Me.BeginInvoke("ActivityReport", New Object() {activityReportRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndActivityReport(ByVal asyncResult As System.IAsyncResult) As activityReportResponse
        ' Rethrows any failure of the request started by BeginActivityReport; the IAsyncResult
        ' must come from that call.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),activityReportResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub ActivityReportAsync(ByVal activityReportRequest As activityReportRequest)
        ' Without a userState, ActivityReportCompleted handlers can't tell overlapping report
        ' calls apart.
        Me.ActivityReportAsync(activityReportRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub ActivityReportAsync(ByVal activityReportRequest As activityReportRequest, ByVal userState As Object)
        If (Me.ActivityReportOperationCompleted Is Nothing) Then
            Me.ActivityReportOperationCompleted = AddressOf Me.OnActivityReportOperationCompleted
        End If
        ' Returns at once. Completion is posted to the synchronization context captured here,
        ' so in Windows Forms it arrives on the calling UI thread.
        Me.InvokeAsync("ActivityReport", New Object() {activityReportRequest}, Me.ActivityReportOperationCompleted, userState)
    End Sub
    
    Private Sub OnActivityReportOperationCompleted(ByVal arg As Object)
        ' ActivityReportCompletedEvent is the event's VB backing field; when no handler is
        ' attached, no event arguments are built.
        If (Not (Me.ActivityReportCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error and Cancelled are forwarded instead of thrown, so handlers check them
            ' before using the result.
            RaiseEvent ActivityReportCompleted(Me, New ActivityReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function MissedOpp(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/activity")> ByVal missedOppRequest As missedOppRequest) As <System.Xml.Serialization.XmlElementAttribute("missedOppResponse", [Namespace]:="http://currenex.com/webservice/activity")> missedOppResponse
        ' Same header and fault behaviour as ActivityReport; only the request and response
        ' types differ.
        Dim results() As Object = Me.Invoke("MissedOpp", New Object() {missedOppRequest})
        Return CType(results(0),missedOppResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginMissedOpp(ByVal missedOppRequest As missedOppRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("MissedOpp", New Object() {missedOppRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndMissedOpp(ByVal asyncResult As System.IAsyncResult) As missedOppResponse
        ' Waits for and rethrows failures of the matching BeginMissedOpp call.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),missedOppResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub MissedOppAsync(ByVal missedOppRequest As missedOppRequest)
        ' Passes Nothing as userState, so these calls share no distinguishing token.
        Me.MissedOppAsync(missedOppRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub MissedOppAsync(ByVal missedOppRequest As missedOppRequest, ByVal userState As Object)
        If (Me.MissedOppOperationCompleted Is Nothing) Then
            Me.MissedOppOperationCompleted = AddressOf Me.OnMissedOppOperationCompleted
        End If
        ' Completions of MissedOpp go only to MissedOppCompleted, even while an ActivityReport
        ' call is pending on the same instance, because each operation has its own relay
        ' delegate.
        Me.InvokeAsync("MissedOpp", New Object() {missedOppRequest}, Me.MissedOppOperationCompleted, userState)
    End Sub
    
    Private Sub OnMissedOppOperationCompleted(ByVal arg As Object)
        If (Not (Me.MissedOppCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Forwards the four completion values unchanged, as in the ActivityReport relay.
            RaiseEvent MissedOppCompleted(Me, New MissedOppCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Exposes the protected base CancelAsync so a pending XAsync call can be cancelled by
        ' its userState.
        MyBase.CancelAsync(userState)
    End Sub
End Class
