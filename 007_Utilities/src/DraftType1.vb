Option Strict On
Option Explicit On

''' <summary>
''' TypeName makes the XML type name DraftType while the class is named DraftType1, so the class can
''' be renamed freely but TypeName must stay for the mapping to hold. The type sits in the hubshared
''' namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="DraftType", [Namespace]:="hubshared")> _
Public Class DraftType1

    ''' <summary>
    ''' id, userId, account and instrId are strings. Each is omitted from the XML when it is
    ''' Nothing.
    ''' </summary>
    Private idField As String

    Private userIdField As String

    Private accountField As String

    Private instrIdField As String

    ''' <summary>
    ''' isTradeCcyBase has no flag, so it is always written as true or false. A missing element
    ''' reads back as False.
    ''' </summary>
    Private isTradeCcyBaseField As Boolean

    Private buySellField As Utilities.BuySell1

    ''' <summary>
    ''' buySell, amount and cdValDate are optional. Each needs its Specified flag set to True before
    ''' serializing, or the value is left out.
    ''' </summary>
    Private buySellFieldSpecified As Boolean

    Private amountField As Decimal

    Private amountFieldSpecified As Boolean

    Private cdValDateField As Date

    Private cdValDateFieldSpecified As Boolean

    ''' <summary>
    ''' itemField holds whichever action object the Item choice carries. It is typed Object, so the
    ''' compiler cannot check what is stored here.
    ''' </summary>
    Private itemField As Object

    Public Property id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set(ByVal value As String)
            Me.userIdField = value
        End Set
    End Property

    Public Property account() As String
        Get
            Return Me.accountField
        End Get
        Set(ByVal value As String)
            Me.accountField = value
        End Set
    End Property

    Public Property instrId() As String
        Get
            Return Me.instrIdField
        End Get
        Set(ByVal value As String)
            Me.instrIdField = value
        End Set
    End Property

    Public Property isTradeCcyBase() As Boolean
        Get
            Return Me.isTradeCcyBaseField
        End Get
        Set(ByVal value As Boolean)
            Me.isTradeCcyBaseField = value
        End Set
    End Property

    Public Property buySell() As Utilities.BuySell1
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As Utilities.BuySell1)
            Me.buySellField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property buySellSpecified() As Boolean
        Get
            Return Me.buySellFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.buySellFieldSpecified = value
        End Set
    End Property

    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property amountSpecified() As Boolean
        Get
            Return Me.amountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' cdValDate goes out as an XML date, so the time of day is dropped on writing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property cdValDate() As Date
        Get
            Return Me.cdValDateField
        End Get
        Set(ByVal value As Date)
            Me.cdValDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cdValDateSpecified() As Boolean
        Get
            Return Me.cdValDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cdValDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Item is an XML choice. When writing, the runtime type of the value selects the element name
    ''' and namespace: RFQActionType1 and RFEActionType1 go under the shared namespace, while
    ''' RFQActionType and RFEActionType use their own type namespace. When reading, the element name
    ''' plus its namespace decides which of the four classes is created. Nothing writes no element,
    ''' and a value of any other type makes serialization throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("RFQAction", GetType(Utilities.RFQActionType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("RFEAction", GetType(Utilities.RFEActionType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("RFQAction", GetType(Utilities.RFQActionType)), _
     System.Xml.Serialization.XmlElementAttribute("RFEAction", GetType(Utilities.RFEActionType))> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class
