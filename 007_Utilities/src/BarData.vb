''' <summary>
''' Holds one price bar: open, high, low, close, its date and an update type. The properties store
''' values as given, and nothing here requires High to be at least Low.
''' </summary>
Public Class BarData
#Region "Private Members Variables"

    Private _open As Double
    Public _high As Double
    Public _low As Double
    Public _close As Double
    ''' <summary>
    ''' New DateTime() is DateTime's minimum value, so a bar built with the parameterless
    ''' constructor keeps that date until Ndate is set.
    ''' </summary>
    Public _nDate As DateTime = New DateTime()
    Public _startDate As DateTime
    ''' <summary>
    ''' Defaults to NewBarUpdate, so a bar created without arguments reports itself as a new bar.
    ''' </summary>
    Public _type As DataUpdateType = DataUpdateType.NewBarUpdate

#End Region

#Region "Public Properties"

#Region "Constructors"

    ''' <summary>
    ''' Leaves every price at zero and the date at its default; callers fill the values through the
    ''' properties.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' StartDate is not an argument here, so it stays at DateTime's default until it is set
    ''' separately.
    ''' </summary>
    Public Sub New(ByVal open As Double, ByVal high As Double, ByVal low As Double, ByVal close As Double, ByVal barDate As DateTime, ByVal type As DataUpdateType)
        _open = open
        _high = high
        _low = low
        _close = close
        _nDate = barDate
        _type = type
    End Sub
#End Region
    Property Ndate() As DateTime
        Get
            Return _nDate
        End Get
        Set(ByVal value As DateTime)
            _nDate = value
        End Set
    End Property
    Property [Type]() As DataUpdateType
        Get
            Return _type
        End Get
        Set(ByVal value As DataUpdateType)
            _type = value
        End Set
    End Property

    Property Open() As Double
        Get
            Return Me._open
        End Get
        Set(ByVal value As Double)
            Me._open = value
        End Set
    End Property

    Property High() As Double
        Get
            Return Me._high
        End Get
        Set(ByVal value As Double)
            Me._high = value
        End Set
    End Property

    Property Low() As Double
        Get
            Return Me._low
        End Get
        Set(ByVal value As Double)
            Me._low = value
        End Set
    End Property

    Property Close() As Double
        Get
            Return Me._close
        End Get
        Set(ByVal value As Double)
            Me._close = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Ndate; only this property writes _startDate.
    ''' </summary>
    Public Property StartDate() As DateTime
        Get
            Return Me._startDate
        End Get
        Set(ByVal value As DateTime)
            Me._startDate = value
        End Set
    End Property
#End Region

End Class
