Imports System.Drawing.Drawing2D

Imports Utilities
Imports TradeBaseClasses
Imports ChartOrders

''' <summary>
''' Builds a yes/no rule from linked components. A ConditionalComponent either holds a chain
''' built by Add or compares a currency's live bid or offer with a value. And and Or components
''' sit between neighbours in that chain and combine what their Previous and NextComp return. A
''' component counts as composite once its Head is set.
''' </summary>
Public Class ExpressionComponent
    Dim _next, _previous As ExpressionComponent
    ''' <summary>
    ''' Set by ConditionalComponent.Add on its first call, or through Head; IsComposite tests
    ''' only this field.
    ''' </summary>
    Protected _head As ExpressionComponent

    Public Overridable Function Evaluate() As Boolean
        Return True 'always return true. this is used for when nothing is selected from the combo boxes.
    End Function

    Public Function IsComposite() As Boolean
        Return Not (_head Is Nothing)
    End Function

    Public Property NextComp() As ExpressionComponent
        Get
            Return _next
        End Get
        Set(ByVal nextComp As ExpressionComponent)
            _next = nextComp
        End Set
    End Property

    Public Property Previous() As ExpressionComponent
        Get
            Return _previous
        End Get
        Set(ByVal previousComp As ExpressionComponent)
            _previous = previousComp
        End Set
    End Property

    Public Property Head() As ExpressionComponent
        Get
            Return _head
        End Get
        Set(ByVal headExp As ExpressionComponent)
            _head = headExp
        End Set
    End Property
End Class

Public Class ConditionalComponent
    Inherits ExpressionComponent

    Dim _current As ExpressionComponent

    Private _expression1, _expression2, _expressionOperator As String

    Private _currMgr As CurrencyMgr

    ''' <summary>
    ''' Appends exp as the new tail. The first call makes it both head and tail; later calls
    ''' link it after _current in both directions, so And and Or components can reach their
    ''' neighbours. Adding the same instance twice in a row links it to itself.
    ''' </summary>
    Public Sub Add(ByRef exp As ExpressionComponent)
        If (_head Is Nothing) Then
            _head = exp
            _current = exp
        Else
            If _current Is Nothing Then _current = _head
            _current.NextComp = exp
            exp.Previous = _current
            _current = exp
        End If
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' ex1 gives the currency key and side, ex2 the value to compare with, and exOP one of the
    ''' six operators Evaluate handles.
    ''' </summary>
    Public Sub New(ByVal ex1 As String, ByVal ex2 As String, ByVal exOP As String, ByVal currencyMgr As CurrencyMgr)
        _expression1 = ex1
        _expression2 = ex2

        _expressionOperator = exOP

        _currMgr = currencyMgr
    End Sub

    Public Overrides Function Evaluate() As Boolean

        If IsComposite() Then
            ' Combine the chain from left to right through its And and Or components, up to
            ' the last component Add linked in.
            Dim comp As ExpressionComponent = _head
            Dim result As Boolean = comp.Evaluate
            Do Until comp Is _current OrElse comp.NextComp Is Nothing
                comp = comp.NextComp
                If TypeOf comp Is AndComponent AndAlso Not (comp.NextComp Is Nothing) Then
                    comp = comp.NextComp
                    result = result And comp.Evaluate
                ElseIf TypeOf comp Is OrComponent AndAlso Not (comp.NextComp Is Nothing) Then
                    comp = comp.NextComp
                    result = result Or comp.Evaluate
                End If
            Loop
            Return result
        End If

        Dim currentRate As Double

        ' The first seven characters are the currency key, so an ex1 shorter than seven
        ' characters throws here.
        Dim currency As CurrencyItem = _currMgr.GetCurrency(_expression1.Substring(0, 7))

        ' Any "SELL" in the text selects the bid; anything else uses the offer.
        If _expression1.Contains("SELL") Then
            currentRate = currency.Bid
        Else
            currentRate = currency.Offer
        End If

        'perform the math operation based on the operator
        Select Case _expressionOperator
            ' The string ex2 is converted to a number for each comparison, so an offer of
            ' 1.2510 with ">" against "1.25" gives True. An operator not listed falls through,
            ' and the function returns False.
            Case "="
                Return currentRate = _expression2
            Case "<"
                Return currentRate < _expression2
            Case ">"
                Return currentRate > _expression2
            Case ">="
                Return currentRate >= _expression2
            Case "<="
                Return currentRate <= _expression2
            Case "!="
                Return currentRate <> _expression2
        End Select
    End Function
End Class

Public Class AndComponent
    Inherits ExpressionComponent

    Public Overrides Function Evaluate() As Boolean
        'if a condition follows an and is there an and in its evaluation? otherwise only condition to evaluate will be itself as Previous
        If Not (NextComp Is Nothing) Then
            ' VB's And does not short-circuit, so both neighbours are always evaluated; with
            ' no next component only Previous decides.
            Return Me.Previous.Evaluate And Me.NextComp.Evaluate
        Else
            Return Me.Previous.Evaluate
        End If
    End Function
End Class

Public Class OrComponent
    Inherits ExpressionComponent

    Public Overrides Function Evaluate() As Boolean
        ' Both Previous and NextComp must be set, and both are evaluated.
        Return Me.Previous.Evaluate Or Me.NextComp.Evaluate
    End Function
End Class

Public Class OpenParenthesisComponent
    Inherits ExpressionComponent

End Class

Public Class CloseParenthesisComponent
    Inherits ExpressionComponent

End Class
