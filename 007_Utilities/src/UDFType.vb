Option Strict On
Option Explicit On

''' <summary>
''' UDFType is one user-defined field entry, a name with a stored value and a display value, in the
''' greenorder namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/greenorder")> _
Public Class UDFType

    ''' <summary>
    ''' All three members are strings, so each is dropped from the XML when Nothing. No accessor
    ''' derives displayValue from value or the reverse.
    ''' </summary>
    Private nameField As String

    Private valueField As String

    Private displayValueField As String

    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

    ''' <summary>
    ''' Inside this setter the parameter named value hides the property of the same name, so the
    ''' assignment stores the incoming argument in valueField.
    ''' </summary>
    Public Property value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property

    Public Property displayValue() As String
        Get
            Return Me.displayValueField
        End Get
        Set(ByVal value As String)
            Me.displayValueField = value
        End Set
    End Property
End Class
