Imports System.Windows.Forms

Public Class ClsComboBoxSettingItem
    Inherits ClsSettingItem
    Dim _combobox As ComboBox
    Dim _values As ArrayList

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
        If TypeOf _val Is ArrayList Then _values = CType(_val, Collections.ArrayList)
        tmpvalues = _values
        _combobox = New ComboBox
        For i = 0 To tmpvalues.Count - 1
            _combobox.Items.Add(tmpvalues(i))
        Next i
        _combobox.Text = tmpvalues(0)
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
        ' A list value shows its first entry; any other value's ToString is shown as typed text,
        ' so a value that is not one of the list entries still displays.
        If TypeOf _val Is ArrayList Then
            _combobox.Text = CType(_val, ArrayList)(0).ToString()
        Else
            _combobox.Text = _val.ToString()
        End If
        If Not _editable Then
            _combobox.Enabled = False
        End If
    End Sub
End Class
