''' <summary>
''' Deposit describes a fixed-rate placement as three CashFlow objects plus a day count and a rate.
''' Nothing here derives interestPayment from the principal amounts, fixedRate and
''' dayCountConvention, so callers must keep them consistent.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download")> _
Public Class Deposit

  Private initialPrincipalPaymentField As CashFlow
  Private finalPrincipalPaymentField As CashFlow
  ''' <summary>
  ''' Free text; no check is made against any list of conventions.
  ''' </summary>
  Private dayCountConventionField As String
  ''' <summary>
  ''' Always written; an unset rate appears as 0.
  ''' </summary>
  Private fixedRateField As Decimal
  Private interestPaymentField As CashFlow

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property initialPrincipalPayment() As CashFlow
    Get
      Return Me.initialPrincipalPaymentField
    End Get
    Set(ByVal value As CashFlow)
      Me.initialPrincipalPaymentField = value
    End Set
  End Property

  Public Property finalPrincipalPayment() As CashFlow
    Get
      Return Me.finalPrincipalPaymentField
    End Get
    Set(ByVal value As CashFlow)
      Me.finalPrincipalPaymentField = value
    End Set
  End Property

  Public Property dayCountConvention() As String
    Get
      Return Me.dayCountConventionField
    End Get
    Set(ByVal value As String)
      Me.dayCountConventionField = value
    End Set
  End Property

  Public Property fixedRate() As Decimal
    Get
      Return Me.fixedRateField
    End Get
    Set(ByVal value As Decimal)
      Me.fixedRateField = value
    End Set
  End Property

  Public Property interestPayment() As CashFlow
    Get
      Return Me.interestPaymentField
    End Get
    Set(ByVal value As CashFlow)
      Me.interestPaymentField = value
    End Set
  End Property

End Class
