Imports System.Xml

''' <summary>
''' Holds one named value attached to a trade. Each item in Trade.definedField serializes to its
''' own element with three optional string children. Strings that are Nothing are simply left
''' out.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class DefinedField
    Private _name As String

    Private _value As String

    Private _displayValue As String

    Public Property name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            Me._name = value
        End Set
    End Property

    ''' <summary>
    ''' Inside the setter, value refers to the parameter rather than this property, so the
    ''' assignment stores the incoming string in the field.
    ''' </summary>
    Public Property value() As String
        Get
            Return Me._value
        End Get
        Set(ByVal value As String)
            Me._value = value
        End Set
    End Property

    Public Property displayValue() As String
        Get
            Return Me._displayValue
        End Get
        Set(ByVal value As String)
            Me._displayValue = value
        End Set
    End Property
End Class
