Imports Utilities
Imports TradeBaseClasses
Imports Views
Imports System.Windows.Forms
''' <summary>
''' Confirmation dialog for changing a pending order's rate: it shows the pair, order type and old
''' and new rates, re-checks the new rate against each market update, and closes with OK or Cancel
''' when PlaceOrderCtrl1 raises its events.
''' </summary>
Public Class frmConfirm : Inherits BaseForm : Implements IAlertable, IDataSink

#Region "Members and Properties"

    ''' <summary>
    ''' Stored so that the same delegate given to RegisterForData on load is the one passed to
    ''' UnregisterForData on closing.
    ''' </summary>
    Private _realtimeUpdateDelegate As OnDataUpdate
    Private ReadOnly _currencyInfo As CurrencyItem
    ''' <summary>
    ''' Set once in the constructor from the order; it decides which quote side ValidateLimitRates
    ''' compares against.
    ''' </summary>
    Private ReadOnly _priceSide As QuickFixEngineConstants.SideType
    Private ReadOnly _orderType As Char
#End Region 'Members and Properties
#Region "Methods"

    Private Sub frmConfirm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _currencyInfo.DataStorage.UnregisterForData(Me, _realtimeUpdateDelegate, DataUpdateType.Trading)
    End Sub


    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels are filled first, then updates are subscribed, then one check runs against the
        ' current TopOfBook so the warning is correct before the first tick arrives.
        InitalizeStaticData()
        _realtimeUpdateDelegate = AddressOf RealTimeUpdater
        _currencyInfo.DataStorage.RegisterForData(Me, _realtimeUpdateDelegate, DataUpdateType.Trading)
        ValidateLimitRates(_currencyInfo.DataStorage.TopOfBook)
    End Sub

    ''' <summary>
    ''' RealTimeUpdater
    ''' </summary>
    Public Sub RealTimeUpdater(ByVal type As DataUpdateType, ByVal state As Object, ByVal val As Object) Implements Views.IDataSink.DataHandler
        ' Updates without a value are ignored; any other value must be a MarketDataItem or
        ' DirectCast throws.
        If (val Is Nothing) Then
            Return
        End If
        Dim tobObj As Utilities.MarketDataItem = DirectCast(val, MarketDataItem)
        ValidateLimitRates(tobObj)

    End Sub

    ''' <summary>
    ''' Buy limit orders warn when the offer is at or below the new rate, sell limit orders when the
    ''' bid is at or above it; stop orders use the opposite comparisons. Example: buy limit, new
    ''' rate 1.3456, offer 1.3450 adds the warning, offer 1.3460
    ''' removes it. Other sides change nothing, and the label text is parsed again on every call.
    ''' </summary>
    Private Sub ValidateLimitRates(ByVal tob As Utilities.MarketDataItem)
        If (_priceSide = Utilities.QuickFixEngineConstants.SideType.BUY) Then
            If (If(Utilities.BaseOrderType.StopOrder = _orderType, tob.Offer >= CDec(Me.LabelNewVal.Text), tob.Offer <= CDec(Me.LabelNewVal.Text))) Then
                Me.PlaceOrderCtrl1.AddWarning(Utils.ErrorCode.WarnExecuteImmediately, My.Resources.Resources.errormsgexecutesimmediately, Me)
            Else
                Me.PlaceOrderCtrl1.RemoveWarning(Me)
            End If
        ElseIf (_priceSide = Utilities.QuickFixEngineConstants.SideType.SELL) Then
            If (If(Utilities.BaseOrderType.StopOrder = _orderType, tob.Bid <= CDec(Me.LabelNewVal.Text), tob.Bid >= CDec(Me.LabelNewVal.Text))) Then
                Me.PlaceOrderCtrl1.AddWarning(Utils.ErrorCode.WarnExecuteImmediately, My.Resources.Resources.errormsgexecutesimmediately, Me)
            Else
                Me.PlaceOrderCtrl1.RemoveWarning(Me)
            End If
        End If

    End Sub

    Private Sub InitalizeStaticData()
        Me.LabelCurrency.Text = My.Resources.Resources.currencypair
        Me.LabelOrderType.Text = My.Resources.Resources.ordertype
        ' Only a stop order gets the stop-rate captions; every other type shows limit-rate
        ' captions.
        If (Utilities.BaseOrderType.StopOrder = _orderType) Then
            Me.LabelNew.Text = My.Resources.Resources.newstoprate
            Me.LabelOld.Text = My.Resources.Resources.oldstoprate
        Else
            Me.LabelNew.Text = My.Resources.Resources.newLimitRate
            Me.LabelOld.Text = My.Resources.Resources.oldLimitRate
        End If

    End Sub

    ''' <summary>
    ''' Rates arrive as display strings; newLimitRate must parse as a Decimal for
    ''' ValidateLimitRates.
    ''' </summary>
    Public Sub New(ByVal newLimitRate As String, ByVal oldLimitRate As String, ByVal currencyInfo As CurrencyItem, ByVal order As Utilities.BaseOrderType)
        InitializeComponent()
        Me.LabelCurrencyVal.Text = currencyInfo.Currency
        Me.LabelOrderTypeVal.Text = order.OrderTypeText
        Me.LabelNewVal.Text = newLimitRate
        Me.LabelOldVal.Text = oldLimitRate
        _currencyInfo = currencyInfo
        _orderType = order.OrderType
        _priceSide = order.Side
    End Sub

    Public ReadOnly Property AlertLabel() As Object Implements IAlertable.AlertLabel
        Get
            Return lblWarning
        End Get
    End Property

    Public Sub ValidateControl() Implements IAlertable.ValidateControl

    End Sub

    Private Sub PlaceOrder() Handles PlaceOrderCtrl1.PlaceOrderClickedEvent
        ' Sets DialogResult before closing so the caller's ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelOrder() Handles PlaceOrderCtrl1.CancelClickedEvent
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region 'Methods


End Class
