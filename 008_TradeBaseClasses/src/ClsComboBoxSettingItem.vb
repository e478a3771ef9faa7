Imports System.Windows.Forms

Public Class ClsComboBoxSettingItem
    Inherits ClsSettingItem
    Dim _combobox As ComboBox

    Public Sub New(ByVal name As String, ByVal val As Object)
        MyBase.New(name, val)
        Init()

    End Sub

    ''' <summary>
    ''' The starting value must be an ArrayList with at least one entry. Every entry becomes a
    ''' choice, and entry 0 is shown as the initial text.
    ''' </summary>
    Private Sub Init()
        Dim i As Integer
        Dim tmpvalues As ArrayList
        tmpvalues = CType(_val, Collections.ArrayList)
        _combobox = New ComboBox
        For i = 0 To tmpvalues.Count - 1
            _combobox.Items.Add(_val(i))
        Next i
        _combobox.Text = _val(0)
    End Sub
    Public Overrides Function Control() As Object
        If _combobox.IsDisposed Then
            Init()
            SetControlValue()
        End If
        Return _combobox
    End Function

    Public Overrides Sub GetControlValue()
        ' After reading, _val holds the chosen text rather than the list, so the item's value
        ' changes type once it has been read back.
        _val = CType(Control(), ComboBox).Text
    End Sub

    Public Overrides Sub SetControlValue()
        ' The value's ToString is shown as typed text, so a value that is not one of the list
        ' entries still displays.
        _combobox.Text = _val.ToString()
        If Not _editable Then
            _combobox.Enabled = False
        End If
    End Sub
End Class
