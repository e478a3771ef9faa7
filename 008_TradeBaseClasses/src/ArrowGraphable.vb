Imports Utilities

''' <summary>
''' Order arrow marker carrying side, price, an order type code and the order it belongs to. It
''' is shown through DrawArrow and removed through HideArrow.
''' </summary>
Public Class ArrowGraphable
    Inherits Graphable


    Private _side As Utilities.QuickFixEngineConstants.SideType
    ''' <summary>
    ''' Public field that backs Price; writing either one changes the same value.
    ''' </summary>
    Public _price As Double
    ''' <summary>
    ''' The type code is stored apart from _order, so an arrow can carry a type while Order is
    ''' Nothing.
    ''' </summary>
    Private _orderType As Char
    Private _order As BaseOrderType

    Sub New()
        ' _myType is set before Init, which does not touch it, so the type survives.
        _myType = Displayer.GraphTypes.Arrow
        Init()

    End Sub

    Public Property Side() As Utilities.QuickFixEngineConstants.SideType
        Get
            Return _side
        End Get
        Set(ByVal value As Utilities.QuickFixEngineConstants.SideType)
            _side = value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return _price
        End Get
        Set(ByVal value As Double)
            _price = value
        End Set
    End Property

    Public Property OrderType() As Char
        Get
            Return _orderType
        End Get
        Set(ByVal value As Char)
            _orderType = value
        End Set
    End Property

    Public Property Order() As BaseOrderType
        Get
            Return _order
        End Get
        Set(ByVal value As BaseOrderType)
            _order = value
        End Set
    End Property

    Public Overrides Sub Draw(ByVal disp As Displayer)
        disp.DrawArrow(Me)
    End Sub

    ''' <summary>
    ''' Passes this same instance to HideArrow that Draw passed to DrawArrow.
    ''' </summary>
    Public Overrides Sub Hide(ByVal disp As Displayer)
        disp.HideArrow(Me)
    End Sub

End Class
