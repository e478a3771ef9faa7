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
 System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationBinding", [Namespace]:="http://currenex.com/webservice/definitions")>  _
Partial Public Class AuthenticationBinding
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Proxy for a SOAP authentication service. Login, Logout, ChangePassword and TestRequest
    ''' each come in three forms: a blocking call, a Begin/End pair, and an XAsync method that
    ''' later raises XCompleted through a private OnXOperationCompleted relay. Every form passes
    ''' the method name and a one-element argument array to the base protocol class, which sends
    ''' the request object as the bare SOAP body and returns the deserialized reply as
    ''' results(0). Logout and TestRequest also send sessionValue as a SOAP header. Login and
    ''' ChangePassword don't, and nothing here copies a session from a reply, so the caller sets
    ''' sessionValue itself.
    ''' </summary>
    Private LoginOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Backing store for sessionValue. It stays Nothing until a caller assigns the property,
    ''' and it is read whenever a header-bearing call is serialized.
    ''' </summary>
    Private sessionValueField As session
    
    ''' <summary>
    ''' Like the other OperationCompleted fields, this is filled on first use by the matching
    ''' XAsync method and reused for every later call of that operation on this instance.
    ''' </summary>
    Private LogoutOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ChangePasswordOperationCompleted As System.Threading.SendOrPostCallback
    
    Private TestRequestOperationCompleted As System.Threading.SendOrPostCallback
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Each new instance targets one fixed endpoint. Url is a settable base-class property,
        ' so assigning it before a call redirects all four operations of this instance.
        Me.Url = "https://integration2-dl.currenex.com/webservice/request/AuthenticationService"
    End Sub
    
    '''<remarks/>
    Public Property sessionValue() As session
        Get
            ' SoapHeaderAttribute("sessionValue") finds this member by its name, so renaming
            ' the property without changing those attribute strings breaks Logout and
            ' TestRequest.
            Return Me.sessionValueField
        End Get
        Set
            Me.sessionValueField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Event LoginCompleted As LoginCompletedEventHandler
    
    '''<remarks/>
    Public Event LogoutCompleted As LogoutCompletedEventHandler
    
    '''<remarks/>
    Public Event ChangePasswordCompleted As ChangePasswordCompletedEventHandler
    
    '''<remarks/>
    Public Event TestRequestCompleted As TestRequestCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function Login(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/shared")> ByVal loginRequest As loginRequest) As <System.Xml.Serialization.XmlElementAttribute("loginResponse", [Namespace]:="http://currenex.com/webservice/shared")> loginResponse
        ' Invoke blocks until the reply arrives and finds this method's SOAP settings by the
        ' name "Login", so that string must match the method name. A SOAP fault or transport
        ' failure is thrown from here.
        Dim results() As Object = Me.Invoke("Login", New Object() {loginRequest})
        ' Index 0 holds the return value. CType converts it at run time under Option Strict
        ' Off and passes Nothing through as Nothing.
        Return CType(results(0),loginResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginLogin(ByVal loginRequest As loginRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Starts the request without blocking. The callback runs when the request ends,
        ' asyncState comes back on the IAsyncResult, and the reply is read only by handing
        ' that IAsyncResult to EndLogin.
        Return Me.BeginInvoke("Login", New Object() {loginRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As loginResponse
        ' EndInvoke waits if the request is still running and rethrows any fault from it, so
        ' errors from BeginLogin appear here, not in the callback.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),loginResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub LoginAsync(ByVal loginRequest As loginRequest)
        ' With Nothing as userState, LoginCompleted handlers get no token to tell overlapping
        ' Login calls apart.
        Me.LoginAsync(loginRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub LoginAsync(ByVal loginRequest As loginRequest, ByVal userState As Object)
        ' The relay delegate is created once per instance, so repeated calls don't allocate a
        ' new one.
        If (Me.LoginOperationCompleted Is Nothing) Then
            Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
        End If
        ' InvokeAsync returns at once. The base class captures the caller's synchronization
        ' context, so a call started on a Windows Forms UI thread raises LoginCompleted on
        ' that thread.
        Me.InvokeAsync("Login", New Object() {loginRequest}, Me.LoginOperationCompleted, userState)
    End Sub
    
    Private Sub OnLoginOperationCompleted(ByVal arg As Object)
        ' LoginCompletedEvent is the backing field VB declares for the LoginCompleted event.
        ' The check skips building event arguments when no handler is attached.
        If (Not (Me.LoginCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are forwarded unchanged. A failed or
            ' cancelled call arrives through Error or Cancelled instead of as an exception, so
            ' handlers check those first.
            RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function Logout(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/shared")> ByVal logoutRequest As logoutRequest) As <System.Xml.Serialization.XmlElementAttribute("logoutResponse", [Namespace]:="http://currenex.com/webservice/shared")> String
        ' Because of SoapHeaderAttribute, the base class writes the current sessionValue into
        ' the request header before sending.
        Dim results() As Object = Me.Invoke("Logout", New Object() {logoutRequest})
        ' The logoutResponse element is read back as a plain string, not a response object.
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Function BeginLogout(ByVal logoutRequest As logoutRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The same header rule as Logout applies; pair this with EndLogout to read the string
        ' reply.
        Return Me.BeginInvoke("Logout", New Object() {logoutRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndLogout(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub LogoutAsync(ByVal logoutRequest As logoutRequest)
        Me.LogoutAsync(logoutRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub LogoutAsync(ByVal logoutRequest As logoutRequest, ByVal userState As Object)
        If (Me.LogoutOperationCompleted Is Nothing) Then
            Me.LogoutOperationCompleted = AddressOf Me.OnLogoutOperationCompleted
        End If
        ' Completion goes through OnLogoutOperationCompleted, which raises LogoutCompleted
        ' with the string result carried in the event arguments.
        Me.InvokeAsync("Logout", New Object() {logoutRequest}, Me.LogoutOperationCompleted, userState)
    End Sub
    
    Private Sub OnLogoutOperationCompleted(ByVal arg As Object)
        If (Not (Me.LogoutCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent LogoutCompleted(Me, New LogoutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function ChangePassword(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/shared")> ByVal changePasswordRequest As changePasswordRequest) As <System.Xml.Serialization.XmlElementAttribute("changePasswordResponse", [Namespace]:="http://currenex.com/webservice/shared")> changePasswordResponse
        ' There is no SoapHeaderAttribute here, so ChangePassword sends no session header
        ' whatever sessionValue holds.
        Dim results() As Object = Me.Invoke("ChangePassword", New Object() {changePasswordRequest})
        Return CType(results(0),changePasswordResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginChangePassword(ByVal changePasswordRequest As changePasswordRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ChangePassword", New Object() {changePasswordRequest}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndChangePassword(ByVal asyncResult As System.IAsyncResult) As changePasswordResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),changePasswordResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub ChangePasswordAsync(ByVal changePasswordRequest As changePasswordRequest)
        Me.ChangePasswordAsync(changePasswordRequest, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub ChangePasswordAsync(ByVal changePasswordRequest As changePasswordRequest, ByVal userState As Object)
        If (Me.ChangePasswordOperationCompleted Is Nothing) Then
            Me.ChangePasswordOperationCompleted = AddressOf Me.OnChangePasswordOperationCompleted
        End If
        Me.InvokeAsync("ChangePassword", New Object() {changePasswordRequest}, Me.ChangePasswordOperationCompleted, userState)
    End Sub
    
    Private Sub OnChangePasswordOperationCompleted(ByVal arg As Object)
        If (Not (Me.ChangePasswordCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ChangePasswordCompleted(Me, New ChangePasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue")>  _
    Public Function TestRequest(<System.Xml.Serialization.XmlElementAttribute("testRequest", [Namespace]:="http://currenex.com/webservice/shared")> ByVal testRequest1 As testRequest) As <System.Xml.Serialization.XmlElementAttribute("testResponse", [Namespace]:="http://currenex.com/webservice/shared")> testResponse
        ' VB doesn't allow a parameter named like its function, so the parameter is
        ' testRequest1 and the XmlElementAttribute restores the wire element name testRequest.
        ' Renaming either side changes the XML sent. This call carries the session header.
        Dim results() As Object = Me.Invoke("TestRequest", New Object() {testRequest1})
        Return CType(results(0),testResponse)
    End Function
    
    '''<remarks/>
    Public Function BeginTestRequest(ByVal testRequest1 As testRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' This uses the same testRequest1 argument; the element name comes from the attribute
        ' on TestRequest.
        Return Me.BeginInvoke("TestRequest", New Object() {testRequest1}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndTestRequest(ByVal asyncResult As System.IAsyncResult) As testResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),testResponse)
    End Function
    
    '''<remarks/>
    Public Overloads Sub TestRequestAsync(ByVal testRequest1 As testRequest)
        Me.TestRequestAsync(testRequest1, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub TestRequestAsync(ByVal testRequest1 As testRequest, ByVal userState As Object)
        If (Me.TestRequestOperationCompleted Is Nothing) Then
            Me.TestRequestOperationCompleted = AddressOf Me.OnTestRequestOperationCompleted
        End If
        ' The operation name string is TestRequest, so serialization again follows the
        ' attributes on the TestRequest method.
        Me.InvokeAsync("TestRequest", New Object() {testRequest1}, Me.TestRequestOperationCompleted, userState)
    End Sub
    
    Private Sub OnTestRequestOperationCompleted(ByVal arg As Object)
        If (Not (Me.TestRequestCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TestRequestCompleted(Me, New TestRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' The base CancelAsync is protected. This public Shadows wrapper lets callers cancel a
        ' pending XAsync call by the userState they gave it, after which the matching
        ' XCompleted event reports Cancelled.
        MyBase.CancelAsync(userState)
    End Sub
End Class
