''' <summary>
''' Implements the alert and stop-loss view contracts over one set of spinners whose meaning depends
''' on _stopType: for the two market types nudTrigger holds an absolute rate, and for stopValue it
''' holds a trail distance in pips. Initialize must supply the PriceHelper first, because
''' TypeChanged does nothing while _ph is Nothing, and LimitRate, SetOrder and ValidatePrice use _ph
''' without checking it.
''' </summary>
Public Class StopLossCtrl
    Implements Views.IAlertable, Views.IStopLossView

    ''' <summary>
    ''' Raised without arguments after edits, type switches, checkbox toggles and side changes, so
    ''' listeners must read the current values back through the properties.
    ''' </summary>
    Public Event SomethingChangedEvent()

    ''' <summary>
    ''' The numeric control the user edited last; ValidateControl checks it once more after the
    ''' three fixed spinners. It stays Nothing until the trigger or slippage text is first edited.
    ''' </summary>
    Private _changedCtrl As Nevron.UI.WinForm.Controls.NNumericUpDown = Nothing

    ''' <summary>
    ''' Set through ModifyMode; while True, toggling the max-slippage checkbox no longer writes its
    ''' state back as the stored default.
    ''' </summary>
    Private _inModifyMode As Boolean = False


    ''' <summary>
    ''' Only the designer controls are built here; resource texts, the default slippage and the key
    ''' filters are applied later in the Load handler.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Set only by Initialize; it supplies decimal places, increments, pip increment, rounding
    ''' method and limit prices.
    ''' </summary>
    Private _ph As Utilities.PriceHelper
    ''' <summary>
    ''' The last absolute trigger rate, set or typed, that TypeChanged restores when a market type
    ''' is configured. It is zero until one is set or typed.
    ''' </summary>
    Private _lastTriggerRate As Double
    ''' <summary>
    ''' Holds whatever AllowedOrders was given; it is only read back through that property.
    ''' </summary>
    Private _mode As Utilities.stopT

#Region "Initialization"

    ''' <summary>
    ''' Replaces the designer texts with resource strings and refills the combo with bid first and
    ''' offer second, then widens the combo to fit its longest entry. Outside the designer both
    ''' steps run; inside it only the width pass runs, over whatever items the combo already has.
    ''' </summary>
    Private Sub InitializeStaticData()
        If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
            lblRate.Text = My.Resources.trigger
            lblOn.Text = My.Resources.triggeron
            comboTriggerOnBidOffer.Items.Clear()
            lblEffectiveStopRate.Text = My.Resources.effectivestoprate
            comboTriggerOnBidOffer.Items.Add(My.Resources.bid)
            comboTriggerOnBidOffer.Items.Add(My.Resources.offer)
            lblSlippage.Text = My.Resources.slippage
        End If

        ' Next code section is to set the proper width of comboTriggerOnBidOffer to prevent text trunking based on the size of the text
        Dim GraphicsObject As Drawing.Graphics = comboTriggerOnBidOffer.CreateGraphics

        ' The combo only ever grows here. For example, an entry measuring 40 plus a scroll bar
        ' width of 17 needs 57, which leaves a 121-wide combo unchanged.
        For intIndex As Integer = 0 To comboTriggerOnBidOffer.Items.Count - 1
            Dim sizeFloat As SizeF

            sizeFloat = GraphicsObject.MeasureString(comboTriggerOnBidOffer.Items(intIndex).ToString, comboTriggerOnBidOffer.Font)

            ' Each measured width is padded by the system vertical scroll bar width before it is
            ' compared.
            sizeFloat.Width = sizeFloat.Width + SystemInformation.VerticalScrollBarWidth

            If comboTriggerOnBidOffer.Width < sizeFloat.Width Then
                ' CInt rounds the float width to the nearest integer, with halves going to the
                ' even neighbour.
                comboTriggerOnBidOffer.Width = CInt(sizeFloat.Width)
            End If
        Next
        GraphicsObject.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on first load. The control is disabled at the end of this handler, and nothing in this
    ''' class enables it again, so the host decides when it becomes usable.
    ''' </summary>
    Private Sub StopLossCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
            Return
        End If

        Me.SuspendLayout()
        'Make sure this is done when user changes local
        InitializeStaticData()

        Me.Enabled = False

        ' The stored default slippage is clamped to the spinner maximum before it is assigned, so
        ' the Value assignment stays within range. The clamped figure is also written back to the
        ' same white-label setting.
        If Utilities.WhiteLabelSupport.WhiteLabelDouble(Utilities.WhiteLabelSupport.DataBaseItem.SLIPPAGE) > Me.nudMaxSlippage.Maximum Then
            Utilities.WhiteLabelSupport.WhiteLabelDouble(Utilities.WhiteLabelSupport.DataBaseItem.SLIPPAGE) = Me.nudMaxSlippage.Maximum
        End If
        Me.nudMaxSlippage.Value = CDec(Utilities.WhiteLabelSupport.WhiteLabelDouble(Utilities.WhiteLabelSupport.DataBaseItem.SLIPPAGE))

        ' Both spinners share the Utils key filter; nudMaxSlippage also has its own handler below,
        ' which rejects the minus sign.
        AddHandler Me.nudMaxSlippage.KeyPress, AddressOf Utilities.Utils.KeyPress
        AddHandler Me.nudTrigger.KeyPress, AddressOf Utilities.Utils.KeyPress

        Me.ResumeLayout()
    End Sub

#End Region

    ''' <summary>
    ''' The setter shows or hides the combo together with its label, but the getter reads only the
    ''' combo. WinForms reports Visible as False while any parent is hidden, even after it was set
    ''' to True.
    ''' </summary>
    Public Property TriggerOnVisible() As Boolean
        Get
            Return comboTriggerOnBidOffer.Visible
        End Get
        Set(ByVal Value As Boolean)
            comboTriggerOnBidOffer.Visible = Value
            lblOn.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of sINT is ignored completely: it is not stored and the warning is left as it was.
    ''' Any other value is stored and passed to TypeChanged, which reconfigures the spinners and
    ''' raises the change event, before the warning text is picked. The two market types each get
    ''' their own warning and stopValue hides it.
    ''' </summary>
    Public Property StopType() As Utilities.stopT Implements Views.IStopLossView.StopType
        Set(ByVal value As Utilities.stopT)
            If value <> Utilities.stopT.sINT Then
                _stopType = value
                TypeChanged()
            Else
                Return
            End If

            If value = Utilities.stopT.stoplossmarket Then
                WarningLabel.Text = My.Resources.stoplossorderwarning
                WarningLabel.Visible = True
            ElseIf value = Utilities.stopT.stoplimitmarket Then
                WarningLabel.Text = My.Resources.stoplimitorderwarning
                WarningLabel.Visible = True
            Else
                WarningLabel.Visible = False
            End If
        End Set
        Get
            Return _stopType
        End Get
    End Property

    ''' <summary>
    ''' Write-only. It locks the effective-rate controls, the slippage checkbox and the side combo
    ''' while an existing order is being edited; the trigger and slippage spinners stay editable.
    ''' The combo is left alone while _stopType is sINT.
    ''' </summary>
    Public WriteOnly Property ModifyMode() As Boolean
        Set(ByVal Value As Boolean)
            _inModifyMode = Value
            Me.ckbxEffectiveStopRate.Enabled = Not Value
            Me.nudEffectiveStopRate.Enabled = Not Value
            Me.ckbxMaxSlippage.Enabled = Not Value

            If _stopType <> Utilities.stopT.sINT Then
                Me.comboTriggerOnBidOffer.Enabled = Not Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The setter finds each side by its resource text, so the combo must already hold the
    ''' localized items; any side other than Bid selects the offer entry. The getter returns Offer
    ''' whenever the selected index is not the position of the bid text.
    ''' </summary>
    Public Property Triggeron() As Utilities.QuickFixEngineConstants.ExecutionSide Implements Views.IStopLossView.TriggerOn
        Set(ByVal value As Utilities.QuickFixEngineConstants.ExecutionSide)
            If _stopType <> Utilities.stopT.sINT Then
                If value = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then
                    comboTriggerOnBidOffer.SelectedIndex = comboTriggerOnBidOffer.FindString(My.Resources.bid)
                Else
                    comboTriggerOnBidOffer.SelectedIndex = comboTriggerOnBidOffer.FindString(My.Resources.offer)
                End If
            End If
        End Set
        Get
            If comboTriggerOnBidOffer.SelectedIndex = comboTriggerOnBidOffer.FindString(My.Resources.bid) Then
                Return Utilities.QuickFixEngineConstants.ExecutionSide.Bid
            End If
            Return Utilities.QuickFixEngineConstants.ExecutionSide.Offer
        End Get
    End Property

    ''' <summary>
    ''' Exposes the trigger spinner so that ValidatePrice and callers can highlight it.
    ''' </summary>
    Public ReadOnly Property TriggerCtrl() As Nevron.UI.WinForm.Controls.NNumericUpDown
        Get
            Return nudTrigger
        End Get
    End Property

    ''' <summary>
    ''' Blank text counts as 0. Market types return the spinner as an absolute rate. For stopValue
    ''' the pip count is converted to a price distance, for example 25 pips times a PipIncrement of
    ''' 0.0001 gives 0.0025, or times 10 when _ph is unset. Any other type, sINT included, returns
    ''' 0.
    ''' </summary>
    Public Property Triggerrate() As Decimal Implements Views.IStopLossView.TriggerRate
        Get
            If nudTrigger.Text = String.Empty Then
                Return 0
            End If

            Dim val As Decimal
            Dim um As Decimal = Utilities.Utils.ControlValue(nudTrigger)

            If _stopType = Utilities.stopT.stoplimitmarket Or _stopType = Utilities.stopT.stoplossmarket Then
                Return um
            ElseIf _stopType = Utilities.stopT.stopValue Then

                If Not _ph Is Nothing Then
                    Return CDec(CDbl(um) * _ph.PipIncrement)
                Else
                    Return CDec(um * 10)
                End If
            Else
                Return val
            End If
        End Get
        Set(ByVal Value As Decimal)
            ' Once the trigger spinner has had focus, outside assignments are ignored, so incoming
            ' rates never overwrite what the user typed. No code here clears _userSelected;
            ' ForceSetTriggerRate bypasses this check.
            If _userSelected Then Return

            ForceSetTriggerRate(Value)

        End Set
    End Property

    ''' <summary>
    ''' Records the value in _lastTriggerRate so that TypeChanged can restore it, and writes the
    ''' spinner through Text rather than Value.
    ''' </summary>
    Public Sub ForceSetTriggerRate(ByVal value As Decimal)
        _lastTriggerRate = value
        nudTrigger.Text = value.ToString
    End Sub

    ''' <summary>
    ''' Any focus sets the flag, even if nothing is typed afterwards.
    ''' </summary>
    Private Sub nudTrigger_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTrigger.GotFocus
        _userSelected = True
    End Sub

    ''' <summary>
    ''' The getter returns slippage pips only for the market types, or for stopValue while the box
    ''' is checked; otherwise it returns the UNSET_VALUE sentinel. In the setter, UNSET_VALUE
    ''' unchecks the box, which fires CheckedChanged; any other value sets the spinner without
    ''' checking the box.
    ''' </summary>
    Public Property Slippage() As Decimal Implements Views.IStopLossView.Slippage
        Get
            If (StopType = Utilities.stopT.stoplimitmarket Or StopType = Utilities.stopT.stoplossmarket) OrElse (StopType = Utilities.stopT.stopValue AndAlso ckbxMaxSlippage.Checked) Then
                Return nudMaxSlippage.Value
            End If

            Return Utilities.Utils.UNSET_VALUE
        End Get
        Set(ByVal Value As Decimal)
            If Value = Utilities.Utils.UNSET_VALUE Then
                ckbxMaxSlippage.Checked = False
            Else
                nudMaxSlippage.Value = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the default indexed property, so SetOrder writes it as Me(side). For market types
    ''' the getter asks _ph for a limit price from the side, the absolute trigger and the slippage
    ''' pips. For stopValue it returns the slippage pips or UNSET_VALUE, and for other types 0.
    ''' </summary>
    Default Public Property LimitRate(ByVal s As Utilities.QuickFixEngineConstants.SideType) As Decimal
        Get
            If _stopType = Utilities.stopT.stoplimitmarket Or _stopType = Utilities.stopT.stoplossmarket Then
                Return CDec(_ph.GetStopLimitPrice(s, Triggerrate, nudMaxSlippage.Value))
            ElseIf _stopType = Utilities.stopT.stopValue Then
                If ckbxMaxSlippage.Checked Then
                    Return nudMaxSlippage.Value
                Else
                    Return Utilities.Utils.UNSET_VALUE
                End If
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Decimal)
            ' The setter ignores the side and turns a price distance into pips; for example 0.0015
            ' divided by a PipIncrement of 0.0001 gives 15.
            nudMaxSlippage.Value = CDec(CDbl(value) / _ph.PipIncrement)
        End Set
    End Property

    ''' <summary>
    ''' Reports the checkbox alone, whatever the current stop type.
    ''' </summary>
    Public Function MaxSlippageSpecified() As Boolean
        Return ckbxMaxSlippage.Checked
    End Function

    ''' <summary>
    ''' Writes _stopType directly instead of going through StopType, so no TypeChanged, warning
    ''' update or event follows. stoplossorlimit turns stopValue into stoplimitmarket, stopValue
    ''' turns either market type into stopValue, and other values leave the type unchanged.
    ''' </summary>
    Public Property AllowedOrders() As Utilities.stopT
        Get
            Return _mode
        End Get
        Set(ByVal Value As Utilities.stopT)
            _mode = Value

            If Value = Utilities.stopT.stoplossorlimit Then
                If _stopType = Utilities.stopT.stopValue Then
                    _stopType = Utilities.stopT.stoplimitmarket
                End If
            ElseIf Value = Utilities.stopT.stopValue Then
                If _stopType = Utilities.stopT.stoplimitmarket Or _stopType = Utilities.stopT.stoplossmarket Then
                    _stopType = Utilities.stopT.stopValue
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gated like Slippage, but by the effective-rate checkbox. The setter ignores UNSET_VALUE
    ''' rather than unchecking the box.
    ''' </summary>
    Public Property Effectivestoprate() As Decimal Implements Views.IStopLossView.EffectiveStopRate
        Get
            If (StopType = Utilities.stopT.stoplimitmarket Or StopType = Utilities.stopT.stoplossmarket) OrElse (StopType = Utilities.stopT.stopValue AndAlso ckbxEffectiveStopRate.Checked) Then
                Return nudEffectiveStopRate.Value
            End If
            Return Utilities.Utils.UNSET_VALUE
        End Get
        Set(ByVal Value As Decimal)
            If Value <> Utilities.Utils.UNSET_VALUE Then
                nudEffectiveStopRate.Value = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts True. TypeChanged reads it to choose whether the effective-rate box starts checked
    ''' for stopValue; this private setter also ticks the box immediately.
    ''' </summary>
    Private _defaultEffectStopRateCheckState As Boolean = True
    Private Property SetDefaultEffectStopRateCheckState() As Boolean
        Get
            Return _defaultEffectStopRateCheckState
        End Get
        Set(ByVal value As Boolean)
            _defaultEffectStopRateCheckState = value
            ckbxEffectiveStopRate.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from white-label data in Initialize. It gates whether TypeChanged shows the
    ''' effective-rate row, whether edits there raise the change event, and whether ValidatePrice
    ''' checks that rate.
    ''' </summary>
    Private _effectiveStopRatePermission As Boolean = False
    Public Property EffectiveStopRateEnabled() As Boolean
        Get
            Return _effectiveStopRatePermission
        End Get
        Set(ByVal value As Boolean)
            _effectiveStopRatePermission = value
        End Set
    End Property

    Private isStopLossSupported As Boolean
    Public Property StopLossSupported() As Boolean
        Get
            Return isStopLossSupported
        End Get
        Set(ByVal Value As Boolean)
            ' When stop-loss is supported the checkbox is enabled and restored from the stored
            ' default. Otherwise it is forced checked and locked, so a slippage limit always
            ' applies. Setting Checked fires CheckedChanged, which can switch between the two
            ' market types and write the default back.
            isStopLossSupported = Value
            ckbxMaxSlippage.Enabled = Value

            If Value Then
                ckbxMaxSlippage.Checked = Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.DataBaseItem.MaxSlippageChecked)
            Else
                ckbxMaxSlippage.Checked = True
            End If

            nudMaxSlippage.Enabled = ckbxMaxSlippage.Checked
        End Set
    End Property

    ''' <summary>
    ''' Returns the error-icon label, which the designer hides by default, typed as Object as the
    ''' alert contract requires.
    ''' </summary>
    Public ReadOnly Property AlertLabel() As System.Object Implements Views.IAlertable.AlertLabel
        Get
            Return lblError
        End Get
    End Property

    ''' <summary>
    ''' The StopType setter changes the text and visibility of this label.
    ''' </summary>
    Public ReadOnly Property WarningLabel() As System.Windows.Forms.Label
        Get
            Return lblWarning
        End Get
    End Property

    ''' <summary>
    ''' Order matters: _ph goes first, because TypeChanged and ConfigureSlippage need it, and the
    ''' support flags come before SetInitStopType, which reads StopLossSupported. The
    ''' side-visibility lookup is passed an empty second argument, while the other two lookups use
    ''' propertiesKey.
    ''' </summary>
    Public Sub Initialize(ByVal ph As Utilities.PriceHelper, ByVal propertiesKey As String)
        _ph = ph

        Me.TriggerOnVisible = Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.WhiteLabelItem.VIKING_ENABLE_STOP_TRIGGER_SIDE, "")

        Me.StopLossSupported = Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.WhiteLabelItem.StopLossSupported, propertiesKey)

        Me.EffectiveStopRateEnabled = Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.WhiteLabelItem.AllowEffectiveStopRate, propertiesKey)

        SetInitStopType()

        ' Called again because SetInitStopType returns early for stopValue without running
        ' TypeChanged, and StopType ignores sINT.
        TypeChanged()
    End Sub

    ''' <summary>
    ''' A stopValue type is kept. Otherwise a stored max-slippage default of True picks stop-limit,
    ''' support for stop-loss picks stop-loss, and anything else falls back to stop-limit. Each
    ''' assignment goes through StopType, so TypeChanged runs.
    ''' </summary>
    Private Sub SetInitStopType()
        If StopType = Utilities.stopT.stopValue Then
            Exit Sub
        End If

        If Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.DataBaseItem.MaxSlippageChecked) Then
            StopType = Utilities.stopT.stoplimitmarket 'Buy stop limit Or sell stop limit
        ElseIf StopLossSupported Then
            StopType = Utilities.stopT.stoplossmarket
        Else
            StopType = Utilities.stopT.stoplimitmarket  'Buy stop limit Or sell stop limit
        End If
    End Sub

    ''' <summary>
    ''' Sets the slippage step from the pair's rounding method: Five gives 0.5 with one decimal, One
    ''' gives 0.1 with one decimal, and any other method gives a step of 1 with the decimal places
    ''' unchanged. stopValue then forces whole pips whatever the rounding method.
    ''' </summary>
    Private Sub ConfigureSlippage()
        If _ph IsNot Nothing Then
            If _ph.RoundingMethod = Utilities.CurrencyPairInformationRoundingMethod.HalfPip Then
                nudMaxSlippage.Increment = CType(0.5, Decimal)
                nudMaxSlippage.DecimalPlaces = 1
            ElseIf _ph.RoundingMethod = Utilities.CurrencyPairInformationRoundingMethod.None Then
                nudMaxSlippage.Increment = CType(0.1, Decimal)
                nudMaxSlippage.DecimalPlaces = 1
            Else
                nudMaxSlippage.Increment = 1
            End If
        End If
        If _stopType = Utilities.stopT.stopValue Then
            nudMaxSlippage.Increment = 1
            nudMaxSlippage.DecimalPlaces = 0
        End If
    End Sub

    ''' <summary>
    ''' The type TypeChanged configured last. nudTrigger_ValueChanged saves trail pips only once
    ''' this is stopValue, so edits before that never touch the stored default.
    ''' </summary>
    Private _currentOrderType As Utilities.stopT = Utilities.stopT.stoplimitmarket
    Private _userSelected As Boolean = False
    Private _stopType As Utilities.stopT

    ''' <summary>
    ''' Does nothing for sINT or before Initialize. The market branches show an absolute rate with
    ''' the pair's precision and restore _lastTriggerRate. The stopValue branch switches the spinner
    ''' to pips and loads the default trail distance. Each branch ends by raising the change event.
    ''' </summary>
    Private Sub TypeChanged()
        If (_stopType = Utilities.stopT.sINT) OrElse _ph Is Nothing Then
            Exit Sub
        End If

        ConfigureSlippage()

        If _stopType = Utilities.stopT.stoplimitmarket Then
            Me.EffectiveStopRateVisibility = False

            lblRate.Text = My.Resources.trigger

            If Not _ph Is Nothing Then
                Me.nudTrigger.DecimalPlaces = _ph.DecimalPlaces
                Me.nudTrigger.Increment = CType(_ph.Increment, Decimal)
                nudTrigger.Value = CType(_lastTriggerRate, Decimal)
            End If

            _currentOrderType = Utilities.stopT.stoplimitmarket
            RaiseEvent SomethingChangedEvent()

        ElseIf _stopType = Utilities.stopT.stoplossmarket Then
            Me.EffectiveStopRateVisibility = False

            lblRate.Text = My.Resources.trigger

            If Not _ph Is Nothing Then
                Me.nudTrigger.DecimalPlaces = _ph.DecimalPlaces
                Me.nudTrigger.Increment = CType(_ph.Increment, Decimal)
                nudTrigger.Value = CType(_lastTriggerRate, Decimal)
            End If

            _currentOrderType = Utilities.stopT.stoplossmarket
            RaiseEvent SomethingChangedEvent()

        ElseIf _stopType = Utilities.stopT.stopValue Then
            ' Keeps the slippage spinner in step with its checkbox, which StopLossSupported or
            ' SetOrder may have changed.
            Me.nudMaxSlippage.Enabled = Me.ckbxMaxSlippage.Checked

            If _effectiveStopRatePermission Then
                EffectiveStopRateVisibility = True
                If SetDefaultEffectStopRateCheckState Then
                    Me.ckbxEffectiveStopRate.Checked = True
                Else
                    Me.ckbxEffectiveStopRate.Checked = False
                End If
            Else
                Me.EffectiveStopRateVisibility = False
            End If

            lblRate.Text = My.Resources.trailby

            ' Whole pips unless the rounding method is Five or One, which raise the precision to
            ' one decimal below.
            nudTrigger.DecimalPlaces = 0

            If _ph.RoundingMethod = Utilities.CurrencyPairInformationRoundingMethod.HalfPip Then
                nudTrigger.Increment = CType(0.5, Decimal)
                nudTrigger.DecimalPlaces = 1
            ElseIf _ph.RoundingMethod = Utilities.CurrencyPairInformationRoundingMethod.None Then
                nudTrigger.Increment = CType(0.1, Decimal)
                nudTrigger.DecimalPlaces = 1
            Else
                nudTrigger.Increment = 1
            End If

            ' The stored default trail distance replaces whatever the spinner showed, each time
            ' stopValue is configured.
            nudTrigger.Value = CType(Utilities.WhiteLabelSupport.WhiteLabelDouble(Utilities.WhiteLabelSupport.DataBaseItem.TrailBy), Decimal)

            ' The effective stop rate is an absolute price, so it takes the pair's precision and
            ' increment, not the pip settings.
            nudEffectiveStopRate.DecimalPlaces = _ph.DecimalPlaces
            nudEffectiveStopRate.Increment = CType(_ph.Increment, Decimal)

            _currentOrderType = Utilities.stopT.stopValue
            RaiseEvent SomethingChangedEvent()
        End If
    End Sub

    ''' <summary>
    ''' Loads an existing order, then enters modify mode. For stop-limit, the trigger is set before
    ''' StopType so that TypeChanged restores it through _lastTriggerRate, and the stop-to-limit gap
    ''' becomes pips, for example 1.2500 minus 1.2485 gives 15 pips. Any order type other than
    ''' stop-limit or "V" loads as stop-loss market.
    ''' </summary>
    Public Sub SetOrder(ByVal bo As Utilities.BaseOrderType)
        _inModifyMode = True
        Triggeron = bo.StopSide

        If Utilities.BaseOrderType.StopLimitOrder = bo.OrderType Then
            Triggerrate = CType(bo.StopPrice, Decimal)
            Me(bo.Side) = CType(Math.Abs(bo.StopPrice - bo.LimitPrice), Decimal)
            StopType = Utilities.stopT.stoplimitmarket

            ckbxMaxSlippage.Checked = True
        ElseIf "V"c = bo.OrderType Then
            ' StopType is set first because TypeChanged overwrites the trigger with the default
            ' trail distance; the order's own distance is written last.
            StopType = Utilities.stopT.stopValue 'trailing stop loss


            If bo.EffectiveStopRate = Utilities.Utils.UNSET_VALUE Then
                ckbxEffectiveStopRate.Checked = False
            Else
                ckbxEffectiveStopRate.Checked = True
                nudEffectiveStopRate.Value = CType(bo.EffectiveStopRate, Decimal)
            End If

            If bo.MaxSlippage = Utilities.Utils.UNSET_VALUE Then
                ckbxMaxSlippage.Checked = False
            Else
                nudMaxSlippage.Value = CType(bo.MaxSlippage, Decimal)
                ckbxMaxSlippage.Checked = True
            End If

            ' Converts the trail distance to pips, for example 0.0030 divided by 0.0001 gives 30.
            nudTrigger.Value = CType(bo.TrailBy / _ph.PipIncrement, Decimal)
        Else
            Triggerrate = CType(bo.StopPrice, Decimal)
            StopType = Utilities.stopT.stoplossmarket
            nudMaxSlippage.Enabled = False
            ckbxMaxSlippage.Checked = False
        End If
        ' Applied only after the fields are loaded; _inModifyMode is raised at the start, so the
        ' checkbox changes above leave the stored default as it was.
        ModifyMode = True
    End Sub

    ''' <summary>
    ''' Handles every edit of the trigger text. Market types remember the absolute rate; stopValue
    ''' saves the trail pips back as an integer default, and CInt rounds halves to even, so 2.5 is
    ''' stored as 2.
    ''' </summary>
    Private Sub nudTrigger_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTrigger.EditTextChanged
        _changedCtrl = nudTrigger

        If StopType = Utilities.stopT.stoplimitmarket Or StopType = Utilities.stopT.stoplossmarket Then
            _lastTriggerRate = CDbl(Utilities.Utils.ControlValue(nudTrigger))
        Else
            If _currentOrderType = Utilities.stopT.stopValue Then
                Utilities.WhiteLabelSupport.WhiteLabelInteger(Utilities.WhiteLabelSupport.DataBaseItem.TrailBy) = CInt(Utilities.Utils.ControlValue(nudTrigger))
            End If
        End If

        RaiseEvent SomethingChangedEvent()
    End Sub

    ''' <summary>
    ''' Reports only while the row is visible and permission is granted.
    ''' </summary>
    Private Sub EffectiveStopRateChanged() Handles nudEffectiveStopRate.EditTextChanged
        If nudEffectiveStopRate.Visible AndAlso _effectiveStopRatePermission Then
            RaiseEvent SomethingChangedEvent()
        End If
    End Sub


    ''' <summary>
    ''' Ignored while the type is sINT; otherwise it marks the slippage spinner as the last edited
    ''' control, validates, and reports the change.
    ''' </summary>
    Private Sub nudMaxSlippage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudMaxSlippage.EditTextChanged
        If _stopType = Utilities.stopT.sINT Then
            Exit Sub
        End If

        _changedCtrl = nudMaxSlippage

        ValidateControl()

        RaiseEvent SomethingChangedEvent()
    End Sub

    ''' <summary>
    ''' Runs the shared validator over all three spinners, then once more over the last edited one.
    ''' </summary>
    Public Sub ValidateControl() Implements Views.IAlertable.ValidateControl
        Utilities.Utils.ValidateControl(nudEffectiveStopRate)
        Utilities.Utils.ValidateControl(nudTrigger)
        Utilities.Utils.ValidateControl(nudMaxSlippage)

        If Not _changedCtrl Is Nothing Then
            Utilities.Utils.ValidateControl(_changedCtrl)
        End If
    End Sub

    ''' <summary>
    ''' Checks the entries against the current market rate for the given side, highlights the first
    ''' offending control, and returns its error code. Trailing orders check, in this order, blank
    ''' slippage (only when enabled), blank trail, the effective rate (which must lie above the
    ''' market rate for a buy and below it for a sell), and a zero trail.
    ''' </summary>
    Public Function ValidatePrice(ByVal rate As Double, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByVal disallowtrade As Boolean) As Utilities.Utils.ErrorCode Implements Views.IStopLossView.ValidatePrice
        If StopType = Utilities.stopT.stopValue Then
            If nudMaxSlippage.Enabled AndAlso String.IsNullOrEmpty(nudMaxSlippage.Text) Then
                Utilities.Utils.HighlightControl(nudMaxSlippage)
                Return Utilities.Utils.ErrorCode.emptysellamount
            End If

            If String.IsNullOrEmpty(nudTrigger.Text) Then
                Utilities.Utils.HighlightControl(nudTrigger)
                Return Utilities.Utils.ErrorCode.emptysellamount
            End If

            If _effectiveStopRatePermission AndAlso ckbxEffectiveStopRate.Checked Then
                If String.IsNullOrEmpty(nudEffectiveStopRate.Text) Then
                    Utilities.Utils.HighlightControl(nudEffectiveStopRate)
                    Return Utilities.Utils.ErrorCode.emptysellamount
                End If

                If sd = Utilities.QuickFixEngineConstants.SideType.Buy Then
                    If CDbl(Utilities.Utils.ControlValue(nudEffectiveStopRate)) <= rate Then
                        Utilities.Utils.HighlightControl(nudEffectiveStopRate)
                        Return Utilities.Utils.ErrorCode.PASTEXPIRETIME
                    End If
                Else
                    If CDbl(Utilities.Utils.ControlValue(nudEffectiveStopRate)) >= rate Then
                        Utilities.Utils.HighlightControl(nudEffectiveStopRate)
                        Return Utilities.Utils.ErrorCode.PASTEXPIRETIME
                    End If
                End If
            End If

            If Triggerrate = 0 Then
                Utilities.Utils.HighlightControl(TriggerCtrl)
                Return Utilities.Utils.ErrorCode.PASTEXPIRETIME
            End If

            Return Utilities.Utils.ErrorCode.SUCCESS
        End If

        ' For the market types the trigger is rounded to the pair's precision, so 0.00004 with 4
        ' places becomes 0 and is rejected.
        Dim trigger1 As Double = CDbl(Math.Round(Triggerrate, _ph.DecimalPlaces))

        If trigger1 = 0 Then
            Utilities.Utils.HighlightControl(TriggerCtrl)
            Return Utilities.Utils.ErrorCode.emptydatetime
        End If

        Dim triggeradjusttoaskprice As Boolean = False

        ' Stays 0 for buys; only the sell branch gives it a negative slippage distance.
        Dim slippageDistance As Double

        ' A buy trigger at or below the market rate would fire at once. Stop-limit orders are
        ' still accepted when their limit is below the market rate. disallowtrade returns its own
        ' code before that test, without highlighting anything.
        If sd = Utilities.QuickFixEngineConstants.SideType.Buy Then
            If CDbl(Triggerrate) <= rate Then
                'relationship would violate
                If StopType = Utilities.stopT.stoplimitmarket Then
                    'But for now if this is a stoploss order which has a stop limit element
                    'then we can go ahead and submit the trade because of the limit part
                    If CDbl(Me.LimitRate(sd)) < rate Then
                        triggeradjusttoaskprice = True
                    End If
                End If

                If disallowtrade Then
                    Return Utilities.Utils.ErrorCode.triggerpricehighsell
                End If

                If Not triggeradjusttoaskprice Then
                    Utilities.Utils.HighlightControl(TriggerCtrl)
                    Return Utilities.Utils.ErrorCode.PASTEXPIRETIME
                End If
            End If
        Else
            ' Turns slippage pips into a negative price distance, for example a pip increment of
            ' 0.0001 times 15 pips gives -0.0015.
            slippageDistance = -_ph.PipIncrement * CDbl(Utilities.Utils.ControlValue(nudMaxSlippage))

            ' The mirror case for sells: a trigger at or above the market rate fails unless a
            ' stop-limit's limit is above it.
            If CDbl(Triggerrate) >= rate Then
                'relationship would violate
                If StopType = Utilities.stopT.stoplimitmarket Then
                    'But for now if this is a stoploss order which has a stop limit element
                    'then we can go ahead and submit the trade because of the limit part
                    If CDbl(Me.LimitRate(sd)) > rate Then
                        triggeradjusttoaskprice = True
                    End If
                End If

                If disallowtrade Then
                    Return Utilities.Utils.ErrorCode.triggerpricehighsell
                End If

                If Not triggeradjusttoaskprice Then
                    Utilities.Utils.HighlightControl(TriggerCtrl)
                    Return Utilities.Utils.ErrorCode.PASTEXPIRETIME
                End If
            End If
        End If

        ' Only stop-limit orders reach this test: the trigger less the slippage distance must not
        ' go below zero, so a sell trigger of 0.0010 with 15 pips of slippage fails.
        If CDbl(Triggerrate) + slippageDistance < 0 AndAlso StopType = Utilities.stopT.stoplimitmarket Then
            Utilities.Utils.HighlightControl(TriggerCtrl)
            Return Utilities.Utils.ErrorCode.slippagemoreTHANtrigerrate
        End If

        Return Utilities.Utils.ErrorCode.SUCCESS
    End Function

    ''' <summary>
    ''' Blocks the minus key so that a negative slippage cannot be typed; this runs alongside the
    ''' shared Utils filter added at load.
    ''' </summary>
    Private Shared Sub nudMaxSlippage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudMaxSlippage.KeyPress
        If CStr(e.KeyChar) = "-" Then
            e.Handled = True
            Exit Sub
        End If

        e.Handled = False
    End Sub

    Private Sub ckbxMaxSlippage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxMaxSlippage.CheckedChanged
        ' The spinner's enabled state follows the box even while the type is sINT.
        nudMaxSlippage.Enabled = ckbxMaxSlippage.Checked

        If _stopType = Utilities.stopT.sINT Then
            Exit Sub
        End If

        ' Outside modify mode every toggle becomes the new stored default that SetInitStopType and
        ' StopLossSupported read.
        If Not _inModifyMode Then
            Utilities.WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.DataBaseItem.MaxSlippageChecked) = ckbxMaxSlippage.Checked
        End If

        ' For trailing orders a toggle only raises the event. For the market types checking
        ' switches stop-loss to stop-limit and unchecking switches back, and the StopType setter
        ' raises the event through TypeChanged.
        If ckbxMaxSlippage.Checked Then
            If StopType = Utilities.stopT.stopValue Then
                RaiseEvent SomethingChangedEvent()
            Else
                If StopType = Utilities.stopT.stoplossmarket OrElse Me.StopType = Utilities.stopT.sINT Then
                    StopType = Utilities.stopT.stoplimitmarket
                End If
            End If
        Else
            If StopType = Utilities.stopT.stopValue Then
                RaiseEvent SomethingChangedEvent()
            Else
                If StopType = Utilities.stopT.stoplimitmarket OrElse Me.StopType = Utilities.stopT.sINT Then
                    StopType = Utilities.stopT.stoplossmarket
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the effective-rate spinner only while its box is ticked, then reports the change.
    ''' </summary>
    Private Sub ckbxEffectiveStopRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxEffectiveStopRate.CheckedChanged
        nudEffectiveStopRate.Enabled = ckbxEffectiveStopRate.Checked

        RaiseEvent SomethingChangedEvent()
    End Sub

    ''' <summary>
    ''' The setter toggles the panel and its label, but the getter reads the checkbox inside the
    ''' panel, which reports False whenever the panel or any ancestor is hidden.
    ''' </summary>
    Public Property EffectiveStopRateVisibility() As Boolean
        Get
            Return ckbxEffectiveStopRate.Visible
        End Get
        Set(ByVal Value As Boolean)
            PanelEffectiveStopRate.Visible = Value
            lblEffectiveStopRate.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' A change of bid or offer side only needs to be reported.
    ''' </summary>
    Private Sub comboTriggerOnBidOffer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTriggerOnBidOffer.SelectedIndexChanged
        RaiseEvent SomethingChangedEvent()
    End Sub
End Class
