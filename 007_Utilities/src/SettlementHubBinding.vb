Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Sends a create-settlement-account request to a SOAP web service and returns the service's
''' response in three call styles: blocking, a Begin/End pair, and an event-based background
''' call. Every style runs through the base protocol's invoke machinery under the same operation
''' name. On each call, the session object held in sessionValue is attached as a SOAP header.
''' The background path keeps one stored callback, which repackages the base class's results
''' into CreateSettAccountCompletedEventArgs and raises CreateSettAccountCompleted. The
''' XmlInclude list lets the serializer handle the listed types when they appear in messages.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="SettlementHubBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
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
Public Class SettlementHubBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Backing store for the header, which stays Nothing until a caller sets it. The header
    ''' attribute finds the property by the name "sessionValue", so renaming the property breaks
    ''' the header.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Created on the first background call and reused by all later ones, so every pending call
    ''' completes through the same delegate.
    ''' </summary>
    Private CreateSettAccountOperationCompleted As System.Threading.SendOrPostCallback
    
    Public Sub New()
        MyBase.New
        ' Default endpoint, which callers may replace through Url before any call. The two
        ' literals join into one address.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/SettlementHubServic"& _
            "e"
    End Sub
    
    Public Property sessionValue() As session
        Get
            Return Me.sessionValueField
        End Get
        Set
            Me.sessionValueField = value
        End Set
    End Property
    
    Public Event CreateSettAccountCompleted As CreateSettAccountCompletedEventHandler
    
    ''' <summary>
    ''' Bare parameter style makes the request object the whole SOAP body element, with no
    ''' wrapper element named after the operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function CreateSettAccount(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> ByVal createSettAccountRequest As Utilities.createSettAccountRequest) As <System.Xml.Serialization.XmlElementAttribute("createSettAccountResponse", [Namespace]:="http://currenex.com/webservice/settlementhub")> Utilities.createSettAccountResponse
        ' Invoke serialises the request, blocks until the reply arrives and returns the
        ' response parts as an array. The single response is element 0, and service faults
        ' surface as exceptions.
        Dim results() As Object = Me.Invoke("CreateSettAccount", New Object() {createSettAccountRequest})
        Return CType(results(0),Utilities.createSettAccountResponse)
    End Function
    
    Public Function BeginCreateSettAccount(ByVal createSettAccountRequest As Utilities.createSettAccountRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Starts the same operation without blocking. The callback runs on completion, and
        ' asyncState comes back through the returned IAsyncResult.
        Return Me.BeginInvoke("CreateSettAccount", New Object() {createSettAccountRequest}, callback, asyncState)
    End Function
    
    Public Function EndCreateSettAccount(ByVal asyncResult As System.IAsyncResult) As Utilities.createSettAccountResponse
        ' Needs the IAsyncResult from BeginCreateSettAccount. It blocks until the call
        ' finishes and rethrows any failure.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Utilities.createSettAccountResponse)
    End Function
    
    Public Overloads Sub CreateSettAccountAsync(ByVal createSettAccountRequest As Utilities.createSettAccountRequest)
        ' Uses Nothing as the user state, so CancelAsync cannot single out this call from
        ' others started the same way.
        Me.CreateSettAccountAsync(createSettAccountRequest, Nothing)
    End Sub
    
    Public Overloads Sub CreateSettAccountAsync(ByVal createSettAccountRequest As Utilities.createSettAccountRequest, ByVal userState As Object)
        If (Me.CreateSettAccountOperationCompleted Is Nothing) Then
            Me.CreateSettAccountOperationCompleted = AddressOf Me.OnCreateSettAccountOperationCompleted
        End If
        ' userState identifies this call for CancelAsync. The base class posts the callback to
        ' the context captured when the call starts, such as the Windows Forms UI thread.
        Me.InvokeAsync("CreateSettAccount", New Object() {createSettAccountRequest}, Me.CreateSettAccountOperationCompleted, userState)
    End Sub
    
    Private Sub OnCreateSettAccountOperationCompleted(ByVal arg As Object)
        ' With no subscriber, the outcome, including any error, is dropped silently.
        If (Not (Me.CreateSettAccountCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CreateSettAccountCompleted(Me, New CreateSettAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Cancels the pending background call whose userState matches, and that call's
        ' completion reports Cancelled.
        MyBase.CancelAsync(userState)
    End Sub
End Class
