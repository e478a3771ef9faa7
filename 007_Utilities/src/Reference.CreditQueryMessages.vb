Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Defines the XML message shapes for a credit query service: one entry of a daily exposure
''' list, and the request and reply of an update keyed by dslRef. XmlSerializer maps each public
''' property to an element named after the property, in the service's namespace. It writes
''' elements in declaration order, so renaming or reordering properties changes the XML on the
''' wire. A DslUpdateRequest carries dslRef as a qualified attribute and amount as a child
''' element. The matching DslUpdateResponse carries dslRef the same way, beside its result and
''' errorReason elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Public Class CreditExposureResponseCreditExposureInfoDailyExposureInfo
    
    ''' <summary>
    ''' The property below marks this as xs:date, so only the calendar day is written. Any time
    ''' of day stored here is dropped on the wire, and a parsed reply comes back at midnight.
    ''' </summary>
    Private dateField As Date
    
    ''' <summary>
    ''' A value type with no Specified flag, so it is always written; an unset field goes out as
    ''' 0 and cannot be told apart from a real zero.
    ''' </summary>
    Private exposureField As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property [date]() As Date
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property exposure() As Decimal
        Get
            Return Me.exposureField
        End Get
        Set
            Me.exposureField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Public Class DslUpdateRequest
    
    ''' <summary>
    ''' Always written, even when zero, because no flag marks it as absent.
    ''' </summary>
    Private amountField As Decimal
    
    ''' <summary>
    ''' Serialized as a namespace-qualified attribute on the request element rather than as a
    ''' child element; an unset Long goes out as 0.
    ''' </summary>
    Private dslRefField As Long
    
    '''<remarks/>
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set
            Me.amountField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified)>  _
    Public Property dslRef() As Long
        Get
            Return Me.dslRefField
        End Get
        Set
            Me.dslRefField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Public Class DslUpdateResponse
    
    Private resultField As DslUpdateResponseResult
    
    ''' <summary>
    ''' Stays Nothing when the reply has no errorReason element, so test for Nothing before
    ''' reading it.
    ''' </summary>
    Private errorReasonField As String
    
    ''' <summary>
    ''' Read from the same qualified-attribute form that DslUpdateRequest.dslRef is written in.
    ''' </summary>
    Private dslRefField As Long
    
    '''<remarks/>
    Public Property result() As DslUpdateResponseResult
        Get
            Return Me.resultField
        End Get
        Set
            Me.resultField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property errorReason() As String
        Get
            Return Me.errorReasonField
        End Get
        Set
            Me.errorReasonField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified)>  _
    Public Property dslRef() As Long
        Get
            Return Me.dslRefField
        End Get
        Set
            Me.dslRefField = value
        End Set
    End Property
End Class
