Imports System.Xml

''' <summary>
''' Holds one set of payment routing details as plain text: the beneficiary, the beneficiary's
''' bank, an optional intermediary bank and two memos. Every member is a String with no
''' Specified partner. Under the usual XmlSerializer rules, each value that is not Nothing is
''' written as an element in the trades namespace, and each value that is Nothing is left out.
''' No property checks format or length, so values reach the XML exactly as they were assigned.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class SettlementInstruction

    ''' <summary>
    ''' Only the public properties below are mapped by the serializer, not these private backing
    ''' fields, so renaming a field changes nothing on the wire but renaming a property changes
    ''' its element name.
    ''' </summary>
    Private _beneficiaryName As String

    Private _beneficiarySwiftBIC As String

    Private _beneficiaryAccountDDA As String

    Private _beneficiaryInformation As String

    ''' <summary>
    ''' The name is used as it stands; the matching property carries no XmlElement attribute, so
    ''' the element name is the property name character for character.
    ''' </summary>
    Private _field83jSwiftInformation As String

    Private _bankName As String

    Private _bankSwiftBIC As String

    Private _bankAccount As String

    Private _bankClearingRouting As String

    ''' <summary>
    ''' The three intermediary bank strings are independent. Nothing here requires them to be
    ''' set together, so a partly filled group serializes as whichever of the three are not
    ''' Nothing.
    ''' </summary>
    Private _intermediaryBankName As String

    Private _intermediaryBankSwiftBIC As String

    Private _intermediaryBankClearing As String

    ''' <summary>
    ''' Both memos serialize in the same way, and the code gives neither of them precedence over
    ''' the other.
    ''' </summary>
    Private _counterpartySettlementMemo As String

    Private _internalSettlementMemo As String

    ''' <summary>
    ''' These accessors only store and return the backing field, with no trimming or validation.
    ''' The serializer writes child elements in the order these properties are declared, so
    ''' inserting or moving a property changes the element sequence the service receives.
    ''' </summary>
    Public Property beneficiaryName() As String
        Get
            Return Me._beneficiaryName
        End Get
        Set(ByVal value As String)
            Me._beneficiaryName = value
        End Set
    End Property

    Public Property beneficiarySwiftBIC() As String
        Get
            Return Me._beneficiarySwiftBIC
        End Get
        Set(ByVal value As String)
            Me._beneficiarySwiftBIC = value
        End Set
    End Property

    Public Property beneficiaryAccountDDA() As String
        Get
            Return Me._beneficiaryAccountDDA
        End Get
        Set(ByVal value As String)
            Me._beneficiaryAccountDDA = value
        End Set
    End Property

    Public Property beneficiaryInformation() As String
        Get
            Return Me._beneficiaryInformation
        End Get
        Set(ByVal value As String)
            Me._beneficiaryInformation = value
        End Set
    End Property

    Public Property field83jSwiftInformation() As String
        Get
            Return Me._field83jSwiftInformation
        End Get
        Set(ByVal value As String)
            Me._field83jSwiftInformation = value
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

    Public Property bankSwiftBIC() As String
        Get
            Return Me._bankSwiftBIC
        End Get
        Set(ByVal value As String)
            Me._bankSwiftBIC = value
        End Set
    End Property

    Public Property bankAccount() As String
        Get
            Return Me._bankAccount
        End Get
        Set(ByVal value As String)
            Me._bankAccount = value
        End Set
    End Property

    Public Property bankClearingRouting() As String
        Get
            Return Me._bankClearingRouting
        End Get
        Set(ByVal value As String)
            Me._bankClearingRouting = value
        End Set
    End Property

    Public Property intermediaryBankName() As String
        Get
            Return Me._intermediaryBankName
        End Get
        Set(ByVal value As String)
            Me._intermediaryBankName = value
        End Set
    End Property

    Public Property intermediaryBankSwiftBIC() As String
        Get
            Return Me._intermediaryBankSwiftBIC
        End Get
        Set(ByVal value As String)
            Me._intermediaryBankSwiftBIC = value
        End Set
    End Property

    Public Property intermediaryBankClearing() As String
        Get
            Return Me._intermediaryBankClearing
        End Get
        Set(ByVal value As String)
            Me._intermediaryBankClearing = value
        End Set
    End Property

    Public Property counterpartySettlementMemo() As String
        Get
            Return Me._counterpartySettlementMemo
        End Get
        Set(ByVal value As String)
            Me._counterpartySettlementMemo = value
        End Set
    End Property

    Public Property internalSettlementMemo() As String
        Get
            Return Me._internalSettlementMemo
        End Get
        Set(ByVal value As String)
            Me._internalSettlementMemo = value
        End Set
    End Property
End Class
