''' <summary>
''' Holds a from/to date pair plus two bar indices. Nothing enforces that from comes before to.
''' </summary>
Public Class dateRange
    Private _to, _from As Date
    Private _toBar, _fromBar As Integer
    Private _format As TimeFormat

    ''' <summary>
    ''' Both ends start at the current time, UTC for GMTTime and local time otherwise. The clock is
    ''' read separately for each end, so they can differ by a few ticks.
    ''' </summary>
    Public Sub New(Optional ByVal format As TimeFormat = TimeFormat.GMTTime)
        _format = format
        If format = TimeFormat.GMTTime Then
            _from = DateTime.UtcNow
            _to = DateTime.UtcNow
        Else
            _from = DateTime.Now
            _to = DateTime.Now
        End If
    End Sub

    ''' <summary>
    ''' Collapses the range to a single instant.
    ''' </summary>
    Public Sub SetRange(ByVal serverTime As Date)
        _to = serverTime
        _from = serverTime
    End Sub

    ''' <summary>
    ''' Copies only the two dates; the bar indices of range are not copied.
    ''' </summary>
    Public Sub SetRange(ByVal range As dateRange)
        _to = range.To_date
        _from = range.From_date
    End Sub


    Public Sub SetRange(ByVal from_d As Date, ByVal to_d As Date)

        _to = to_d
        _from = from_d

    End Sub

    Public Property To_date() As Date
        Get
            Return _to
        End Get
        Set(ByVal v As Date)
            _to = v
        End Set
    End Property

    ''' <summary>
    ''' The bar indices default to 0, and no SetRange overload changes them.
    ''' </summary>
    Public Property ToBar() As Integer
        Get
            Return _toBar
        End Get
        Set(ByVal v As Integer)
            _toBar = v
        End Set
    End Property

    Public Property FromBar() As Integer
        Get
            Return _fromBar
        End Get
        Set(ByVal v As Integer)
            _fromBar = v
        End Set
    End Property


    Public Property From_date() As Date
        Get
            Return _from
        End Get
        Set(ByVal v As Date)
            _from = v
        End Set
    End Property


End Class
