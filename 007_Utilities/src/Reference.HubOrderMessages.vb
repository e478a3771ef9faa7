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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/huborder")>  _
Public Class getHubOrdersResponse
    
    ''' <summary>
    ''' Holds a hub order service's messages: a listing reply with orders and errors side by
    ''' side, a bulk cancel reply that mixes cancelled order numbers with error texts, and a
    ''' per-user cancel request with its reply. cancelHubOrdersResponse and
    ''' cancelHubOrderResponse differ by one letter but have different shapes, so they are not
    ''' interchangeable. Element names follow property names, and elements are written in
    ''' declaration order. orders stays Nothing when the reply has no orders element.
    ''' </summary>
    Private ordersField As OrdersType
    
    ''' <summary>
    ''' orders and errors are separate properties, not a choice, so a reply may carry either,
    ''' both or neither; check each for Nothing.
    ''' </summary>
    Private errorsField As ActiveOrderErrors
    
    '''<remarks/>
    Public Property orders() As OrdersType
        Get
            Return Me.ordersField
        End Get
        Set
            Me.ordersField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property errors() As ActiveOrderErrors
        Get
            Return Me.errorsField
        End Get
        Set
            Me.errorsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/huborder")>  _
Public Class cancelHubOrdersResponse
    
    ''' <summary>
    ''' Each error element becomes a String and each cancelledOrder element a boxed Long, kept
    ''' in document order. For example, cancelledOrder 42, an error text, then cancelledOrder 43
    ''' read as {42L, text, 43L}. Count cancelled orders with TypeOf x Is Long.
    ''' </summary>
    Private itemsField() As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("error", GetType(String)),  _
     System.Xml.Serialization.XmlElementAttribute("cancelledOrder", GetType(Long))>  _
    Public Property Items() As Object()
        Get
            Return Me.itemsField
        End Get
        Set
            Me.itemsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/huborder")>  _
Public Class cancelHubOrderRequest
    
    ''' <summary>
    ''' Written before the cancelOrders elements, following declaration order.
    ''' </summary>
    Private hubUserIdField As String
    
    ''' <summary>
    ''' Each array entry becomes its own cancelOrders element directly under the request, with
    ''' no wrapper; Nothing or an empty array sends none.
    ''' </summary>
    Private cancelOrdersField() As CancelOrders
    
    '''<remarks/>
    Public Property hubUserId() As String
        Get
            Return Me.hubUserIdField
        End Get
        Set
            Me.hubUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("cancelOrders")>  _
    Public Property cancelOrders() As CancelOrders()
        Get
            Return Me.cancelOrdersField
        End Get
        Set
            Me.cancelOrdersField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/huborder")>  _
Public Class cancelHubOrderResponse
    
    Private hubUserIdField As String
    
    ''' <summary>
    ''' Results come back as repeated cancelOrdersResult elements, and nothing in this class
    ''' ties their count or order to the request's cancelOrders entries.
    ''' </summary>
    Private cancelOrdersResultField() As CancelOrdersResult
    
    '''<remarks/>
    Public Property hubUserId() As String
        Get
            Return Me.hubUserIdField
        End Get
        Set
            Me.hubUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("cancelOrdersResult")>  _
    Public Property cancelOrdersResult() As CancelOrdersResult()
        Get
            Return Me.cancelOrdersResultField
        End Get
        Set
            Me.cancelOrdersResultField = value
        End Set
    End Property
End Class
