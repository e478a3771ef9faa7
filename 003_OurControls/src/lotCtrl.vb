Imports Views
Imports Utilities
Imports Nevron.UI.WinForm.Controls
''' <summary>
''' Very useful control which handles the lot size and amount values for the user.  It is used in
''' forex and cfd charts where lot sizes vary for each pair based upon market contract size.  
''' </summary>
''' <remarks>This control makes sure that the lot sizes are multiples of the contract size.</remarks>
Partial Public Class lotCtrl
  Implements IAlertable
  Implements ILotCtrlView

  ''' <summary>
  ''' Raised with the warning text that DisplayWarningPossibly builds, which is an empty string when
  ''' the amount passes its checks, so hosting views can show or clear an alert from the argument
  ''' alone.
  ''' </summary>
  Public Event ValueChangedEvent(ByVal txt As String)

  ''' <summary>
  ''' While True, AmountBoxManuallyChanged rounds a typed amount to a whole multiple of the contract
  ''' size. The Amount setter clears it when the amount equals a maximum that is not such a
  ''' multiple, so that amount can stand as a fractional lot.
  ''' </summary>
  Private _enforceNonFractionalLot As Boolean = True

  Private _showlots As LotMode
  ''' <summary>
  ''' The box the user edits in the current mode: nudLot in the lot modes, otherwise nudAmount.
  ''' ValidateAmount reports its minimum error against this box.
  ''' </summary>
  Private _activeControl As NNumericUpDown
  Private _currency As String
  ''' <summary>
  ''' Set False around programmatic writes to the boxes so that AmountBoxManuallyChanged and the
  ''' Value setter ignore the change events those writes raise.
  ''' </summary>
  Private _editing As Boolean = True
  Private _initialized As Boolean
  ''' <summary>
  ''' Minimum trade size always held in amount units, even when the minimum was given in lots.
  ''' </summary>
  Private _minimumAmount As ULong
  Private _validateminimum As Boolean = True
  ''' <summary>
  ''' Contract size cached by the Currency setter. Zero turns off every lot-to-amount conversion in
  ''' this class.
  ''' </summary>
  Private _incrementAmount As ULong
  ''' <summary>
  ''' When False, Minimum only records _minimumAmount and leaves the spinners' own Minimum
  ''' untouched, so smaller values can still be entered and are only warned about.
  ''' </summary>
  Private _enforceMinimum As Boolean

  ''' <summary>
  ''' In the millions/thousands display, the largest amount taken: the order forms' maximum trade
  ''' amount. An amount at or above it is replaced with FloatingLotMinValue.
  ''' </summary>
  Public Const FloatingLotLimit As Decimal = Utils.MaximumTradeAmount
  ''' <summary>
  ''' The smallest amount the millions/thousands display shows: one thousand (1K).
  ''' </summary>
  Public Const FloatingLotMinValue As ULong = 1000UL

  Public Property ShowLots() As LotMode Implements ILotCtrlView.LotDisplayMode
    Get
      Return _showlots
    End Get

    Set(ByVal value As LotMode)
      _showlots = value

      ' Both lot modes show the lot box and make it the active control. The remaining branch hides
      ' it and leaves only the amount box.
      If _showlots = LotMode.FractionalLotMode OrElse
         _showlots = LotMode.PipValueMode Then
        AddRemoveSpinner(nudAmount, True)
        _activeControl = nudLot
        lblLots.Visible = True
        nudLot.Visible = True

        If _showlots = LotMode.FractionalLotMode Then
          ' Removing before adding keeps a single subscription when the mode is set more than
          ' once.
          RemoveHandler LotCtrl.EditTextChanged, AddressOf LotManuallyChanged
          RemoveHandler LotCtrl.KeyPress, AddressOf KeyPressed
          AddHandler LotCtrl.EditTextChanged, AddressOf LotManuallyChanged
          AddHandler LotCtrl.KeyPress, AddressOf KeyPressed
        Else
          ' In PipValueMode both boxes are read-only displays.
          nudAmount.Enabled = False
          nudLot.Enabled = False
        End If

      Else
        AddRemoveSpinner(nudAmount, False)
        nudAmount.Enabled = True
        nudLot.Enabled = True
        lblAmount.Margin = New Padding(0, 0, 3, 0)
        nudLot.Visible = False
        lblLots.Visible = False
        _activeControl = nudAmount
      End If
    End Set
  End Property

  ReadOnly Property Active As NNumericUpDown
    Get
      Return _activeControl
    End Get
  End Property

  ReadOnly Property LotCtrl() As NNumericUpDown
    Get
      Return nudLot
    End Get
  End Property

  ReadOnly Property AmountCtrl() As NNumericUpDown
    Get
      Return nudAmount
    End Get
  End Property

  Public Sub ValidateControl() Implements IAlertable.ValidateControl
    If _showlots = LotMode.FractionalLotMode Then
      Utils.ValidateControl(nudLot)
    Else
      Utils.ValidateControl(nudAmount)
    End If
  End Sub

  WriteOnly Property Currency As String Implements ILotCtrlView.Currency
    Set(ByVal value As String)
      _currency = value
      ' _currency must be assigned first because BlockSize reads it to set the amount box's step.
      SetBlockSize(nudAmount)
      _incrementAmount = TradeAmountIncrement(_currency)
    End Set
  End Property

  Property MinimumLots() As ULong
    Get
      ' Derived from the stored minimum amount. For example, a 200,000 minimum with a block size
      ' of 100,000 gives 2 lots.
      Dim blocks As ULong = BlockSize()
      If blocks = 0 Then Return 0
      Return CType(_minimumAmount/blocks, ULong)
    End Get
    Set(ByVal value As ULong)
      ' The guard skips the work when the host process is devenv.exe, which is the Visual Studio
      ' designer, where no currency or market data is set.
      If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
        _editing = False
        ' Only the lot spinner's floor changes here; _minimumAmount is left as it was.
        nudLot.Minimum = value
        _editing = True
      End If
    End Set
  End Property

  Property MinimumAmount() As ULong
    Get
      Return _minimumAmount
    End Get
    Set(ByVal value As ULong)
      If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
        _editing = False
        ' Only the spinner's floor is set here; the getter keeps returning _minimumAmount, which
        ' Minimum maintains.
        nudAmount.Minimum = value
        _editing = True
      End If
    End Set
  End Property

  Public Property EnforceMinimum As Boolean Implements ILotCtrlView.EnforceMinimum
    Get
      Return _enforceMinimum
    End Get
    Set(ByVal value As Boolean)
      _enforceMinimum = value
    End Set
  End Property

  Property Minimum() As ULong Implements ILotCtrlView.Minimum
    Get
      If (IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe") Then
        ' Reports lots or amount to match the mode. Inside the designer the getter returns the
        ' ULong default of 0.
        Return If(_showlots = LotMode.FractionalLotMode, MinimumLots, MinimumAmount)
      End If
    End Get
    Set(ByVal value As ULong)
      If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
        _editing = False
        ' In FractionalLotMode the value is taken as lots. For example, 2 lots with a block size
        ' of 100,000 store _minimumAmount as 200,000.
        If _showlots = LotMode.FractionalLotMode Then
          If EnforceMinimum Then MinimumLots = value
          _minimumAmount = value*BlockSize
        Else
          _minimumAmount = value
          If EnforceMinimum Then MinimumAmount = value
        End If
        _editing = True
      End If
    End Set
  End Property

  Property Maximum() As ULong Implements ILotCtrlView.Maximum
    Get
      Return CType(nudAmount.Maximum, ULong)
    End Get
    Set(ByVal value As ULong)
      If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
        _editing = False
        ' The lot ceiling follows as whole contracts. For example, a maximum of 1,000,000 with an
        ' increment of 100,000 gives a 10-lot maximum.
        nudAmount.Maximum = value
        If _incrementAmount <> 0 Then
          nudLot.Maximum = value/_incrementAmount
        End If
        _editing = True
      End If
    End Set
  End Property

  Public Property ValidateMinimum() As Boolean
    Get
      Return _validateminimum
    End Get
    Set(ByVal value As Boolean)
      _validateminimum = value
    End Set
  End Property

  Property Amount() As ULong Implements ILotCtrlView.Amount
    Get
      Return CType(ControlValue(nudAmount), ULong)
    End Get
    Set(ByVal value As ULong)
      ' Zero is never written to the box. In FractionalLotMode it instead rebuilds the amount from
      ' the current lot count.
      If value = 0 Then
        If _showlots = LotMode.FractionalLotMode Then
          ChangeAmount()
        End If
      Else
        ' The spinner's limits are widened so the incoming value is never clamped by the box
        ' itself.
        If value > nudAmount.Maximum Then
          nudAmount.Maximum = ULong.MaxValue
        End If

        If value < nudAmount.Minimum Then
          nudAmount.Minimum = value
        End If

        ' The text is written with _editing False so AmountBoxManuallyChanged does not round this
        ' value back down.
        _editing = False
        nudAmount.Text = value
        _editing = True

        If _incrementAmount > 0 AndAlso _showlots = LotMode.FractionalLotMode Then
          ' Example: with an increment of 100,000 and a maximum of 250,000, setting 250,000 leaves
          ' a remainder of 50,000. The lot step then becomes 0.5, shown with four decimals, and
          ' the lot box is locked.
          If value = nudAmount.Maximum AndAlso value Mod _incrementAmount <> 0 Then
            nudLot.Increment = (nudAmount.Maximum Mod _incrementAmount)/_incrementAmount
            nudLot.DecimalPlaces = 4
            nudLot.ReadOnly = True
            _enforceNonFractionalLot = False
          Else
            nudLot.ReadOnly = False
            nudLot.Increment = 1
            nudLot.DecimalPlaces = 0
            _enforceNonFractionalLot = True
          End If

          ' Below one contract the lot floor drops to the fractional step, so a part-lot can be
          ' displayed.
          If value < _incrementAmount Then
            nudLot.Minimum = nudLot.Increment
          End If

          If value >= _incrementAmount Then
            ' ULong divided by ULong gives a Double here, so 250,000 divided by 100,000 yields 2.5
            ' lots rather than 2.
            Dim lotCount As Double = value/_incrementAmount
            If lotCount >= nudLot.Minimum Then
              If lotCount > nudLot.Maximum Then nudLot.Maximum = lotCount
              nudLot.Value = lotCount
            Else
              ' When the derived lot count falls under the lot floor, the amount is rebuilt from
              ' the lots instead.
              ChangeAmount()
            End If

          End If
        End If
      End If
    End Set
  End Property

  Public Property Lots() As ULong Implements ILotCtrlView.Lots
    Get
      Return CType(nudLot.Value, ULong)
    End Get
    Set(ByVal value As ULong)
      ' A value outside the lot box's range is ignored without notice.
      If nudLot.Maximum >= value AndAlso nudLot.Minimum <= value Then
        nudLot.Value = value
        If _showlots = LotMode.FractionalLotMode AndAlso _incrementAmount <> 0 Then
          Dim calculatedAmount As ULong = CType(nudLot.Value*_incrementAmount, ULong)
          ' The amount is resynced only when it differs from lots times the contract size, which
          ' avoids a redundant ValueChangedEvent.
          If nudAmount.Value <> calculatedAmount Then ChangeAmount()
        End If
      End If
    End Set
  End Property

  Property Value() As ULong Implements ILotCtrlView.Value
    Get
      If (IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe") Then
        Return If(_showlots = LotMode.FractionalLotMode, Lots, Amount)
      End If
    End Get
    Set(ByVal value As ULong)
      ' Writes are dropped during programmatic edits, before Initialized is set, and for zero, so
      ' callers can pass an unset value harmlessly.
      If _editing Then
        If Not _initialized Then
          Return
        End If
        If value > 0 Then
          If Me._showlots = LotMode.FractionalLotMode Then
            Me.Lots = value
          Else
            Me.Amount = value
          End If
        End If
      End If
    End Set
  End Property

  ReadOnly Property AlertLabel As Object Implements IAlertable.AlertLabel
    Get
      Return lblWarning
    End Get
  End Property

  Private Function DisplayWarningPossibly() As String
    'This is the message that stikes to parent TradeAmountView
    Dim message As String = String.Empty

    Dim amt As Double = ControlValue(nudAmount)
    ' An amount under the minimum (when ValidateMinimum is on) and an empty or zero box share the
    ' same error path. That path highlights the amount box and appends the formatted minimum, for
    ' example 10000 shown as "10,000".
    If amt < _minimumAmount AndAlso _validateminimum Then
      GoTo returnerror
    End If

    If nudAmount.Text = String.Empty OrElse amt = 0 Then
returnerror:
      Dim minAmountText As String = Format(_minimumAmount, "#,###,###,##0")
      Utils.HighlightControl(CType(nudAmount, INPaletteProvider))
      Return String.Concat(My.Resources.Resources.errormsginvalidamt, " ", minAmountText)
    End If

    If ControlValue(nudAmount) > nudAmount.Maximum Then
      'this check is not necessary

      Dim maxAmountText As String = Format(nudAmount.Maximum, "#,###,###,##0")
      Return String.Format(My.Resources.Resources.errormsgamttobig, maxAmountText)
    End If

    ' Reached only when no message applies, so the returned string is empty.
    ValidateControl()

    Return message
  End Function

  ''' <summary>
  ''' based upon amount, enforce Minmum Value and Maximum value
  ''' </summary>
  ''' <param name="amt"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ValidateAmount(ByVal amt As Decimal) As Boolean
    ' Both bounds are inclusive and are compared in amount units.
    If amt < MinimumAmount OrElse amt > Maximum Then
      Return False
    End If
    Return True
  End Function


  ''' <summary>
  '''check minimum amount ,if min amount is not defined, return true (useful in sample)
  ''' </summary>
  ''' <returns></returns>
  Public Function ValidateAmount() As Boolean
    ' If the ceiling is below the minimum, no value could meet the minimum, so the check passes.
    If nudAmount.Maximum < _minimumAmount Then
      Return True
    End If

    If nudAmount.Value < _minimumAmount OrElse nudAmount.Text = String.Empty Then
      Dim errmsg = Utils.ErrorMsg(Utils.ErrorCode.ERR_MINIMUM_AMOUNT, Active, _minimumAmount)
      Return False
    Else
      Return True
    End If
  End Function

  Public Property Initialized As Boolean Implements ILotCtrlView.Initialized
    Get
      Return _initialized
    End Get
    Set(ByVal value As Boolean)
      _initialized = value
    End Set
  End Property

  Public Sub New()
    InitializeComponent()

    ' The warning label starts hidden, and nudLot.Minimum is 1 until MinimumLots or Minimum
    ' replaces it.
    lblWarning.Visible = False
    _validateminimum = True
    nudLot.Minimum = 1


  End Sub
  Private Sub lotCtrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    InitializeStaticData()
  End Sub

  Private Sub InitializeStaticData()
    lblAmount.Text = My.Resources.Resources.amount & ":"
    lblLots.Text = My.Resources.Resources.lots & ":"
  End Sub
  Private Sub SetBlockSize(ByRef targetCtrl As NNumericUpDown)
    If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
      ' SetBlockSize also wires the amount box's typing, edit and focus handlers, so the amount
      ' box reacts to user edits only after Currency is assigned.
      targetCtrl.Increment = BlockSize()
      RemoveHandler nudAmount.KeyPress, AddressOf KeyPressed
      RemoveHandler nudAmount.EditTextChanged, AddressOf AmountBoxManuallyChanged
      RemoveHandler nudAmount.GotFocus, AddressOf MyGotFocus
      AddHandler nudAmount.KeyPress, AddressOf KeyPressed
      AddHandler nudAmount.EditTextChanged, AddressOf AmountBoxManuallyChanged
      AddHandler nudAmount.GotFocus, AddressOf MyGotFocus
    End If
  End Sub

  Sub KeyPressed(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    ' Rejecting minus and decimal point keeps typed entries to whole, non-negative numbers.
    If CStr(e.KeyChar) = "-" OrElse CStr(e.KeyChar) = "." Then
      e.Handled = True
    Else
      e.Handled = False
    End If
  End Sub

  Private Sub MyGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    ' In FractionalLotMode the amount is derived from lots, so focus is sent elsewhere to keep the
    ' user out of the amount box.
    If _showlots = LotMode.FractionalLotMode Then
      lblAmount.Focus()
    End If
  End Sub

  Private Function BlockSize() As ULong
    Dim blocks As ULong = TradeAmountIncrement(_currency)

    ' A zero contract size falls back to DefaultBlockSize only in StandardAmountMode. The lot
    ' modes keep zero, which disables their conversions.
    If blocks = 0 AndAlso _showlots = LotMode.StandardAmountMode Then blocks = DefaultBlockSize

    Return blocks
  End Function

  ''' <summary>
  ''' This method is called due to change event on the drop down boxes for the client.  Good for making the client easier
  ''' to handle.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Sub LotManuallyChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim tmp As Decimal

    Dim ctrl As NNumericUpDown = CType(sender, NNumericUpDown)

    ' Group separators are removed before parsing, so "1,000" reads as 1000. A failed parse leaves
    ' tmp at 0, which then clamps to the minimum.
    Dim str As String = ctrl.Text.Replace(New String(Numberformat.CurrencyGroupSeparator.ToCharArray), "")
    Decimal.TryParse(str, tmp)

    If str Is Nothing Then Return

    Dim lot As ULong = CType(tmp, ULong)
    If lot <> CType(ctrl.Value, ULong) Then
      ' Typed lots are clamped into the range. For example, with a range of 1 to 10, typing 0 sets
      ' 1. Over the maximum, Value is pinned to the maximum, and the text is rewritten only when
      ' it reads below the maximum.
      If lot >= ctrl.Minimum AndAlso lot <= ctrl.Maximum Then
        ctrl.Value = lot

        ctrl.Text = CStr(lot)
      ElseIf lot < ctrl.Minimum Then
        ctrl.Value = ctrl.Minimum
        ctrl.Text = CStr(ctrl.Minimum)
      Else
        If ctrl.Value <> ctrl.Maximum Then ctrl.Value = ctrl.Maximum

        If Not ctrl.Text.Equals(CStr(ctrl.Maximum)) Then
          If CDbl(ctrl.Text) < CDbl(ctrl.Maximum) Then
            ctrl.Text = CStr(ctrl.Maximum)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' this method is triggered by value changed event, and thus emit a ValueChanged event to views of quote, ladder and so on
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Sub AmountBoxManuallyChanged(ByVal sender As Object, ByVal e As EventArgs)
    If Not _editing Then Return
    Dim enteredAmount As ULong
    Dim reason As Integer

    Dim ctrl As NNumericUpDown = CType(sender, NNumericUpDown)

    Dim increment As ULong = TradeAmountIncrement(_currency)

    Dim str As String = ctrl.Text.Replace(New String(Numberformat.CurrencyGroupSeparator.ToCharArray), "")

    ' In StandardAmountMode there is no rounding; every edit only reports the current warning.
    If _showlots = LotMode.StandardAmountMode Then '(param not really used)
      RaiseEvent ValueChangedEvent(DisplayWarningPossibly())
      Return
    Else
      ULong.TryParse(str, enteredAmount)

      If increment = 0 Then Return

      ' Example with an increment of 100,000: 250,000 rounds down to 200,000, and 30,000 is raised
      ' to 100,000. When the maximum is below one contract, the typed amount is kept but written
      ' back unchanged.
      Dim remainder As ULong = CType(enteredAmount Mod increment, ULong)
      If remainder <> 0 AndAlso _enforceNonFractionalLot Then
        If nudAmount.Maximum < _incrementAmount Then   'when the user maxlots is below contract size
          reason = 1
        Else
          If enteredAmount < increment Then 'minimum could be odd in these cases use increment
            enteredAmount = increment
          Else
            enteredAmount -= remainder
          End If
        End If

        ctrl.Value = enteredAmount

        ctrl.Text = CStr(enteredAmount)

      End If
    End If
  End Sub

  Sub Disable()
    nudAmount.Enabled = False
    lblAmount.Enabled = False
    nudLot.Enabled = False
    lblLots.Enabled = False
  End Sub

  Private Sub lotCtrl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    RemoveHandler LotCtrl.EditTextChanged, AddressOf LotManuallyChanged
    RemoveHandler nudAmount.KeyPress, AddressOf KeyPressed
    RemoveHandler nudAmount.EditTextChanged, AddressOf AmountBoxManuallyChanged
    RemoveHandler nudAmount.GotFocus, AddressOf MyGotFocus
  End Sub

  ''' <summary>
  ''' Nothing runs before Initialized is set. Passing False validates the active box without raising
  ''' ValueChangedEvent.
  ''' </summary>
  Sub Revalidate(Optional ByVal checkminvalue As Boolean = True)
    If _initialized Then
      ValidateControl()
      If checkminvalue Then
        RaiseEvent ValueChangedEvent(DisplayWarningPossibly())
      End If
    End If
  End Sub

  Private Sub nudAmount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudAmount.ValueChanged
    If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
      ' Warnings are raised here only in StandardAmountMode. In the lot modes, ChangeAmount raises
      ' them after a lot change.
      Revalidate(_showlots = LotMode.StandardAmountMode)
    End If
  End Sub

  Private Sub ChangeAmount()
    ' Example: 3 lots times 100,000 gives 300,000. That value is applied and reported only if it
    ' is above zero and does not exceed Maximum; otherwise the amount is left as it was.
    Dim tmpAmount As ULong = CType(nudLot.Value*_incrementAmount, ULong)
    If tmpAmount > 0 AndAlso tmpAmount <= Maximum Then
      Amount = CType(nudLot.Value*_incrementAmount, ULong)
      RaiseEvent ValueChangedEvent(DisplayWarningPossibly())
    End If
  End Sub

  Private Sub nudLot_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudLot.ValueChanged
    If IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName).ToLower() <> "devenv.exe" Then
      ' In FractionalLotMode lots drive the amount, so every lot change recomputes and reports it.
      If _showlots = LotMode.FractionalLotMode Then
        Utils.ValidateControl(nudAmount)
        ChangeAmount()
      End If
    End If
  End Sub

End Class
