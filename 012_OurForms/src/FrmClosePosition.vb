Imports Utilities
Imports TradeBaseClasses
Imports Processing
Imports Views
Imports OurControls
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Nevron.UI
Imports Nevron.UI.WinForm.Controls.Rendering.Win32Theme
Imports Nevron.UI.WinForm.Docking.Controls

Public Class FrmClosePosition
    Inherits BaseForm
    Implements IOrderFormView

    ''' <summary>
    ''' The single position being closed when a position id is passed in; stays Nothing for a
    ''' summary close, so GetPositionId then returns Nothing.
    ''' </summary>
    Private _positionItem As positionItem
    ''' <summary>
    ''' Created only for a hedging-mode summary close; it holds the positions listed in the table,
    ''' in listing order, and HandleOrder reads it only under that same condition.
    ''' </summary>
    Private _orderPositionCollection As List(Of positionItem)
    ''' <summary>
    ''' Nothing in this class changes it, so orders are sent with partial fills allowed and the
    ''' matching label text is shown.
    ''' </summary>
    Private _allowPartials As Boolean = True
    Private _formHelper As OrderFormHelper
    Private _isSummaryClose As Boolean = False
    Public ReadOnly Property Helper As OrderFormHelper
        Get
            Return _formHelper
        End Get
    End Property

    ''' <summary>
    ''' The position id picks the mode: a non-empty id looks up one position for ccyPair, while an
    ''' empty or null id makes this a summary close. For that case, s is the side of the closing
    ''' orders, and positionCollection supplies the candidate positions.
    ''' </summary>
    Public Sub New(ByVal helper As PriceHelper, ByVal ccyPair As String, ByVal positionID As String, ByVal positionCollection As Dictionary(Of String, positionItem), ByVal s As QuickFixEngineConstants.SideType)
        Try
            InitializeComponent()
            _formHelper = New OrderFormHelper(Me, helper, ccyPair)
            _formHelper.Mode = ModeType.Close
            If Not String.IsNullOrEmpty(positionID) Then
                _positionItem = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetPositions(ccyPair).Item(positionID)
            Else
                _isSummaryClose = True
            End If
            Dim tableLayoutOrders As New TableLayoutPanel
            tableLayoutOrders.AutoSize = True
            tableLayoutOrders.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            tableLayoutOrders.ColumnCount = 2
            tableLayoutOrders.ColumnStyles.Add(New ColumnStyle())
            tableLayoutOrders.ColumnStyles.Add(New ColumnStyle())
            tableLayoutOrders.Location = New System.Drawing.Point(0, 0)
            tableLayoutOrders.Name = "TableLayoutOrders"
            tableLayoutOrders.RowCount = 1
            tableLayoutOrders.TabIndex = 307
            ' Row 0 of the table holds the column titles, so position rows start at 1.
            Dim rowcount As Integer = 1

            ' Only a summary close in hedging mode lists positions one by one; other cases keep
            ' the amount entry control.
            If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Hedging AndAlso _isSummaryClose Then
                _orderPositionCollection = New List(Of positionItem)
                Dim amountTitleLabel As New System.Windows.Forms.Label()
                amountTitleLabel.Location = New System.Drawing.Point(0, 0)
                amountTitleLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                amountTitleLabel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
                amountTitleLabel.Name = "amountTitleLabel"
                amountTitleLabel.TabIndex = 304
                amountTitleLabel.Location = New System.Drawing.Point(0, 0)
                amountTitleLabel.Text = My.Resources.Resources.amount
                amountTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                Dim titleLabel As New System.Windows.Forms.Label()
                titleLabel.Location = New System.Drawing.Point(0, 0)
                titleLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                titleLabel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
                titleLabel.Name = "positionTitleLabel"
                titleLabel.TabIndex = 304
                titleLabel.Text = My.Resources.Resources.positionid
                titleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                tableLayoutOrders.Controls.Add(titleLabel, 0, 0)
                tableLayoutOrders.Controls.Add(amountTitleLabel, 1, 0)

                ' A long position (positive amount) closes with a SELL and a short one (negative
                ' amount) with a BUY. A zero amount leaves positionSide unset, so the Amount <> 0
                ' test keeps such positions out.
                For Each position In positionCollection.Values
                    Dim positionSide As QuickFixEngineConstants.SideType
                    If position.Amount > 0 Then
                        positionSide = QuickFixEngineConstants.SideType.SELL
                    ElseIf position.Amount < 0 Then
                        positionSide = QuickFixEngineConstants.SideType.BUY
                    End If
                    ' Example: with s = SELL, a position of 5000 gets a row while one of -2500 is
                    ' skipped; with s = BUY it is the other way round.
                    If positionSide = s AndAlso position.Amount <> 0 Then
                        tableLayoutOrders.RowStyles.Add(New Windows.Forms.RowStyle())
                        Dim positionTitle As New System.Windows.Forms.Label()
                        positionTitle.Location = New System.Drawing.Point(0, 0)
                        positionTitle.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                        positionTitle.Name = position.PositionId & position.Currency & "positionId"
                        positionTitle.TabIndex = 304
                        positionTitle.Text = position.PositionId
                        positionTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
                        Dim amountLabel As New System.Windows.Forms.Label()
                        amountLabel.Location = New System.Drawing.Point(0, 0)
                        amountLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                        amountLabel.Name = position.PositionId & position.Currency & "amount"
                        amountLabel.TabIndex = 304
                        ' Shows the size without sign or decimals, so -2500 appears as 2500.
                        amountLabel.Text = FormatNumber(Math.Abs(position.Amount), 0, TriState.False)
                        amountLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
                        tableLayoutOrders.Controls.Add(positionTitle, 0, rowcount)
                        tableLayoutOrders.Controls.Add(amountLabel, 1, rowcount)
                        rowcount = rowcount + 1
                        ' Rows and list entries are added together, so row n of the table matches
                        ' entry n-1 of the list.
                        _orderPositionCollection.Add(position)
                    End If
                Next
                ' The amount prompt and LotCtrl1 leave the layout because each listed position is
                ' closed for its full size. The table goes into Panel1, which scrolls above 400
                ' pixels of height.
                lblAmount.Visible = False
                TableLayoutClose.Controls.Remove(LotCtrl1)
                Panel1.Controls.Add(tableLayoutOrders)
            End If

            _formHelper.RegisterWarningLabel(lblWarning)

            ' Paired with UnsubscribeHomeCurrencies in frm_FormClosing.
            ClsGlobalConfig.InstrumentModelManager.SubscribeHomeCurrencies(ccyPair, Nothing)

            AddHandler LotCtrl1.ValueChangedEvent, AddressOf nudAmount_ValueChanged
            LotCtrl1.ValidateMinimum = False
            _formHelper.ThemeChanged()
            InitializeData()
            _formHelper.Initialize(LotCtrl1, False)
        Catch ex As Exception
            ' As FrmProtectPosition, the caller that opens the form gets the error.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs with a warning text from LotCtrl1; an empty text means the amount is now acceptable.
    ''' </summary>
    Private Sub nudAmount_ValueChanged(ByVal warning As String) Handles LotCtrl1.ValueChangedEvent
        If Not String.IsNullOrEmpty(warning) Then
            ' A generic invalid-amount message is replaced with the close-specific wording before
            ' it is shown.
            If warning.Contains(My.Resources.Resources.errormsginvalidamt) Then
                warning = My.Resources.Resources.errormsginvalidamtforclose
            End If
            ' Warnings are keyed by LotCtrl1, so RemoveWarning below clears exactly this entry.
            PlaceOrderCtrl1.AddWarning(Utils.ErrorCode.UnknownError, warning, LotCtrl1)
        Else
            PlaceOrderCtrl1.RemoveWarning(LotCtrl1)
        End If
    End Sub

    ''' <summary>
    ''' Undoes the constructor's subscription, using the helper's currency.
    ''' </summary>
    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ClsGlobalConfig.InstrumentModelManager.UnsubscribeHomeCurrencies(_formHelper.Currency, Nothing)
    End Sub

    Public Sub ShowMe() Implements IOrderFormView.ShowMe
        If Not Visible Then
            Show()
        End If
        If WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
        End If
        BringToFront()
    End Sub

    Public Sub CloseMe() Implements IOrderFormView.CloseMe
        Close()
    End Sub

    Private Sub InitializeData()
        lblAmount.Text = My.Resources.Resources.amountto
        Text = My.Resources.Resources.closeposition
        If _allowPartials Then
            lblAllowPartialFills.Item.Text = My.Resources.Resources.partialfillsenabled
        Else
            lblAllowPartialFills.Item.Text = My.Resources.Resources.partialfillsdisabled
        End If
        lblWarning.Text = My.Resources.Resources.marketorderwarning
    End Sub

    ''' <summary>
    ''' Sends the closing market orders, closes the form and always returns True.
    ''' </summary>
    Private Function HandleOrder(ByVal amount As ULong, ByVal originatingString As String) As Boolean Implements IOrderFormView.HandleOrder

        ' Builds orders for the helper's currency and side. SetExpiration makes them good till
        ' cancel from the current time.
        Dim factory = New OrderFactory(_formHelper.Currency, Utils.BaseCurrency(_formHelper.Currency), _formHelper.Side, 0, "C")
        factory.SetExpiration(ExpiryType.GoodTillCancel, Now, TimeSpan.Zero)
        Dim order As BaseOrderType = factory.GetMarketOrder(amount, Nothing, 0)
        Dim manager As ClsTradeManager = ClsGlobalConfig.TradeManager
        order.AllowPartialFills = _allowPartials
        ' Summary close in hedging mode: sends one order per listed position, each sized to that
        ' position's absolute amount and tagged with its position id. Example: positions of 5000
        ' and 3000 produce two orders of 5000 and 3000, whatever amount was entered.
        If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Hedging AndAlso _isSummaryClose Then
            For Each position In _orderPositionCollection
                factory.NewOrder()
                ' Math.Abs drops the sign before parsing to ULong, so -2500 becomes 2500.
                order.Size = ULong.Parse(Math.Abs(position.Amount).ToString)
                order.SecondaryClOrdID(True) = position.PositionId
                manager.SendOrder(order)
                ' A fresh order is taken after each send, so the next position's size and id are
                ' set on a new object rather than on the one just sent.
                order = factory.GetMarketOrder(amount, Nothing, 0)
            Next
        Else
            ' In hedging mode the single order is tagged with the chosen position's id so it
            ' closes that position. In other modes it goes out with the entered amount and no id.
            If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Hedging Then
                order.SecondaryClOrdID(True) = _positionItem.PositionId
            End If
            manager.SendOrder(order)
        End If
        ' The form closes once the orders have been handed to the trade manager.
        Close()
        Return True
    End Function

    ''' <summary>
    ''' Every amount is accepted.
    ''' </summary>
    Public Function ValidateOrder(ByVal amount As ULong) As Boolean Implements IOrderFormView.ValidateOrder
        Return True
    End Function

    Private Sub frmLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Header buttons are removed unless the running process is devenv.exe.
        If IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
            headerCtrl.RemoveButtons()
        End If

        ' Enter places the order and Escape cancels it, through the footer's buttons.
        CancelButton = PlaceOrderCtrl1.CancelOrderButton
        AcceptButton = PlaceOrderCtrl1.PlaceOrderButton

        _formHelper.InitializeButtons()

        ' Fixes the maximum size at the size reached after layout, so the form cannot be enlarged
        ' beyond it.
        Me.MaximumSize = New System.Drawing.Size(Width, Height)
    End Sub

    Private Sub DisposeOfMe(ByVal sender As Object, ByVal args As System.EventArgs) Handles Me.Disposed
        _formHelper.RaiseDisposedEvent()
    End Sub

    'Unlike normal forms ViewIds are not necessarily unique. 
    'When getting an order that matches an open position, this function returns a positionid from the positionitem so that it can be matched to the appropriate position.
    Private Function GetPositionId() As String Implements IOrderFormView.GetPositionId
        ' Nothing for a summary close, where no single position was chosen.
        If _positionItem Is Nothing Then
            Return Nothing
        End If
        Return _positionItem.PositionId
    End Function


#Region "IOrderFormView Implementation"

    'these are not used in this form so we won't bother
    Public Property View() As ViewType Implements IOrderFormView.View
        Get

        End Get
        Set(ByVal Value As ViewType)

        End Set
    End Property

    Public ReadOnly Property HeaderView() As IFormHeaderView Implements IOrderFormView.HeaderView
        Get
            Return headerCtrl
        End Get
    End Property

    Public ReadOnly Property LotView() As ILotCtrlView Implements IOrderFormView.LotView
        Get
            Return LotCtrl1
        End Get
    End Property

    Public ReadOnly Property FooterView() As IFormFooterView Implements IOrderFormView.FooterView
        Get
            Return PlaceOrderCtrl1
        End Get
    End Property

    ''' <summary>
    ''' Enabling or disabling is done only through the footer control.
    ''' </summary>
    Private Sub EnableForm(ByVal enable As Boolean) Implements IOrderFormView.EnableForm
        PlaceOrderCtrl1.Enable(enable)
    End Sub
#End Region

#Region "Margin Information"
    Public ReadOnly Property MarketOrder As IMarketOrderView Implements IOrderFormView.MarketOrder
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Recalculates margin information whenever the entered amount changes.
    ''' </summary>
    Private Sub nudAmount_ValueChanged() Handles LotCtrl1.ValueChangedEvent
        _formHelper.CalculateMarginInfo()
    End Sub
#End Region
End Class
