Imports TradeBaseClasses
Imports Utilities
Imports System.Math

Public Class BarSeries
    Inherits DataSink

    'For Series of a single Time Increment
    'This class stores bar data. It allows for real time and historical (not implemented) updates and notification.
    Public _savedBarDate As DateTime
    Private _locked As Boolean

    'this sorted list will store all of the bar values.  
    Public m_series As New SortedList(Of DateTime, BarData)

    'The download interval in seconds for the series.  This is only supported for real time updates.
    Public m_downloadInterval As GraphTime

    'This boolean property tracks whether the last update updated the last bar or appended a new bar.
    Public barupdated As Boolean
    'This boolean property tracks whether the last update added a new bar to the series
    Public newbar As Boolean

    Public Delegate Sub BarUpdateDel(ByVal open As Double, ByVal high As Double, ByVal low As Double, ByVal close As Double, ByVal updateDate As DateTime, ByVal barUpdateType As DataUpdateType)

    'If you are periodically checking the bar series for updates, don't add an updatedelegate. 
    'This has the potential to waste resources.
    Private m_barUpdateDelegate As BarUpdateDel = AddressOf DefaultbarUpdateDelegate
    ''' <summary>
    ''' Empty handler the invocation list starts with, so BarUpdateDelegate can be called with
    ''' no listener registered; added listeners run after it.
    ''' </summary>
    Private Sub DefaultbarUpdateDelegate(ByVal open As Double, ByVal high As Double, ByVal low As Double, ByVal close As Double, ByVal nDate As DateTime, ByVal t_barUpdateType As DataUpdateType)
    End Sub

    Public Sub New()
        ' Initial value for the inherited time type; this class sets nothing else on it.
        _timeType = TimeIncrement.NotSet
        ' Marks no saved bar yet, since a new DateTime equals DateTime.MinValue.
        _savedBarDate = New DateTime
    End Sub

    ''' <summary>
    ''' Returns the whole multicast list; invoking it calls every registered listener in the
    ''' order they were added.
    ''' </summary>
    Public ReadOnly Property BarUpdateDelegate() As BarUpdateDel
        Get
            Return m_barUpdateDelegate
        End Get
    End Property

    ''' <summary>
    ''' Delegates are immutable, so Combine builds a new list and it must be stored back; adding
    ''' the same handler twice makes it run twice per update.
    ''' </summary>
    Public Sub AddBarUpdateDelegate(ByVal updateDelegate As BarUpdateDel)
        If m_barUpdateDelegate Is Nothing Then
            m_barUpdateDelegate = updateDelegate
        Else
            m_barUpdateDelegate = CType([Delegate].Combine(m_barUpdateDelegate, updateDelegate), BarUpdateDel)
        End If
    End Sub

    Public Sub RemoveBarUpdateDelegate(ByVal updateDelegate As BarUpdateDel)
        If Not m_barUpdateDelegate Is Nothing Then
            ' Remove takes out only the last occurrence of the handler and returns the list
            ' unchanged if it was never added.
            m_barUpdateDelegate = CType([Delegate].Remove(m_barUpdateDelegate, updateDelegate), BarUpdateDel)
        End If
    End Sub

    ''' <summary>
    ''' Only stores the flag; nothing in this class checks it before changing bars or listeners.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return _locked
        End Get
        Set(ByVal value As Boolean)
            _locked = value
        End Set
    End Property

End Class
