Imports Nevron.UI.WinForm.Controls
Imports Utilities

''' <summary>
''' Implements the alertable price view by forwarding each member to the inner spinner, the warning
''' label or the shared Utils helpers.
''' </summary>
Public Class PriceControl
    Inherits UserControl
    Implements Views.AlertablePriceControlView
    ''' <summary>
    ''' Decimal places are always applied, but an increment of -1 leaves the spinner's current step
    ''' unchanged; for example, Init(-1, 2) only changes the decimal places to two.
    ''' </summary>
    Public Sub Init(ByVal increment As Decimal, ByVal numberOfDecimals As Integer)
        Pricer.DecimalPlaces = numberOfDecimals
        If increment <> -1 Then
            Pricer.Increment = increment
        End If
    End Sub
    Public ReadOnly Property Pricer() As NNumericUpDown
        Get
            Return NNumericUpDown1
        End Get
    End Property


    Public ReadOnly Property AlertLabel() As Object Implements Views.AlertablePriceControlView.AlertLabel
        Get
            Return lblWarning
        End Get
    End Property
    Public Property IsLabelReSizeable() As Boolean
        Get
            Return lblWarning.AutoSize
        End Get
        Set(ByVal value As Boolean)
            ' Both the label and the control follow the same flag, so turning it off freezes the
            ' whole control.
            lblWarning.AutoSize = value
            AutoSize = value
            If Not AutoSize Then
                ' 112 by 24 matches the size the designer lays out, with the spinner at its
                ' 90-pixel minimum plus the 16-pixel icon.
                Width = 112
                Height = 24
            End If
        End Set
    End Property
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler NNumericUpDown1.EditTextChanged, AddressOf AmountBoxManuallyChanged
        ' Key presses in the spinner go through the shared Utils.KeyPress handler.
        AddHandler NNumericUpDown1.KeyPress, AddressOf Utils.KeyPress
    End Sub
    Public Event ValueChangedEvent()
    ''' <summary>
    ''' The event carries no arguments, so listeners must read Value themselves.
    ''' </summary>
    Public Sub AmountBoxManuallyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ValueChangedEvent()
    End Sub
    Sub ValidateControl() Implements Views.AlertablePriceControlView.ValidateControl
        Utils.ValidateControl(NNumericUpDown1)
    End Sub
    Property DecimalPlaces() As Integer Implements Views.AlertablePriceControlView.DecimalPlaces
        Get
            Return Pricer.DecimalPlaces
        End Get
        Set(ByVal value As Integer)
            Pricer.DecimalPlaces = value
        End Set
    End Property
    Sub HighlightPriceControl() Implements Views.AlertablePriceControlView.HighlightPriceControl
        Utils.HighlightControl(Pricer)
    End Sub
    ''' <summary>
    ''' Only the spinner is enabled or disabled here; the warning label and the control itself are
    ''' left as they are.
    ''' </summary>
    Property IsEnabled() As Boolean Implements Views.AlertablePriceControlView.Enabled
        Get
            Return NNumericUpDown1.Enabled
        End Get
        Set(ByVal value As Boolean)
            NNumericUpDown1.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' This checks the edit text rather than Value, because a Decimal always holds a number.
    ''' </summary>
    Function IsValueEmpty() As Boolean Implements Views.AlertablePriceControlView.IsValueEmpty
        Return String.IsNullOrEmpty(NNumericUpDown1.Text)
    End Function

    Property Increment() As Decimal Implements Views.AlertablePriceControlView.Increment
        Get
            Return Pricer.Increment
        End Get
        Set(ByVal value As Decimal)
            Pricer.Increment = value
        End Set
    End Property

    Property Value() As Decimal Implements Views.AlertablePriceControlView.Value
        Get
            ' Reads go through Utils.ControlValue, but writes set the spinner's Value directly.
            Return Utils.ControlValue(Pricer)
        End Get
        Set(ByVal value As Decimal)
            Pricer.Value = value
        End Set
    End Property

End Class
