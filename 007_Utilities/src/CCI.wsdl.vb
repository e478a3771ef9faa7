Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Reply to a settlement-account creation call, carrying the accounts that were created and any
''' setup errors. It is the only class here bound to the settlement-hub XML namespace; all the
''' others use the hub-retail namespace. Moving it to the other namespace would change the
''' qualified element names, and the replies would no longer match. AnonymousType:=true maps the
''' class to an unnamed type declared inside its element, so the serializer never writes a type
''' name for it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/settlementhub")>  _
Public Class createSettAccountResponse
    
    ''' <summary>
    ''' Backing array for createdAccount. It stays Nothing until a caller assigns it or the
    ''' serializer reads at least one matching element.
    ''' </summary>
    Private createdAccountField() As SettAccount
    
    Private accountErrorField() As AccountSetupError
    
    ''' <summary>
    ''' XmlElement on an array flattens it: each item becomes a sibling createdAccount element
    ''' directly under the response, with no wrapper. For example, two accounts serialize as two
    ''' createdAccount elements. An empty array and Nothing both write nothing, so code reading
    ''' this property must allow for Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("createdAccount")>  _
    Public Property createdAccount() As SettAccount()
        Get
            Return Me.createdAccountField
        End Get
        Set
            Me.createdAccountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Also flattened, as accountError siblings. Nothing in this class stops a reply from
    ''' holding both created accounts and errors, so callers should inspect both arrays rather
    ''' than treat either one as the whole result.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountError")>  _
    Public Property accountError() As AccountSetupError()
        Get
            Return Me.accountErrorField
        End Get
        Set
            Me.accountErrorField = value
        End Set
    End Property
End Class

''' <summary>
''' Request wrapper for a margin upload: the hub user ID plus a payload object. The payload is
''' its own class, so it serializes as a nested data element holding the deposits and positions.
''' No property here validates anything; whatever is assigned is written as is.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginUploadRequest
    
    ''' <summary>
    ''' Written as a plain string element. If it is left as Nothing, the serializer omits the
    ''' element instead of sending an empty one.
    ''' </summary>
    Private hubUserIDField As String
    
    Private dataField As marginUploadRequestData
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Nothing here means no data element is written at all, which is different from a data
    ''' element with no deposits or positions.
    ''' </summary>
    Public Property data() As marginUploadRequestData
        Get
            Return Me.dataField
        End Get
        Set
            Me.dataField = value
        End Set
    End Property
End Class

''' <summary>
''' Payload of a margin upload, holding two independent lists. Because both lists are flattened
''' and declared in this order, every cashDeposit element is written before any position
''' element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginUploadRequestData
    
    ''' <summary>
    ''' Backing array for the cash deposits. It is Nothing until assigned; no copy is made on
    ''' assignment, so later changes to the caller's array show up in what gets serialized.
    ''' </summary>
    Private cashDepositField() As CashDeposit
    
    Private positionField() As OpenPosition
    
    ''' <summary>
    ''' Flattened: three deposits become three cashDeposit elements directly under data. An
    ''' empty array writes nothing, the same as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("cashDeposit")>  _
    Public Property cashDeposit() As CashDeposit()
        Get
            Return Me.cashDepositField
        End Get
        Set
            Me.cashDepositField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened like cashDeposit, with each item written as a position element after all the
    ''' deposits.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("position")>  _
    Public Property position() As OpenPosition()
        Get
            Return Me.positionField
        End Get
        Set
            Me.positionField = value
        End Set
    End Property
End Class

''' <summary>
''' Margin upload reply. The success counts and the error list are separate members, so a reply
''' can carry a success block, an error list, or both.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginUploadResponse
    
    ''' <summary>
    ''' Nothing when the reply has no success element. Check it before reading the counts, or a
    ''' NullReferenceException follows.
    ''' </summary>
    Private successField As marginUploadResponseSuccess
    
    Private uploadErrorsField() As UploadError
    
    Public Property success() As marginUploadResponseSuccess
        Get
            Return Me.successField
        End Get
        Set
            Me.successField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlArrayItem gives the list a wrapper: three errors serialize as one uploadErrors
    ''' element holding three error children. IsNullable:=false means Nothing entries are
    ''' skipped rather than written as nil elements. An empty array writes an empty wrapper,
    ''' while Nothing writes no wrapper at all.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("error", IsNullable:=false)>  _
    Public Property uploadErrors() As UploadError()
        Get
            Return Me.uploadErrorsField
        End Get
        Set
            Me.uploadErrorsField = value
        End Set
    End Property
End Class

''' <summary>
''' Counts from a successful margin upload, one for balances and one for positions.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginUploadResponseSuccess
    
    ''' <summary>
    ''' An Integer with no Specified companion, so it is always written and always has a value.
    ''' If the element is missing from a reply, it reads as 0, which cannot be told apart from a
    ''' real count of zero.
    ''' </summary>
    Private nbUploadedBalancesField As Integer
    
    ''' <summary>
    ''' Kept separate from the balance count, so a reply can report, say, 4 balances and 0
    ''' positions.
    ''' </summary>
    Private nbUploadedPositionsField As Integer
    
    Public Property nbUploadedBalances() As Integer
        Get
            Return Me.nbUploadedBalancesField
        End Get
        Set
            Me.nbUploadedBalancesField = value
        End Set
    End Property
    
    Public Property nbUploadedPositions() As Integer
        Get
            Return Me.nbUploadedPositionsField
        End Get
        Set
            Me.nbUploadedPositionsField = value
        End Set
    End Property
End Class

''' <summary>
''' Request to upload margin groups. It carries the hub user ID, an optional sell-out switch and
''' a wrapped list of margin groups.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginRatesUploadRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Defaults to False. It is only sent when allowSelloutsFieldSpecified is True, so this
    ''' default alone never reaches the service.
    ''' </summary>
    Private allowSelloutsField As Boolean
    
    ''' <summary>
    ''' Companion flag read by the serializer: allowSellouts is written only while this is True.
    ''' For example, allowSellouts = True with this flag still False sends no allowSellouts
    ''' element at all.
    ''' </summary>
    Private allowSelloutsFieldSpecified As Boolean
    
    Private dataField() As MarginGroup
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Setting this does not set allowSelloutsSpecified. A caller that wants the value sent
    ''' must set both properties.
    ''' </summary>
    Public Property allowSellouts() As Boolean
        Get
            Return Me.allowSelloutsField
        End Get
        Set
            Me.allowSelloutsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself off the wire. When reading, the serializer sets it to
    ''' True only if an allowSellouts element was present, which separates "absent" from an
    ''' explicit False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property allowSelloutsSpecified() As Boolean
        Get
            Return Me.allowSelloutsFieldSpecified
        End Get
        Set
            Me.allowSelloutsFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Wrapped list: the items appear as marginGroup children inside a single data element.
    ''' Nothing entries are skipped, and a Nothing array omits the wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("marginGroup", IsNullable:=false)>  _
    Public Property data() As MarginGroup()
        Get
            Return Me.dataField
        End Get
        Set
            Me.dataField = value
        End Set
    End Property
End Class

''' <summary>
''' Margin-rate upload reply with three independent parts: a success count, the groups that
''' failed, and the accounts whose sell-out was triggered.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginRatesUploadResponse
    
    ''' <summary>
    ''' Nothing when the reply has no success element.
    ''' </summary>
    Private successField As marginRatesUploadResponseSuccess
    
    Private errorGroupsField() As MarginGroupError
    
    ''' <summary>
    ''' Plain account ID strings, not account objects.
    ''' </summary>
    Private accountsSellOutTriggeredField() As String
    
    Public Property success() As marginRatesUploadResponseSuccess
        Get
            Return Me.successField
        End Get
        Set
            Me.successField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Wrapped: each failed group is an errorGroup child of one errorGroups element.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("errorGroup", IsNullable:=false)>  _
    Public Property errorGroups() As MarginGroupError()
        Get
            Return Me.errorGroupsField
        End Get
        Set
            Me.errorGroupsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Wrapped: each ID is an accountId child of one accountsSellOutTriggered element. Nothing
    ''' entries in the array are skipped on write.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("accountId", IsNullable:=false)>  _
    Public Property accountsSellOutTriggered() As String()
        Get
            Return Me.accountsSellOutTriggeredField
        End Get
        Set
            Me.accountsSellOutTriggeredField = value
        End Set
    End Property
End Class

''' <summary>
''' Success block of a margin-rate upload, holding a single count.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class marginRatesUploadResponseSuccess
    
    ''' <summary>
    ''' Always serialized and 0 by default, so a missing element reads as zero uploaded groups.
    ''' </summary>
    Private nbUploadedGroupsField As Integer
    
    Public Property nbUploadedGroups() As Integer
        Get
            Return Me.nbUploadedGroupsField
        End Get
        Set
            Me.nbUploadedGroupsField = value
        End Set
    End Property
End Class

''' <summary>
''' Commission upload request. Unlike most requests here it carries no hub user ID, only the
''' data list.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class commissionUploadRequest
    
    Private dataField() As Commission
    
    ''' <summary>
    ''' Each Commission is written as a child of data, named by the string in this attribute
    ''' rather than by the type or property name. That string must match the element the service
    ''' reads, character for character.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("commision", IsNullable:=false)>  _
    Public Property data() As Commission()
        Get
            Return Me.dataField
        End Get
        Set
            Me.dataField = value
        End Set
    End Property
End Class

''' <summary>
''' Commission upload reply, with a success count and a list of per-commission errors.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class commissionUploadResponse
    
    ''' <summary>
    ''' Nothing when the reply carries no success element.
    ''' </summary>
    Private successField As commissionUploadResponseSuccess
    
    ''' <summary>
    ''' Per-commission failures. It is Nothing when the reply has no errorCommissions wrapper.
    ''' </summary>
    Private errorCommissionsField() As CommissionUploadError
    
    Public Property success() As commissionUploadResponseSuccess
        Get
            Return Me.successField
        End Get
        Set
            Me.successField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Wrapped: each error is an uploadCommissionError child of one errorCommissions element.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("uploadCommissionError", IsNullable:=false)>  _
    Public Property errorCommissions() As CommissionUploadError()
        Get
            Return Me.errorCommissionsField
        End Get
        Set
            Me.errorCommissionsField = value
        End Set
    End Property
End Class

''' <summary>
''' Success block of a commission upload.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class commissionUploadResponseSuccess
    
    ''' <summary>
    ''' Always written. An unset or missing value reads as 0.
    ''' </summary>
    Private nbUploadedCommissionsField As Integer
    
    Public Property nbUploadedCommissions() As Integer
        Get
            Return Me.nbUploadedCommissionsField
        End Get
        Set
            Me.nbUploadedCommissionsField = value
        End Set
    End Property
End Class

''' <summary>
''' Request for margin balances of selected accounts under one hub user.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getHubMarginBalancesRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Account IDs to query. The service's handling of an empty or Nothing list is not decided
    ''' here.
    ''' </summary>
    Private accountIDField() As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened: each ID is a separate accountID element. An empty array sends no accountID
    ''' elements at all, the same as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountID")>  _
    Public Property accountID() As String()
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Equity report request for a single account over a date period. Unlike the list-based
''' requests it takes one accountID string and no hub user ID.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getHubAccountEquityReportRequest
    
    ''' <summary>
    ''' Serialized as a nested requestPeriod element. If it is Nothing, the element is omitted.
    ''' </summary>
    Private requestPeriodField As DatePeriod
    
    Private accountIDField As String
    
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
    
    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Equity report reply: a numeric runTime plus a flattened list of reports.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getHubAccountEquityReportResponse
    
    ''' <summary>
    ''' A Long with no Specified companion, so it is always written. A missing element reads as
    ''' 0.
    ''' </summary>
    Private runTimeField As Long
    
    Private accountEquityReportField() As AccountEquityReport
    
    Public Property runTime() As Long
        Get
            Return Me.runTimeField
        End Get
        Set
            Me.runTimeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened: each report is a sibling accountEquityReport element under the response.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountEquityReport")>  _
    Public Property accountEquityReport() As AccountEquityReport()
        Get
            Return Me.accountEquityReportField
        End Get
        Set
            Me.accountEquityReportField = value
        End Set
    End Property
End Class

''' <summary>
''' Account creation request: the hub user ID plus a single CreateAccount payload.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class createAccountRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' One payload per request, not an array. Creating several accounts therefore takes several
    ''' requests.
    ''' </summary>
    Private createAccountField As CreateAccount
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    Public Property createAccount() As CreateAccount
        Get
            Return Me.createAccountField
        End Get
        Set
            Me.createAccountField = value
        End Set
    End Property
End Class

''' <summary>
''' Account creation reply. It mirrors createSettAccountResponse in shape but returns Account
''' items rather than SettAccount ones.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class createAccountResponse
    
    Private createdAccountField() As Account
    
    Private accountErrorField() As AccountSetupError
    
    ''' <summary>
    ''' Flattened createdAccount siblings. Reading it with no matching elements can leave it as
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("createdAccount")>  _
    Public Property createdAccount() As Account()
        Get
            Return Me.createdAccountField
        End Get
        Set
            Me.createdAccountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened accountError siblings. Nothing here prevents errors and created accounts from
    ''' appearing in the same reply.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountError")>  _
    Public Property accountError() As AccountSetupError()
        Get
            Return Me.accountErrorField
        End Get
        Set
            Me.accountErrorField = value
        End Set
    End Property
End Class

''' <summary>
''' Account edit request: the hub user ID plus one EditAccount payload.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class editAccountRequest
    
    Private hubUserIDField As String
    
    Private editAccountField As EditAccount
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    Public Property editAccount() As EditAccount
        Get
            Return Me.editAccountField
        End Get
        Set
            Me.editAccountField = value
        End Set
    End Property
End Class

''' <summary>
''' Account edit reply, with edited accounts and setup errors as flattened lists.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class editAccountResponse
    
    Private editedAccountField() As Account
    
    Private accountErrorField() As AccountSetupError
    
    ''' <summary>
    ''' Each edited account is written as its own editedAccount element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("editedAccount")>  _
    Public Property editedAccount() As Account()
        Get
            Return Me.editedAccountField
        End Get
        Set
            Me.editedAccountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same element name and item type as the other account replies, so error handling can be
    ''' shared across them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountError")>  _
    Public Property accountError() As AccountSetupError()
        Get
            Return Me.accountErrorField
        End Get
        Set
            Me.accountErrorField = value
        End Set
    End Property
End Class

''' <summary>
''' Request to add a login to an account: the hub user ID plus one AddAccountLogin payload.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class addAccountLoginRequest
    
    Private hubUserIDField As String
    
    Private addAccountLoginField As AddAccountLogin
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    Public Property addAccountLogin() As AddAccountLogin
        Get
            Return Me.addAccountLoginField
        End Get
        Set
            Me.addAccountLoginField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to adding a login. It uses the same editedAccount and accountError element names and
''' types as editAccountResponse, so both replies have the same XML shape.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class addAccountLoginResponse
    
    Private editedAccountField() As Account
    
    Private accountErrorField() As AccountSetupError
    
    ''' <summary>
    ''' Flattened editedAccount siblings holding the affected accounts.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("editedAccount")>  _
    Public Property editedAccount() As Account()
        Get
            Return Me.editedAccountField
        End Get
        Set
            Me.editedAccountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened accountError siblings. It is Nothing when the reply carries none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountError")>  _
    Public Property accountError() As AccountSetupError()
        Get
            Return Me.accountErrorField
        End Get
        Set
            Me.accountErrorField = value
        End Set
    End Property
End Class

''' <summary>
''' Account list request. Its only input is the hub user ID.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getAccountListRequest
    
    Private hubUserIDField As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
End Class

''' <summary>
''' One entry in an account list reply: the ID, its logins, its margin status and an optional
''' creation date.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getAccountListResponseAccount
    
    Private accountIDField As String
    
    ''' <summary>
    ''' Several logins can belong to one account; they are held here in reply order.
    ''' </summary>
    Private loginIDField() As String
    
    ''' <summary>
    ''' Not paired with a Specified flag, so the serializer treats it as always present.
    ''' </summary>
    Private marginStatusField As MarginAccountStatus
    
    ''' <summary>
    ''' Only meaningful when creationDateFieldSpecified is True. Otherwise it holds the default
    ''' Date value.
    ''' </summary>
    Private creationDateField As Date
    
    Private creationDateFieldSpecified As Boolean
    
    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened: each login ID is its own loginID element under the account.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("loginID")>  _
    Public Property loginID() As String()
        Get
            Return Me.loginIDField
        End Get
        Set
            Me.loginIDField = value
        End Set
    End Property
    
    Public Property marginStatus() As MarginAccountStatus
        Get
            Return Me.marginStatusField
        End Get
        Set
            Me.marginStatusField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType "date" writes only the calendar day. A value carrying 14:30 loses the time on
    ''' the wire and reads back at midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property creationDate() As Date
        Get
            Return Me.creationDateField
        End Get
        Set
            Me.creationDateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Set to True by the serializer when a creationDate element was read. It must be set to
    ''' True by hand for the date to be written, and it never goes over the wire itself.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property creationDateSpecified() As Boolean
        Get
            Return Me.creationDateFieldSpecified
        End Get
        Set
            Me.creationDateFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Request for full account records, filtered by a flattened list of account IDs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getAccountsRequest
    
    Private hubUserIDField As String
    
    Private accountIDField() As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each ID is written as its own accountID element. An empty array and Nothing both send
    ''' none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountID")>  _
    Public Property accountID() As String()
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Roll rate query. The hub user ID is its only input.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getRollRatesRequest
    
    Private hubUserIDField As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Roll rate edit request, with the new rates sent as a flattened list.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class editRollRatesRequest
    
    Private hubUserIDField As String
    
    Private rollRateField() As RollRate
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each RollRate is written as a rollRate element directly under the request. A Nothing
    ''' array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rollRate")>  _
    Public Property rollRate() As RollRate()
        Get
            Return Me.rollRateField
        End Get
        Set
            Me.rollRateField = value
        End Set
    End Property
End Class

''' <summary>
''' Interest rate query. The hub user ID is its only input.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getInterestRatesRequest
    
    Private hubUserIDField As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Interest rate edit request, with the rates sent as flattened interestRate elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class editInterestRatesRequest
    
    Private hubUserIDField As String
    
    Private interestRateField() As InterestRate
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened: each item is its own interestRate element. An empty array sends none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("interestRate")>  _
    Public Property interestRate() As InterestRate()
        Get
            Return Me.interestRateField
        End Get
        Set
            Me.interestRateField = value
        End Set
    End Property
End Class

''' <summary>
''' Roll group query. The hub user ID is its only input.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getRollGroupsRequest
    
    Private hubUserIDField As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Roll group edit request, with a switch that controls groups not yet known to the service.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class editRollGroupsRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Groups to edit. They are sent as flattened rollGroup elements.
    ''' </summary>
    Private rollGroupField() As RollGroup
    
    ''' <summary>
    ''' Explicitly initialized to False. With no Specified companion and no DefaultValue
    ''' attribute, the serializer always writes it, so the service receives an explicit false
    ''' unless the caller sets True.
    ''' </summary>
    Private createNonExistingGroupsField As Boolean = false
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each RollGroup is written as a rollGroup sibling element under the request.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rollGroup")>  _
    Public Property rollGroup() As RollGroup()
        Get
            Return Me.rollGroupField
        End Get
        Set
            Me.rollGroupField = value
        End Set
    End Property
    
    Public Property createNonExistingGroups() As Boolean
        Get
            Return Me.createNonExistingGroupsField
        End Get
        Set
            Me.createNonExistingGroupsField = value
        End Set
    End Property
End Class

''' <summary>
''' Asks whether end-of-day processing is complete for one day in a given timezone.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class isEODCompleteRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Only the date part is sent. See the DataType on the property below.
    ''' </summary>
    Private dayField As Date
    
    ''' <summary>
    ''' A free-form string that is not checked here. The service decides which values it
    ''' accepts.
    ''' </summary>
    Private timezoneField As String
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType "date" drops the time of day on the wire, so any time component set by the
    ''' caller is lost.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property day() As Date
        Get
            Return Me.dayField
        End Get
        Set
            Me.dayField = value
        End Set
    End Property
    
    Public Property timezone() As String
        Get
            Return Me.timezoneField
        End Get
        Set
            Me.timezoneField = value
        End Set
    End Property
End Class

''' <summary>
''' End-of-day status reply. It carries back a day and a timezone next to the completion flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class isEODCompleteResponse
    
    ''' <summary>
    ''' Read from an xs:date element, so its time of day is always midnight.
    ''' </summary>
    Private dayField As Date
    
    Private timezoneField As String
    
    ''' <summary>
    ''' Always present as a Boolean. If the element is missing from the reply, it stays False,
    ''' so "not reported" and "not complete" look the same.
    ''' </summary>
    Private eodCompletedField As Boolean
    
    ''' <summary>
    ''' Date-only serialization, matching the day property of isEODCompleteRequest.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property day() As Date
        Get
            Return Me.dayField
        End Get
        Set
            Me.dayField = value
        End Set
    End Property
    
    Public Property timezone() As String
        Get
            Return Me.timezoneField
        End Get
        Set
            Me.timezoneField = value
        End Set
    End Property
    
    Public Property eodCompleted() As Boolean
        Get
            Return Me.eodCompletedField
        End Get
        Set
            Me.eodCompletedField = value
        End Set
    End Property
End Class

''' <summary>
''' Sold-out account query over a time range. It uses DateTimePeriod, unlike the journal and
''' equity requests, which use DatePeriod.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getSoldOutAccountsRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Nested timeRange element. If it is Nothing, the element is omitted.
    ''' </summary>
    Private timeRangeField As DateTimePeriod
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    Public Property timeRange() As DateTimePeriod
        Get
            Return Me.timeRangeField
        End Get
        Set
            Me.timeRangeField = value
        End Set
    End Property
End Class

''' <summary>
''' One entry in a sold-out accounts reply, with status, an integer alert level, a description
''' and a timestamp.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getSoldOutAccountsResponseAccount
    
    Private accountIDField As String
    
    Private marginStatusField As MarginAccountStatus
    
    ''' <summary>
    ''' An Integer with no Specified flag: always written, and 0 when unset or missing.
    ''' </summary>
    Private alertLevelField As Integer
    
    Private descriptionField As String
    
    ''' <summary>
    ''' A plain Date with no DataType, so it is serialized as a full date-time and keeps the
    ''' time of day, unlike the date-only fields in this file.
    ''' </summary>
    Private timestampField As Date
    
    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
    
    Public Property marginStatus() As MarginAccountStatus
        Get
            Return Me.marginStatusField
        End Get
        Set
            Me.marginStatusField = value
        End Set
    End Property
    
    Public Property alertLevel() As Integer
        Get
            Return Me.alertLevelField
        End Get
        Set
            Me.alertLevelField = value
        End Set
    End Property
    
    Public Property description() As String
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Not paired with a Specified flag, so an unset value is still written, as the minimum
    ''' Date value.
    ''' </summary>
    Public Property timestamp() As Date
        Get
            Return Me.timestampField
        End Get
        Set
            Me.timestampField = value
        End Set
    End Property
End Class

''' <summary>
''' Journal request for a set of accounts over a date period.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getWLJournalRequest
    
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Flattened to repeated accountID elements, written before requestPeriod because of member
    ''' order.
    ''' </summary>
    Private accountIDField() As String
    
    Private requestPeriodField As DatePeriod
    
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' An empty array and Nothing both send no accountID elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountID")>  _
    Public Property accountID() As String()
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Nested requestPeriod element. If it is Nothing, the element is omitted.
    ''' </summary>
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
End Class

''' <summary>
''' Journal reply. It holds a requestPeriod and a flattened list of accounts, and each account
''' holds its own flattened journal entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getWLJournalResponse
    
    ''' <summary>
    ''' Read from the reply, so it reflects what the service returned, not what the request
    ''' asked for.
    ''' </summary>
    Private requestPeriodField As DatePeriod
    
    Private accountField() As getWLJournalResponseAccount
    
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each account is its own account element under the response.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("account")>  _
    Public Property account() As getWLJournalResponseAccount()
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
End Class

''' <summary>
''' One account's slice of a journal reply: its ID followed by its entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getWLJournalResponseAccount
    
    Private accountIDField As String
    
    ''' <summary>
    ''' Nothing when the account element has no journalEntry children.
    ''' </summary>
    Private journalEntryField() As JournalEntry
    
    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattened: each entry is a journalEntry element inside the account element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("journalEntry")>  _
    Public Property journalEntry() As JournalEntry()
        Get
            Return Me.journalEntryField
        End Get
        Set
            Me.journalEntryField = value
        End Set
    End Property
End Class

''' <summary>
''' Conversion rate request keyed only by date, with no hub user ID.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class getConversionRatesRequest
    
    ''' <summary>
    ''' If never set, it holds the minimum Date value, and that value is still sent because
    ''' there is no Specified flag.
    ''' </summary>
    Private dateField As Date
    
    ''' <summary>
    ''' The brackets escape the Date keyword, but the XML element name stays "date". DataType
    ''' "date" sends only the calendar day.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property [date]() As Date
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = value
        End Set
    End Property
End Class
