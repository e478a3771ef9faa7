Imports Utilities

Public Class DataSink
    ' this will be the underlying data structure that pricing info will be collected 
    ' on a sequential new index

    Protected _interval As Integer
    ''' <summary>
    ''' Counts intervals in the unit given by TimeType; this class does no range check, so zero
    ''' or negative values are stored as given.
    ''' </summary>
    Public Property DataInterval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal value As Integer)
            _interval = value
        End Set
    End Property

    Protected _timeType As TimeIncrement

    Public Property TimeType() As TimeIncrement
        Get
            Return _timeType
        End Get
        Set(ByVal value As TimeIncrement)
            _timeType = value
        End Set
    End Property



    ''' <summary>
    ''' Leaves DataInterval at zero and TimeType at its enum default until the properties are
    ''' set.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal interval As Integer, ByVal tt As TimeIncrement)
        _interval = interval
        _timeType = tt
    End Sub

End Class
