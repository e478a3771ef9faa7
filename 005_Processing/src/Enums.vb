Public Enum AlertType
    CURRENCY
    NEWS
End Enum

''' <summary>
''' Explicit values keep stored numbers stable even if members are reordered.
''' </summary>
Public Enum UserModeType
    Normal = 0
    MoneyManager = 1
    ClientSelector = 2
End Enum

Public Enum PositionGroupBy
    User = 1
    CurrencyPair = 2
End Enum
