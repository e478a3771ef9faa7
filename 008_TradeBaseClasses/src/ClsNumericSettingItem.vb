Imports System.Windows.Forms

Public Class ClsNumericSettingItem
    Inherits ClsSettingItem
    Dim _numeric As NumericUpDown
    Public Sub New(ByVal name As String, ByVal val As Double)
        MyBase.New(name, val)
        Init()
    End Sub

    ''' <summary>
    ''' Gives a fresh spinner a ceiling of 1,000,000 and steps of 1000. Values set earlier through
    ''' Maximum, Minimum or Increment are not reapplied here.
    ''' </summary>
    Private Sub Init()
        _numeric = New NumericUpDown
        _numeric.Maximum = 1000000
        _numeric.Increment = 1000
    End Sub
    Public Overrides Sub SetControlValue()
        ' NumericUpDown rejects values above its Maximum, so the ceiling is doubled first: a value
        ' of 1,500,000 raises it to 3,000,000.
        If CDec(_val) >= _numeric.Maximum Then
            _numeric.Maximum = 2 * CDec(_val)
        End If
        _numeric.Value = CDec(_val)
        If Not _editable Then
            _numeric.Enabled = False
        End If
        Dim tmp As String = CStr(_val)
        ' Decimal places come from the value's text. For "1.25" the length is 4 and the point is
        ' at index 1, giving 4 - 1 - 1 = 2.
        If tmp.Contains(".") Then
            _numeric.DecimalPlaces = tmp.Length - tmp.IndexOf(".") - 1
        End If
    End Sub

    Public Overrides Sub GetControlValue()
        _val = CType(Control(), NumericUpDown).Value
    End Sub

    Public Overrides Function Control() As Object
        ' A disposed spinner, such as one whose form was closed, is rebuilt and refilled from the
        ' stored value.
        If _numeric.IsDisposed Then
            Dim oldMinimum As Decimal = _numeric.Minimum
            Init()
            _numeric.Minimum = oldMinimum
            SetControlValue()
        End If
        Return _numeric
    End Function

    Public Overrides Sub SetMaximum()
        _numeric.Maximum = CDec(Maximum)
    End Sub

    Public Overrides Sub SetMinimum()
        _numeric.Minimum = CDec(Minimum)
    End Sub

    Public Overrides Sub SetIncrement()
        _numeric.Increment = CDec(Increment)
    End Sub
End Class
