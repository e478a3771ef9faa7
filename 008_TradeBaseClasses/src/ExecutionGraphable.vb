Imports Utilities

''' <summary>
''' Chart marker for an execution, carrying side, price and size; it is drawn through
''' Displayer.DrawExecution.
''' </summary>
Public Class ExecutionGraphable
    Inherits Graphable


    Private _side As Utilities.QuickFixEngineConstants.SideType
    ''' <summary>
    ''' Public field that backs Price; writing either one changes the same value.
    ''' </summary>
    Public _price As Double
    Private _size As ULong

    Sub New()
        ' Init leaves _myType untouched, so setting the type after it keeps the type.
        Init()
        _myType = Displayer.GraphTypes.Execution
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

    ''' <summary>
    ''' Unsigned, so the quantity cannot be negative; the direction is carried by Side.
    ''' </summary>
    Public Property Size() As ULong
        Get
            Return _size
        End Get
        Set(ByVal value As ULong)
            _size = value
        End Set
    End Property

    Public Overrides Sub Draw(ByVal disp As Displayer)
        disp.DrawExecution(Me)

    End Sub

    ''' <summary>
    ''' Passes this same instance to HideExecution that Draw passed to DrawExecution.
    ''' </summary>
    Public Overrides Sub Hide(ByVal disp As Displayer)
        disp.HideExecution(Me)
    End Sub

End Class
