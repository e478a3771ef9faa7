Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Defines the XML message types for the trade-download, commission and user-information calls,
''' along with the completion arguments that carry results of the service's asynchronous calls
''' back to event handlers. A caller fills a request object, and XmlSerializer writes it into
''' the request body, following the namespace, element-name and DataType attributes on each
''' class and property. A download reply is read into tradeDownloadResponse, whose Item is
''' either the download type (holding either the trades container or an error) or an error with
''' a reason, so readers must test the runtime type at each level. Each completion class
''' receives a results array, an exception, a cancelled flag and user state from code in the
''' same assembly. Its Result property rethrows any failure before casting the first array slot,
''' so handlers check Error and Cancelled before reading Result.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class tradeDownloadRequestDownloadRequestAllDateRange
    
    ''' <summary>
    ''' This field has no Specified companion, unlike EndDate, so no separate Boolean controls
    ''' whether the serializer writes it.
    ''' </summary>
    Private rangeTypeField As tradeDownloadRequestDownloadRequestAllDateRangeRangeType
    
    ''' <summary>
    ''' BeginDate is a value type with no Specified flag, so it is always serialized; if never
    ''' assigned it goes out as Date.MinValue. The "date" DataType on the property writes only
    ''' the calendar part, so a value carrying a time such as 14:30 loses the time on the wire.
    ''' </summary>
    Private beginDateField As Date
    
    ''' <summary>
    ''' EndDate is sent only when EndDateSpecified is True; assigning a value here without also
    ''' setting the flag leaves the element out of the request entirely.
    ''' </summary>
    Private endDateField As Date
    
    ''' <summary>
    ''' Follows the XmlSerializer "Specified" convention: the serializer reads it to decide
    ''' whether to emit EndDate and sets it to True when a received document contains EndDate.
    ''' It defaults to False, which means an open-ended range.
    ''' </summary>
    Private endDateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property RangeType() As tradeDownloadRequestDownloadRequestAllDateRangeRangeType
        Get
            Return Me.rangeTypeField
        End Get
        Set
            Me.rangeTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property BeginDate() As Date
        Get
            Return Me.beginDateField
        End Get
        Set
            Me.beginDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property EndDate() As Date
        Get
            Return Me.endDateField
        End Get
        Set
            Me.endDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property EndDateSpecified() As Boolean
        Get
            ' XmlIgnore keeps this Boolean out of the XML itself; its only effect is to switch
            ' EndDate on or off.
            Return Me.endDateFieldSpecified
        End Get
        Set
            Me.endDateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class tradeDownloadResponse
    
    ''' <summary>
    ''' Holds whichever of two elements the reply carries: the download element becomes the
    ''' download type declared below, and "error" becomes tradeDownloadResponseError. Callers
    ''' must use TypeOf or TryCast to tell them apart. Assigning an object of any other type
    ''' makes serialization throw InvalidOperationException, and Nothing omits the element.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CurrenexDownload", GetType(CurrenexDownload), [Namespace]:="http://currenex.com/webservice/download"),  _
     System.Xml.Serialization.XmlElementAttribute("error", GetType(tradeDownloadResponseError))>  _
    Public Property Item() As Object
        Get
            ' Returned as Object because of the choice above; a reply with neither element
            ' leaves this Nothing.
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/download")>  _
Public Class CurrenexDownload
    
    ''' <summary>
    ''' Repeats the one-of-two pattern one level down. A "Trades" element yields the trades
    ''' container with its party, trade and error lists, while "Error" yields ErrorType. A reply
    ''' that reaches this object can still report failure, so inspect this Item as well as the
    ''' outer one.
    ''' </summary>
    Private itemField As Object
    
    ''' <summary>
    ''' Initialised to "3.0", so a new instance writes that attribute without the caller setting
    ''' anything. On deserialization the value stays "3.0" when the attribute is absent and
    ''' takes the received text otherwise. Setting Nothing drops the attribute.
    ''' </summary>
    Private versionField As String = "3.0"
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Trades", GetType(CurrenexDownloadTrades)),  _
     System.Xml.Serialization.XmlElementAttribute("Error", GetType(ErrorType))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property version() As String
        Get
            ' XmlAttribute places this value on the root element's start tag rather than in a
            ' child element.
            Return Me.versionField
        End Get
        Set
            Me.versionField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/download")>  _
Public Class CurrenexDownloadTrades
    
    ''' <summary>
    ''' The three arrays are flat: each entry is its own party, trade or tradeError element
    ''' placed directly under Trades with no wrapper element. One reply can therefore mix
    ''' successful trades with per-trade errors. Any of the arrays can be Nothing, so check
    ''' before iterating.
    ''' </summary>
    Private partyField() As Party
    
    ''' <summary>
    ''' Entries are typed Trade1, but the element name comes from the attribute on the property,
    ''' so the XML still reads "trade".
    ''' </summary>
    Private tradeField() As Trade1
    
    ''' <summary>
    ''' Holds per-trade failures alongside the trade list; it is separate from the whole-request
    ''' error carried by the Item properties above.
    ''' </summary>
    Private tradeErrorField() As TradeError
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("party")>  _
    Public Property party() As Party()
        Get
            Return Me.partyField
        End Get
        Set
            Me.partyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("trade")>  _
    Public Property trade() As Trade1()
        Get
            ' The serializer assigns the finished array in one step, so reading this property
            ' gives a whole array or Nothing, never a partly filled one.
            Return Me.tradeField
        End Get
        Set
            Me.tradeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tradeError")>  _
    Public Property tradeError() As TradeError()
        Get
            Return Me.tradeErrorField
        End Get
        Set
            Me.tradeErrorField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class tradeDownloadResponseError
    
    ''' <summary>
    ''' Carries the failure text when the whole download is rejected at the outer level; it is
    ''' the only payload of that branch and can be Nothing if the element held no reason.
    ''' </summary>
    Private reasonField As String
    
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set
            Me.reasonField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class tradeCommissionRequest
    
    ''' <summary>
    ''' This request selects trades by id and has no Specified flag for its type, unlike
    ''' mmTradeCommissionRequest, so the type element is not switched off by a Boolean.
    ''' </summary>
    Private commissionTypeField As CommissionType
    
    ''' <summary>
    ''' Each id becomes its own tradeIds element, so {"A1","B2"} serializes as two sibling
    ''' tradeIds elements. Nothing or an empty array sends none.
    ''' </summary>
    Private tradeIdsField() As String
    
    '''<remarks/>
    Public Property commissionType() As CommissionType
        Get
            Return Me.commissionTypeField
        End Get
        Set
            Me.commissionTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tradeIds")>  _
    Public Property tradeIds() As String()
        Get
            Return Me.tradeIdsField
        End Get
        Set
            Me.tradeIdsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class tradeCommissionResponse
    
    ''' <summary>
    ''' A reply can contain both successful details and errors, each as flat repeated elements;
    ''' a handler should read both arrays and treat either one being Nothing as having no
    ''' entries of that kind.
    ''' </summary>
    Private commissionDetailsField() As commissionDetails
    
    ''' <summary>
    ''' The error array sits beside the details rather than replacing them, so a non-empty error
    ''' list does not by itself mean the details are empty.
    ''' </summary>
    Private commissionErrorField() As commissionError
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("commissionDetails")>  _
    Public Property commissionDetails() As commissionDetails()
        Get
            Return Me.commissionDetailsField
        End Get
        Set
            Me.commissionDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("commissionError")>  _
    Public Property commissionError() As commissionError()
        Get
            Return Me.commissionErrorField
        End Get
        Set
            Me.commissionErrorField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/trades")>  _
Public Class mmTradeCommissionRequest
    
    ''' <summary>
    ''' This variant selects commissions by period and account list instead of by trade id;
    ''' requestPeriod and accountId together define the query.
    ''' </summary>
    Private requestPeriodField As DatePeriod
    
    ''' <summary>
    ''' Like tradeIds, each account id is written as its own accountId element with no wrapper;
    ''' Nothing sends no account elements.
    ''' </summary>
    Private accountIdField() As String
    
    ''' <summary>
    ''' Here commissionType is optional: it is written only when commissionTypeSpecified is
    ''' True, so assigning this field alone has no effect on the request.
    ''' </summary>
    Private commissionTypeField As CommissionType
    
    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML, and the serializer sets it to True on read
    ''' when a commissionType element is present.
    ''' </summary>
    Private commissionTypeFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("accountId")>  _
    Public Property accountId() As String()
        Get
            Return Me.accountIdField
        End Get
        Set
            Me.accountIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property commissionType() As CommissionType
        Get
            Return Me.commissionTypeField
        End Get
        Set
            Me.commissionTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property commissionTypeSpecified() As Boolean
        Get
            ' Returns False by default, so a fresh request omits the commission type until the
            ' caller opts in.
            Return Me.commissionTypeFieldSpecified
        End Get
        Set
            Me.commissionTypeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/userinfo")>  _
Public Class securityInformationRequest
    
    ''' <summary>
    ''' Carries a single userID in the userinfo namespace; a Nothing value omits the element,
    ''' and the request is then sent without an identifier.
    ''' </summary>
    Private userIDField As String
    
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/userinfo")>  _
Public Class hubInformationRequest
    
    ''' <summary>
    ''' Same shape as securityInformationRequest, but it is a separate type, so the serializer
    ''' writes its own root element name for it and the two requests cannot be swapped.
    ''' </summary>
    Private userIDField As String
    
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/userinfo")>  _
Public Class resourceNameRequest
    
    ''' <summary>
    ''' A third single-field userinfo request; as with the other two, userID is the only data
    ''' the request sends.
    ''' </summary>
    Private userIDField As String
    
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class LoginCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Holds the values handed over when the login call completes; only slot 0 is ever read.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Friend, so only code in this assembly can create these arguments; handlers receive them
    ''' and never build them.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The base class stores the exception, cancelled flag and user state and exposes them
        ' as Error, Cancelled and UserState.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As loginResponse
        Get
            ' Throws TargetInvocationException wrapping Error when the call failed, or
            ' InvalidOperationException when it was cancelled, so a failed login never yields
            ' a result. Check e.Error and e.Cancelled first.
            Me.RaiseExceptionIfNecessary
            ' CType passes Nothing through unchanged and throws InvalidCastException if slot 0
            ' holds any other type.
            Return CType(Me.results(0),loginResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class LogoutCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Results from logout; the first slot is expected to hold a String.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Reading Result after a failed or cancelled logout throws instead of returning
            ' Nothing, so a Nothing result means the service itself sent no text.
            Me.RaiseExceptionIfNecessary
            ' The only completion type here whose result is a plain String rather than a
            ' response object.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ChangePasswordCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as the login arguments, but typed for the password-change reply.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As changePasswordResponse
        Get
            ' The guard runs on every read, so each access to Result after a failure throws
            ' again; store the value once it is known to be valid.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),changePasswordResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class TestRequestCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the test call, with its response in slot 0.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As testResponse
        Get
            ' An exception captured during the test call comes out wrapped, so handlers that
            ' catch it should look at InnerException for the original cause.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),testResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ActivityReportCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the activity report; slot 0 carries the report reply.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As activityReportResponse
        Get
            ' Checking Error before reading Result avoids the wrapped exception this line
            ' raises for a failed report.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),activityReportResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class MissedOppCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the missed-opportunity query.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As missedOppResponse
        Get
            ' Cancellation takes effect here: when Cancelled is True, Result throws
            ' InvalidOperationException instead of returning a partial reply.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),missedOppResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CancelRebookCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the cancel-and-rebook call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As cancelRebookTradesResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' Any failure reported while the call ran has already surfaced in the line above,
            ' so the cast here only sees a completed reply.
            Return CType(Me.results(0),cancelRebookTradesResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class AccountDetailsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the account-details call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As accountDetailsResponse
        Get
            ' The base-class check uses the exception and flag passed to the constructor, not
            ' anything inside the results array.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),accountDetailsResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class BalanceInformationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the balance call; unlike most types here, the result type has no
    ''' "Response" suffix.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As BalanceInformation
        Get
            Me.RaiseExceptionIfNecessary
            ' The cast targets BalanceInformation directly, so slot 0 must hold exactly that
            ' type or a subtype of it.
            Return CType(Me.results(0),BalanceInformation)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class RetailAccountsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the retail-accounts call, whose result is an array of account
    ''' entries rather than a single reply object.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As retailAccountsResponseAccount()
        Get
            Me.RaiseExceptionIfNecessary
            ' The array can be Nothing or empty when the service returns no accounts, so guard
            ' before indexing into it.
            Return CType(Me.results(0),retailAccountsResponseAccount())
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class EODBalanceCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the end-of-day balance call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As eodBalanceResponse
        Get
            ' Failures and cancellation are handled exactly as in the other completion types:
            ' this line throws before any cast happens.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),eodBalanceResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class BRJournalCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the journal call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As brJournalResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 is cast to the journal reply; a Nothing payload passes through unchanged.
            Return CType(Me.results(0),brJournalResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class AccountEquityReportCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the account equity report.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As accountEquityReportResponse
        Get
            ' Handlers that read Result inside a Try block will catch
            ' TargetInvocationException for a failed call, not the original exception type.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),accountEquityReportResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class AccountDailySummaryReportCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the daily summary report of an account.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As accountDailySummaryReportResponse
        Get
            ' The same guard as in the other report types keeps a cancelled or failed request
            ' from being read as an empty report.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),accountDailySummaryReportResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetGMTEndOfDayCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the GMT end-of-day lookup.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As getGMTEndOfDayResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply object is returned as received; this class does no conversion of the
            ' time values it may contain.
            Return CType(Me.results(0),getGMTEndOfDayResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class SetUserDetailsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the call that sets user details.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As setUserDetailsResponse
        Get
            ' A successful call still yields a reply object, which may carry the service's own
            ' status; the checks on this line cover only transport-level failure and
            ' cancellation.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),setUserDetailsResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetHubMinAmountsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the hub minimum-amounts query.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As getHubMinAmountsResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' Returns the single reply object from slot 0; any further entries in the results
            ' array are ignored.
            Return CType(Me.results(0),getHubMinAmountsResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class DslInfoQueryCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the DslInfo query, whose result is an array of DslInfoType rather
    ''' than a wrapper reply.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As DslInfoType()
        Get
            Me.RaiseExceptionIfNecessary
            ' Handlers should treat both Nothing and a zero-length array as "no entries".
            Return CType(Me.results(0),DslInfoType())
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetCreditExposureCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the credit exposure query, returned as an array of exposure info
    ''' entries.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As CreditExposureResponseCreditExposureInfo()
        Get
            Me.RaiseExceptionIfNecessary
            ' Each array element is a separate exposure entry. The array may be Nothing, so
            ' check Length only after a Nothing test.
            Return CType(Me.results(0),CreditExposureResponseCreditExposureInfo())
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class DslUpdateCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the DSL update call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As DslUpdateResponse
        Get
            ' When this call is cancelled, reading Result throws, so a handler cannot take a
            ' cancelled update to have applied.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),DslUpdateResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CreateDraftsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for draft creation.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As createDraftsResponse
        Get
            ' A failed create call surfaces here as an exception and never as a reply with no
            ' drafts.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),createDraftsResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CancelDraftCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for cancelling a draft.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As cancelDraftResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply is cast from slot 0; any status it carries must be read from that
            ' object.
            Return CType(Me.results(0),cancelDraftResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetDraftsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for retrieving drafts.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As getDraftsResponse
        Get
            ' Calling Result from several handlers repeats this check each time; it has no
            ' side effects beyond throwing.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getDraftsResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class SubmitOrderCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for order submission.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As submitOrderResponse
        Get
            ' For an order call, check Error before Result so a submission failure is reported
            ' rather than escaping as an unhandled exception.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),submitOrderResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CancelOrderCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for order cancellation; its result type is the shared ResponseType.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As ResponseType
        Get
            Me.RaiseExceptionIfNecessary
            ' OrderActionCompletedEventArgs returns the same ResponseType, so one routine can
            ' inspect the replies from both calls.
            Return CType(Me.results(0),ResponseType)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetActiveOrdersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the active-orders query, with the result given as an Order array.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As Order()
        Get
            Me.RaiseExceptionIfNecessary
            ' The array may be Nothing or empty when no orders are active; guard before
            ' iterating.
            Return CType(Me.results(0),Order())
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class FillOrderCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for filling an order.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As fillOrderResponse
        Get
            ' As with submission, a failed fill raises here, so a returned reply always comes
            ' from a call that completed.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),fillOrderResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class OrderActionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for a generic order action, sharing ResponseType with order
    ''' cancellation.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As ResponseType
        Get
            Me.RaiseExceptionIfNecessary
            ' Because two calls share this result type, the reply alone does not show which
            ' call produced it; use UserState or the event raised to tell them apart.
            Return CType(Me.results(0),ResponseType)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetHubOrdersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for the hub orders query.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As getHubOrdersResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 holds the hub orders reply; a different object there causes
            ' InvalidCastException.
            Return CType(Me.results(0),getHubOrdersResponse)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CancelHubOrdersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Completion data for cancelling hub orders, the last of the completion types.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As cancelHubOrdersResponse
        Get
            ' As everywhere in this file, the check runs before the cast, so failed or
            ' cancelled calls never reach the conversion below.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),cancelHubOrdersResponse)
        End Get
    End Property
End Class
