Imports Utilities.PositionViewItem
Imports Utilities

''' <summary>
''' A managed account whose display and account-update paths are emptied, so that only the
''' pooled account pushes positions, unrealized P/L and account updates to the views.
''' </summary>
Public Class PassiveClient
    Inherits Client

    Public Sub New(ByVal userid As String)
        MyBase.new(userid)
    End Sub

    Public Overrides Sub ProcessAccountInfoChanges(ByVal forceupdate As Boolean)
        'Does not allow updating of itself or the grid - account updates are sent by
        'the ManagedClient.
    End Sub

    Protected Overrides Sub AddClientPosition(ByVal pos As TradeBaseClasses.positionItem)
        'This prevents position changes from going into the MoneyManager ..
    End Sub

    'Money Manager will handle display for Unrealized P/L.
    Protected Overrides Sub UpdateUnrealizedDisplays(ByVal pos As TradeBaseClasses.positionItem)
    End Sub

    ''' <summary>
    ''' Reads the active client's list, so a passive account offers the same pairs as the
    ''' account in use. A value set here is stored in _availableCurrencies, which only the
    ''' ClientSelector getter returns.
    ''' </summary>
    Public Overrides Property AvailableCurrencies() As System.Collections.Generic.Dictionary(Of String, Utilities.CurrencyPairInformation)
        Get
            Return ClsGlobalConfig.ClientManager.ActiveClient.AvailableCurrencies
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of String, Utilities.CurrencyPairInformation))
            _availableCurrencies = value
        End Set
    End Property

    Public Overrides Sub Enable(ByVal isenabled As Boolean)
        ' Only sends a users update for this account through the client manager.
        ClsGlobalConfig.ClientManager.SendUsersUpdate(Me)
    End Sub

End Class

''' <summary>
''' A passive client that requests every data type and keeps its own currency list instead of
''' following the active client.
''' </summary>
Public Class ClientSelector
    Inherits PassiveClient

    Public Sub New(ByVal userid As String)
        MyBase.new(userid)
    End Sub

    Public Overrides Function GetRequestedData() As Utilities.retailAccountsRequestDataType
        ' As a two's-complement integer, -1 has every bit set, so every flag mask tested
        ' against it is on.
        Return Utils.GetRetailAccountsRequestDataType(-1)
    End Function

    Public Overrides Property AvailableCurrencies() As System.Collections.Generic.Dictionary(Of String, Utilities.CurrencyPairInformation)
        Get
            Return _availableCurrencies
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of String, Utilities.CurrencyPairInformation))
            _availableCurrencies = value
        End Set
    End Property
End Class
