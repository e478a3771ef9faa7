Imports System.Xml

''' <summary>
''' Holds display and rounding settings for one currency pair, and is serialized in the userinfo
''' namespace rather than the trades namespace that Trade uses. All of its numeric members are
''' plain value types with no Specified partners, so each one is always written.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/userinfo"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class CurrencyPairInformation

    Private _currencyPair As CurrencyPair

    ''' <summary>
    ''' pipValue, decimalPlaces and bigFigureDecimalPlaces are written as 0 when unset. The
    ''' class does not check that the place counts are non-negative or consistent with each
    ''' other.
    ''' </summary>
    Private _pipValue As Decimal

    Private _decimalPlaces As Integer

    Private _bigFigureDecimalPlaces As Integer

    ''' <summary>
    ''' roundingMethod has no flag, so its current value is always part of the serialized
    ''' record.
    ''' </summary>
    Private _roundingMethod As CurrencyPairInformationRoundingMethod

    Public Property currencyPair() As CurrencyPair
        Get
            Return Me._currencyPair
        End Get
        Set(ByVal value As CurrencyPair)
            Me._currencyPair = value
        End Set
    End Property

    Public Property pipValue() As Decimal
        Get
            Return Me._pipValue
        End Get
        Set(ByVal value As Decimal)
            Me._pipValue = value
        End Set
    End Property

    Public Property decimalPlaces() As Integer
        Get
            Return Me._decimalPlaces
        End Get
        Set(ByVal value As Integer)
            Me._decimalPlaces = value
        End Set
    End Property

    Public Property bigFigureDecimalPlaces() As Integer
        Get
            Return Me._bigFigureDecimalPlaces
        End Get
        Set(ByVal value As Integer)
            Me._bigFigureDecimalPlaces = value
        End Set
    End Property

    Public Property roundingMethod() As CurrencyPairInformationRoundingMethod
        Get
            Return Me._roundingMethod
        End Get
        Set(ByVal value As CurrencyPairInformationRoundingMethod)
            Me._roundingMethod = value
        End Set
    End Property
End Class
