Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class getConversionRatesResponse
    ''' <summary>
    ''' Backing array for Items. The getter hands back this same array reference, so a caller that
    ''' changes an element changes the message itself. Nothing is written for it until Items is set.
    ''' </summary>
    Private itemsField() As ConversionRate
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("conversionRate")> _
    Public Property Items() As ConversionRate()
        Get
            ' Returns the stored reference as is, with no copy and no null-to-empty substitution.
            Return Me.itemsField
        End Get
        Set(ByVal value As ConversionRate())
            Me.itemsField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class addRoutedUsersRequest
    ''' <summary>
    ''' Name of the routing user whose routed list the request changes. It is a reference-type
    ''' element, so leaving it Nothing omits the element rather than sending an empty one.
    ''' </summary>
    Private routingUserField As String
    ''' <summary>
    ''' Backing array for the details of the users to add. It is the same RouteUserDetail shape that
    ''' removeRoutedUsersRequest sends, so one array built by a caller fits either request.
    ''' </summary>
    Private routeUserDetailField() As RouteUserDetail
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("routeUserDetail")> _
    Public Property routeUserDetail() As RouteUserDetail()
        Get
            Return Me.routeUserDetailField
        End Get
        Set(ByVal value As RouteUserDetail())
            Me.routeUserDetailField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class addRoutedUsersResponse
    ''' <summary>
    ''' Routing user echoed back by the service. It is kept separate from the request object, so
    ''' callers compare it themselves if they need to match a reply to its call.
    ''' </summary>
    Private routingUserField As String
    ''' <summary>
    ''' The add call answers with RoutedUser objects, while listRoutedUsersResponse answers with
    ''' plain strings. Code that merges the two results has to map between these shapes.
    ''' </summary>
    Private routedUserField() As RoutedUser
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("routedUser")> _
    Public Property routedUser() As RoutedUser()
        Get
            Return Me.routedUserField
        End Get
        Set(ByVal value As RoutedUser())
            Me.routedUserField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class removeRoutedUsersRequest
    ''' <summary>
    ''' Same layout as addRoutedUsersRequest, but it goes into the remove operation. Only the class
    ''' itself, not a flag, tells the two requests apart.
    ''' </summary>
    Private routingUserField As String
    ''' <summary>
    ''' Users to drop from the routing user's list, carried in the same flattened routeUserDetail
    ''' elements as the add request.
    ''' </summary>
    Private routeUserDetailField() As RouteUserDetail
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("routeUserDetail")> _
    Public Property routeUserDetail() As RouteUserDetail()
        Get
            Return Me.routeUserDetailField
        End Get
        Set(ByVal value As RouteUserDetail())
            Me.routeUserDetailField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class removeRoutedUsersResponse
    Private routingUserField As String
    ''' <summary>
    ''' Result list for the removal, in the same RoutedUser shape that the add response uses.
    ''' </summary>
    Private routedUserField() As RoutedUser
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("routedUser")> _
    Public Property routedUser() As RoutedUser()
        Get
            Return Me.routedUserField
        End Get
        Set(ByVal value As RoutedUser())
            Me.routedUserField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class listRoutedUsersRequest
    ''' <summary>
    ''' Only input of the list query. It names the routing user whose routed users come back in
    ''' listRoutedUsersResponse.
    ''' </summary>
    Private routingUserField As String
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class listRoutedUsersResponse
    Private routingUserField As String
    ''' <summary>
    ''' Routed users come back as bare strings, one repeated routedUsers element per user. The
    ''' element name is plural even though each element carries a single entry.
    ''' </summary>
    Private routedUsersField() As String
    '''<remarks/>
    Public Property routingUser() As String
        Get
            Return Me.routingUserField
        End Get
        Set(ByVal value As String)
            Me.routingUserField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("routedUsers")> _
    Public Property routedUsers() As String()
        Get
            Return Me.routedUsersField
        End Get
        Set(ByVal value As String())
            Me.routedUsersField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class getDigipassReportRequest
    ''' <summary>
    ''' Hub user whose report is asked for. The response answers with a hubId rather than echoing
    ''' this field.
    ''' </summary>
    Private hubUserIdField As String
    ''' <summary>
    ''' Time window for the report, held as a DateTimePeriod object. Leaving it Nothing omits the
    ''' requestPeriod element entirely.
    ''' </summary>
    Private requestPeriodField As DateTimePeriod
    '''<remarks/>
    Public Property hubUserId() As String
        Get
            Return Me.hubUserIdField
        End Get
        Set(ByVal value As String)
            Me.hubUserIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property requestPeriod() As DateTimePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set(ByVal value As DateTimePeriod)
            Me.requestPeriodField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class getDigipassReportResponse
    ''' <summary>
    ''' Identifier that the response carries back at the top level, beside the record list.
    ''' </summary>
    Private hubIdField As String
    ''' <summary>
    ''' Records of the report. They are flattened into repeated digipassrecord elements, with the
    ''' lower-case element name taken from the attribute as written.
    ''' </summary>
    Private digipassrecordField() As DigipassRecord
    ''' <summary>
    ''' Boolean value type with no companion Specified member. The serializer therefore always
    ''' writes it, and it reads back as False whenever the element is absent from the reply.
    ''' </summary>
    Private isTruncatedField As Boolean
    '''<remarks/>
    Public Property hubId() As String
        Get
            Return Me.hubIdField
        End Get
        Set(ByVal value As String)
            Me.hubIdField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("digipassrecord")> _
    Public Property digipassrecord() As DigipassRecord()
        Get
            Return Me.digipassrecordField
        End Get
        Set(ByVal value As DigipassRecord())
            Me.digipassrecordField = value
        End Set
    End Property
    '''<remarks/>
    Public Property isTruncated() As Boolean
        Get
            Return Me.isTruncatedField
        End Get
        Set(ByVal value As Boolean)
            Me.isTruncatedField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class digipassSummaryRequest
    ''' <summary>
    ''' Same hubUserId and requestPeriod pair as getDigipassReportRequest. The class alone decides
    ''' whether the summary operation or the record report is called.
    ''' </summary>
    Private hubUserIdField As String
    Private requestPeriodField As DateTimePeriod
    '''<remarks/>
    Public Property hubUserId() As String
        Get
            Return Me.hubUserIdField
        End Get
        Set(ByVal value As String)
            Me.hubUserIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property requestPeriod() As DateTimePeriod
        Get
            Return Me.requestPeriodField
        End Get
        Set(ByVal value As DateTimePeriod)
            Me.requestPeriodField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class digipassSummaryResponse
    Private hubIdField As String
    ''' <summary>
    ''' Summaries come back as repeated digipassSummary elements with no wrapper element around
    ''' them.
    ''' </summary>
    Private digipassSummaryField() As DigipassSummary
    '''<remarks/>
    Public Property hubId() As String
        Get
            Return Me.hubIdField
        End Get
        Set(ByVal value As String)
            Me.hubIdField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("digipassSummary")> _
    Public Property digipassSummary() As DigipassSummary()
        Get
            Return Me.digipassSummaryField
        End Get
        Set(ByVal value As DigipassSummary())
            Me.digipassSummaryField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class digipassAdminRequest
    Private hubUserIdField As String
    ''' <summary>
    ''' Holds exactly one administrative action. Being a single Object, it can carry only one action
    ''' per request, and leaving it Nothing sends none.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    Public Property hubUserId() As String
        Get
            Return Me.hubUserIdField
        End Get
        Set(ByVal value As String)
            Me.hubUserIdField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("disable", GetType(Disable)), _
     System.Xml.Serialization.XmlElementAttribute("bind", GetType(Bind)), _
     System.Xml.Serialization.XmlElementAttribute("unBind", GetType(UnBind)), _
     System.Xml.Serialization.XmlElementAttribute("reset", GetType(Reset))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
Partial Public Class digipassAdminResponse
    Private hubIdField As String
    ''' <summary>
    ''' Action echoed in the reply. It is read back as one of Disable, Bind, UnBind or Reset,
    ''' depending on which element name arrives, so callers test it with TypeOf.
    ''' </summary>
    Private itemField As Object
    ''' <summary>
    ''' Always serialized and False by default. A reply that leaves out the success element is
    ''' therefore indistinguishable from an explicit failure.
    ''' </summary>
    Private successField As Boolean
    ''' <summary>
    ''' Free-text explanation beside success. It is a reference type, so it stays Nothing when the
    ''' element is absent.
    ''' </summary>
    Private reasonField As String
    '''<remarks/>
    Public Property hubId() As String
        Get
            Return Me.hubIdField
        End Get
        Set(ByVal value As String)
            Me.hubIdField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("disable", GetType(Disable)), _
     System.Xml.Serialization.XmlElementAttribute("unBind", GetType(UnBind)), _
     System.Xml.Serialization.XmlElementAttribute("reset", GetType(Reset)), _
     System.Xml.Serialization.XmlElementAttribute("bind", GetType(Bind))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
    '''<remarks/>
    Public Property success() As Boolean
        Get
            Return Me.successField
        End Get
        Set(ByVal value As Boolean)
            Me.successField = value
        End Set
    End Property
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class createStagedOrdersRequest
    ''' <summary>
    ''' Orders to stage, all sent in one call. These elements belong to the stagedorder namespace,
    ''' not the hubretail namespace used above.
    ''' </summary>
    Private stagedOrderField() As StagedOrderType
    ''' <summary>
    ''' User on whose behalf the orders are staged. It is declared after stagedOrder, so its element
    ''' follows the stagedOrder elements on the wire.
    ''' </summary>
    Private userIdField As String
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("stagedOrder")> _
    Public Property stagedOrder() As StagedOrderType()
        Get
            Return Me.stagedOrderField
        End Get
        Set(ByVal value As StagedOrderType())
            Me.stagedOrderField = value
        End Set
    End Property
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class createStagedOrdersResponse
    ''' <summary>
    ''' Successful results. Unlike the other arrays here, these sit inside a wrapper element named
    ''' success, and each entry is one stagedOrderAndTakerTradeId element.
    ''' </summary>
    Private successField() As createStagedOrdersResponseStagedOrderAndTakerTradeId
    ''' <summary>
    ''' Error part of the response. The code does not make success and error exclusive, so a reply
    ''' can fill both, and callers should check each one for Nothing.
    ''' </summary>
    Private errorField As createStagedOrdersResponseError
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItem("stagedOrderAndTakerTradeId", IsNullable:=False)> _
     Public Property success() As createStagedOrdersResponseStagedOrderAndTakerTradeId()
        Get
            Return Me.successField
        End Get
        Set(ByVal value As createStagedOrdersResponseStagedOrderAndTakerTradeId())
            Me.successField = value
        End Set
    End Property
    '''<remarks/>
    Public Property [error]() As createStagedOrdersResponseError
        Get
            Return Me.errorField
        End Get
        Set(ByVal value As createStagedOrdersResponseError)
            Me.errorField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class createStagedOrdersResponseStagedOrderAndTakerTradeId
    ''' <summary>
    ''' Caller-side trade identifier that this pair links back to the submitted staged order.
    ''' </summary>
    Private takerTradeIdField As String
    ''' <summary>
    ''' Server key of the staged order. It is the same Long that cancelStagedOrderRequest takes and
    ''' that cancelStagedOrderResponseSuccess returns, so callers keep it after creating orders in
    ''' order to cancel them later.
    ''' </summary>
    Private stagedOrderKeyField As Long
    '''<remarks/>
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set(ByVal value As Long)
            Me.stagedOrderKeyField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class createStagedOrdersResponseError
    ''' <summary>
    ''' Mixed list that keeps the document order of reason and takerTradeIdErrorReason elements. For
    ''' example, one general reason followed by two per-trade failures gives a String followed by
    ''' two createStagedOrdersResponseErrorTakerTradeIdErrorReason objects.
    ''' </summary>
    Private itemsField() As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("reason", GetType(String)), _
     System.Xml.Serialization.XmlElementAttribute("takerTradeIdErrorReason", GetType(createStagedOrdersResponseErrorTakerTradeIdErrorReason))> _
    Public Property Items() As Object()
        Get
            Return Me.itemsField
        End Get
        Set(ByVal value As Object())
            Me.itemsField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class createStagedOrdersResponseErrorTakerTradeIdErrorReason
    ''' <summary>
    ''' Names which submitted taker trade failed, so a caller can match this failure against its own
    ''' orders.
    ''' </summary>
    Private takerTradeIdField As String
    ''' <summary>
    ''' Failure text for that single trade. The general reason strings sit beside these entries in
    ''' the parent Items array.
    ''' </summary>
    Private reasonField As String
    '''<remarks/>
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class cancelStagedOrderRequest
    ''' <summary>
    ''' Long value type that is always serialized. A request whose key was never set sends 0 instead
    ''' of leaving the element out.
    ''' </summary>
    Private stagedOrderKeyField As Long
    ''' <summary>
    ''' User making the cancellation, written after stagedOrderKey.
    ''' </summary>
    Private userIdField As String
    '''<remarks/>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set(ByVal value As Long)
            Me.stagedOrderKeyField = value
        End Set
    End Property
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class cancelStagedOrderResponse
    ''' <summary>
    ''' Carries either the error or the success element, never both, because there is only one
    ''' Object slot. Callers branch on TypeOf to tell which one came back.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("error", GetType(cancelStagedOrderResponseError)), _
     System.Xml.Serialization.XmlElementAttribute("success", GetType(cancelStagedOrderResponseSuccess))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class cancelStagedOrderResponseError
    Private reasonField As String
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class cancelStagedOrderResponseSuccess
    ''' <summary>
    ''' Key of the staged order that was cancelled, echoed back. It reads 0 if the element is
    ''' missing.
    ''' </summary>
    Private stagedOrderKeyField As Long
    '''<remarks/>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set(ByVal value As Long)
            Me.stagedOrderKeyField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class getStagedOrdersRequest
    ''' <summary>
    ''' Only parameter of the staged-order query. The matching success reply echoes it back as
    ''' userId.
    ''' </summary>
    Private userIdField As String
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class getStagedOrdersResponse
    ''' <summary>
    ''' Either the success or the error of the query, chosen by element name. Note that success is
    ''' listed first here, while the cancel reply lists error first, which makes no difference to
    ''' the mapping.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("success", GetType(getStagedOrdersResponseSuccess)), _
     System.Xml.Serialization.XmlElementAttribute("error", GetType(getStagedOrdersResponseError))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class getStagedOrdersResponseError
    Private reasonField As String
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/stagedorder")> _
Partial Public Class getStagedOrdersResponseSuccess
    Private userIdField As String
    ''' <summary>
    ''' Staged orders held for the user, in the same StagedOrderType shape that
    ''' createStagedOrdersRequest sends. Orders read here can therefore be compared with the orders
    ''' that were submitted.
    ''' </summary>
    Private stagedOrderField() As StagedOrderType
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("stagedOrder")> _
    Public Property stagedOrder() As StagedOrderType()
        Get
            Return Me.stagedOrderField
        End Get
        Set(ByVal value As StagedOrderType())
            Me.stagedOrderField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class createTradeRequest
    ''' <summary>
    ''' Single trade to enter. The elements belong to the tradeentry namespace.
    ''' </summary>
    Private tradeEntryField As CreateTrade
    Private userIdField As String
    '''<remarks/>
    Public Property tradeEntry() As CreateTrade
        Get
            Return Me.tradeEntryField
        End Get
        Set(ByVal value As CreateTrade)
            Me.tradeEntryField = value
        End Set
    End Property
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class createTradeResponse
    ''' <summary>
    ''' Either a createTradeResponseSuccess carrying the new tradeId or a createTradeResponseError
    ''' carrying a reason, never both.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("success", GetType(createTradeResponseSuccess)), _
     System.Xml.Serialization.XmlElementAttribute("error", GetType(createTradeResponseError))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class createTradeResponseError
    Private reasonField As String
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class createTradeResponseSuccess
    ''' <summary>
    ''' Identifier of the created trade. cancelTradeRequest takes the same string to cancel that
    ''' trade.
    ''' </summary>
    Private tradeIdField As String
    '''<remarks/>
    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class cancelTradeRequest
    ''' <summary>
    ''' Trade to cancel, identified by the string id that createTradeResponseSuccess returns.
    ''' </summary>
    Private tradeIdField As String
    Private userIdField As String
    '''<remarks/>
    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class cancelTradeResponse
    ''' <summary>
    ''' One-slot choice between the error and success replies of the cancel, read by element name
    ''' and written by runtime type.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("error", GetType(cancelTradeResponseError)), _
     System.Xml.Serialization.XmlElementAttribute("success", GetType(cancelTradeResponseSuccess))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class cancelTradeResponseError
    Private reasonField As String
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/tradeentry")> _
Partial Public Class cancelTradeResponseSuccess
    ''' <summary>
    ''' Trade id echoed by a successful cancel, so callers can confirm which trade was removed.
    ''' </summary>
    Private tradeIdField As String
    '''<remarks/>
    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")> _
Partial Public Class tradeSummaryRequest
    ''' <summary>
    ''' Filter object for the summary query, in the trades namespace. Leaving it Nothing sends the
    ''' request with no filter element.
    ''' </summary>
    Private filterField As TradeSummaryFilter
    '''<remarks/>
    Public Property filter() As TradeSummaryFilter
        Get
            Return Me.filterField
        End Get
        Set(ByVal value As TradeSummaryFilter)
            Me.filterField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")> _
Partial Public Class tradeSummaryResponse
    ''' <summary>
    ''' The property is named userID, with a capital D, and the serializer takes the element name
    ''' from it exactly. The case differs from the userId used in the other requests.
    ''' </summary>
    Private userIDField As String
    Private nameField As String
    ''' <summary>
    ''' Integer set separately from the trade array. The code does not tie it to trade.Length, and
    ''' it reads as 0 when the element is absent.
    ''' </summary>
    Private nbTradesFoundField As Integer
    ''' <summary>
    ''' Trades come back as repeated trade elements with no wrapper. Five trades give five sibling
    ''' trade elements after nbTradesFound.
    ''' </summary>
    Private tradeField() As Trade
    '''<remarks/>
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property
    '''<remarks/>
    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property
    '''<remarks/>
    Public Property nbTradesFound() As Integer
        Get
            Return Me.nbTradesFoundField
        End Get
        Set(ByVal value As Integer)
            Me.nbTradesFoundField = value
        End Set
    End Property
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("trade")> _
    Public Property trade() As Trade()
        Get
            Return Me.tradeField
        End Get
        Set(ByVal value As Trade())
            Me.tradeField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")> _
Partial Public Class tradeDownloadRequest
    Private userIdField As String
    ''' <summary>
    ''' With no XmlElementAttribute, the element name comes from the property name DownloadRequest,
    ''' capital D included.
    ''' </summary>
    Private downloadRequestField As tradeDownloadRequestDownloadRequest
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property
    '''<remarks/>
    Public Property DownloadRequest() As tradeDownloadRequestDownloadRequest
        Get
            Return Me.downloadRequestField
        End Get
        Set(ByVal value As tradeDownloadRequestDownloadRequest)
            Me.downloadRequestField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")> _
Partial Public Class tradeDownloadRequestDownloadRequest
    ''' <summary>
    ''' Chooses the download mode. A tradeDownloadRequestDownloadRequestAll instance is written as
    ''' All, and a String is written as NewAndModified, because String is the only type mapped to
    ''' that name.
    ''' </summary>
    Private itemField As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("All", GetType(tradeDownloadRequestDownloadRequestAll)), _
     System.Xml.Serialization.XmlElementAttribute("NewAndModified", GetType(String))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")> _
Partial Public Class tradeDownloadRequestDownloadRequestAll
    ''' <summary>
    ''' Mixed list of selection criteria, kept in document order. A String entry becomes tradeIds
    ''' and a tradeDownloadRequestDownloadRequestAllDateRange entry becomes DateRange, so two ids
    ''' followed by one range give two Strings and then one DateRange object.
    ''' </summary>
    Private itemsField() As Object
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tradeIds", GetType(String)), _
     System.Xml.Serialization.XmlElementAttribute("DateRange", GetType(tradeDownloadRequestDownloadRequestAllDateRange))> _
    Public Property Items() As Object()
        Get
            ' Returns the stored array reference itself. Appending criteria means building a new
            ' array and assigning it back through the setter.
            Return Me.itemsField
        End Get
        Set(ByVal value As Object())
            Me.itemsField = value
        End Set
    End Property
End Class
