Imports Utilities
Imports Views

''' <summary>
''' Shows a slippage on/off switch with a percentage and a good-till-seconds value, loads their
''' defaults from the white-label store on Load and writes them back in ApplyChanges. The check box
''' enables or disables both numeric inputs and raises CheckChangeEvent. While the control is
''' hidden, the getters report -1 or False instead of the input values. The warning label is exposed
''' through IAlertable.AlertLabel.
''' </summary>
Public Class MarketSlippageCtrl
    Implements IAlertable
    Public Event CheckChangeEvent()

    ''' <summary>
    ''' Set only at the end of Load, so ApplyChanges before then cannot overwrite stored defaults
    ''' with designer values such as GTS 1.
    ''' </summary>
    Private _loaded As Boolean

#Region " Public Properties - Get/Set the value of the widget "

    ''' <summary>
    ''' A hidden control returns -1, so callers can tell that slippage is not offered.
    ''' </summary>
    Public Property Slippage() As Decimal?
        Get
            If Me.Visible = True Then
                Return nudMarketSlippage.Value
            Else
                Return -1
            End If

        End Get
        Set(ByVal value As Decimal?)
            ' Nothing or negative values leave the current value unchanged.
            If value.HasValue = True AndAlso value >= 0 Then
                nudMarketSlippage.Value = value
            End If
        End Set
    End Property

    Public Property GoodTillSeconds() As Integer
        Get
            If Me.Visible = True Then
                ' Decimal to Integer conversion rounds, and because the designer minimum is 1, a
                ' visible control returns at least 1.
                Return nudGTS.Value
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            ' Zero and negative values are ignored, in line with the designer minimum of 1.
            If value > 0 Then
                nudGTS.Value = value
            End If
        End Set
    End Property

    Public Property SlippageEnabled() As Boolean
        Get
            ' A hidden control reports False even when the box is checked.
            Return Me.Visible AndAlso NCheckBoxMarketSlippage.Checked
        End Get
        Set(ByVal value As Boolean)
            NCheckBoxMarketSlippage.Checked = value
        End Set
    End Property

    Public Property SlippageVisible() As Boolean
        Get
            Return Me.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.Visible = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Both inputs start disabled in the designer and stay locked until the box is checked.
    ''' </summary>
    Private Sub NCheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NCheckBoxMarketSlippage.CheckedChanged
        nudGTS.Enabled = NCheckBoxMarketSlippage.Checked
        nudMarketSlippage.Enabled = NCheckBoxMarketSlippage.Checked

        RaiseEvent CheckChangeEvent()
    End Sub

    Private Sub InitializeStaticData()
        '' Normal UI Text Widgets etc
        NCheckBoxMarketSlippage.Text = My.Resources.Resources.marketslippage

        lblGTS.Text = My.Resources.Resources.gts
        lblGTS.TooltipInfo.ContentText = My.Resources.Resources.gfs
        lblGTS.TooltipInfo.FooterText = My.Resources.Resources.gfs
    End Sub

    Private Sub MarketSlippageCtrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skips the white-label lookups when running in the designer.
        If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode Then
            Exit Sub
        End If

        nudGTS.Value = WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_GTS)
        nudMarketSlippage.Value = WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_DEFAULT_AMOUNT)
        ' A change here fires CheckedChanged, so the inputs are enabled and CheckChangeEvent is
        ' raised before _loaded is set.
        NCheckBoxMarketSlippage.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_CHECKED)
        InitializeStaticData()
        _loaded = True
    End Sub

    Public Sub ApplyChanges()
        If _loaded Then
            WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_GTS) = nudGTS.Value
            WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_DEFAULT_AMOUNT) = nudMarketSlippage.Value
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.MARKET_SLIPPAGE_CHECKED) = NCheckBoxMarketSlippage.Checked
        End If
    End Sub

    Public ReadOnly Property AlertLabel As Object Implements Views.IAlertable.AlertLabel
        Get
            Return Me.lblWarning
        End Get
    End Property

    Public Sub ValidateControl() Implements Views.IAlertable.ValidateControl
    End Sub
End Class
