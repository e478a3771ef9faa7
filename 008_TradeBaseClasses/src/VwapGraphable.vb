Imports Utilities

''' <summary>
''' Average-price marker for a position. Size, position id and position type are fixed at
''' construction, and only Rate can change afterwards.
''' </summary>
Public Class VwapGraphable
    Inherits Graphable

    ''' <summary>
    ''' Public field that backs Rate; writing either one changes the same value.
    ''' </summary>
    Public _rate As Double
    Private _size As ULong
    Private _positionId As String
    Private _pt As Utilities.PositionType

    Sub New(ByVal size As ULong, ByVal positionID As String, ByVal pt As Utilities.PositionType)
        _myType = Displayer.GraphTypes.Vwap
        _size = size
        _positionId = positionID
        _pt = pt
        ' Init runs last but resets only name, colour and visibility, so the constructor
        ' arguments are kept.
        Init()
    End Sub

    Public Property Rate() As Double
        Get
            Return _rate
        End Get
        Set(ByVal value As Double)
            _rate = value
        End Set
    End Property

    ''' <summary>
    ''' Passes this same instance to DrawVWAP and HideVWAP.
    ''' </summary>
    Public Overrides Sub Draw(ByVal disp As Displayer)
        disp.DrawVWAP(Me)
    End Sub

    Public Overrides Sub Hide(ByVal disp As Displayer)
        disp.HideVWAP(Me)
    End Sub

    Public ReadOnly Property Size() As ULong
        Get
            Return _size
        End Get

    End Property

    Public ReadOnly Property PositionId() As String
        Get
            Return _positionId
        End Get
    End Property

    Public ReadOnly Property PositionType() As Utilities.PositionType
        Get
            Return _pt
        End Get
    End Property

End Class
