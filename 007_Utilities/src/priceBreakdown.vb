Imports Foundation.ArithmeticHelper

''' <summary>
''' Splits a price into three display strings: the digits before the pip pair, the two pip digits,
''' and the digit after them. The price is formatted to nine decimals, and every cut is measured
''' from the decimal separator.
''' </summary>
Public Class priceBreakdown
    Private _nonpip As String
    Private _pip As String
    Private _fractionalPip As String

    Sub New(ByVal price As Double, ByVal numDecimalPlaces As Integer)
        Dim decimalpointLocation As Integer
        Dim spliceIndex As Integer
        Dim priceText As String

        priceText = Format(price, "0.000000000")
        decimalpointLocation = priceText.IndexOf(Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        ' For 1.23456 with 4 decimal places, the text is 1.234560000 and the separator sits at
        ' index 1, so spliceIndex is 5, NonPip is 1.23, Pip is 45 and FractionalPip is 6.
        spliceIndex = decimalpointLocation + numDecimalPlaces
        decimalpointLocation = spliceIndex - 1
        _pip = priceText.Substring(decimalpointLocation, 2)
        _nonpip = priceText.Substring(0, decimalpointLocation)
        _fractionalPip = priceText.Substring(spliceIndex + 1, 1)
    End Sub

    Public ReadOnly Property NonPip() As String
        Get
            Return _nonpip
        End Get
    End Property

    Public ReadOnly Property Pip() As String
        Get
            Return _pip
        End Get
    End Property

    Public ReadOnly Property FractionalPip() As String
        Get
            Return _fractionalPip
        End Get
    End Property

End Class
