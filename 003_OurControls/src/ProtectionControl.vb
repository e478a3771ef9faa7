Imports Utilities.QuickFixEngineConstants
Imports Foundation.AutoProtectOrders
Imports Foundation
Imports Utilities
Imports Nevron.UI.WinForm.Controls
Imports Views

Public Class ProtectionControl
    Public Delegate Sub AutoProtectionEnabledChangedEventHandler()
    Public Event AutoProtectionEnabledChanged As AutoProtectionEnabledChangedEventHandler

  ''' <summary>
  ''' Holds the order side set by InitSide. Localize uses it to choose the buy or sell descriptions,
  ''' and the PRIMARY and SECONDARY trigger-side mapping reads it. Until InitSide runs it holds the
  ''' SideType default.
  ''' </summary>
  Private _side As SideType
  ''' <summary>
  ''' Set only by Initialize. When false, the auto-protection checkbox is hidden, the
  ''' AutoProtectionEnabled setter ignores writes, and both config-applying methods return without
  ''' changing anything.
  ''' </summary>
  Private _permissionedForAutoProtect As Boolean

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode Then
      ' Skipped inside the Visual Studio designer, so child change events are wired only at run
      ' time.
      Me.AddHandlers()
    End If
  End Sub

  ''' <summary>
  ''' The permission flag is stored before InitProtectionOptions runs, because that method reads it
  ''' to decide whether the auto-protection checkbox is visible.
  ''' </summary>
  Public Sub Initialize(ByVal increment As Decimal, ByVal numberOfDecimals As Integer, ByVal permissionedForAutoProtect As Boolean)
    _permissionedForAutoProtect = permissionedForAutoProtect
    TakeProfitTriggerCtrl.Init(increment, numberOfDecimals)
    InitProtectionOptions()
  End Sub

  ''' <summary>
  ''' Shows an existing order's protection for viewing only. Both checkboxes are disabled first and
  ''' then ticked from the order. Ticking them still fires the CheckStateChanged handlers, which
  ''' update the editors' Enabled state.
  ''' </summary>
  Public Sub InitProtectionOptions(ByVal order As BaseOrderType)
    ckbxStopLoss.Enabled = False
    ckbxTakeProfit.Enabled = False
    ckbxStopLoss.Checked = order.HasStopLossProtection()
    ckbxTakeProfit.Checked = order.HasTakeProfitProtection()
  End Sub

  ''' <summary>
  ''' Resets the panel for a new order: both checkboxes are editable and cleared, and
  ''' auto-protection is unchecked.
  ''' </summary>
  Private Sub InitProtectionOptions()
    ckbxStopLoss.Enabled = True
    ckbxTakeProfit.Enabled = True
    ckbxStopLoss.Checked = False
    ckbxTakeProfit.Checked = False
    EnableAutoProtectionCheckBox.Visible = _permissionedForAutoProtect
    EnableAutoProtectionCheckBox.Checked = False
  End Sub

  ''' <summary>
  ''' Stores the side before calling Localize so the descriptions match it. Only the take-profit
  ''' Pricer is toggled here, not the whole TakeProfitTriggerCtrl.
  ''' </summary>
  Public Sub InitSide(ByVal triggerSide As ExecutionSide, ByVal orderSide As SideType)
    _side = orderSide
    Me.Localize()

    StopLossCtrl.Triggeron = triggerSide
    StopLossCtrl.Enabled = ckbxStopLoss.Checked
    TakeProfitTriggerCtrl.Pricer.Enabled = ckbxTakeProfit.Checked
  End Sub

  ''' <summary>
  ''' Each price goes through Utilities.Utils.SetInRange with the target editor's Minimum and
  ''' Maximum before it is written.
  ''' </summary>
  Public Sub SetPrices(ByVal priceHelper As Utilities.PriceHelper, ByVal baseRate As Decimal, ByVal lossPrice As Decimal, ByVal profitPrice As Decimal)
    StopLossCtrl.Triggerrate = Utilities.Utils.SetInRange(lossPrice, StopLossCtrl.TriggerCtrl.Minimum, StopLossCtrl.TriggerCtrl.Maximum)
    TakeProfitTriggerRate = Utilities.Utils.SetInRange(profitPrice, TakeProfitTriggerCtrl.Pricer.Minimum, TakeProfitTriggerCtrl.Pricer.Maximum)
  End Sub

#Region "DataChangedEvent"
  ''' <summary>
  ''' Both child change events feed the single DataChangedEvent, so a parent needs only one
  ''' subscription to hear about edits in either editor.
  ''' </summary>
  Private Sub AddHandlers()
    AddHandler StopLossCtrl.SomethingChangedEvent, AddressOf DataChangedInvoker
    AddHandler TakeProfitTriggerCtrl.ValueChangedEvent, AddressOf DataChangedInvoker
  End Sub

  Public Event DataChangedEvent()
  Private Sub DataChangedInvoker()
    RaiseEvent DataChangedEvent()
  End Sub
#End Region

#Region "Autoprotection"

  ''' <summary>
  ''' Does nothing unless the auto-protection checkbox is ticked. Checkboxes are set before prices.
  ''' Because AutoProtectionEnabled is already true, the CheckStateChanged handlers that these ticks
  ''' fire keep both editors disabled.
  ''' </summary>
  Public Sub ApplyAutoProtectionConfig(ByVal config As AutoProtectionConfig, _
                             ByVal baseRate As Decimal, _
                             ByVal origOrderPriceSide As SideType, _
                             ByVal priceHelper As Utilities.PriceHelper)
    If AutoProtectionEnabled Then
      ApplyProtectionConfigCheckboxes(config)
      ApplyProtectionConfigPrices(config, baseRate, origOrderPriceSide, priceHelper)
    End If
  End Sub

  Private Sub ApplyProtectionConfigCheckboxes(ByVal autoProtection As AutoProtectionConfig)
    If Not _permissionedForAutoProtect Then Exit Sub

    ckbxStopLoss.Checked = autoProtection.IsStopLossEnabled
    ckbxTakeProfit.Checked = autoProtection.IsTakeProfitEnabled
    ' Sets the slippage checkbox that lives inside StopLossCtrl directly.
    StopLossCtrl.ckbxMaxSlippage.Checked = autoProtection.IsMaxSlippageEnabled
  End Sub

  Private Sub ApplyProtectionConfigPrices(ByVal autoProtection As AutoProtectionConfig, _
                             ByVal baseRate As Decimal, _
                             ByVal origOrderPriceSide As SideType, _
                             ByVal priceHelper As Utilities.PriceHelper)
    If Not _permissionedForAutoProtect Then Exit Sub

    ' Protection prices are calculated on the side opposite the original order's price side. For
    ' example, an original price side of BUY passes SELL to CalculateTriggerRate and
    ' CalculateLimitRate.
    Dim side As SideType = Utilities.Utils.OppositeSide(origOrderPriceSide)

    Console.WriteLine("baseRate = {0}", baseRate)
    If autoProtection.IsStopLossEnabled Then

      'It is probably MORE important that the TriggerSide matters,
      'not the order side...........
      Dim triggerprice As Double = priceHelper.CalculateTriggerRate(baseRate, autoProtection.StopLossPips, side)
      ' Unlike SetPrices, this value is not passed through SetInRange first.
      StopLossCtrl.ForceSetTriggerRate(triggerprice)

      ' ASK maps to BuySide and BID maps to SellSide. PRIMARY uses the side opposite _side, and
      ' SECONDARY uses the same side. For example, with _side SELL, PRIMARY gives BuySide. Any
      ' other TriggerSide value leaves Triggeron unchanged.
      Select Case autoProtection.TriggerSide
        Case TriggerSide.ASK
          StopLossCtrl.Triggeron = ExecutionSide.BuySide
        Case TriggerSide.BID
          StopLossCtrl.Triggeron = ExecutionSide.SellSide
        Case TriggerSide.PRIMARY
          Select Case _side
            Case SideType.BUY
              StopLossCtrl.Triggeron = ExecutionSide.SellSide
            Case SideType.SELL
              StopLossCtrl.Triggeron = ExecutionSide.BuySide
          End Select
        Case TriggerSide.SECONDARY
          Select Case _side
            Case SideType.BUY
              StopLossCtrl.Triggeron = ExecutionSide.BuySide
            Case SideType.SELL
              StopLossCtrl.Triggeron = ExecutionSide.SellSide
          End Select
      End Select
    End If

    If autoProtection.IsTakeProfitEnabled Then
      ' Written through TakeProfitTriggerRate, so the value is not range-checked.
      TakeProfitTriggerRate = priceHelper.CalculateLimitRate(baseRate, autoProtection.TakeProfitPips, side)
    End If

    ' When slippage is off, the earlier Slippage value stays in place.
    If autoProtection.IsMaxSlippageEnabled Then
      StopLossCtrl.Slippage = autoProtection.MaxSlippage
    End If
  End Sub

#End Region

  Public Sub Localize()
    ' Only SELL gets the sell texts. Every other side value falls through to the buy texts.
    If _side = SideType.SELL Then
      Me.lblTakeProfitDescr.Text = My.Resources.Resources.takeprofitselldesc
      Me.lblTakeLossDescr.Text = My.Resources.Resources.stoporderselldesc
    Else
      Me.lblTakeProfitDescr.Text = My.Resources.Resources.takeprofitbuydesc
      Me.lblTakeLossDescr.Text = My.Resources.Resources.stoporderbuydesc
    End If
    Me.lblIfDoneLimit.Text = My.Resources.Resources.ifdplaceorder
    Me.ckbxStopLoss.Text = My.Resources.Resources.stoptext
    Me.ckbxTakeProfit.Text = My.Resources.Resources.takeprofit
    EnableAutoProtectionCheckBox.Text = My.Resources.Resources.enableAutoProtectOrders
  End Sub


  ''' <summary>
  ''' Changes only whether the checkbox can be clicked. The stop-loss editor is left untouched.
  ''' </summary>
  Public WriteOnly Property StopLossEnabled() As Boolean
    Set(ByVal value As Boolean)
      Me.ckbxStopLoss.Enabled = value
    End Set
  End Property
  Public Property IsStopLossSelected() As Boolean
    Get
      Return ckbxStopLoss.Checked
    End Get
    Set(ByVal value As Boolean)
      ckbxStopLoss.Checked = value
      ' Runs after the CheckStateChanged handler and replaces its result with the plain checked
      ' state, even when auto-protection is on.
      StopLossCtrl.Enabled = IsStopLossSelected
    End Set
  End Property

  Public WriteOnly Property TakeProfitEnabled() As Boolean
    Set(ByVal value As Boolean)
      Me.ckbxTakeProfit.Enabled = value
    End Set
  End Property
  Public Property IsTakeProfitSelected() As Boolean
    Get
      Return ckbxTakeProfit.Checked
    End Get
    Set(ByVal value As Boolean)
      ckbxTakeProfit.Checked = value
      TakeProfitTriggerCtrl.Enabled = IsTakeProfitSelected
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes the take-profit editor's Value directly, with no range check.
  ''' </summary>
  Public Property TakeProfitTriggerRate() As Decimal
    Get
      Return TakeProfitTriggerCtrl.Value
    End Get
    Set(ByVal value As Decimal)
      TakeProfitTriggerCtrl.Value = value
    End Set
  End Property

  Public ReadOnly Property StopLossView() As IStopLossView
    Get
      Return StopLossCtrl
    End Get
  End Property

  Public Property AutoProtectionEnabled() As Boolean
    Get
      Return EnableAutoProtectionCheckBox.Checked
    End Get
    Set(ByVal value As Boolean)
      ' Without permission the write is dropped, but the getter still reports the checkbox state.
      If Not _permissionedForAutoProtect Then Exit Property
      EnableAutoProtectionCheckBox.Checked = value
    End Set
  End Property

  ''' <summary>
  ''' Lets the manager track the stop-loss editor's warning label. The take-profit editor has no
  ''' label registered here.
  ''' </summary>
  Public Sub RegisterWarningLabels(ByVal wlm As Views.ThemeListeners.WarningLabelManager)
    wlm.RegisterWarningLabel(StopLossCtrl.WarningLabel)
  End Sub

#Region "StopTakeProf Checkboxes"

  Public Event StopLossSelectedEvent As EventHandler
  Private Sub ckbxStopLoss_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxStopLoss.CheckStateChanged
    'I need this to happen before it gets to the parent
    Utilities.Utils.ValidateControl(StopLossCtrl.TriggerCtrl)
    ' The editor is enabled only when Stop is ticked and auto-protection is off. Ticked with
    ' auto-protection on gives False, and unticked always gives False.
    StopLossCtrl.Enabled = If(AutoProtectionEnabled OrElse Not ckbxStopLoss.Checked, False, True)

    RaiseEvent StopLossSelectedEvent(sender, New EventArgs)
  End Sub

  Public Event TakeProfitSelectedEvent As EventHandler
  Private Sub ckbxTakeProfit_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxTakeProfit.CheckStateChanged
    ' The same rule as the stop-loss handler is applied to both the control and its Pricer,
    ' because InitSide toggles only the Pricer.
    TakeProfitTriggerCtrl.Enabled = If(AutoProtectionEnabled OrElse Not ckbxTakeProfit.Checked, False, True)
    TakeProfitTriggerCtrl.Pricer.Enabled = If(AutoProtectionEnabled OrElse Not ckbxTakeProfit.Checked, False, True)
    RaiseEvent TakeProfitSelectedEvent(sender, New EventArgs)
  End Sub

#End Region

#Region "AutoProtection Checkbox"
  Private Sub enableAutoProtectionCheckBox_OnCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EnableAutoProtectionCheckBox.CheckedChanged
    ' Ticking auto-protection disables every manual protection control, and unticking it
    ' re-enables them (each editor only while its box is ticked), before
    ' AutoProtectionEnabledChanged is raised.
    If Not _permissionedForAutoProtect Then Exit Sub

    EnableProtectionControls(Not AutoProtectionEnabled)
    RaiseEvent AutoProtectionEnabledChanged()
  End Sub

  ''' <summary>
  ''' The labels and checkboxes get the flag directly. StopLossCtrl and TakeProfitTriggerCtrl are
  ''' enabled only when their checkboxes are also ticked.
  ''' </summary>
  Private Sub EnableProtectionControls(ByVal enable As Boolean)
    Me.lblTakeLossDescr.Enabled = enable
    Me.ckbxStopLoss.Enabled = enable
    Me.ckbxTakeProfit.Enabled = enable
    Me.StopLossCtrl.Enabled = enable AndAlso ckbxStopLoss.Checked
    Me.lblTakeProfitDescr.Enabled = enable
    Me.TakeProfitTriggerCtrl.Enabled = enable AndAlso ckbxTakeProfit.Checked
    Me.TakeProfitTriggerCtrl.Pricer.Enabled = enable AndAlso ckbxTakeProfit.Checked
  End Sub

#End Region

  'Added this because it also needs to expose these to the outside world
  Public ReadOnly Property TakeProfitPriceControl() As PriceControl
    Get
      Return TakeProfitTriggerCtrl
    End Get
  End Property

  ''' <summary>
  ''' Returns the same instance as StopLossView, typed as the concrete control instead of the
  ''' interface.
  ''' </summary>
  Public ReadOnly Property StopLossControl() As StopLossCtrl
    Get
      Return StopLossCtrl
    End Get
  End Property


End Class
