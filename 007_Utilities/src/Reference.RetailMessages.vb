Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class changePasswordResponse
    
    Private confirmPasswordChangedField As String
    
    '''<remarks/>
    Public Property confirmPasswordChanged() As String
        Get
            ' Stepping into this getter in the debugger passes straight over it, because the
            ' class carries DebuggerStepThroughAttribute; the same holds for every property
            ' body in these classes.
            Return Me.confirmPasswordChangedField
        End Get
        Set
            ' The setter stores the string as given, with no trimming or validation.
            ' XmlSerializer calls this setter while it reads the reply, so any check added
            ' here would also run during deserialization.
            Me.confirmPasswordChangedField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class testRequest
    
    ''' <summary>
    ''' This is the free text sent with a connection test. The reply type
    ''' testResponseTestSuccess has a testMessage member of its own, which a caller can compare
    ''' with what it sent when the service fills it in.
    ''' </summary>
    Private testMessageField As String
    
    ''' <summary>
    ''' This flag starts as False. It has no DefaultValueAttribute, so XmlSerializer always
    ''' writes it, False included, and the element is present even when the caller never sets
    ''' it.
    ''' </summary>
    Private checkSessionField As Boolean = false
    
    ''' <summary>
    ''' This flag also starts as False, but its property carries DefaultValueAttribute(false).
    ''' XmlSerializer skips a value equal to that default, so the element is written only when
    ''' returnError is True. On reading, a missing element leaves the field at its initializer,
    ''' so the initializer and the attribute must agree. If they differ, an untouched instance
    ''' is written with an explicit value.
    ''' </summary>
    Private returnErrorField As Boolean = false
    
    '''<remarks/>
    Public Property testMessage() As String
        Get
            Return Me.testMessageField
        End Get
        Set
            ' The setter accepts Nothing. A Nothing testMessage is left out of the serialized
            ' request rather than sent as an empty element.
            Me.testMessageField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property checkSession() As Boolean
        Get
            Return Me.checkSessionField
        End Get
        Set
            Me.checkSessionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property returnError() As Boolean
        Get
            Return Me.returnErrorField
        End Get
        Set
            Me.returnErrorField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class testResponse
    
    ''' <summary>
    ''' This class is the reply to testRequest. testSuccess is a nested object, so test it for
    ''' Nothing before reading testSuccess.testMessage; a reply without that element leaves the
    ''' field Nothing.
    ''' </summary>
    Private testSuccessField As testResponseTestSuccess
    
    ''' <summary>
    ''' serviceVersion, serviceBranch and classVersion are plain text copied from the reply.
    ''' Nothing here parses them into numbers, so compare them only as strings.
    ''' </summary>
    Private serviceVersionField As String
    
    Private serviceBranchField As String
    
    Private classVersionField As String
    
    '''<remarks/>
    Public Property testSuccess() As testResponseTestSuccess
        Get
            Return Me.testSuccessField
        End Get
        Set
            Me.testSuccessField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property serviceVersion() As String
        Get
            Return Me.serviceVersionField
        End Get
        Set
            Me.serviceVersionField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property serviceBranch() As String
        Get
            Return Me.serviceBranchField
        End Get
        Set
            Me.serviceBranchField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property classVersion() As String
        Get
            Return Me.classVersionField
        End Get
        Set
            Me.classVersionField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class testResponseTestSuccess
    
    ''' <summary>
    ''' This is the nested type for the testSuccess element. Because AnonymousType is True, its
    ''' XML name comes from the containing element and not from this class name, so renaming the
    ''' class does not change the XML.
    ''' </summary>
    Private testMessageField As String
    
    '''<remarks/>
    Public Property testMessage() As String
        Get
            Return Me.testMessageField
        End Get
        Set
            Me.testMessageField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/activity")>  _
Partial Public Class activityReportRequest
    
    ''' <summary>
    ''' This is the start of the activity-report request. Every member is a String with no
    ''' default, so a member left unset stays Nothing and XmlSerializer writes no element for
    ''' it. Nothing in this class checks that the caller filled them in.
    ''' </summary>
    Private requestedByUserIdField As String
    
    Private requestedForPartyIdField As String
    
    ''' <summary>
    ''' The session ticket is passed through unchanged. This class neither creates nor checks
    ''' it, so the caller must assign it before the request is serialized.
    ''' </summary>
    Private sessionTicketField As String
    
    ''' <summary>
    ''' Dates travel as String rather than Date, so no format is imposed here. The text set on
    ''' startDate and endDate is sent as is, apart from XML escaping, and nothing checks that
    ''' startDate comes before endDate.
    ''' </summary>
    Private startDateField As String
    
    Private endDateField As String
    
    '''<remarks/>
    Public Property requestedByUserId() As String
        Get
            Return Me.requestedByUserIdField
        End Get
        Set
            Me.requestedByUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestedForPartyId() As String
        Get
            Return Me.requestedForPartyIdField
        End Get
        Set
            Me.requestedForPartyIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set
            Me.sessionTicketField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property startDate() As String
        Get
            Return Me.startDateField
        End Get
        Set
            Me.startDateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property endDate() As String
        Get
            Return Me.endDateField
        End Get
        Set
            Me.endDateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/activity")>  _
Partial Public Class activityReportResponse
    
    ''' <summary>
    ''' This reply has the same three identity members as activityReportRequest:
    ''' requestedByUserId, requestedForPartyId and sessionTicket. When the service fills them
    ''' in, a reply can be matched to the request that produced it.
    ''' </summary>
    Private requestedByUserIdField As String
    
    Private requestedForPartyIdField As String
    
    Private sessionTicketField As String
    
    ''' <summary>
    ''' XmlElementAttribute("tradeActivities") flattens this array. Each TradeActivity becomes
    ''' its own sibling element named tradeActivities, with no wrapping element. The field
    ''' starts as Nothing, so test it before looping.
    ''' </summary>
    Private tradeActivitiesField() As TradeActivity
    
    ''' <summary>
    ''' Unlike the String dates in the request, validityDate is a Date, so XmlSerializer reads
    ''' and writes it as an xs:dateTime. There is no validityDateSpecified companion, so a
    ''' missing element leaves Date.MinValue (1 January of year 1). An instance that was never
    ''' set also writes that value out.
    ''' </summary>
    Private validityDateField As Date
    
    '''<remarks/>
    Public Property requestedByUserId() As String
        Get
            Return Me.requestedByUserIdField
        End Get
        Set
            Me.requestedByUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestedForPartyId() As String
        Get
            Return Me.requestedForPartyIdField
        End Get
        Set
            Me.requestedForPartyIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set
            Me.sessionTicketField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tradeActivities")>  _
    Public Property tradeActivities() As TradeActivity()
        Get
            ' The getter returns the stored array itself, not a copy, so changing its elements
            ' changes the response object.
            Return Me.tradeActivitiesField
        End Get
        Set
            Me.tradeActivitiesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property validityDate() As Date
        Get
            Return Me.validityDateField
        End Get
        Set
            Me.validityDateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/activity")>  _
Partial Public Class missedOppRequest
    
    ''' <summary>
    ''' This request has the same five String members as activityReportRequest, but it is a
    ''' separate type. One cannot be passed for the other, and code that fills both must set
    ''' each class's members separately.
    ''' </summary>
    Private requestedByUserIdField As String
    
    Private requestedForPartyIdField As String
    
    Private sessionTicketField As String
    
    Private startDateField As String
    
    Private endDateField As String
    
    '''<remarks/>
    Public Property requestedByUserId() As String
        Get
            Return Me.requestedByUserIdField
        End Get
        Set
            Me.requestedByUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestedForPartyId() As String
        Get
            Return Me.requestedForPartyIdField
        End Get
        Set
            Me.requestedForPartyIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set
            Me.sessionTicketField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property startDate() As String
        Get
            Return Me.startDateField
        End Get
        Set
            Me.startDateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property endDate() As String
        Get
            Return Me.endDateField
        End Get
        Set
            Me.endDateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/activity")>  _
Partial Public Class missedOppResponse
    
    Private requestedByUserIdField As String
    
    Private requestedForPartyIdField As String
    
    Private sessionTicketField As String
    
    ''' <summary>
    ''' The property's element is declared with IsNullable:=true. A Nothing entry in this array
    ''' is therefore written as an element marked xsi:nil="true" instead of being dropped, and
    ''' such an element reads back as a Nothing entry. Loops over the array must check each
    ''' item, not only the array, which is not needed for tradeActivities in
    ''' activityReportResponse.
    ''' </summary>
    Private missedOppTradeActivitiesField() As MissedOppTradeActivity
    
    '''<remarks/>
    Public Property requestedByUserId() As String
        Get
            Return Me.requestedByUserIdField
        End Get
        Set
            Me.requestedByUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestedForPartyId() As String
        Get
            Return Me.requestedForPartyIdField
        End Get
        Set
            Me.requestedForPartyIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set
            Me.sessionTicketField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("missedOppTradeActivities", IsNullable:=true)>  _
    Public Property missedOppTradeActivities() As MissedOppTradeActivity()
        Get
            ' The getter returns Nothing until the array is assigned or read from a reply that
            ' contains missedOppTradeActivities elements.
            Return Me.missedOppTradeActivitiesField
        End Get
        Set
            Me.missedOppTradeActivitiesField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/cancelrebook")>  _
Partial Public Class cancelRebookTradesRequest
    
    ''' <summary>
    ''' These are the trades to cancel and rebook, sent as repeated rebookTrades elements with
    ''' no wrapper. XmlSerializer writes them in array order. Nothing here limits the count or
    ''' rejects an empty or Nothing array.
    ''' </summary>
    Private rebookTradesField() As RebookTrades
    
    ''' <summary>
    ''' This is a single acting user for the whole batch. Unlike the activity requests, this
    ''' message has no sessionTicket member.
    ''' </summary>
    Private userIdField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("rebookTrades")>  _
    Public Property rebookTrades() As RebookTrades()
        Get
            Return Me.rebookTradesField
        End Get
        Set
            Me.rebookTradesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/cancelrebook")>  _
Partial Public Class cancelRebookTradesResponse
    
    ''' <summary>
    ''' This one Object member holds a choice between two outcomes. XmlSerializer picks the
    ''' element name from the runtime type: "error" for cancelRebookTradesResponseError and
    ''' "success" for cancelRebookTradesResponseSuccess. On reading, it creates whichever type
    ''' matches the element. Branch with TypeOf Item Is. Assigning any other type makes
    ''' serialization throw InvalidOperationException, and Nothing writes neither element.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("error", GetType(cancelRebookTradesResponseError)),  _
     System.Xml.Serialization.XmlElementAttribute("success", GetType(cancelRebookTradesResponseSuccess))>  _
    Public Property Item() As Object
        Get
            ' The getter returns a plain Object. Because Option Strict is Off, late-bound code
            ' such as Item.reason compiles, but it fails at run time with a missing-member
            ' error when Item holds the success type. A TypeOf check followed by a cast avoids
            ' this.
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/cancelrebook")>  _
Partial Public Class cancelRebookTradesResponseError
    
    ''' <summary>
    ''' This is the failure side of the choice. The free-text reason is the only detail an error
    ''' reply carries in this class.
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/cancelrebook")>  _
Partial Public Class cancelRebookTradesResponseSuccess
    
    ''' <summary>
    ''' This is the success side. Each id arrives as a repeated tradeId element. This class does
    ''' not pair the ids with the entries of the request's rebookTrades array, so any matching
    ''' by position is up to the caller.
    ''' </summary>
    Private tradeIdField() As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tradeId")>  _
    Public Property tradeId() As String()
        Get
            Return Me.tradeIdField
        End Get
        Set
            Me.tradeIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountDetailsRequest
    
    ''' <summary>
    ''' XmlSerializer takes the element name from the member name, so the capital "ID" in userID
    ''' is part of the XML. Don't change it to match the userId spelling used in
    ''' cancelRebookTradesRequest.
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountDetailsResponse
    
    ''' <summary>
    ''' The reply carries one UserDetails object and an array of accounts. The
    ''' XmlElementAttribute on account makes each entry a separate account element with no
    ''' wrapper, and the array stays Nothing until it is filled.
    ''' </summary>
    Private userDetailsField As UserDetails
    
    Private accountField() As AccountDetails
    
    '''<remarks/>
    Public Property userDetails() As UserDetails
        Get
            Return Me.userDetailsField
        End Get
        Set
            Me.userDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("account")>  _
    Public Property account() As AccountDetails()
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class retailAccountsRequest
    
    ''' <summary>
    ''' The requesting user is a single String, while requestedUserID is an array, so one
    ''' requester can name several users in one call.
    ''' </summary>
    Private requestingUserIDField As String
    
    ''' <summary>
    ''' Each id is written as its own requestedUserID element, in array order. An empty or
    ''' Nothing array writes none, and this class does not reject such a request.
    ''' </summary>
    Private requestedUserIDField() As String
    
    ''' <summary>
    ''' This member selects which sections to fetch. It is a class of Booleans rather than an
    ''' enum, so several sections can be asked for together. If it is left Nothing, no dataType
    ''' element is written at all.
    ''' </summary>
    Private dataTypeField As retailAccountsRequestDataType
    
    ''' <summary>
    ''' The tradeSummaryFilter and brDataPeriod names line up with the tradeSummary and br flags
    ''' in dataType. This class does not link them, so setting a filter or period without
    ''' turning on its flag is not rejected here.
    ''' </summary>
    Private tradeSummaryFilterField As TradeSummaryFilter
    
    Private brDataPeriodField As DatePeriod
    
    '''<remarks/>
    Public Property requestingUserID() As String
        Get
            Return Me.requestingUserIDField
        End Get
        Set
            Me.requestingUserIDField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("requestedUserID")>  _
    Public Property requestedUserID() As String()
        Get
            Return Me.requestedUserIDField
        End Get
        Set
            Me.requestedUserIDField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property dataType() As retailAccountsRequestDataType
        Get
            Return Me.dataTypeField
        End Get
        Set
            Me.dataTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeSummaryFilter() As TradeSummaryFilter
        Get
            Return Me.tradeSummaryFilterField
        End Get
        Set
            Me.tradeSummaryFilterField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property brDataPeriod() As DatePeriod
        Get
            Return Me.brDataPeriodField
        End Get
        Set
            Me.brDataPeriodField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class retailAccountsRequestDataType
    
    ''' <summary>
    ''' None of the eight flags has a DefaultValueAttribute or a Specified companion, so all
    ''' eight are always serialized. For example, a caller that sets only tradeSummary = True
    ''' sends seven false elements and one true element. The flag names match members of
    ''' retailAccountsResponseAccount, except brEODBalances, whose counterpart there is named
    ''' eodBalances.
    ''' </summary>
    Private userDetailsField As Boolean
    
    Private accountDetailsField As Boolean
    
    Private balanceInformationField As Boolean
    
    ''' <summary>
    ''' resourceName is a Boolean switch here but a String value in
    ''' retailAccountsResponseAccount. The two members share a name but not a type.
    ''' </summary>
    Private resourceNameField As Boolean
    
    Private securityInformationField As Boolean
    
    Private tradeSummaryField As Boolean
    
    Private brJournalField As Boolean
    
    ''' <summary>
    ''' This flag is named brEODBalances here but eodBalances in the account reply. Code that
    ''' maps flags to reply members by name must handle this one by hand.
    ''' </summary>
    Private brEODBalancesField As Boolean
    
    '''<remarks/>
    Public Property userDetails() As Boolean
        Get
            Return Me.userDetailsField
        End Get
        Set
            Me.userDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property accountDetails() As Boolean
        Get
            Return Me.accountDetailsField
        End Get
        Set
            Me.accountDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property balanceInformation() As Boolean
        Get
            Return Me.balanceInformationField
        End Get
        Set
            Me.balanceInformationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property resourceName() As Boolean
        Get
            Return Me.resourceNameField
        End Get
        Set
            Me.resourceNameField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property securityInformation() As Boolean
        Get
            Return Me.securityInformationField
        End Get
        Set
            Me.securityInformationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeSummary() As Boolean
        Get
            Return Me.tradeSummaryField
        End Get
        Set
            Me.tradeSummaryField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property brJournal() As Boolean
        Get
            Return Me.brJournalField
        End Get
        Set
            Me.brJournalField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property brEODBalances() As Boolean
        Get
            Return Me.brEODBalancesField
        End Get
        Set
            Me.brEODBalancesField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class retailAccountsResponseAccount
    
    ''' <summary>
    ''' userType follows the Specified pattern. XmlSerializer writes userType only when
    ''' userTypeSpecified is True, and it sets that flag to True when reading finds the element.
    ''' Read userType only after checking the flag; otherwise a missing element looks the same
    ''' as the field's default value.
    ''' </summary>
    Private userTypeField As UserType
    
    ''' <summary>
    ''' The property for this flag is marked XmlIgnore, so the flag never appears in the XML
    ''' itself. It only controls whether userType is written and reports whether userType was
    ''' read.
    ''' </summary>
    Private userTypeFieldSpecified As Boolean
    
    Private userDetailsField As UserDetails
    
    Private accountDetailsField As AccountDetails
    
    Private balanceInformationField As BalanceInformation
    
    ''' <summary>
    ''' This is a plain String in the reply. Nothing here links it to the Boolean resourceName
    ''' switch in retailAccountsRequestDataType.
    ''' </summary>
    Private resourceNameField As String
    
    ''' <summary>
    ''' This is a wrapped array. The XmlArrayItemAttribute produces one securityInformation
    ''' element whose children are each named currencyPair. With IsNullable:=false, Nothing
    ''' entries are skipped on write rather than sent as nil elements, so fewer children can be
    ''' written than the array length.
    ''' </summary>
    Private securityInformationField() As CurrencyPairInformation
    
    ''' <summary>
    ''' These section objects are each Nothing unless the reply contained that section. Check
    ''' each one before use rather than assuming that every dataType flag produced data.
    ''' </summary>
    Private tradeSummaryField As retailAccountsResponseAccountTradeSummary
    
    Private brJournalField As retailAccountsResponseAccountBrJournal
    
    ''' <summary>
    ''' This array has the same wrapped layout as securityInformation: an eodBalances element
    ''' containing balance children, with Nothing items skipped on write.
    ''' eodBalanceResponse.balance is flattened instead, so EODBalance objects appear in two
    ''' different XML shapes.
    ''' </summary>
    Private eodBalancesField() As EODBalance
    
    ''' <summary>
    ''' The XmlAttributeAttribute on its property makes this an XML attribute on the account
    ''' element rather than a child element. It is the only user id stored on each account
    ''' entry.
    ''' </summary>
    Private userIDField As String
    
    '''<remarks/>
    Public Property userType() As UserType
        Get
            Return Me.userTypeField
        End Get
        Set
            Me.userTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property userTypeSpecified() As Boolean
        Get
            ' After deserialization, False here means the reply had no userType element.
            Return Me.userTypeFieldSpecified
        End Get
        Set
            ' When building an account to serialize, set this to True after assigning
            ' userType. Otherwise the value is dropped from the output without any error.
            Me.userTypeFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property userDetails() As UserDetails
        Get
            Return Me.userDetailsField
        End Get
        Set
            Me.userDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property accountDetails() As AccountDetails
        Get
            Return Me.accountDetailsField
        End Get
        Set
            Me.accountDetailsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property balanceInformation() As BalanceInformation
        Get
            Return Me.balanceInformationField
        End Get
        Set
            Me.balanceInformationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property resourceName() As String
        Get
            Return Me.resourceNameField
        End Get
        Set
            Me.resourceNameField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("currencyPair", IsNullable:=false)>  _
    Public Property securityInformation() As CurrencyPairInformation()
        Get
            Return Me.securityInformationField
        End Get
        Set
            Me.securityInformationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeSummary() As retailAccountsResponseAccountTradeSummary
        Get
            Return Me.tradeSummaryField
        End Get
        Set
            Me.tradeSummaryField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property brJournal() As retailAccountsResponseAccountBrJournal
        Get
            Return Me.brJournalField
        End Get
        Set
            Me.brJournalField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("balance", IsNullable:=false)>  _
    Public Property eodBalances() As EODBalance()
        Get
            Return Me.eodBalancesField
        End Get
        Set
            Me.eodBalancesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class retailAccountsResponseAccountTradeSummary
    
    ''' <summary>
    ''' This count travels separately from the trade array. Nothing here computes it from
    ''' trade.Length or checks it against the array, so nbTradesFound = 120 alongside 50 trade
    ''' entries is accepted as is. A missing element reads as 0.
    ''' </summary>
    Private nbTradesFoundField As Integer
    
    ''' <summary>
    ''' This array is flattened, so each Trade is a repeated trade element directly inside
    ''' tradeSummary.
    ''' </summary>
    Private tradeField() As Trade
    
    '''<remarks/>
    Public Property nbTradesFound() As Integer
        Get
            ' The getter returns the value from the reply as is, with no check against
            ' trade.Length.
            Return Me.nbTradesFoundField
        End Get
        Set
            Me.nbTradesFoundField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("trade")>  _
    Public Property trade() As Trade()
        Get
            Return Me.tradeField
        End Get
        Set
            Me.tradeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class retailAccountsResponseAccountBrJournal
    
    ''' <summary>
    ''' Decimal keeps exact base-10 amounts, so adding 0.1 and 0.2 gives exactly 0.3 with no
    ''' binary rounding. There is no Specified companion, so a missing startBalance reads as 0
    ''' and cannot be told apart from a real zero balance.
    ''' </summary>
    Private startBalanceField As Decimal
    
    ''' <summary>
    ''' The entries are repeated journalEntry elements that follow the start balance. The array
    ''' keeps document order, and nothing here sums the entries or checks them against
    ''' startBalance.
    ''' </summary>
    Private journalEntryField() As JournalEntry
    
    '''<remarks/>
    Public Property startBalance() As Decimal
        Get
            Return Me.startBalanceField
        End Get
        Set
            Me.startBalanceField = value
        End Set
    End Property
    
    '''<remarks/>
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class eodBalanceRequest
    
    ''' <summary>
    ''' The request asks for end-of-day balances for one UserAccount over one DatePeriod. Both
    ''' are objects, and if either is left Nothing its element is simply left out rather than
    ''' rejected here.
    ''' </summary>
    Private accountField As UserAccount
    
    Private requestPeriodField As DatePeriod
    
    '''<remarks/>
    Public Property account() As UserAccount
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class eodBalanceResponse
    
    ''' <summary>
    ''' The reply has account and requestPeriod members matching the request. When the service
    ''' fills them in, a reply can be read without holding on to the original request.
    ''' </summary>
    Private accountField As UserAccount
    
    Private requestPeriodField As DatePeriod
    
    ''' <summary>
    ''' The balances are flattened repeated balance elements, unlike the wrapped eodBalances
    ''' array in retailAccountsResponseAccount. The array is Nothing until assigned or read.
    ''' </summary>
    Private balanceField() As EODBalance
    
    '''<remarks/>
    Public Property account() As UserAccount
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
    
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
    <System.Xml.Serialization.XmlElementAttribute("balance")>  _
    Public Property balance() As EODBalance()
        Get
            Return Me.balanceField
        End Get
        Set
            Me.balanceField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class brJournalRequest
    
    ''' <summary>
    ''' This request has the same shape as eodBalanceRequest, a UserAccount plus a DatePeriod,
    ''' but it is a distinct type. Journal and balance requests cannot be swapped for one
    ''' another.
    ''' </summary>
    Private accountField As UserAccount
    
    Private requestPeriodField As DatePeriod
    
    '''<remarks/>
    Public Property account() As UserAccount
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class brJournalResponse
    
    ''' <summary>
    ''' This standalone journal reply has startBalance and journalEntry members that mirror
    ''' retailAccountsResponseAccountBrJournal. The two types are unrelated, so code that
    ''' handles journal data from both messages must copy between them explicitly.
    ''' </summary>
    Private accountField As UserAccount
    
    Private requestPeriodField As DatePeriod
    
    ''' <summary>
    ''' startBalance is a Decimal with no Specified companion, as in the nested journal type, so
    ''' an absent element reads as 0.
    ''' </summary>
    Private startBalanceField As Decimal
    
    Private journalEntryField() As JournalEntry
    
    '''<remarks/>
    Public Property account() As UserAccount
        Get
            Return Me.accountField
        End Get
        Set
            Me.accountField = value
        End Set
    End Property
    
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
    Public Property startBalance() As Decimal
        Get
            Return Me.startBalanceField
        End Get
        Set
            Me.startBalanceField = value
        End Set
    End Property
    
    '''<remarks/>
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountEquityReportRequest
    
    ''' <summary>
    ''' The account is identified by a plain String accountID here, whereas the balance and
    ''' journal requests use a UserAccount object.
    ''' </summary>
    Private requestPeriodField As DatePeriod
    
    Private accountIDField As String
    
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
    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set
            Me.accountIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountEquityReportResponse
    
    ''' <summary>
    ''' runTime is a Long with no Specified companion, so a missing element leaves 0. This class
    ''' does not state its unit, so don't convert it to a time without confirming what the
    ''' service sends.
    ''' </summary>
    Private runTimeField As Long
    
    ''' <summary>
    ''' The report body is Nothing when the element is absent, so test it before reading its
    ''' members.
    ''' </summary>
    Private accountEquityReportField As AccountEquityReport
    
    '''<remarks/>
    Public Property runTime() As Long
        Get
            Return Me.runTimeField
        End Get
        Set
            Me.runTimeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property accountEquityReport() As AccountEquityReport
        Get
            Return Me.accountEquityReportField
        End Get
        Set
            Me.accountEquityReportField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountDailySummaryReportRequest
    
    ''' <summary>
    ''' Only a period is sent. Unlike accountEquityReportRequest, this request has no account id
    ''' member.
    ''' </summary>
    Private requestPeriodField As DatePeriod
    
    '''<remarks/>
    Public Property requestPeriod() As DatePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set
            Me.requestPeriodField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class accountDailySummaryReportResponse
    
    ''' <summary>
    ''' runTime has the same layout as in accountEquityReportResponse: a Long that reads as 0
    ''' when missing.
    ''' </summary>
    Private runTimeField As Long
    
    Private accountDailySummaryReportField As AccountDailySummaryReport
    
    '''<remarks/>
    Public Property runTime() As Long
        Get
            Return Me.runTimeField
        End Get
        Set
            Me.runTimeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property accountDailySummaryReport() As AccountDailySummaryReport
        Get
            Return Me.accountDailySummaryReportField
        End Get
        Set
            Me.accountDailySummaryReportField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class getGMTEndOfDayRequest
    
    ''' <summary>
    ''' The optional timezone follows the Specified pattern. The element is written only when
    ''' timezoneSpecified is True, so a request with timezone assigned but the flag left False
    ''' goes out with no timezone element.
    ''' </summary>
    Private timezoneField As getGMTEndOfDayRequestTimezone
    
    Private timezoneFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property timezone() As getGMTEndOfDayRequestTimezone
        Get
            Return Me.timezoneField
        End Get
        Set
            Me.timezoneField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property timezoneSpecified() As Boolean
        Get
            ' The getter reports only whether the timezone will be written; the value itself
            ' is in timezone.
            Return Me.timezoneFieldSpecified
        End Get
        Set
            ' Set this to True whenever timezone is assigned. Leaving it False is how a caller
            ' sends the request without a timezone.
            Me.timezoneFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class getGMTEndOfDayResponse
    
    ''' <summary>
    ''' The end-of-day time comes back as a String, not a Date or a TimeSpan. This class does no
    ''' parsing, so the text is whatever the reply contained, or Nothing if the element was
    ''' absent.
    ''' </summary>
    Private eodTimeField As String
    
    '''<remarks/>
    Public Property eodTime() As String
        Get
            Return Me.eodTimeField
        End Get
        Set
            Me.eodTimeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class setUserDetailsRequest
    
    ''' <summary>
    ''' The update request pairs a user id with the NotificationDetails to apply. A Nothing
    ''' notificationDetails writes no element, and this class does not prevent such a request
    ''' from being sent.
    ''' </summary>
    Private userIDField As String
    
    Private notificationDetailsField As NotificationDetails
    
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property notificationDetails() As NotificationDetails
        Get
            Return Me.notificationDetailsField
        End Get
        Set
            Me.notificationDetailsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class setUserDetailsResponse
    
    ''' <summary>
    ''' updated is a Boolean with no Specified companion. A missing element reads as False, the
    ''' same as an explicit false, so False on its own does not show what the service reported.
    ''' </summary>
    Private updatedField As Boolean
    
    ''' <summary>
    ''' On reading, XmlSerializer builds a new NotificationDetails instance for the reply. It is
    ''' separate from the object that was sent, so changing one does not affect the other.
    ''' </summary>
    Private notificationDetailsField As NotificationDetails
    
    '''<remarks/>
    Public Property updated() As Boolean
        Get
            Return Me.updatedField
        End Get
        Set
            Me.updatedField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property notificationDetails() As NotificationDetails
        Get
            Return Me.notificationDetailsField
        End Get
        Set
            Me.notificationDetailsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class getHubMinAmountsRequest
    
    ''' <summary>
    ''' The request names one user id. The reply gives one system-wide figure in systemMinAmt
    ''' and an array of per-instrument figures in instrumentMinAmt.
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/retail")>  _
Partial Public Class getHubMinAmountsResponse
    
    ''' <summary>
    ''' systemMinAmt is a Double, so it is binary floating point. A value such as 0.1 is not
    ''' stored exactly, and an equality test against a trade amount can miss by a tiny fraction,
    ''' so compare with a tolerance or convert to Decimal first. A missing element reads as 0.
    ''' </summary>
    Private systemMinAmtField As Double
    
    ''' <summary>
    ''' The per-instrument amounts are repeated instrumentMinAmt elements with no wrapper.
    ''' Nothing in this class combines them with systemMinAmt, so choosing which figure applies
    ''' is left to the caller.
    ''' </summary>
    Private instrumentMinAmtField() As InstrumentMinAmt
    
    '''<remarks/>
    Public Property systemMinAmt() As Double
        Get
            Return Me.systemMinAmtField
        End Get
        Set
            Me.systemMinAmtField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("instrumentMinAmt")>  _
    Public Property instrumentMinAmt() As InstrumentMinAmt()
        Get
            Return Me.instrumentMinAmtField
        End Get
        Set
            Me.instrumentMinAmtField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Partial Public Class CreditExposureResponseCreditExposureInfo
    
    ''' <summary>
    ''' Unlike most members in these classes, the property names here start with a capital
    ''' letter: DslInfo and DailyExposureInfo. XmlSerializer takes element names from property
    ''' names, so those capitals are part of the XML and must stay as they are.
    ''' </summary>
    Private dslInfoField As DslInfoType
    
    ''' <summary>
    ''' Each day's entry is a repeated DailyExposureInfo element with no wrapper. The array
    ''' starts as Nothing and keeps the element order of the reply.
    ''' </summary>
    Private dailyExposureInfoField() As CreditExposureResponseCreditExposureInfoDailyExposureInfo
    
    '''<remarks/>
    Public Property DslInfo() As DslInfoType
        Get
            Return Me.dslInfoField
        End Get
        Set
            Me.dslInfoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("DailyExposureInfo")>  _
    Public Property DailyExposureInfo() As CreditExposureResponseCreditExposureInfoDailyExposureInfo()
        Get
            ' The getter returns the stored array itself, so sorting or editing it in place
            ' changes this object's data.
            Return Me.dailyExposureInfoField
        End Get
        Set
            Me.dailyExposureInfoField = value
        End Set
    End Property
End Class
