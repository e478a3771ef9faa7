''' <summary>
''' Base for chart overlay items: each subclass sets _myType and overrides Draw and Hide to call
''' the Displayer method for its own kind, so callers can draw any item through this type.
''' </summary>
Public Class Graphable
    Inherits DataSink
    Protected _name As String
    Protected _color As System.Drawing.Color
    Protected _visible As Boolean
    Protected _myType As Displayer.GraphTypes
    ''' <summary>
    ''' Public field that backs TimeStamp; writing either one changes the same value.
    ''' </summary>
    Public _time As Date

    Sub New()

    End Sub

    Public Class RealTimeDataArgs
        Public invert As Boolean
        Public sortAs As FullBookType.SortedBy = FullBookType.SortedBy.Rate
        Public amountSlippage As UInt16
        Public offertable As DataTable
    End Class

    Public Property TimeStamp() As Date
        Get
            Return _time
        End Get
        Set(ByVal value As Date)
            _time = value
        End Set
    End Property

    Public ReadOnly Property MyType() As Displayer.GraphTypes
        Get
            Return _myType
        End Get
    End Property

    ''' <summary>
    ''' Resets visibility, colour and name but leaves _myType alone, so subclasses may set their
    ''' type before or after calling it.
    ''' </summary>
    Protected Sub Init()

        _visible = False
        _color = Drawing.Color.Red
        _name = Nothing
    End Sub

    ''' <summary>
    ''' The base Draw and Hide do nothing, so an item that does not override them never appears.
    ''' </summary>
    Public Overridable Sub Draw(ByVal disp As Displayer)
    End Sub

    Public Overridable Sub Hide(ByVal disp As Displayer)
    End Sub

    ''' <summary>
    ''' Returns zero by default; LineType overrides it with its point count.
    ''' </summary>
    Public Overridable Function Count() As Integer
        Return 0
    End Function

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Color() As System.Drawing.Color
        Get
            Return _color
        End Get
        Set(ByVal value As System.Drawing.Color)
            _color = value
        End Set
    End Property


End Class
