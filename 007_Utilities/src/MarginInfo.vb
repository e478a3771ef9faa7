''' <summary>
''' Snapshot of an account's margin: current and if-traded status, whether trading is allowed, the
''' used, available, value, unrealized and balance amounts, and three percentage thresholds.
''' </summary>
Public Class MarginInfo
    Public currentMargin As MarginStatus
    Public ifTradedMargin As MarginStatus
    Public tradeAllowedWithMargin As Boolean
    Public used As Double
    Public available As Double
    Public accountValue As Double
    Public unrealized As Double
    Public accountBalance As Double
    Public alertPercent As Double
    Public liquidatePercent As Double
    Public selloutPercent As Double
End Class
