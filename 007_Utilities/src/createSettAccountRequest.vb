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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/settlementhub")>  _
Public Class createSettAccountRequest
    
    ''' <summary>
    ''' Wraps a request to create a settlement account: the hub user's id plus one
    ''' SettCreateAccount payload, written in that order. The id element is named hubUserID,
    ''' with a capital D, unlike hubUserId in the hub order messages. XML names are
    ''' case-sensitive, so the two spellings cannot stand in for each other.
    ''' </summary>
    Private hubUserIDField As String
    
    ''' <summary>
    ''' Left as Nothing, the createAccount element is omitted and the request carries only the
    ''' id.
    ''' </summary>
    Private createAccountField As SettCreateAccount
    
    '''<remarks/>
    Public Property hubUserID() As String
        Get
            Return Me.hubUserIDField
        End Get
        Set
            Me.hubUserIDField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property createAccount() As SettCreateAccount
        Get
            Return Me.createAccountField
        End Get
        Set
            Me.createAccountField = value
        End Set
    End Property
End Class
