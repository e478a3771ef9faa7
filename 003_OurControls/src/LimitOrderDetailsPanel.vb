Imports Views
Imports Foundation
Imports Utilities

Public Class LimitOrderDetailsPanel

#Region "Events"
    ''' <summary>
    ''' Raised through Revalidate whenever the rate control reports a value change or the discretion
    ''' control is selected; it carries no data, so listeners read Rate and Discretion back
    ''' themselves.
    ''' </summary>
    Public Event DataChanged()
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
            ' The handlers are attached only at run time, so DataChanged never fires while the
            ' designer hosts the control.
            AddHandlers()
        End If
    End Sub
    Public Event DiscretionSelectedEvent()
#End Region

#Region "Methods"
    ''' <summary>
    ''' Call this before use: it replaces the designer's four-decimal discretion setup with one
    ''' decimal place, applies white-label visibility and default discretion, and then gives the
    ''' protection and rate controls the same increment and decimal count.
    ''' </summary>
    Public Sub InitializeData(ByVal increment As Decimal, ByVal numberOfDecimals As Integer, ByVal permissionedForAutoProtect As Boolean)
        Me.IsDiscretionEnabled = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_DISCRETIONARY_ORDERS, WhiteLabelSupport.WhitelabelSection.TradePanel, True)
        Me.discretionControl.Value = WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.DEFAULT_DISCRETIONARY_PIPS)
        Me.discretionControl.Description = My.Resources.discretionpips
        Me.discretionControl.DecimalPlaces = 1
        Me.lblLimitPrice.Text = My.Resources.rateLimitTab
        Me.ProtectionControl.Localize()

        Me.ProtectionControl.Initialize(increment, numberOfDecimals, permissionedForAutoProtect)
        Me.rateControl.Init(increment, numberOfDecimals)

    End Sub
    Public Sub Theme()
        Me.discretionControl.Theme()
    End Sub
    Private Sub AddHandlers()
        AddHandler Me.rateControl.ValueChangedEvent, AddressOf Revalidate
        AddHandler Me.discretionControl.OnSelected, AddressOf Revalidate
    End Sub
#End Region

#Region "Properties"
    Public Property Rate() As Decimal
        Get
            Return Me.rateControl.Value
        End Get
        Set(ByVal value As Decimal)
            Me.rateControl.Value = value
        End Set
    End Property
    Public Property IsDiscretionSelected() As Boolean
        Get
            Return Me.discretionControl.IsSelected
        End Get
        Set(ByVal value As Boolean)
            Me.discretionControl.IsSelected = value
        End Set
    End Property
    ''' <summary>
    ''' Enabled and Visible always move together, so a hidden discretion field can never still be
    ''' edited.
    ''' </summary>
    Public WriteOnly Property IsDiscretionEnabled() As Boolean
        Set(ByVal value As Boolean)
            Me.discretionControl.Enabled = value
            Me.discretionControl.Visible = value
        End Set
    End Property
    Public Property Discretion() As Decimal
        Get
            Return Me.discretionControl.Value
        End Get
        Set(ByVal value As Decimal)
            Me.discretionControl.Value = value
        End Set
    End Property
    Public ReadOnly Property ProtectionControl() As ProtectionControl
        Get
            Return Me.ProtectionControl1
        End Get
    End Property
    ''' <summary>
    ''' Nothing is checked here; it only forwards the change to the host as DataChanged.
    ''' </summary>
    Private Sub Revalidate()
        RaiseEvent DataChanged()
    End Sub
    Public Sub LockDiscretion(ByVal isEnabled As Boolean)
        Me.discretionControl.Lock(isEnabled)
    End Sub
#End Region
    ''' <summary>
    ''' OnSelected also goes to Revalidate through AddHandlers, so one selection raises both
    ''' DiscretionSelectedEvent and DataChanged.
    ''' </summary>
    Private Sub discretionControl_OnSelected() Handles discretionControl.OnSelected
        RaiseEvent DiscretionSelectedEvent()
    End Sub

    ''' <summary>
    ''' Exposes the rate control itself, not a copy, so callers can drive its alerts directly.
    ''' </summary>
    Public ReadOnly Property PriceControl() As AlertablePriceControlView
        Get
            Return Me.rateControl
        End Get
    End Property

    Public ReadOnly Property DiscretionAlerteable() As IAlertable
        Get
            Return Me.discretionControl
        End Get
    End Property

End Class
