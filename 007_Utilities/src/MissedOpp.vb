Imports System.Xml

''' <summary>
''' Describes one bank that had a chance at a trade, and is read from the repeated missedOpp
''' elements of a Trade. The identifying fields are strings that serialize only when they are
''' not Nothing. The two Booleans have no Specified partners, so they are always written, as
''' false when unset.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class MissedOpp
    Private _bankId As String

    Private _bankName As String

    Private _bankUserId As String

    Private _bankUserFirstName As String

    Private _bankUserLastName As String

    ''' <summary>
    ''' The priority is held as text rather than a number. The XmlElement attribute on its
    ''' property declares the schema type as xs:integer, so the string is kept exactly as it was
    ''' received.
    ''' </summary>
    Private _bankUserPriority As String

    ''' <summary>
    ''' isTrading and isSent have no flags. A missing element on read cannot be told apart from
    ''' an explicit false.
    ''' </summary>
    Private _isTrading As Boolean

    Private _isSent As Boolean

    Public Property bankId() As String
        Get
            Return Me._bankId
        End Get
        Set(ByVal value As String)
            Me._bankId = value
        End Set
    End Property

    Public Property bankName() As String
        Get
            Return Me._bankName
        End Get
        Set(ByVal value As String)
            Me._bankName = value
        End Set
    End Property

    Public Property bankUserId() As String
        Get
            Return Me._bankUserId
        End Get
        Set(ByVal value As String)
            Me._bankUserId = value
        End Set
    End Property

    Public Property bankUserFirstName() As String
        Get
            Return Me._bankUserFirstName
        End Get
        Set(ByVal value As String)
            Me._bankUserFirstName = value
        End Set
    End Property

    Public Property bankUserLastName() As String
        Get
            Return Me._bankUserLastName
        End Get
        Set(ByVal value As String)
            Me._bankUserLastName = value
        End Set
    End Property

    ''' <summary>
    ''' The DataType applies to how the string is labelled in the schema; the property itself
    ''' accepts any String, so an unset value is Nothing and is left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property bankUserPriority() As String
        Get
            Return Me._bankUserPriority
        End Get
        Set(ByVal value As String)
            Me._bankUserPriority = value
        End Set
    End Property

    Public Property isTrading() As Boolean
        Get
            Return Me._isTrading
        End Get
        Set(ByVal value As Boolean)
            Me._isTrading = value
        End Set
    End Property

    Public Property isSent() As Boolean
        Get
            Return Me._isSent
        End Get
        Set(ByVal value As Boolean)
            Me._isSent = value
        End Set
    End Property


End Class
