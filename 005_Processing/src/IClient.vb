Imports Utilities

''' <summary>
''' The account operations that the client manager and the money manager call on every kind of
''' client (Client and its subclasses).
''' </summary>
Public Interface IClient
    Function GetPercentOfBalanceOrEquity(ByVal acct As Client, ByVal totalBalanceOrEquity As Double, ByVal isSelected As Boolean,
                                         ByVal type As MoneyManager.AllocationType) As Double?
    Sub ProcessEnableUser(ByVal isEnabled As Boolean)
    Sub ProcessBalanceUpdate(ByVal balancechange As Double, ByVal c As Client)
    Sub ProcessAccountInfoChanges(ByVal forceupdate As Boolean)
    Function GetRequestedData() As retailAccountsRequestDataType
    Sub ProcessMarketUpdate(ByVal type As DataUpdateType, ByVal sender As Object, ByVal tob As Object)
End Interface
