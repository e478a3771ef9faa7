Option Strict Off
Imports Utilities

Public Class ConditionalCtrl
    Inherits baseAlertCtrl

    ''' <summary>
    ''' Captured from the control's BackColor when the field initializers run, before
    ''' InitializeComponent, and used by SetButtonBackground to reset every selectable button.
    ''' </summary>
    Private INACTIVE As Color = BackColor
    ''' <summary>
    ''' Highlight for the one button that toolbar clicks currently write into;
    ''' BtnLogicalOperator_Click also compares against it to detect a repeated click.
    ''' </summary>
    Private ACTIVE As Color = Color.Orange
    Private Const MAX_PARENTHESIS As Integer = 3
    ''' <summary>
    ''' Target of every toolbar label and combobox handler, which overwrite or edit this button's
    ''' Text, so it must be set before any toolbar item is enabled, as Init does.
    ''' </summary>
    Private _activeButton As Button
    Private _text As String
    ''' <summary>
    ''' Raised after every edit to the row (a toolbar choice, a bracket change or a price change) so
    ''' a listener can rebuild the alert text or tree.
    ''' </summary>
    Public Event ExpressionChanged(ByRef sender As ConditionalCtrl)
    ''' <summary>
    ''' Carries the slot number after this row's, requested by clicking the logical-operator button
    ''' twice in a row.
    ''' </summary>
    Public Event ConditionalAdded(ByVal slot As Integer)
    Public Event ConditionalRemoved(ByRef sender As ConditionalCtrl)
    Private _currencyMgr As TradeBaseClasses.CurrencyMgr
    ''' <summary>
    ''' Holds whatever the currency manager returns from Subscribe in Activate.
    ''' </summary>
    Private _item As TradeBaseClasses.CurrencyItem



#Region "Constructor"
    ''' <summary>
    ''' Init runs first so the toolbar combobox and active button are ready before the given values
    ''' overwrite the designer defaults; nudPrice throws ArgumentOutOfRangeException for a value
    ''' outside 0 to 999999, its default Minimum and designer Maximum.
    ''' </summary>
    Public Sub New(ByVal ccy As String, ByVal bidoffer As String, ByVal op As String, ByVal value As Double)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Init()
        ' Add any initialization after the InitializeComponent() call.
        btnCurrency1.Text = ccy
        btnOperator.Text = op
        btnBidOffer1.Text = bidoffer
        nudPrice.Value = value
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Init()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Activate, Deactivate and the components built by Treeify all use the row's CurrencyMgr, so
    ''' this overload or the CurrencyMgr property must supply one before subscribing.
    ''' </summary>
    Public Sub New(ByVal currMgr As TradeBaseClasses.CurrencyMgr)
        'This call is required by the windows designer
        InitializeComponent()
        Init()

        _currencyMgr = currMgr


    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Leaves the row ready for choosing a currency pair: btnCurrency1 is highlighted and only the
    ''' currency combobox is enabled.
    ''' </summary>
    Public Sub Init()

        ActiveButton = btnCurrency1

        'Initialise the Bid offer combobox items
        tscbxBidOffer.Items.Clear()
        ' Items come from resources, and the order here is the order shown in the bid/offer
        ' combobox.
        tscbxBidOffer.Items.Add(My.Resources.Resources.bid)
        tscbxBidOffer.Items.Add(My.Resources.Resources.offer)
        EnableToolBarItems(items_t.combobox)

    End Sub
    ''' <summary>
    ''' Setting the table appends its keys to the currency combobox and sizes the price spinner for
    ''' the pair in the combobox's text, which starts as EUR/USD from the designer.
    ''' </summary>
    Public Property AvailableCurrencys() As Hashtable
        Get
            Return _availableCurrencies
        End Get
        Set(ByVal value As Hashtable)
            _availableCurrencies = value
            If value IsNot Nothing Then
                Dim currency As String

                For Each currency In _availableCurrencies.Keys
                    tscbxCurrencies.Items.Add(currency)
                Next
                ' Each value is treated as a CurrencyPairInformation; its decimalPlaces and
                ' pipValue make one spinner step equal one pip, e.g. a pip value of 0.0001 with 4
                ' decimal places steps 1.2345 to 1.2346.
                Dim info As CurrencyPairInformation = CType(_availableCurrencies.Item(tscbxCurrencies.Text), CurrencyPairInformation)
                nudPrice.DecimalPlaces = info.decimalPlaces
                nudPrice.Increment = info.pipValue
                btnCurrency1.Text = tscbxCurrencies.Text
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each character of this text becomes one OpenParenthesisComponent in CreateComponents, so
    ''' "((" opens two groups; a new control starts with "(" from the designer.
    ''' </summary>
    Public Property OpeningBrace() As String
        Get
            Return btnOpenParen.Text
        End Get
        Set(ByVal value As String)
            btnOpenParen.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors OpeningBrace: each character becomes one CloseParenthesisComponent placed after this
    ''' row's condition.
    ''' </summary>
    Public Property ClosingBrace() As String
        Get
            Return btnCloseParen.Text
        End Get
        Set(ByVal value As String)
            btnCloseParen.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Row position in the alert; only a slot above zero enables the close label, so the row in
    ''' slot 0 cannot raise ConditionalRemoved.
    ''' </summary>
    Public Property Slot() As Integer
        Get
            Return _slot
        End Get
        Set(ByVal value As Integer)
            _slot = value

            btnClose.Enabled = _slot > 0
        End Set
    End Property
#Region "Properties"
    Public Property Currency() As String
        Get
            Return btnCurrency1.Text
        End Get
        Set(ByVal value As String)
            btnCurrency1.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning through this property, rather than to _activeButton, keeps the highlight in step
    ''' with the target button.
    ''' </summary>
    Private Property ActiveButton() As Button
        Get
            Return _activeButton
        End Get
        Set(ByVal value As Button)
            _activeButton = value
            SetButtonBackground()
        End Set
    End Property
    Public Overrides Property LogicalOperator() As String
        Get
            Return btnLogicalOperator.Text
        End Get
        Set(ByVal value As String)
            btnLogicalOperator.Text = value
        End Set
    End Property
    Public Property CurrencyMgr() As TradeBaseClasses.CurrencyMgr
        Get
            Return _currencyMgr
        End Get
        Set(ByVal value As TradeBaseClasses.CurrencyMgr)
            _currencyMgr = value
        End Set
    End Property

    ''' <summary>
    ''' Produces a separate row bound to the same currency manager with the same brackets, slot,
    ''' pair, side, comparison, logical operator and price; setting the price raises
    ''' ExpressionChanged on the copy before anyone can be listening to it.
    ''' </summary>
    Public Function Clone() As ConditionalCtrl
        Dim copy As New ConditionalCtrl(CurrencyMgr)
        copy.OpeningBrace = OpeningBrace
        copy.ClosingBrace = ClosingBrace
        copy.Slot = Slot
        copy.Text = Text
        copy.btnLogicalOperator.Text = btnLogicalOperator.Text
        copy.Currency = Currency
        copy.btnBidOffer1.Text = btnBidOffer1.Text
        copy.btnOperator.Text = btnOperator.Text
        copy.nudPrice.Value = nudPrice.Value
        copy.CurrencyMgr = CurrencyMgr
        Return copy
    End Function

    ''' <summary>
    ''' Human-readable line for the row, e.g. EUR/USD, Bid, "&gt;" and price 1.2345 with AND gives
    ''' "EUR/USD(Bid) greater than 1.2345 AND" followed by a line break.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return btnCurrency1.Text & "(" & btnBidOffer1.Text & ")" & ConvertText(btnOperator.Text) & GetExpressionToText() & " " & btnLogicalOperator.Text & Microsoft.VisualBasic.vbCrLf
        End Get
        Set(ByVal value As String)
            _text = value
        End Set

    End Property
    ''' <summary>
    ''' Shorter form without pair or logical operator that keeps the raw operator symbol, e.g. "Bid
    ''' &gt; 1.2345".
    ''' </summary>
    Public ReadOnly Property Condition() As String
        Get
            Return btnBidOffer1.Text & " " & btnOperator.Text & " " & GetExpressionToText()
        End Get
    End Property
    Public ReadOnly Property Value() As Double
        Get
            Return CType(nudPrice.Value, Double)
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Groups of toolbar items that EnableToolBarItems can switch on; one group is enabled at a
    ''' time.
    ''' </summary>
    Private Enum items_t
        logicalOperators = 1
        combobox = 2
        number = 3
        expressions = 4
        bidoffer = 5
        parenthesis = 6

    End Enum

    ''' <summary>
    ''' Disables every toolbar choice, then re-enables only the group matching the clicked row
    ''' button, so the toolbar can only write values that suit the active button; number has no case
    ''' and leaves everything disabled.
    ''' </summary>
    Private Sub EnableToolBarItems(ByVal whichItems As items_t)
        tscbxCurrencies.Enabled = False
        tscbxBidOffer.Enabled = False
        tslblAnd.Enabled = False
        tslblOr.Enabled = False
        tslblEqual.Enabled = False
        tslblLessThan.Enabled = False
        tslblNotEqual.Enabled = False
        tslblGreaterThan.Enabled = False
        tslOpenParen.Enabled = False
        tslCloseParen.Enabled = False

        Select Case whichItems
            Case ConditionalCtrl.items_t.bidoffer
                tscbxBidOffer.Enabled = True
            Case ConditionalCtrl.items_t.combobox
                tscbxCurrencies.Enabled = True
            Case ConditionalCtrl.items_t.logicalOperators
                tslblAnd.Enabled = True
                tslblOr.Enabled = True
            Case ConditionalCtrl.items_t.expressions
                tslblNotEqual.Enabled = True
                tslblGreaterThan.Enabled = True
                tslblLessThan.Enabled = True
                tslblEqual.Enabled = True
            Case ConditionalCtrl.items_t.parenthesis
                tslOpenParen.Enabled = True
                tslCloseParen.Enabled = True
        End Select

    End Sub
    ''' <summary>
    ''' Maps the operator symbol to words for Text; any other symbol, including an empty one, yields
    ''' an empty string.
    ''' </summary>
    Private Shared Function ConvertText(ByVal lo As String) As String
        If lo.Equals("=") Then
            Return " Equals "
        ElseIf lo.Equals("<") Then
            Return " less than "
        ElseIf lo.Equals(">") Then
            Return " greater than "
        ElseIf lo.Equals("!=") Then
            Return " is not equal to "
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Resets the six value buttons and then highlights the active one, so _activeButton must not
    ''' be Nothing when this runs.
    ''' </summary>
    Private Sub SetButtonBackground()
        btnCurrency1.BackColor = INACTIVE
        btnCurrency2.BackColor = INACTIVE
        btnOperator.BackColor = INACTIVE
        btnLogicalOperator.BackColor = INACTIVE
        btnBidOffer1.BackColor = INACTIVE
        btnBidOffer2.BackColor = INACTIVE

        _activeButton.BackColor = ACTIVE

    End Sub

    Private Sub BtnCurrency1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrency1.Click
        ActiveButton = btnCurrency1
        EnableToolBarItems(items_t.combobox)
    End Sub

    Private Sub BtnBidOffer1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBidOffer1.Click
        ActiveButton = btnBidOffer1
        EnableToolBarItems(items_t.bidoffer)
    End Sub

    Private Sub btnOperator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOperator.Click
        ActiveButton = btnOperator
        EnableToolBarItems(items_t.expressions)
    End Sub

    Private Sub BtnCurrency2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrency2.Click
        ActiveButton = btnCurrency2
        EnableToolBarItems(items_t.combobox)
    End Sub

    Private Sub BtnBidOffer2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBidOffer2.Click
        ActiveButton = btnBidOffer2
        EnableToolBarItems(items_t.bidoffer)
    End Sub

    ''' <summary>
    ''' A second consecutive click is detected because the colour is read before ActiveButton
    ''' recolours it; clicking any other value button in between resets this one to INACTIVE.
    ''' </summary>
    Private Sub BtnLogicalOperator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogicalOperator.Click
        Dim previousBackcolor As Color = btnLogicalOperator.BackColor
        ActiveButton = btnLogicalOperator
        EnableToolBarItems(items_t.logicalOperators)
        If previousBackcolor = ACTIVE Then
            'boolean logic button has been clicked twice
            RaiseEvent ConditionalAdded(Slot + 1)
            ' Un-highlights the button so a third click counts as the first of a new pair, while
            ' it stays the target of the AND/OR labels.
            btnLogicalOperator.BackColor = INACTIVE
        End If

    End Sub

    Private Sub BtnOpenParen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenParen.Click
        ActiveButton = btnOpenParen
        EnableToolBarItems(items_t.parenthesis)
    End Sub

    ''' <summary>
    ''' The parent decides what to do with the removed row; this control only reports it.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent ConditionalRemoved(Me)
    End Sub
    Private Sub BtnCloseParen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseParen.Click
        ActiveButton = btnCloseParen
        EnableToolBarItems(items_t.parenthesis)
    End Sub


    ''' <summary>
    ''' All comparison and logical labels follow one pattern: copy the label's symbol into the
    ''' active button, then notify listeners. Only the group matching that button is enabled, so
    ''' "&lt;" can only land on btnOperator.
    ''' </summary>
    Private Sub TslblLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblLessThan.Click
        _activeButton.Text = tslblLessThan.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub tslblGreaterThan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblGreaterThan.Click
        _activeButton.Text = tslblGreaterThan.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub tslblEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblEqual.Click
        _activeButton.Text = tslblEqual.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub tslblNotEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblNotEqual.Click
        _activeButton.Text = tslblNotEqual.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub tslblAnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblAnd.Click
        _activeButton.Text = tslblAnd.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub tslblOr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslblOr.Click
        _activeButton.Text = tslblOr.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged: besides naming the pair on the active button, it resizes the
    ''' price spinner to the new pair's precision with the same lookup as AvailableCurrencys.
    ''' </summary>
    Private Sub tscbxCurrencies_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscbxCurrencies.SelectedIndexChanged
        Dim info As CurrencyPairInformation = CType(_availableCurrencies.Item(tscbxCurrencies.Text), CurrencyPairInformation)
        nudPrice.DecimalPlaces = info.decimalPlaces
        nudPrice.Increment = info.pipValue
        _activeButton.Text = tscbxCurrencies.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    ''' <summary>
    ''' The selected side, e.g. Bid or Offer, goes onto btnBidOffer1 or btnBidOffer2, whichever is
    ''' active.
    ''' </summary>
    Private Sub tscbxBidOffer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscbxBidOffer.SelectedIndexChanged
        _activeButton.Text = tscbxBidOffer.Text
        RaiseEvent ExpressionChanged(Me)
    End Sub

    ''' <summary>
    ''' When the opening-bracket button is active, each click adds one "(" while its text has at
    ''' most three characters, so it can reach four; when another button is active, the click
    ''' removes that button's first character instead, if it has one.
    ''' </summary>
    Private Sub tslOpenParen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslOpenParen.Click
        If _activeButton Is btnOpenParen Then
            If _activeButton.Text.Length <= 3 Then
                _activeButton.Text = _activeButton.Text & tslOpenParen.Text
            End If
        ElseIf _activeButton.Text.Length > 0 Then
            _activeButton.Text = _activeButton.Text.Remove(0, 1)
        End If

        RaiseEvent ExpressionChanged(Me)
    End Sub

    ''' <summary>
    ''' Same rule for closing brackets: ")" is appended only while btnCloseParen is active,
    ''' otherwise the active button loses its first character.
    ''' </summary>
    Private Sub tslCloseParen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslCloseParen.Click
        If _activeButton Is btnCloseParen Then
            If _activeButton.Text.Length <= 3 Then
                _activeButton.Text = _activeButton.Text & tslCloseParen.Text
            End If
        ElseIf _activeButton.Text.Length > 0 Then
            _activeButton.Text = _activeButton.Text.Remove(0, 1)
        End If

        RaiseEvent ExpressionChanged(Me)
    End Sub

    Private Sub nudPrice_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPrice.ValueChanged
        RaiseEvent ExpressionChanged(Me)
    End Sub

    ''' <summary>
    ''' Right-hand side of the comparison: the price when the spinner is shown, otherwise the second
    ''' pair and side such as "EUR/USD(Offer)"; the Decimal price becomes text implicitly under
    ''' Option Strict Off.
    ''' </summary>
    Public Function GetExpressionToText() As String
        If nudPrice.Visible Then
            Return nudPrice.Value
        Else
            Return btnCurrency2.Text & "(" & btnBidOffer2.Text & ")"
        End If

    End Function


    ''' <summary>
    ''' Toggles the right-hand side between a fixed price ("C" shown, spinner visible) and a second
    ''' currency pair ("#" shown, second pair buttons visible); GetExpressionToText follows the
    ''' spinner's visibility.
    ''' </summary>
    Private Sub btnSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwitch.Click
        If btnSwitch.Text = "C" Then
            btnBidOffer2.Visible = True
            btnCurrency2.Visible = True
            nudPrice.Visible = False
            btnSwitch.Text = "#"
        Else
            btnBidOffer2.Visible = False
            btnCurrency2.Visible = False
            nudPrice.Visible = True
            btnSwitch.Text = "C"
        End If
    End Sub

#End Region

#Region "Currency Update"
    ''' <summary>
    ''' Subscribes to live prices for the row's pair and returns the pair name; the manager's
    ''' returned item is kept in _item.
    ''' </summary>
    Public Overrides Function Activate() As String
        'subscribe
        _item = _currencyMgr.Subscribe(btnCurrency1.Text, Nothing)
        Return btnCurrency1.Text
    End Function
    ''' <summary>
    ''' Unsubscribes by the pair shown now, so it matches Activate's subscription only if
    ''' btnCurrency1 has not changed in between.
    ''' </summary>
    Public Sub Deactivate()
        'unsubscribe
        _currencyMgr.UnSubscribe(btnCurrency1.Text, Nothing)
    End Sub
#End Region

#Region "Expression Tree"
    ''' <summary>
    ''' Converts the rows, in list order, into one tree: a doubly linked list of components is
    ''' built, brackets around a single condition are dropped, remaining bracket groups are folded
    ''' into composite components, and the flat result becomes nodes. RemoveParenthesis must run
    ''' before Simplify, or every bracketed condition would become a one-item composite.
    ''' </summary>
    Public Shared Function Treeify(ByRef conditionals As ArrayList) As Tree(Of ExpressionComponent)
        Dim head As ExpressionComponent
        Dim root As TreeNode(Of ExpressionComponent)
        Dim tree As New Tree(Of ExpressionComponent)
        head = CreateComponents(conditionals)
        RemoveParenthesis(head)
        Simplify(head)
        root = CreateNodes(head)
        tree.Root = root
        Return tree
    End Function

    ''' <summary>
    ''' Builds left to right with no precedence between AND and OR: for A AND B OR C, A becomes
    ''' root, AND adopts A, B joins AND, OR adopts AND and C joins OR, giving OR(AND(A, B), C).
    ''' </summary>
    Private Shared Function CreateNodes(ByRef head As ExpressionComponent) As TreeNode(Of ExpressionComponent)
        Dim current As ExpressionComponent = Nothing
        Dim root As TreeNode(Of ExpressionComponent) = Nothing
        current = head
        Do While current IsNot Nothing
            Dim node As TreeNode(Of ExpressionComponent) = GetNode(current)
            If root Is Nothing Then
                root = node
            ElseIf node.NodeObject.GetType() Is GetType(AndComponent) Or node.NodeObject.GetType() Is GetType(OrComponent) Then
                node.Children.Add(root)
                root = node
            Else
                root.Children.Add(node)
            End If
            current = current.NextComp
        Loop
        Return root
    End Function

    ''' <summary>
    ''' A composite from Simplify is expanded recursively from its own Head, so a bracket group
    ''' becomes a subtree in place of a leaf.
    ''' </summary>
    Private Shared Function GetNode(ByRef exp As ExpressionComponent) As TreeNode(Of ExpressionComponent)
        Dim node As TreeNode(Of ExpressionComponent)
        If exp.IsComposite() Then
            node = CreateNodes(exp.Head)
        Else
            node = New TreeNode(Of ExpressionComponent)(exp)
        End If
        Return node
    End Function

    ''' <summary>
    ''' Each pass finds the last open bracket and the first close bracket after it, an innermost
    ''' pair, and replaces that span with one ConditionalComponent holding the items between them;
    ''' passes repeat until no open bracket remains. For (A AND (B OR C)), the first pass folds B OR
    ''' C into X, the next folds A AND X.
    ''' </summary>
    Private Shared Sub Simplify(ByRef head As ExpressionComponent)
        Dim searching As Boolean = True
        Do While searching
            Dim current, closeParen As ExpressionComponent
            Dim openParen As ExpressionComponent = Nothing
            closeParen = Nothing
            current = head
            Do While current IsNot Nothing
                If current.GetType() Is GetType(OpenParenthesisComponent) Then
                    openParen = current
                    closeParen = Nothing
                End If
                ' The Nothing check keeps the first close bracket after the latest open one rather
                ' than a later one.
                If openParen IsNot Nothing AndAlso closeParen Is Nothing AndAlso current.GetType() Is GetType(CloseParenthesisComponent) Then
                    closeParen = current
                End If
                current = current.NextComp
            Loop
            If openParen IsNot Nothing Then
                Dim composite As ConditionalComponent
                Dim inner As ExpressionComponent = openParen.NextComp
                Dim before As ExpressionComponent = openParen.Previous
                composite = New ConditionalComponent()
                If before IsNot Nothing Then
                    before.NextComp = composite
                Else
                    head = composite
                End If
                composite.Previous = before
                composite.NextComp = closeParen.NextComp
                ' The inner items are added in order, while the composite takes the bracket pair's
                ' place in the outer list through before and closeParen.NextComp.
                Do While inner IsNot closeParen
                    composite.Add(inner)
                    inner = inner.NextComp
                Loop
            Else
                searching = False
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Finds the pattern open bracket, single condition, close bracket, relinks the neighbours
    ''' straight to the condition, then restarts from head so newly adjacent brackets are rechecked;
    ''' ((A)) becomes (A) and then A. The caller's head is updated through ByRef, and the return
    ''' value repeats it.
    ''' </summary>
    Private Shared Function RemoveParenthesis(ByRef head As ExpressionComponent) As ExpressionComponent
        Dim before As ExpressionComponent
        Dim current As ExpressionComponent = head
        Do While current IsNot Nothing
            Dim node As ExpressionComponent
            Dim removed As Boolean = False
            Dim openParen As ExpressionComponent = current
            If openParen.GetType() Is GetType(OpenParenthesisComponent) Then
                Dim middle As ExpressionComponent = openParen.NextComp
                If middle.GetType() Is GetType(ConditionalComponent) Then
                    Dim closeParen As ExpressionComponent = middle.NextComp
                    If closeParen.GetType() Is GetType(CloseParenthesisComponent) Then
                        before = openParen.Previous
                        node = openParen.NextComp
                        node.Previous = before
                        If before IsNot Nothing Then
                            before.NextComp = node
                        End If
                        node = closeParen.Previous
                        node.NextComp = closeParen.NextComp
                        If closeParen.NextComp IsNot Nothing Then
                            closeParen.NextComp.Previous = node
                        End If
                        removed = True
                        closeParen = Nothing
                        ' When the removed bracket was the first component, the list now starts at
                        ' the condition.
                        If openParen Is head Then
                            head = head.NextComp
                        End If
                        openParen = Nothing
                        current = head
                    End If
                End If
            End If
            If Not removed Then
                current = current.NextComp
            End If
        Loop
        Return head
    End Function

    ''' <summary>
    ''' Emits, per row, one open bracket per OpeningBrace character, the condition (pair joined with
    ''' side, price as text, operator symbol, manager), one close bracket per ClosingBrace
    ''' character, then AND or OR when the logical text is not empty; a default row with "(" and ")"
    ''' yields open, condition, close, AND.
    ''' </summary>
    Private Shared Function CreateComponents(ByRef conditionals As ArrayList) As ExpressionComponent
        Dim component, last As ExpressionComponent
        Dim head As ExpressionComponent = Nothing
        last = Nothing
        Dim i As Integer
        Dim ctrl As ConditionalCtrl
        For Each ctrl In conditionals
            For i = 0 To ctrl.OpeningBrace.Length - 1
                component = New OpenParenthesisComponent()
                If head Is Nothing Then
                    head = component
                    last = component
                Else
                    last.NextComp = component
                    component.Previous = last
                    last = component
                End If
            Next
            ' Pair and side are joined without a separator, e.g. "EUR/USDBid", and the price is
            ' passed as its string form.
            component = New ConditionalComponent(ctrl.btnCurrency1.Text & ctrl.btnBidOffer1.Text, CStr(ctrl.nudPrice.Value), ctrl.btnOperator.Text, ctrl.CurrencyMgr)
            If head Is Nothing Then
                head = component
                last = component
            Else
                last.NextComp = component
                component.Previous = last
                last = component
            End If
            ' Close brackets always follow this row's condition, so last is set by the time they
            ' are linked.
            For i = 0 To ctrl.ClosingBrace.Length - 1
                component = New CloseParenthesisComponent()
                last.NextComp = component
                component.Previous = last
                last = component
            Next
            If Not String.IsNullOrEmpty(ctrl.btnLogicalOperator.Text) Then
                If ctrl.btnLogicalOperator.Text = "AND" Then
                    component = New AndComponent()
                ElseIf ctrl.btnLogicalOperator.Text = "OR" Then
                    component = New OrComponent()
                End If
                last.NextComp = component
                component.Previous = last
                last = component
            End If
        Next
        Return head
    End Function
#End Region
End Class
