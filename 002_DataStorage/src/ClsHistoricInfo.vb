Imports Utilities

''' <summary>
''' The registry of chart time periods and of the history server's address, user and password.
''' ClsGlobalConfig.Initialize fills it at start from the database and the white label; every new
''' ClsDataStorage then gets one bar series for each registered period.
''' </summary>
Public Class ClsHistoricInfo
    Private Shared ReadOnly _instance As New ClsHistoricInfo
    Private ReadOnly _timePeriods As New List(Of KeyValuePair(Of Integer, TimeIncrement))

    Public Shared ReadOnly Property Instance() As ClsHistoricInfo
        Get
            Return _instance
        End Get
    End Property

    Public Property HistoricDownloadUsername() As String
    Public Property HistoricDownloadPassword() As String
    Public Property HistoricDownloadUrl() As Uri

    ''' <summary>
    ''' Registers a period such as 15 Minute or 1 Day for the storages built after this call.
    ''' </summary>
    Public Sub AddTimePeriod(ByVal amount As Integer, ByVal incrementType As TimeIncrement)
        _timePeriods.Add(New KeyValuePair(Of Integer, TimeIncrement)(amount, incrementType))
    End Sub

    ''' <summary>
    ''' Adds a bar series for each registered period to the storage; a period registered twice
    ''' gives one series, because AddGraphTime keeps the first.
    ''' </summary>
    Public Sub BuildHistoricStorage(ByVal storage As ClsDataStorage)
        For Each period As KeyValuePair(Of Integer, TimeIncrement) In _timePeriods
            storage.AddGraphTime(period.Key, period.Value)
        Next
    End Sub
End Class
