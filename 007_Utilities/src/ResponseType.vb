Option Strict On
Option Explicit On

''' <summary>
''' ResponseType carries a service reply: a result, an optional error text and a price discovery id.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/greenorder")> _
Public Class ResponseType

    ''' <summary>
    ''' result has no flag and is always written, defaulting to the enum's zero value. errorReason
    ''' is omitted while it is Nothing.
    ''' </summary>
    Private resultField As Utilities.ResponseTypeResult

    Private errorReasonField As String

    Private priceDiscoveryIdField As Long

    Public Property result() As Utilities.ResponseTypeResult
        Get
            Return Me.resultField
        End Get
        Set(ByVal value As Utilities.ResponseTypeResult)
            Me.resultField = value
        End Set
    End Property

    Public Property errorReason() As String
        Get
            Return Me.errorReasonField
        End Get
        Set(ByVal value As String)
            Me.errorReasonField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlAttribute writes priceDiscoveryId as an attribute of the response element, for example
    ''' priceDiscoveryId="42", instead of as a child element. It has no flag, so an unset id is
    ''' written as 0.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property priceDiscoveryId() As Long
        Get
            Return Me.priceDiscoveryIdField
        End Get
        Set(ByVal value As Long)
            Me.priceDiscoveryIdField = value
        End Set
    End Property
End Class
