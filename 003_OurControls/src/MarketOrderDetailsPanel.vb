Imports Utilities
Imports Views
Imports Views.ThemeListeners
Imports Foundation
Imports Nevron.UI.WinForm.Controls


''' <summary>
''' Implements the market order view by passing slippage and protection settings through to the two
''' child controls, relaying their events outward, and building the three one-click captions from
''' stored amounts and the current side.
''' </summary>
Public Class MarketOrderDetailsPanel
   Implements Views.IMarketOrderView

#Region " Member Variables, Objects, Properties, & Events "

   ' These events are all raised among different panel controls, then passed through to the dialog instantiating this control.  They are basically relayed.
   Public Event OneClickEvent As EventHandler(Of OneClickEventArgs)
   ''' <summary>
   ''' Raised with the Set Defaults button as sender and that button's own click arguments.
   ''' </summary>
   Public Event SetDefaultsEvent As EventHandler
   ''' <summary>
   ''' Carries no arguments, so handlers must read SlippageSelected to learn the new state.
   ''' </summary>
   Public Event MarketSlippageSelected()

   ''' <summary>
   ''' Holds exactly three entries, where index 0 to 2 match buttons 1 to 3; it stays Nothing until
   ''' InitializeOneClickAssignments runs, which must happen before a one-click button is clicked or
   ''' ResetOneClickAmounts is called.
   ''' </summary>
   Private oneClickEvents As List(Of OneClickEventArgs) ' The values displayed in the buttons are stored here; these are retrieved from the RTS file when the screen is set up.

   ''' <summary>
   ''' Last side given to Localize; ResetOneClickAmounts reuses it to rebuild the captions.
   ''' </summary>
   Dim side As Utilities.QuickFixEngineConstants.SideType

   ''' <summary>
   ''' Shows or hides the whole slippage control, not just its slippage field.
   ''' </summary>
   Public WriteOnly Property SlippageVisible() As Boolean
      Set(ByVal value As Boolean)
         MarketSlippageCtrl1.Visible = value
      End Set
   End Property

   ''' <summary>
   ''' The designer starts this value at -1 on the child control.
   ''' </summary>
   Public ReadOnly Property GoodTillSeconds() As Integer Implements Views.IMarketOrderView.GoodTillSeconds
      Get
         Return MarketSlippageCtrl1.GoodTillSeconds
      End Get
   End Property

   Public Property Slippage() As Decimal? Implements Views.IMarketOrderView.Slippage
      Get
         Return MarketSlippageCtrl1.Slippage
      End Get
      Set(ByVal value As Decimal?)
         MarketSlippageCtrl1.Slippage = value
      End Set
   End Property

   ''' <summary>
   ''' Being selected here means the child's SlippageEnabled flag is set.
   ''' </summary>
   Public Property SlippageSelected() As Boolean Implements Views.IMarketOrderView.SlippageSelected
      Get
         Return MarketSlippageCtrl1.SlippageEnabled
      End Get
      Set(ByVal value As Boolean)
         MarketSlippageCtrl1.SlippageEnabled = value
      End Set
   End Property

   Public ReadOnly Property ProtectionControl() As ProtectionControl
      Get
         Return ProtectionControl1
      End Get
   End Property

   ''' <summary>
   ''' The slippage control itself is the target for slippage alerts.
   ''' </summary>
   Public ReadOnly Property SlippageAlertable() As Views.IAlertable
      Get
         Return MarketSlippageCtrl1
      End Get
   End Property

#End Region

#Region " Constructor "

   Sub New()

      InitializeComponent()

      ' In the designer the white-label lookup is skipped and the protection panel is always
      ' shown.
      If (Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode) Then
         ' This white-label setting defaults to True, so protection stays visible unless it is
         ' turned off.
         If (WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableProtectionDialogue, WhiteLabelSupport.WhitelabelSection.ButtonBar, True) = True) Then
            Me.ProtectionControl1.Visible = True
         Else
            Me.ProtectionControl1.Visible = False
         End If
      Else
         Me.ProtectionControl1.Visible = True
      End If

      ' Localizing happens whether or not the panel ended up visible.
      Me.ProtectionControl1.Localize()

   End Sub

#End Region

#Region " Methods "

   ' To prevent the one-click buttons from taking that many RTS queries each time the orders dialog is launched, the one-click amounts are stored
   ' in local member variables in this control when the dialog is first launched.  Then the buttons text are set using these values every
   ' time the dialog is launched thereafter.
   Public Sub InitializeOneClickAssignments(ByVal oneClickAmounts As List(Of Long), ByVal oneClickCodes As List(Of String))

      ' Both lists must hold exactly three items, one per button; otherwise it throws before the
      ' stored list is replaced.
      If oneClickAmounts.Count <> 3 OrElse oneClickCodes.Count <> 3 Then
         Throw New Exception("One-Click initialization failed")
      End If

      oneClickEvents = New List(Of OneClickEventArgs)
      For i As Integer = 0 To 2
         ' Each entry pairs an amount with its code, which is kept as OriginatingString.
         oneClickEvents.Add(New OneClickEventArgs(oneClickAmounts(i), oneClickCodes(i)))
      Next i

   End Sub

   ''' <summary>
   ''' Expects at least three amounts and an existing list; each button keeps its code and only its
   ''' amount changes.
   ''' </summary>
   Public Sub ResetOneClickAmounts(ByVal oneClickAmounts As List(Of Long))

      Dim oneClickEventsNew As New List(Of OneClickEventArgs)
      For i As Integer = 0 To 2
         oneClickEventsNew.Add(New OneClickEventArgs(oneClickAmounts(i), oneClickEvents(i).OriginatingString))
      Next i

      ' The list is swapped in one assignment, so readers never see a half-built list.
      oneClickEvents = oneClickEventsNew

      ' Rebuilds the captions with the current label text and stored side; for example, a new
      ' first amount of 5000 on a buy gives the buy caption followed by "5,000".
      Me.Localize(Me.lblOneClickExecMarket.Text, side)

   End Sub

   Public Sub Localize(ByVal oneClickText As String, ByVal side As QuickFixEngineConstants.SideType)

      ' Stored so that a later ResetOneClickAmounts can redo the captions.
      Me.side = side

      Me.btnSetDefaults.Text = My.Resources.Resources.frmdefaultstext
      Me.lblOneClickExecMarket.Text = oneClickText

      Me.lblWarningMarket.Text = My.Resources.Resources.marketorderwarning

      ' Until three entries exist, the buttons keep their earlier text.
      If Not IsNothing(oneClickEvents) AndAlso oneClickEvents.Count = 3 Then

         Dim tempText As String
         ' Any side other than Buy gets the sell caption.
         If side = Utilities.QuickFixEngineConstants.SideType.Buy Then
            tempText = My.Resources.Resources.buy
         Else
            tempText = My.Resources.Resources.sell
         End If

         Me.btnOneClickAmt1.Text = SetupOneClickButtonsText(tempText, oneClickEvents(0).Amount)
         Me.btnOneClickAmt2.Text = SetupOneClickButtonsText(tempText, oneClickEvents(1).Amount)
         Me.btnOneClickAmt3.Text = SetupOneClickButtonsText(tempText, oneClickEvents(2).Amount)

      End If

   End Sub

   Public Sub RegisterWarningLabels(ByVal wlm As WarningLabelManager)
      wlm.RegisterWarningLabel(Me.lblWarningMarket)
   End Sub

   ''' <summary>
   ''' The Set Defaults button is left as it is.
   ''' </summary>
   Public Sub EnableOneClick(ByVal value As Boolean)

      btnOneClickAmt1.Enabled = value
      btnOneClickAmt2.Enabled = value
      btnOneClickAmt3.Enabled = value

   End Sub

   Private Shared Function SetupOneClickButtonsText(ByVal sideText As String, ByVal amount As Long) As String

      ' Adds group separators and ends in 0 so that zero shows as "0"; under a comma-grouping
      ' culture, 100000 becomes "100,000".
      Dim amountText As String = Format(amount, "#,###,###,##0")
      Return sideText & " " & amountText

   End Function

   Private Sub SlippageChecked() Handles MarketSlippageCtrl1.CheckChangeEvent

      RaiseEvent MarketSlippageSelected()

   End Sub

   Private Sub btnOneClickAmt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOneClickAmt1.Click, btnOneClickAmt2.Click, btnOneClickAmt3.Click

      ' Each button is matched by the digit in its control name, so btnOneClickAmt2 contains "2"
      ' and raises entry 1.
      If CType(sender, NButton).Name.Contains("1") Then
         RaiseEvent OneClickEvent(sender, oneClickEvents(0))
      ElseIf CType(sender, NButton).Name.Contains("2") Then
         RaiseEvent OneClickEvent(sender, oneClickEvents(1))
      ElseIf CType(sender, NButton).Name.Contains("3") Then
         RaiseEvent OneClickEvent(sender, oneClickEvents(2))
      End If

   End Sub

   Private Sub btnSetDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaults.Click

      RaiseEvent SetDefaultsEvent(sender, e)

   End Sub

   Public Sub SetPrices(ByVal priceHelper As PriceHelper, ByVal takeProfitRate As Decimal, ByVal stopLossRate As Decimal)
      ' The reference rate comes from the same helper, so both protection rates are set against
      ' it.
      Me.ProtectionControl1.SetPrices(priceHelper, priceHelper.GetReferenceRate, takeProfitRate, stopLossRate)
   End Sub

#End Region

End Class


''' <summary>
''' Carries one preset amount and its code; both are read-only and set only in the constructor.
''' </summary>
Public Class OneClickEventArgs

   Inherits EventArgs

   Public ReadOnly Amount As Long
   Public ReadOnly OriginatingString As String


   Public Sub New(ByVal amountValue As Long, ByVal originatingValue As String)
      Me.Amount = amountValue
      Me.OriginatingString = originatingValue
   End Sub

End Class
