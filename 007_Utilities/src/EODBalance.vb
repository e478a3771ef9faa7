Imports System.Xml

''' <summary>
''' Holds one end-of-day amount in the retail namespace: a date-only day and an amount, both
''' always serialized because neither has a flag.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/retail"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class EODBalance


    Private _date As Date

    Private _amount As Decimal

    ''' <summary>
    ''' The brackets only escape the reserved word, so the element is still named date. DataType
    ''' date drops any time of day when the value is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property [date]() As Date
        Get
            Return Me._date
        End Get
        Set(ByVal value As Date)
            Me._date = value
        End Set
    End Property

    Public Property amount() As Decimal
        Get
            Return Me._amount
        End Get
        Set(ByVal value As Decimal)
            Me._amount = value
        End Set
    End Property

End Class
