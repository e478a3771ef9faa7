Public Enum AlertType
    CURRENCY
    NEWS
    FXAlert = CURRENCY
End Enum

''' <summary>
''' Explicit values keep stored numbers stable even if members are reordered.
''' </summary>
Public Enum UserModeType
    Normal = 0
    MoneyManager = 1
    ClientSelector = 2
    Admin = 3
    Type_WebTrader = 4
    INVESTOR = Normal
    MULTIMANAGER = ClientSelector
End Enum

Public Enum PositionGroupBy
    User = 1
    CurrencyPair = 2
    Pair = CurrencyPair
End Enum
